-- Staging template (QuickXmlEmpty.db in INavOptions ConstPath): the 25 tables that
-- QuickXml.Itf.ClearTabs empties. Itf.Init copies it over QuickXmlDbPath before a download;
-- where the template is missing, it is made from this script, as an installer would.
-- An XML table fills the table of its name, and only columns declared here are kept; values are
-- converted by the declared type (DbAccess.FormatValue): TEXT is entity-decoded, DATE is read as
-- yyyyMMdd[HHmmss], INTEGER must fit 32 bits. DownLd.sql maps these tables to the main database.
CREATE TABLE frel     (frfid INTEGER, frmid INTEGER);
CREATE TABLE fmRelAll (frafid INTEGER, framid INTEGER);
CREATE TABLE fmrel    (fmfid INTEGER, fmmid INTEGER);
CREATE TABLE docrel   (drdid INTEGER, drmid INTEGER, drcc TEXT, drdn TEXT, drkd TEXT);
CREATE TABLE bib      (bdid INTEGER, ban TEXT, bf DATE);
CREATE TABLE title    (tdid INTEGER, tlg TEXT, tt TEXT);
CREATE TABLE abst     (adid INTEGER, alg TEXT, abst TEXT);
CREATE TABLE mem      (mmid INTEGER, mvsn DATE);
CREATE TABLE memmiss  (mid INTEGER);
CREATE TABLE ipc      (icd INTEGER, ici INTEGER, ict INTEGER);
CREATE TABLE ipcTerm  (itid INTEGER, ittxt TEXT);
CREATE TABLE ipchry   (ihid INTEGER, ihpid INTEGER);
CREATE TABLE ass      (asaid INTEGER, asdid INTEGER);
CREATE TABLE inv      (ivid INTEGER, ivdid INTEGER);
CREATE TABLE assuni   (auaid INTEGER, auname TEXT);
CREATE TABLE invUni   (iuid INTEGER, iuname TEXT);
CREATE TABLE prs      (psmid INTEGER, pscde TEXT, psdte DATE);
CREATE TABLE prio     (pmid INTEGER, pcc TEXT, pno TEXT, pdte DATE);
CREATE TABLE prioDat  (pdfid INTEGER, pd DATE);
CREATE TABLE rs       (rsmid INTEGER, rsorg INTEGER, rsf DATE);
CREATE TABLE rsDsgCC  (rdcmid INTEGER, rdccc TEXT, rdcrs INTEGER, rdcval INTEGER);
CREATE TABLE mDsgCC   (mdmid INTEGER, mdcc TEXT);
CREATE TABLE incmt    (icmfid INTEGER, icmcmt TEXT, icmlm DATETIME);
-- Filled by the import itself (ImportUpdate.PrepareImportUpdate), not by the server.
CREATE TABLE updDoc   (NewDocId INTEGER, NewMemId INTEGER, NewFamId INTEGER,
                       OldDocId INTEGER, OldMemId INTEGER, OldFamId INTEGER);
CREATE TABLE updFam   (OldFamId INTEGER, NewFamId INTEGER);
