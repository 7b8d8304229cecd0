-- Search database (INavOptions SearchDbPath): the patent lists chosen for the entries of the
-- search history (shId) in the download area. Where the file is missing, it is made from this
-- script, as an installer would. tmpPatLst is made by the code.
CREATE TABLE DownAreaSelection (shId INTEGER, memId INTEGER, PRIMARY KEY (shId, memId));
