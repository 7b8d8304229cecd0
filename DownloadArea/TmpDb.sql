-- Tmp.db (in INavOptions Registry.GetAppDataPath, attached as TmpFileDb): the members a local
-- search found, which DownloadMem then brings up to date. Where the file is missing, it is made
-- from this script, as an installer would. updMemNoKey and tmpMemIds are made by the code.
CREATE TABLE updMem (MemId INTEGER);
