-- Download mapping (DownLd.db in INavOptions ConstPath). Where the file is missing, it is made
-- from this script, as an installer would.
-- Entity: one row per staging table of QuickXmlEmpty.sql. Every entity whose [Table] is not NULL
-- is asked for in the documentdetail request (isRs <> 0 only with legal status), together with
-- its Attribute names; [Distinct] goes along as dst. Entities with a main table and ToolTab = 0
-- are then copied from the staging database (qXml) into that table, in pos order. incmt and
-- priodat are only updated into NetCmt and Fam, rsdsgcc, ass, inv, assuni and invuni have code
-- of their own, fmrelall and memmiss are read by the import directly.
-- ClearSql1 (by member), ClearSql1doc (by document) and ClearSql2 run before the copy, in
-- descending pos: they delete the main rows that the staging data brings again, so a second
-- download of a member replaces its rows instead of doubling them. ass, inv, assuni and invuni
-- delete their matching rows themselves.
CREATE TABLE Entity (pos INTEGER, Entity TEXT COLLATE NOCASE, [Table] TEXT, [Distinct] TEXT,
                     isRs INTEGER DEFAULT 0, ToolTab INTEGER DEFAULT 0,
                     ClearSql1 TEXT DEFAULT '', ClearSql1doc TEXT DEFAULT '', ClearSql2 TEXT DEFAULT '');
INSERT INTO Entity (pos, Entity, [Table], [Distinct], isRs, ToolTab, ClearSql1, ClearSql1doc) VALUES
(1, 'frel', 'FRel', 'true', 0, 0, 'delete from FRel where MemId in (select frmid from qXml.frel)', ''),
(2, 'docrel', 'DocRel', 'true', 0, 0, '', 'delete from DocRel where DocId in (select drdid from qXml.docrel)'),
(3, 'bib', 'Bib', 'true', 0, 0, '', 'delete from Bib where DocId in (select bdid from qXml.bib)'),
(4, 'title', 'Title', 'true', 0, 0, '', 'delete from Title where DocId in (select tdid from qXml.title)'),
(5, 'abst', 'Abst', 'true', 0, 0, '', 'delete from Abst where DocId in (select adid from qXml.abst)'),
(6, 'mem', 'Mem', 'true', 0, 0, 'delete from Mem where MemId in (select mmid from qXml.mem)', ''),
(7, 'ipc', 'Ipc', 'true', 0, 0, '', 'delete from Ipc where DocId in (select icd from qXml.ipc)'),
(8, 'ipcterm', 'SgtTerm', 'true', 0, 0, 'delete from SgtTerm where Id in (select itid from qXml.ipcTerm)', ''),
(9, 'ipchry', 'SgtHry', 'true', 0, 0, 'delete from SgtHry where Id in (select ihid from qXml.ipchry)', ''),
(10, 'ass', 'Ass', 'true', 0, 0, '', ''),
(11, 'inv', 'Inv', 'true', 0, 0, '', ''),
(12, 'assuni', 'AssUni', 'true', 0, 0, '', ''),
(13, 'invuni', 'InvUni', 'true', 0, 0, '', ''),
(14, 'prio', 'Prio', 'true', 0, 0, 'delete from Prio where MemId in (select pmid from qXml.prio)', ''),
(15, 'mdsgcc', 'DsgCC', 'true', 0, 0, 'delete from DsgCC where MemId in (select mdmid from qXml.mDsgCC)', ''),
(16, 'prs', 'Prs', 'true', 1, 0, 'delete from Prs where MemId in (select psmid from qXml.prs)', ''),
(17, 'rs', 'Rs', 'true', 1, 0, 'delete from Rs where MemId in (select rsmid from qXml.rs)', ''),
(18, 'rsdsgcc', 'RsDsgCC', 'true', 1, 0, 'delete from RsDsgCC where MemId in (select rdcmid from qXml.rsDsgCC)', ''),
(19, 'incmt', 'NetCmt', 'true', 0, 0, '', ''),
(20, 'priodat', 'Fam', 'true', 0, 0, '', ''),
(21, 'fmrelall', '', 'true', 0, -1, '', ''),
(22, 'memmiss', '', 'true', 0, -1, '', '');

-- Attribute: the staging column (Attribute) and the main column it is copied to (Column);
-- type 'dte' marks dates. clm, dsc and abst2 are the full-text entities of the pattextClmDsc
-- request: their first row, the document id that every answer row carries, is not asked for.
CREATE TABLE Attribute (Entity TEXT COLLATE NOCASE, Attribute TEXT COLLATE NOCASE, [Column] TEXT, type TEXT DEFAULT '');
INSERT INTO Attribute (Entity, Attribute, [Column], type) VALUES
('frel', 'frfid', 'FamId', ''), ('frel', 'frmid', 'MemId', ''),
('docrel', 'drdid', 'DocId', ''), ('docrel', 'drmid', 'MemId', ''), ('docrel', 'drcc', 'CC', ''),
('docrel', 'drdn', 'DocNo', ''), ('docrel', 'drkd', 'Kd', ''),
('bib', 'bdid', 'DocId', ''), ('bib', 'ban', 'AppNo', ''), ('bib', 'bf', 'Filed', 'dte'),
('title', 'tdid', 'DocId', ''), ('title', 'tlg', 'Lg', ''), ('title', 'tt', 'Txt', ''),
('abst', 'adid', 'DocId', ''), ('abst', 'alg', 'Lg', ''), ('abst', 'abst', 'Abst', ''),
('mem', 'mmid', 'MemId', ''), ('mem', 'mvsn', 'Vsn', 'dte'),
('ipc', 'icd', 'DocId', ''), ('ipc', 'ici', 'ItId', ''), ('ipc', 'ict', 'Ict', ''),
('ipcterm', 'itid', 'Id', ''), ('ipcterm', 'ittxt', 'Txt', ''),
('ipchry', 'ihid', 'Id', ''), ('ipchry', 'ihpid', 'ParId', ''),
('ass', 'asaid', 'AuId', ''), ('ass', 'asdid', 'DocId', ''),
('inv', 'ivid', 'IuId', ''), ('inv', 'ivdid', 'DocId', ''),
('assuni', 'auaid', 'AuId', ''), ('assuni', 'auname', 'Name', ''),
('invuni', 'iuid', 'IuId', ''), ('invuni', 'iuname', 'Name', ''),
('prio', 'pmid', 'MemId', ''), ('prio', 'pcc', 'CC', ''), ('prio', 'pno', 'PrNo', ''), ('prio', 'pdte', 'PrDate', 'dte'),
('mdsgcc', 'mdmid', 'MemId', ''), ('mdsgcc', 'mdcc', 'CC', ''),
('prs', 'psmid', 'MemId', ''), ('prs', 'pscde', 'Cde', ''), ('prs', 'psdte', 'Dte', 'dte'),
('rs', 'rsmid', 'MemId', ''), ('rs', 'rsorg', 'RSOrg', ''), ('rs', 'rsf', 'Filed', 'dte'),
('rsdsgcc', 'rdcmid', 'MemId', ''), ('rsdsgcc', 'rdccc', 'CC', ''), ('rsdsgcc', 'rdcrs', 'RSOrg', ''), ('rsdsgcc', 'rdcval', 'Valid', ''),
('incmt', 'icmfid', 'FamId', ''), ('incmt', 'icmcmt', 'NetCmt', ''), ('incmt', 'icmlm', 'NetCmtLMod', 'dte'),
('priodat', 'pdfid', 'FamId', ''), ('priodat', 'pd', 'PrioDat', 'dte'),
('fmrelall', 'frafid', 'FamId', ''), ('fmrelall', 'framid', 'MemId', ''),
('memmiss', 'mid', 'MemId', ''),
('clm', 'cdid', 'DocId', ''), ('clm', 'lg', 'Lg', ''), ('clm', 'clm', 'Clm', ''),
('dsc', 'ddid', 'DocId', ''), ('dsc', 'lg', 'Lg', ''), ('dsc', 'dsc', 'Dsc', ''),
('abst2', 'a2did', 'DocId', ''), ('abst2', 'lg', 'Lg', ''), ('abst2', 'abst', 'Abst', '');

-- PreSql: statements run after the copy, in pos order. Every downloaded document gets its DocStd
-- row; the abstract language is the smallest Lg of its abstracts, as the full-text download sets it.
CREATE TABLE PreSql (pos INTEGER, sqlCmd TEXT, srcTab TEXT, tarTab TEXT);
INSERT INTO PreSql (pos, sqlCmd) VALUES
(1, 'INSERT INTO DocStd (DocId) SELECT DocId FROM qMem.updDoc WHERE DocId NOT IN (SELECT DocId FROM DocStd)'),
(2, 'UPDATE DocStd SET LgAbst = (SELECT min(Lg) FROM Abst WHERE Abst.DocId = DocStd.DocId) WHERE DocId IN (SELECT DocId FROM qMem.updDoc) AND DocId IN (SELECT DocId FROM Abst)');
