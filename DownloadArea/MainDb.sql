-- Main patent database (the file whose path the host passes to Itf.Init as inInavOpenPath): the
-- 34 tables the download and import write and read, empty but for the Seq row of the download
-- segments. Where the file is missing, it is made from this script, as an installer would.
-- Column types drive RecordSet.Columns.DataType; DownLd.sql maps the staging columns to these.
-- No table here may share a name with a staging-only table (fmRelAll, memmiss, updDoc, updFam):
-- unqualified names resolve to the main database first. ClearFam is made by the import.
CREATE TABLE Fam (FamId INTEGER, DocId INTEGER, PrioDat DATE, LsLoad INTEGER, EvStat INTEGER,
                  Cmt TEXT, LModTime DATETIME, CrTime DATETIME);
CREATE INDEX ix_Fam_FamId ON Fam(FamId);
CREATE TABLE NetCmt (FamId INTEGER, NetCmt TEXT, NetCmtLMod DATETIME);
CREATE INDEX ix_NetCmt_FamId ON NetCmt(FamId);
CREATE TABLE FRel (FamId INTEGER, MemId INTEGER);
CREATE INDEX ix_FRel_MemId ON FRel(MemId);
CREATE INDEX ix_FRel_FamId ON FRel(FamId);
CREATE TABLE DocRel (DocId INTEGER, MemId INTEGER, CC TEXT, DocNo TEXT, Kd TEXT);
CREATE INDEX ix_DocRel_DocId ON DocRel(DocId);
CREATE INDEX ix_DocRel_MemId ON DocRel(MemId);
CREATE TABLE DocRelData (DocId INTEGER);
CREATE TABLE Mem (MemId INTEGER, Vsn DATETIME, VsnLegStat DATETIME, LastLoad DATE, LastLoadLegStat DATE);
CREATE INDEX ix_Mem_MemId ON Mem(MemId);
CREATE TABLE Bib (DocId INTEGER, AppNo TEXT, Filed DATE);
CREATE INDEX ix_Bib_DocId ON Bib(DocId);
CREATE TABLE Title (DocId INTEGER, Lg TEXT, Txt TEXT);
CREATE INDEX ix_Title_DocId ON Title(DocId);
CREATE TABLE Abst (DocId INTEGER, Lg TEXT, Abst TEXT);
CREATE INDEX ix_Abst_DocId ON Abst(DocId);
CREATE TABLE Clm (DocId INTEGER);
CREATE TABLE ClmSum (DocId INTEGER, Lg TEXT, Clm TEXT);
CREATE INDEX ix_ClmSum_DocId ON ClmSum(DocId);
CREATE TABLE Dsc (DocId INTEGER, Lg TEXT, Dsc TEXT);
CREATE INDEX ix_Dsc_DocId ON Dsc(DocId);
CREATE TABLE DocStd (DocId INTEGER, LgClm TEXT, LgDsc TEXT, LgAbst TEXT);
CREATE INDEX ix_DocStd_DocId ON DocStd(DocId);
CREATE TABLE Ass (DocId INTEGER, AuId INTEGER);
CREATE INDEX ix_Ass_DocId ON Ass(DocId);
CREATE TABLE Inv (DocId INTEGER, IuId INTEGER);
CREATE INDEX ix_Inv_DocId ON Inv(DocId);
CREATE TABLE AssUni (AuId INTEGER, Name TEXT);
CREATE INDEX ix_AssUni_AuId ON AssUni(AuId);
CREATE TABLE InvUni (IuId INTEGER, Name TEXT);
CREATE INDEX ix_InvUni_IuId ON InvUni(IuId);
CREATE TABLE Ipc (DocId INTEGER, ItId INTEGER, Ict INTEGER);
CREATE INDEX ix_Ipc_DocId ON Ipc(DocId);
CREATE TABLE Prs (MemId INTEGER, Cde TEXT, Dte DATE);
CREATE INDEX ix_Prs_MemId ON Prs(MemId);
CREATE TABLE Prio (MemId INTEGER, CC TEXT, PrNo TEXT, PrDate DATE);
CREATE INDEX ix_Prio_MemId ON Prio(MemId);
CREATE TABLE Rs (MemId INTEGER, RS INTEGER, RSOrg INTEGER, Filed DATE);
CREATE INDEX ix_Rs_MemId ON Rs(MemId);
CREATE TABLE RsDsgCC (MemId INTEGER, CC TEXT, RSOrg INTEGER, Valid INTEGER, RS INTEGER);
CREATE INDEX ix_RsDsgCC_MemId ON RsDsgCC(MemId);
CREATE TABLE DsgCC (MemId INTEGER, CC TEXT);
CREATE INDEX ix_DsgCC_MemId ON DsgCC(MemId);
CREATE TABLE Cty (MemId INTEGER, CC TEXT);
CREATE INDEX ix_Cty_MemId ON Cty(MemId);
-- Segments: 100000 roots the IPC tree, 5000000 all downloads; each download gets its own segment
-- below 5000000, numbered from Seq 'download'. SgtHry.Id is unique (the import loads it into a
-- dictionary).
CREATE TABLE SgtTerm (Id INTEGER, Txt TEXT, Type INTEGER, RespId INTEGER, LModUId INTEGER,
                      CrUId INTEGER, LModTime DATETIME, CrTime DATETIME);
CREATE INDEX ix_SgtTerm_Id ON SgtTerm(Id);
CREATE TABLE SgtHry (Id INTEGER, ParId INTEGER);
CREATE UNIQUE INDEX ux_SgtHry_Id ON SgtHry(Id);
CREATE TABLE SgtFilter (SgtId INTEGER, DocId INTEGER);
CREATE INDEX ix_SgtFilter ON SgtFilter(SgtId, DocId);
CREATE TABLE FamSgt (FamId INTEGER, SgtId INTEGER, LModUId INTEGER, LModTime DATETIME);
CREATE INDEX ix_FamSgt ON FamSgt(FamId, SgtId);
-- Family data of other modules; the import only moves or removes it by FamId.
CREATE TABLE EvValue (FamId INTEGER);
CREATE TABLE Url (FamId INTEGER);
CREATE TABLE UsrFdSve (FamId INTEGER);
CREATE TABLE UsrFdSveCnt (FamId INTEGER);
CREATE TABLE Seq (SeqName TEXT COLLATE NOCASE, SeqNo INTEGER);
CREATE UNIQUE INDEX ux_Seq ON Seq(SeqName);
INSERT INTO Seq (SeqName, SeqNo) VALUES ('download', 5000000);
-- Representative document of a family: the lowest Pos of its documents' CC and Kd; without a
-- matching row the highest DocId.
CREATE TABLE MemSort (CC TEXT, Kd TEXT, Pos INTEGER);
