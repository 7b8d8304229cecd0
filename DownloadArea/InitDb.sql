-- Init database (INavOptions InitDbPath, Init.db in ConstPath): installation parameters, read by
-- name in any case (Par) as text (value). Where the file is missing, it is made from this script,
-- as an installer would. DownloadUseTrans: 'false' imports a download without a transaction;
-- maxClmDscDwnldCnt: documents per full-text request; maxBibDwnldCnt: members per bibliographic
-- request; logging: 'true' writes the log into the options' TempPath.
CREATE TABLE init (Par TEXT, value TEXT);
INSERT INTO init (Par, value) VALUES
('DownloadUseTrans', 'true'), ('maxClmDscDwnldCnt', '50'), ('maxBibDwnldCnt', '3000'), ('logging', 'false');
