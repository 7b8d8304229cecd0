' Imports a downloaded patent package from a staging database, attached as qXml, into the target
' database at Glob.InavOpenPath. The steps are driven by the Entity, Attribute and PreSql tables
' of the descriptor database DownLd.db. InitXmlObject must run first, because QuickXml (and so
' every dbPath lookup) reads the object it stores. WriteToDb attaches the staging file and an
' in-memory schema qMem, records the affected families, members and documents in qMem work tables,
' and copies entity rows through ImplementData and SetDocStd. It then derives priority dates,
' comments, segments, countries, legal status and load stamps from those work tables, optionally
' inside one transaction, and reports each stage through the Progress event. Corporate comments
' and additional fields are fetched after the commit with their errors swallowed, so they cannot
' undo the import.
Imports System.Threading
Imports IxsaLix.Data
Imports DownloadArea.Common

Imports IxsaLix.Classes
Imports IxsaLix.Data.Database
Imports IxsaLix.Types
Imports System.Linq
Imports System.Collections.Generic
Imports System.Runtime.InteropServices.ComTypes

Public Class DownloadToDb

    ''' <summary>
    ''' Raised for each stage with actStep of maxStep. Stage messages pass 0 as stat; the final
    ''' message passes SUCCESS, FAIL or ABORT.
    ''' </summary>
    Public Event Progress(msg As String, actStep As Integer, maxStep As Integer, stat As DownloadProgressDialog.ActionType)
    ' Nam for Lock in temp. Param Tab
    Const lckNmePar As String = "dwnldLockNme"
    ' Time for Lock in temp. Param Tab
    Const lckTmePar As String = "dwnldLockTme"

    ''' <summary>
    ''' Schema alias of the attached staging database. The link names below qualify staging tables
    ''' with it, and GetLinkList builds the same qualified names for every entity.
    ''' </summary>
    Private Const qXmlDb As String = "qXml"
    Private Const lnkDocRel As String = qXmlDb & ".docRel"
    Private Const lnkFrel As String = qXmlDb & ".frel"
    Private Const lnkFmRelAll As String = qXmlDb & ".fmRelAll"
    Private Const lnkIpcTerm As String = qXmlDb & ".ipcTerm"
    Private Const lnkInCmt As String = qXmlDb & ".inCmt"

    ''' <summary>
    ''' Late-bound QuickXml.Itf created by InitXmlObject. It stays Nothing until then, and every
    ''' QuickXml member call depends on it.
    ''' </summary>
    Private meXmlObj As Object = Nothing
    ''' <summary>
    ''' Names of staging tables that GetXmlObject adds and WriteXmlFileToDb passes to SetSource.
    ''' </summary>
    Private meUncriticalTabList As New Collection

    ''' <summary>
    ''' Returns True only when every stage up to the member stamps succeeded. outMemIds and
    ''' outDocIds are filled from qMem.updMem and qMem.updDoc after FillTables, so a failure in an
    ''' earlier stage leaves them untouched. createDownloadSegment decides whether a new download
    ''' segment is created.
    ''' </summary>
    Public Function WriteToDb(xmlFileList As List(Of TypeDownloadEntry), createDownloadSegment As Boolean, ByRef outMemIds() As Long, ByRef outDocIds() As Long) As Boolean

        ' lckDb is the target connection that carries the qXml and qMem attachments. dscDb only
        ' reads the descriptor tables.
        Dim lckDb As New Connector, dscDb As New Connector
        Dim actErrCde As Integer = 0, etyLst As List(Of TypeEty), tarTab As String
        Dim famLst As List(Of Long), famRsc As New FamRescue
        Dim updFam As New ImportUpdate, ipcSgtTrans As New IpcSegmentation
        Dim sqlCmd As String = ""
        Dim useTrans As Boolean = False
        Dim wasCancelled As Boolean = False

        Try
            ' actErrCde always holds the stage being run, so the catch blocks can report it.
            ' Values from 100 up mark a single SQL statement that failed.
            actErrCde = 1
            ' AttachDb is given the target path, a file to attach and its alias. Because qMem is
            ' an in-memory database, every qMem work table disappears when lckDb is closed.
            If Not lckDb.AttachDb(Glob.InavOpenPath, Me.QuickXml.dbpath, qXmlDb) Then Return False
            actErrCde = 1
            If Not lckDb.AttachDb(Glob.InavOpenPath, ":memory:", "qMem") Then Return False
            actErrCde = 2
            ' The descriptor database supplies the entity and attribute lists here, the PreSql
            ' steps in SetDocStd and the clear statements in FillTables.
            If Not dscDb.Connect(Glob.Options.ConstPath & "\DownLd.db") Then Return False
            actErrCde = 4
            ' The entity list is read before anything is written, so a descriptor error stops the
            ' run with nothing changed.
            etyLst = GetLinkList(dscDb, qXmlDb)

            If Glob.Options.OptionBool("OrgPatentsActive") Then
                actErrCde = 7
                Glob.OriginalPatentDownloader.LoadOrgPat(lckDb, lnkDocRel, lnkFrel)
            End If

            RaiseEvent Progress("Prepare implement . . .", 0, 1, 0)
            ' A user cancel is turned into SipThreadAbortException, so it is reported as ABORT
            ' rather than as error 8.
            If Not updFam.PrepareImportUpdate(lckDb, Glob.InavOpenPath, Me.QuickXml.dbPath, qXmlDb, wasCancelled) Then
                ' User-Cancel exit
                If wasCancelled Then Throw New SipThreadAbortException
                actErrCde = 8
                lckDb.Close()
                ' --->
                RaiseEvent Progress("Import failed, error-ID: " & actErrCde.ToString, 1, 1, DownloadProgressDialog.ActionType.FAIL)
                Return False
            End If

            ' updFam is created before FillTables, which fills it first and bases every other work
            ' table on it. This happens before the transaction starts.
            If Not lckDb.Execute("create table qMem.updFam (famid integer)") Then
                actErrCde = 100
                Throw New Exception
            End If

            actErrCde = 9
            ' Reads the staging file through its own connection, independent of the qXml
            ' attachment, and collects distinct family ids.
            famLst = CreateFamLstUni(Me.QuickXml.dbPath)

            ' The transaction covers everything from FillTables through SetMemStat. Earlier steps
            ' and the later comment and field downloads stay outside it.
            If Me.UseTransaction Then
                lckDb.BeginTransaction()
                useTrans = True
            End If

            actErrCde = 10
            FillTables(lckDb, famRsc, dscDb, useTrans)

            actErrCde = 11
            ' Both id lists are read right after FillTables, so they include the entries
            ' ClearMissMemId added.
            outMemIds = GetMemLst(lckDb, 1)
            actErrCde = 12
            outDocIds = GetMemLst(lckDb, 2)

            ' ImplementData returns 0 on success, otherwise its stage code. For example, a failed
            ' insert for the third entity in the generic branch reports error-ID 3006.
            actErrCde = ImplementData(lckDb, Me.QuickXml.dbPath, etyLst)
            If actErrCde > 0 Then
                If useTrans Then lckDb.RollbackTransaction()
                lckDb.Close()
                ' --->
                RaiseEvent Progress("Implement data failed, error-ID: " & actErrCde.ToString, 1, 1, DownloadProgressDialog.ActionType.FAIL)
                Return False
            End If

            ' The PreSql steps run after the entity rows exist, because they read from and copy
            ' between target tables.
            If Not SetDocStd(lckDb, dscDb) Then
                If useTrans Then lckDb.RollbackTransaction()
                actErrCde = 13
                lckDb.Close()
                ' --->
                RaiseEvent Progress("Insert documents failed, error-ID: " & actErrCde.ToString, 1, 1, DownloadProgressDialog.ActionType.FAIL)
                Return False
            End If

            actErrCde = 14
            ' Pairs with the PreRun call inside FillTables and must come after the data is
            ' implemented.
            famRsc.PostRun(lckDb)
            ' Only families listed in qXml.priodat are touched. ImplementData skips the priodat
            ' entity because this statement carries its data.
            sqlCmd = "UPDATE fam set prioDat = (select pd from qXml.priodat where Fam.FamId = pdfid) where fam.famid in (select pdfid from qXml.priodat)"
            If Not lckDb.Execute(sqlCmd) Then
                actErrCde = 101
                Throw New Exception
            End If
            ' Like priodat, the incmt entity is skipped in ImplementData, and its comment text
            ' reaches netcmt only through this update and the next one.
            sqlCmd = "UPDATE netcmt set netcmt = (select icmcmt from qXml.inCmt where netCmt.FamId = icmfid) where famid in (select icmfid from qXml.inCmt)"
            If Not lckDb.Execute(sqlCmd) Then
                actErrCde = 102
                Throw New Exception
            End If
            ' Hidden, but currently necessary for comments
            sqlCmd = "UPDATE netcmt set netcmtlmod = (select icmlm from qXml.inCmt where netCmt.FamId = icmfid) where famid in (select icmfid from qXml.inCmt)"
            If Not lckDb.Execute(sqlCmd) Then
                actErrCde = 102
                Throw New Exception
            End If

            RaiseEvent Progress("Create download segment . . .", 1, 3, 0)
            ' AndAlso keeps SetDwnldSgt from running unless a segment was requested. Its own
            ' errors arrive here as exceptions, not as a False result.
            If createDownloadSegment AndAlso Not SetDwnldSgt(lckDb, famLst) Then
                If useTrans Then lckDb.RollbackTransaction()
                actErrCde = 15
                lckDb.Close()
                ' --->
                RaiseEvent Progress("Create download segment failed, error-ID: " & actErrCde.ToString, 1, 1, DownloadProgressDialog.ActionType.FAIL)
                Return False
            End If

            RaiseEvent Progress("Set IPC segmentation . . .", 2, 3, 0)
            ' ===============================

            If Not ipcSgtTrans.SetIpcSegmentation(lckDb, "qMem", wasCancelled) Then
                If wasCancelled Then Throw New SipThreadAbortException
                If useTrans Then lckDb.RollbackTransaction()
                actErrCde = 16
                lckDb.Close()
                ' --->
                RaiseEvent Progress("Set IPC segmentation failed, error-ID: " & actErrCde.ToString, 1, 1, DownloadProgressDialog.ActionType.FAIL)
                Return False
            End If

            RaiseEvent Progress("Set country tables . . .", 2, 3, 0)
            ' Adds one row per (member, country) of each updated family's documents, leaving out
            ' WO and EP. The LEFT JOIN with Cty.MemId Is Null skips pairs already in Cty, so a
            ' repeated download adds no duplicates.
            sqlCmd = "INSERT INTO Cty ( MemId, CC ) " &
                            "SELECT DISTINCT FRel.MemId, DocRel.cc " &
                            "FROM ((FRel INNER JOIN DocRel ON FRel.MemId = DocRel.MemId) INNER JOIN qMem.updFam ON FRel.FamId = UpdFam.FamId) LEFT JOIN Cty " &
                            "ON (DocRel.cc = Cty.CC) AND (DocRel.MemId = Cty.MemId) " &
                            "WHERE DocRel.cc<>'WO' And DocRel.cc<>'EP' AND Cty.MemId Is Null"
            If Not lckDb.Execute(sqlCmd) Then
                actErrCde = 103
                Throw New Exception
            End If

            ' Adds the designated countries from DsgCC for non-WO documents, with the same check
            ' against rows already in Cty.
            sqlCmd = "INSERT INTO Cty ( MemId, CC ) " &
                        "SELECT DISTINCT FRel.MemId, DsgCC.CC " &
                        "FROM (((qMem.updFam INNER JOIN FRel ON FRel.FamId = UpdFam.FamId) INNER JOIN DocRel ON FRel.MemId = DocRel.MemId) " &
                            "INNER JOIN DsgCC ON DsgCC.MemId = DocRel.MemId) LEFT JOIN Cty ON (DsgCC.CC = Cty.CC) AND (DsgCC.MemId = Cty.MemId) " &
                        "WHERE DocRel.cc<>'WO' AND Cty.MemId Is Null"

            If Not lckDb.Execute(sqlCmd) Then
                actErrCde = 104
                Throw New Exception
            End If

            RaiseEvent Progress("Set legal status . . .", 3, 3, 0)
            ' LegStatActive chooses between mapping the original legal status codes and resetting
            ' them (see SetLegalStatus).
            If Not SetLegalStatus(lckDb, Glob.Options.OptionBool("LegStatActive"), wasCancelled) Then
                If wasCancelled Then Throw New SipThreadAbortException
                If useTrans Then lckDb.RollbackTransaction()
                actErrCde = 17
                lckDb.Close()
                ' --->
                RaiseEvent Progress("Set Legal Status failed, error-ID: " & actErrCde.ToString, 1, 1, DownloadProgressDialog.ActionType.FAIL)
                Return False
            End If
            ' Marks every family listed in qMem.updFam.
            If Not lckDb.Execute("UPDATE fam SET LsLoad = -1 where rowid in (select Fam.rowid from Fam INNER JOIN qMem.updFam ON Fam.FamId = UpdFam.FamId)") Then
                actErrCde = 105
                Throw New Exception
            End If

            RaiseEvent Progress("Set patent update status . . .", 3, 3, 0)
            ' Runs after SetLegalStatus, because with LegStatActive it copies vsn into vsnlegstat
            ' for the members just processed.
            SetMemStat(lckDb, outMemIds)

            If useTrans Then
                actErrCde = 18
                lckDb.CommitTransaction()
            End If
            ' Both connections are closed before the comment and field downloads, which work on
            ' their own connections and paths.
            lckDb.Close()
            dscDb.Close()
            ' ===============================
            ' DownloadComment must not be in the transaction chain! If it fails, the patent itself (including all temparary tables) are nevertheless valid.
            RaiseEvent Progress("Download corporate comments . . .", 3, 3, 0)
            Call DownloadComment(outMemIds)
            ' Same for additional fields
            RaiseEvent Progress("Download additional fields . . .", 3, 3, 0)
            Call DownloadAdditionalFields(outDocIds)
            ' --->
            RaiseEvent Progress("Ready.", 1, 1, DownloadProgressDialog.ActionType.SUCCESS)
            Return True

        Catch exThx As SipThreadAbortException
            If useTrans Then lckDb.RollbackTransaction()
            lckDb.Close()
            ' --->
            RaiseEvent Progress(Glob(2385), 1, 1, DownloadProgressDialog.ActionType.ABORT)
            Return False

        Catch exThr As Threading.ThreadAbortException
            If useTrans Then lckDb.RollbackTransaction()
            lckDb.Close()
            ' --->
            RaiseEvent Progress(Glob(2385), 1, 1, DownloadProgressDialog.ActionType.ABORT)
            Return False

        Catch ex As Exception
            If useTrans Then lckDb.RollbackTransaction()
            lckDb.Close()
            ' --->
            RaiseEvent Progress("Error occured:" & Environment.NewLine & ex.Message & Environment.NewLine & "error-ID: " & actErrCde.ToString, 1, 1, DownloadProgressDialog.ActionType.FAIL)
            Return False
        Finally
            ' Every way out, early returns included, leaves both connections closed; a second Close does nothing.
            lckDb.Close()
            dscDb.Close()
        End Try
    End Function

    ''' <summary>
    ''' Loads additional fields for the given documents. Any exception is swallowed, so a failure
    ''' here never changes WriteToDb's result.
    ''' </summary>
    Private Sub DownloadAdditionalFields(docLst As Long())
        Try
            Dim inpField As New InPubField.Itf
            If Not inpField Is Nothing Then
                inpField.Init(Glob.User.Id)
                inpField.DownloadForDocList(Glob.OrgDatabasePath, docLst)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs only when Glob.User.TreeId is positive. The ids are copied into a Collection because
    ''' that is what GetMemIdCmt is given. Errors are swallowed like in DownloadAdditionalFields.
    ''' </summary>
    Private Sub DownloadComment(memLst As Long())
        Dim cmtAct As InCmt.Itf
        Dim gridLst As Collection
        Dim memId As Long

        Try
            If Glob.User.TreeId > 0 Then
                cmtAct = New InCmt.Itf
                gridLst = New Collection
                For Each memId In memLst
                    gridLst.Add(memId)
                Next
                cmtAct.GetMemIdCmt(Glob.User.Id, Glob.InavOpenPath, gridLst)
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Rewrites qMem.updMem from memIds and stamps lastLoad with today's date. With FamDwnldActive
    ''' it widens the stamp to every member of the affected families. For example, if updMem holds 5
    ''' and FRel puts 5, 6 and 7 in one family, then 5, 6 and 7 are all stamped.
    ''' </summary>
    Private Sub SetMemStat(tarDb As Connector, memIds() As Long)
        Dim upd As RecordSet, sqlCmd As String, tarMemTab As String
        Dim actFam As RecordSet
        Dim rsvLst As New List(Of RsValueList), rsv As RsValueList, memId As Long

        upd = Nothing
        sqlCmd = ""
        tarMemTab = "qMem.tmpAllFam"

        ' One single-column value list per member id, in the shape ArrayInsert expects.
        For Each memId In memIds
            rsv = New RsValueList
            rsv.Add("memId", New RsKeyValue("memId", memId))
            rsvLst.Add(rsv)
        Next

        ' Delete former updMem-contents:
        tarDb.Execute("delete from qMem.updMem")
        ' The recordset only serves as the handle that ArrayInsert works through.
        upd = tarDb.GetRecordSet("select memId from qMem.updMem")
        If Not upd Is Nothing Then
            upd.ArrayInsert("qMem.updMem", rsvLst.ToArray)
            upd.Close()
        End If

        If Glob.Options.OptionBool("FamDwnldActive") Then
            ' ---- group download:
            tarDb.Execute("drop table " & tarMemTab)
            ' Self-join of frel: f1 finds each updated member's family, and f2 lists every member
            ' of that family.
            sqlCmd = "create table " & tarMemTab & " as select distinct f2.memid as memid from qMem.updMem u, frel f1, frel f2 where u.memid=f1.memid and f1.famid=f2.famid"
            tarDb.Execute(sqlCmd)
            sqlCmd = "update mem set lastload = date('now') where memid in (select memid from " & tarMemTab & ")"
            tarDb.Execute(sqlCmd)
            If Glob.Options.OptionBool("LegStatActive") Then
                sqlCmd = "update mem set vsnlegstat = vsn where memid in (select memid from " & tarMemTab & ")"
                tarDb.Execute(sqlCmd)
                sqlCmd = "update mem set lastLoadLegStat = date('now') where memid in (select memid from " & tarMemTab & ")"
                tarDb.Execute(sqlCmd)
            End If
        Else
            ' ---- NO group download:
            tarDb.Execute("UPDATE mem set lastLoad = date('now') where memid in (select memid from qMem.updMem)")
            If Glob.Options.OptionBool("LegStatActive") Then
                tarDb.Execute("UPDATE mem set vsnlegstat = vsn where memid in (select memid from qMem.updMem)")
                tarDb.Execute("UPDATE mem SET lastLoadLegStat = date('now') where memid in (SELECT memid from qMem.updMem)")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns True when all updates ran. Any other exception returns False. A thread abort sets
    ''' wasCancelled and leaves the Try, so the result is False as well.
    ''' </summary>
    Private Function SetLegalStatus(tarDb As Connector, Optional withLegStat As Boolean = False, Optional ByRef wasCancelled As Boolean = False) As Boolean

        Dim sqlCmd As String, lsA As New Ls20YearsDead
        wasCancelled = False

        Try
            ' The single-defined country code and ins-type come first, they should be overwritten by series defined in DsgCC later

            If withLegStat Then
                ' The suffix starts with " and", so every update below applies only to members
                ' listed in qMem.updMem.
                sqlCmd = " and memid in (select memid from qMem.updMem) "
                ' Maps original codes to bit values: 1 or 2 become 2, 3 or 4 become 4, 5 becomes 8
                ' and 7 becomes 16. Each update touches only rows whose RS is still 0 or NULL, so
                ' a value already set is kept.
                tarDb.Execute("Update rs SET RS = 2  WHERE (RSOrg = 1 Or RSOrg = 2) and (RS = 0 OR RS IS NULL)" & sqlCmd)
                tarDb.Execute("Update rs SET RS = 4  WHERE (RSOrg = 3 Or RSOrg = 4) and (RS = 0 OR RS IS NULL)" & sqlCmd)
                tarDb.Execute("Update rs SET RS = 8  WHERE  RSOrg = 5 and (RS = 0 OR RS IS NULL)" & sqlCmd)
                ' RSOrg = 7 for NP
                tarDb.Execute("Update rs SET RS = 16 WHERE  RSOrg = 7 and (RS = 0 OR RS IS NULL)" & sqlCmd)
                ' The catch-all must run last. Run first, it would set every open row to 1, and
                ' the specific mappings above would no longer find rows with RS 0 or NULL. For
                ' example, RSOrg 6 ends as 1.
                tarDb.Execute("Update rs SET RS = 1  WHERE  (RS = 0 OR RS IS NULL)" & sqlCmd)

                ' The same mapping, in the same order, for the per-country table.
                tarDb.Execute("Update RsDsgCC SET RS = 2  WHERE (RSOrg = 1 Or RSOrg = 2) and (RS = 0 OR RS IS NULL)" & sqlCmd)
                tarDb.Execute("Update RsDsgCC SET RS = 4  WHERE (RSOrg = 3 Or RSOrg = 4) and (RS = 0 OR RS IS NULL)" & sqlCmd)
                tarDb.Execute("Update RsDsgCC SET RS = 8  WHERE  RSOrg = 5 and (RS = 0 OR RS IS NULL)" & sqlCmd)
                ' RSOrg = 7 for NP
                tarDb.Execute("Update RsDsgCC SET RS = 16 WHERE  RSOrg = 7 and (RS = 0 OR RS IS NULL)" & sqlCmd)
                tarDb.Execute("Update RsDsgCC SET RS = 1  WHERE  (RS = 0 OR RS IS NULL)" & sqlCmd)

                ' Updated members that have no rs row at all get one with RS 1.
                sqlCmd = "insert into rs (memid, rs) " &
                         "SELECT FRel.MemId memid, 1 Rs " &
                         "FROM FRel INNER JOIN qMem.updMem ON FRel.MemId = UpdMem.MemId " &
                         "where updMem.memid not in (select memid from rs)"
                tarDb.Execute(sqlCmd)
            Else
                ' Without legal status, every updated member is reset to RS 1 and RSOrg 0.
                tarDb.Execute("Update rs SET RS = 1, RSOrg = 0 where memid in (select memid from qMem.updMem)")
            End If
            ' Runs in both branches, after the codes are set.
            lsA.SetLsAlive(tarDb.DatabasePath, tarDb)
            Return True

        Catch exThr As Threading.ThreadAbortException
            wasCancelled = True
        Catch ex As Exception
            Dim exMsg As String = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' With sgtId 0, which is what WriteToDb passes, creates a new segment for this download. The
    ''' updated families are then linked both to that segment and to segment 5000000. Returns True
    ''' at its only return, so failures surface as exceptions.
    ''' </summary>
    Private Function SetDwnldSgt(tarDb As Connector, famLst As List(Of Long), Optional sgtId As Long = 0) As Boolean

        Dim rs As RecordSet
        Dim timeNme As String, sqlCmd As String

        If sgtId = 0 Then
            ' VB's Format treats "/" as the culture's date separator and ":" as its time
            ' separator, so the stored name follows the machine's culture.
            timeNme = "Download " & Format(Now(), "yyyy/MM/dd HH:mm:ss")

            sgtId = GetNewTermId(tarDb, "download")

            ' The id filter returns no rows. The recordset is only used to add the new term.
            rs = tarDb.GetRecordSet("Select id, txt, type, respid, lModUId, crUId, lModTime, crTime from SgtTerm where id = -99999")
            rs.AddNew()
            rs.ValNum("Id") = sgtId
            rs.ValStr("txt") = timeNme
            ' New segment terms are stored with type 3 and owned by the current user.
            rs.ValNum("type") = 3
            rs.ValNum("respid") = Glob.User.Id
            rs.ValNum("lModUId") = Glob.User.Id
            rs.ValNum("crUId") = Glob.User.Id
            rs.ValDate("lModTime") = Now
            rs.ValDate("crTime") = Now
            rs.Update()
            rs.Close()

            ' Set tree level to top level
            rs = tarDb.GetRecordSet("Select id, parId from SgtHry where id = -9999")
            rs.AddNew()
            rs.ValNum("Id") = sgtId
            rs.ValNum("ParId") = 5000000
            rs.Update()
            rs.Close()

            ' The new segment's document filter lists every document in qMem.updDoc.
            sqlCmd = "INSERT INTO SgtFilter ( SgtId, docId ) " &
                     "SELECT " & sgtId & " AS sgtId, UpdDoc.DocId " &
                     "FROM qMem.updDoc"
            tarDb.Execute(sqlCmd)
        End If

        sqlCmd = "insert into famSgt (famid, sgtId, lModUId, lModTime) " &
                 "select famid, " & sgtId & " as sgtId, '" & Glob.User.Id & "' as uid, datetime('now') as lModTime " &
                 "from qMem.updFam"
        tarDb.Execute(sqlCmd)

        ' Removing the existing 5000000 links for these families before the insert below keeps a
        ' family from ending up with two such rows.
        sqlCmd = "delete from famsgt where sgtid = 5000000 and famid in (select famid from qMem.updfam)"
        tarDb.Execute(sqlCmd)
        ' Download segment Nr. is stored in a doc-filter, famsgt set to 5000000 to avoid additional joins in SIP-queries
        sqlCmd = "insert into famSgt (famid, sgtId, lModUId, lModTime) " &
                         "select famid, 5000000 as sgtId, '" & Glob.User.Id & "' as uid, datetime('now') as lModTime " &
                         "from qMem.updFam"
        tarDb.Execute(sqlCmd)

        ' The LEFT JOIN with SgtFilter.docId Is Null adds only documents not already filtered
        ' under 5000000, so a repeated download adds no duplicates.
        sqlCmd = "INSERT INTO SgtFilter ( SgtId, docId ) " &
                 "SELECT 5000000 AS sgtId, UpdDoc.DocId " &
                 "FROM (select 5000000 as sgtid, docid from qMem.updDoc) as updDoc LEFT JOIN SgtFilter ON UpdDoc.DocId = SgtFilter.docId and updDoc.sgtid = sgtfilter.sgtid " &
                 "WHERE SgtFilter.docId Is Null"
        tarDb.Execute(sqlCmd)

        Return True

    End Function

    ''' <summary>
    ''' Works through the PreSql rows in pos order. A row with a non-blank sqlCmd is executed, and
    ''' the first failure closes the recordset and returns False. A row with a blank sqlCmd copies
    ''' the srcTab recordset into tarTab through CopyToRecord.
    ''' </summary>
    Private Function SetDocStd(tarDb As Connector, dscDb As Connector) As Boolean
        Dim rs As RecordSet, pos As Long

        rs = dscDb.GetRecordSet("Select * from PreSql order by pos")
        While rs.ReadNext
            If rs.ValStr("sqlCmd").Trim.Length > 0 Then
                If tarDb.Execute(rs.ValStr("sqlCmd")) Then
                    Continue While
                Else
                    rs.Close()
                    Return False
                End If
            Else
                pos += 1
                Dim srcRs As RecordSet = tarDb.GetRecordSet(rs.ValStr("srcTab")), tarRs As RecordSet = tarDb.GetRecordSet(rs.ValStr("tarTab"))
                srcRs.CopyToRecord(tarRs)
                srcRs.Close()
                tarRs.Close()
            End If
        End While
        rs.Close()

        Return True

    End Function

    ''' <summary>
    ''' Copies each entity from staging into its target table, in Entity.pos order. itemKenn encodes
    ''' the entity's position times 1000 plus the stage reached. It is the return value on error,
    ''' and 0 is returned on success.
    ''' </summary>
    Private Function ImplementData(ByRef tarDb As Connector, xmlDbPath As String, etyLst As List(Of TypeEty)) As Long
        Dim cnt As Integer = 0, itemKenn As Long = 0
        Dim tarRs As RecordSet, lastFamId As Long, atbLst As Collection
        Dim etyNme As String, lnk As RecordSet = Nothing
        Dim sqlCmd As String, actTab As String
        Dim recentTime As System.DateTime = Now()
        Dim diff As TimeSpan

        Try
            For Each ety As TypeEty In etyLst
                cnt += 1
                RaiseEvent Progress("Implement data . . .", cnt, etyLst.Count, 0)
                etyNme = ety.etyNme
                ' For example, the second entity starts at 2001 and moves to 2002 and 2003 once
                ' its table passes the checks.
                itemKenn = 1000 * cnt + 1
                actTab = LCase(ety.tabNme)
                ' Entities without a target table, and tool tables, are counted and reported but
                ' not copied.
                If Len(actTab) > 0 And Not ety.isToolTab Then
                    itemKenn = 1000 * cnt + 2
                    atbLst = ety.atbLst
                    itemKenn = 1000 * cnt + 3

                    If Not atbLst Is Nothing Then
                        Select Case etyNme
                            ' incmt and priodat are written by the UPDATE statements in WriteToDb,
                            ' so nothing is copied here.
                            Case "incmt"

                            Case "priodat"
                                ' Wird bereits in einer spez. Tabelle importiert

                            Case "rsdsgcc"
                                itemKenn = 1000 * cnt + 7

                                Dim statNme As String = GetStatNme(actTab)
                                ' Copies only rows that carry a country code. DISTINCT collapses
                                ' repeated staging rows.
                                sqlCmd = "INSERT INTO rsdsgcc ([cc],[memid],[rsorg],[valid])" &
                                         " Select distinct [rdccc],[rdcmid],[rdcrs],[rdcval] from qXml.rsdsgcc" &
                                         " where not rdccc is null"
                                If Not tarDb.Execute(sqlCmd) Then Throw New Exception
                                itemKenn = 1000 * cnt + 8

                            Case "ass", "inv", "assuni", "invuni"
                                itemKenn = 1000 * cnt + 4

                                Dim statNme As String = GetStatNme(actTab)

                                ' Bei allen 1-n Inhalten mit Timestamp 
                                Dim famId As Long = 0
                                ' Deletes target rows whose key matches a staging row: id plus
                                ' docid for ass and inv, id only for assuni and invuni. The insert
                                ' below then writes these rows afresh instead of adding to them.
                                sqlCmd = "delete from " & etyNme & " where rowid in (select t.rowid from " & ety.lnkNme & " s inner join " & etyNme & " t "
                                Select Case etyNme
                                    Case "ass" : sqlCmd &= "on s.asaid=t.auid and s.asdid=t.docid)"
                                    Case "inv" : sqlCmd &= "on s.ivid=t.iuid and s.ivdid=t.docid)"
                                    Case "assuni" : sqlCmd &= "on s.auaid=t.auid)"
                                    Case "invuni" : sqlCmd &= "on s.iuid=t.iuid)"
                                End Select
                                tarDb.Execute(sqlCmd)

                                lnk = tarDb.GetRecordSet("select distinct * from " & ety.lnkNme)

                                tarRs = tarDb.GetRecordSet(actTab)
                                ' These tables go through GetKeyValList rather than INSERT ...
                                ' SELECT, so date attributes are converted on the way.
                                tarRs.ArrayInsert(actTab, GetKeyValList(atbLst, lnk))
                                lnk.Close()
                                tarRs.Close()

                                Continue For

                            Case Else
                                itemKenn = 1000 * cnt + 5
                                Dim statNme As String

                                statNme = GetStatNme(actTab)

                                Dim lastDwnld As Date, lastChng As Date

                                Dim colLst As String = "", valLst As String = ""
                                ' Builds matching column and value lists. For example, colName c1
                                ' with atbName a1 and colName c2 with atbName a2 give ",[c1],[c2]"
                                ' and ",[a1],[a2]"; Mid(...,2) then drops the leading comma. On a
                                ' MySQL target, the abst, clm, dsc and txt columns are wrapped in
                                ' cstr.
                                For Each atbMem As Object In atbLst
                                    colLst &= ",[" & atbMem.colName & "]"
                                    If tarDb.DatabaseType = SipConnection.ConnectionType.MySQL And
                                        (LCase(Trim(atbMem.colName)) = "abst" Or
                                         LCase(Trim(atbMem.colName)) = "clm" Or
                                         LCase(Trim(atbMem.colName)) = "dsc" Or
                                         LCase(Trim(atbMem.colName)) = "txt") Then
                                        valLst &= ",cstr([" & atbMem.atbName & "])"
                                    Else
                                        valLst &= ",[" & atbMem.atbName & "]"
                                    End If
                                Next

                                If (etyNme = "abst" Or etyNme = "ipcterm" Or etyNme = "prs") And tarDb.DatabaseType <> SipConnection.ConnectionType.MySQL Then
                                    sqlCmd = "INSERT INTO " & actTab & " (" & Mid(colLst, 2) & ") Select distinct " & Mid(valLst, 2) & " from " & ety.lnkNme

                                Else
                                    sqlCmd = "INSERT INTO " & actTab & " (" & Mid(colLst, 2) & ") Select distinct " & Mid(valLst, 2) & " from " & ety.lnkNme
                                End If

                                itemKenn = 1000 * cnt + 6
                                If Not tarDb.Execute(sqlCmd) Then Throw New Exception

                        End Select
                    End If
                End If
            Next

            diff = Now() - recentTime
            Return 0

        Catch ex As Exception
            If Not lnk Is Nothing Then
                lnk.Close()
            End If
            Dim ts As String = ex.Message
            Return itemKenn
        End Try

    End Function

    ''' <summary>
    ''' Builds one RsValueList per staging row, keyed by the lowercased, trimmed column name. An
    ''' exception ends reading and is passed on to the caller.
    ''' </summary>
    Private Function GetKeyValList(atbLst As Collection, xmlRs As RecordSet) As RsValueList()
        Dim v As RsValueList, lst As New List(Of RsValueList)
        Dim dta As Object = Nothing, date1 As Date, str As String

        Try
            While xmlRs.ReadNext
                v = New RsValueList
                For Each atb As Object In atbLst
                    ' An ict attribute is taken raw. A dte attribute is split by position:
                    ' characters 1 to 4 give the year, 5 and 6 the month, and 7 onward the day. An
                    ' empty or unparseable date is stored as Nothing.
                    If LCase(atb.atbName) = "ict" Then
                        dta = xmlRs.Value(atb.atbName)
                    ElseIf atb.typ = "dte" Then
                        dta = Nothing
                        str = xmlRs.ValStr(atb.atbName)
                        If Len(str) > 0 Then
                            If StrToDate(Mid(str, 7), Mid(str, 5, 2), Mid(str, 1, 4), date1) Then dta = date1
                        End If
                    Else
                        dta = xmlRs.Value(atb.atbName)
                    End If
                    ' The lowercased, trimmed column name serves both as the list key and as the
                    ' key/value name.
                    v.Add(atb.colName.ToLower.Trim, New RsKeyValue(atb.colName.ToLower.Trim, dta))
                Next
                lst.Add(v)
            End While

        Catch ex As Exception
            Dim exMsg As String = ex.Message
            Throw
        End Try

        Return lst.ToArray

    End Function

    ''' <summary>
    ''' Writes non-empty source values into the current row of tarRs. An error while reading an ict
    ''' value is ignored. Any other error jumps to L_Err and returns False.
    ''' </summary>
    Private Function SetFields(tarRs As RecordSet, atbLst As Collection, xmlSrc As Object) As Boolean

        On Error GoTo L_Err
        Dim ts1 As String, ts2 As String

        For Each atb As TypeAttribute In atbLst
            If LCase(atb.atbName) = "ict" Then
                On Error Resume Next

                ts1 = xmlSrc.GetValue(atb.atbName)
                If Len(ts1) > 0 Then
                    tarRs.ValStr(atb.colName) = ts1
                End If

                On Error GoTo L_Err
            ElseIf atb.typ = "dte" Then
                ts2 = xmlSrc.GetValue(atb.atbName)
                If Len(ts2) > 0 Then
                    Dim del As Date
                    ' StrToDate's result is not checked. If parsing fails, del keeps its default
                    ' Date value, and that value is written.
                    StrToDate(Mid(ts2, 7), Mid(ts2, 5, 2), Mid(ts2, 1, 4), del)
                    tarRs.ValDate(atb.colName) = del
                End If
            Else
                ts1 = xmlSrc.GetValue(atb.atbName)
                If Len(ts1) > 0 Then
                    tarRs.ValStr(atb.colName) = ts1
                End If
            End If
        Next

        Return True

L_Err:
        Return False

    End Function

    ''' <summary>
    ''' Takes day, month and year as strings, in that order. It returns True only when the parts
    ''' convert and form a valid date. Otherwise the error handler leaves the function with False
    ''' and dte unchanged.
    ''' </summary>
    Public Function StrToDate(d As String, m As String, y As String, ByRef dte As Date) As Boolean

        On Error GoTo L_Err

        dte = New Date(CInt(y), CInt(m), CInt(d))
        Return True

L_Err:
    End Function

    ''' <summary>
    ''' Maps table names, ignoring case, to readable labels. Unknown names come back unchanged as
    ''' given.
    ''' </summary>
    Private Function GetStatNme(tabNme As String) As String
        Dim rv As String

        Select Case LCase(tabNme)
            Case "docrel" : rv = "document id"
            Case "bib" : rv = "bibliographic data"
            Case "title" : rv = "title"
            Case "mem" : rv = "version"
            Case "abst" : rv = "abstract"
            Case "frel" : rv = "patent family information"
            Case "ipc" : rv = "ipc/patent relation"
            Case "ipcterm" : rv = "ipc term"
            Case "ipchry" : rv = "ipc tree"
            Case "prs" : rv = "legal status original code"
            Case "rs" : rv = "legal status"
            Case "rsdsgcc" : rv = "designated countries 1"
            Case "mdsgcc" : rv = "designated countries 2"
            Case "cty" : rv = "country code"
            Case "famsgt" : rv = "patent/segment relation"
            Case "famsgt" : rv = "patent/segment relation"
            Case "ass" : rv = "applicant"
            Case "inv" : rv = "inventor"
            Case "sgtterm" : rv = "segment term"
            Case "sgthry" : rv = "segment structure"
            Case "dsgcc" : rv = "designated countries 3"
            Case "prio" : rv = "priority"
            Case Else : rv = tabNme
        End Select

        Return rv

    End Function

    ''' <summary>
    ''' Builds the qMem work tables from staging ids and then runs the descriptor clear statements
    ''' against the target. The primary keys keep each member, document and term id unique. Execute
    ''' results are not checked.
    ''' </summary>
    Private Sub FillTables(tarDb As Connector, famRsc As FamRescue, dscDb As Connector, useTrans As Boolean)

        tarDb.Execute("INSERT INTO qMem.updFam ( FamId ) SELECT distinct frfid FROM qXml.frel")
        tarDb.Execute("create table qMem.updMem (memid integer, constraint pk_updMem primary key (memid))")
        tarDb.Execute("INSERT INTO qMem.updMem ( MemId ) SELECT distinct frmid FROM qXml.frel")
        tarDb.Execute("create table qMem.updDoc (docid integer, constraint pk_updDoc primary key (docid))")
        tarDb.Execute("INSERT INTO qMem.updDoc ( DocId ) SELECT distinct drdid FROM qXml.docRel")
        tarDb.Execute("create table qMem.UpdSgt (sgtid integer, constraint pk_sgtid primary key (sgtid))")
        tarDb.Execute("INSERT INTO qMem.UpdSgt ( SgtId ) SELECT distinct itid FROM qXml.ipcTerm")

        ' ---- Some fam- and memid's from FRel do not exist in any other table, quite a bug in scan-process
        ' ---------------- get these missing mem from update
        ClearMissMemId(tarDb)

        famRsc.PreRun(tarDb, qXmlDb)

        tarDb.Execute("create table qMem.updDocCmpl (docid integer, constraint pk_updDocCmpl primary key (docid))")
        ' updDocCmpl is the union of the updated documents and every target document of an updated
        ' member. For example, staging doc 80 plus target docs 70 and 71 of updated member 7 give
        ' 70, 71 and 80.
        Dim sqlCmd As String = "INSERT INTO qMem.updDocCmpl ( DocId ) " &
                        " select distinct docid from (" &
                            "  SELECT docid from qMem.updDoc " &
                            "  union " &
                            "  select d.docid from docrel d, qMem.updMem u where d.memid = u.memid)"
        tarDb.Execute(sqlCmd)

        ' The mirror image: the updated members plus every target member of an updated document.
        tarDb.Execute("create table qMem.updMemCmpl (memid integer, constraint pk_updMemCmpl primary key (memid))")
        sqlCmd = "INSERT INTO qMem.updMemCmpl ( memId ) " &
                        " select distinct memid from (" &
                            "  SELECT memid from qMem.updmem " &
                            "  union " &
                            "  select d.memid from docrel d, qMem.updDoc u where d.docid = u.docid)"
        tarDb.Execute(sqlCmd)

        Dim tabRs As RecordSet
        ' The clear statements run in descending pos, the reverse of the order in which
        ' GetLinkList and ImplementData process entities.
        tabRs = dscDb.GetRecordSet("select * from Entity order by pos desc")
        While tabRs.ReadNext()
            If tabRs.ValStr("ClearSql1").Length > 0 Then
                tarDb.Execute(tabRs.ValStr("ClearSql1"))
            End If
            If tabRs.ValStr("ClearSql1doc").Length > 0 Then
                tarDb.Execute(tabRs.ValStr("ClearSql1doc"))
            End If
            If tabRs.ValStr("ClearSql2").Length > 0 Then
                tarDb.Execute(tabRs.ValStr("ClearSql2"))
            End If
        End While
        tabRs.Close()

    End Sub

    ''' <summary>
    ''' For each member id in qXml.memmiss, looks up its existing DocRel rows and adds the docid and
    ''' memid to qMem.updDoc and qMem.updMem through AddNew and Update(True).
    ''' </summary>
    Private Sub ClearMissMemId(tarDb As Connector)
        Dim msg As String = ""
        Dim srcRs As RecordSet, xmlRs As RecordSet, tarRs As RecordSet
        Dim sqlCmd As String = "SELECT docrel.docid, docrel.memid, DocRel.cc, DocRel.DocNo, DocRel.Kd " &
                               "FROM qXml.memmiss INNER JOIN DocRel ON qXml.memmiss.mid = DocRel.MemId"

        tarRs = tarDb.GetRecordSet("qMem.updDoc")
        srcRs = tarDb.GetRecordSet("qMem.updMem")
        xmlRs = tarDb.GetRecordSet(sqlCmd)
        While xmlRs.ReadNext()
            msg = xmlRs.ValStr("cc") & xmlRs.ValStr("docno") & " " & xmlRs.ValStr("kd") & vbCrLf

            tarRs.AddNew()
            tarRs.ValNum("docid") = xmlRs.ValNum("docid")
            tarRs.Update(True)
            srcRs.AddNew()
            srcRs.ValNum("memid") = xmlRs.ValNum("memid")
            srcRs.Update(True)
        End While
        xmlRs.Close()
        tarRs.Update(True)
        tarRs.Close()
        srcRs.Close()
    End Sub

    ''' <summary>
    ''' Collects the distinct family ids from the staging frel table, in read order. Non-numeric
    ''' FRFID values are skipped. Convert.ToInt32 throws OverflowException for values outside the
    ''' Int32 range, which WriteToDb reports as error 9.
    ''' </summary>
    Private Function CreateFamLstUni(xmlDbPath As String) As List(Of Long)

        Dim famLst As New List(Of Long), id As String, lngId As Long, conn As New Connector, rs As RecordSet

        id = ""
        lngId = 0

        rs = Nothing
        If conn.Connect(xmlDbPath) Then
            rs = conn.GetRecordSet("select * from frel")
            If Not rs Is Nothing Then
                While rs.ReadNext
                    id = rs.ValStr("FRFID")
                    If IsNumeric(id) Then
                        lngId = Convert.ToInt32(id)
                        If Not famLst.Contains(lngId) Then
                            famLst.Add(lngId)
                        End If
                    End If
                End While
            End If
        End If
        If Not conn Is Nothing Then
            If Not rs Is Nothing Then
                rs.Close()
            End If
            conn.Close()
        End If

        Return famLst

    End Function


    ''' <summary>
    ''' Late-bound, so SetSource and dbPath are resolved at run time on whatever InitXmlObject
    ''' stored.
    ''' </summary>
    Private ReadOnly Property QuickXml() As Object
        Get
            Return meXmlObj
        End Get
    End Property

    ''' <summary>
    ''' Connects to the target only to pick the table prefix and create the QuickXml object. If the
    ''' connection fails, meXmlObj stays Nothing.
    ''' </summary>
    Public Sub InitXmlObject(dbPath As String)

        Dim tarDb As New Connector
        If tarDb.Connect(Glob.InavOpenPath) Then
            meXmlObj = GetXmlObject(tarDb, meUncriticalTabList)
            tarDb.Close()
        End If

    End Sub

    ''' <summary>
    ''' Loads an XML file into the staging tables through SetSource. It passes the uncritical table
    ''' list, the prefix chosen in GetXmlObject, and whether the staging path is an Oracle
    ''' connection.
    ''' </summary>
    Public Function WriteXmlFileToDb(filePath As String) As Boolean
        Return Me.QuickXml.SetSource(filePath, , , True, meUncriticalTabList, tblPfx, Connector.IsOraConnection(Me.QuickXml.dbPath))
    End Function

    ''' <summary>
    ''' Links the target to the staging tables: the five fixed link names plus one per entity.
    ''' Non-Oracle targets get DAO table links, opened with Glob.DatabasePassword; Oracle targets
    ''' get synonyms.
    ''' </summary>
    Private Sub SetDatabaseLinks(ByRef tarDb As Connector, etyLst As List(Of TypeEty), tarDbPath As String)

        Dim daoAct As New DaoTableDef, tabNme As String

        tabNme = Glob.DatabasePassword

        If Not Connector.IsOraConnection(Glob.InavOpenPath) Then
            daoAct.CreateTableLink(Glob.InavOpenPath, lnkFmRelAll, tarDbPath, Mid(lnkFmRelAll, 5), tabNme, tabNme)
            daoAct.CreateTableLink(Glob.InavOpenPath, lnkFrel, tarDbPath, Mid(lnkFrel, 5), tabNme, tabNme)
            daoAct.CreateTableLink(Glob.InavOpenPath, lnkDocRel, tarDbPath, Mid(lnkDocRel, 5), tabNme, tabNme)
            daoAct.CreateTableLink(Glob.InavOpenPath, lnkIpcTerm, tarDbPath, Mid(lnkIpcTerm, 5), tabNme, tabNme)
            daoAct.CreateTableLink(Glob.InavOpenPath, lnkInCmt, tarDbPath, Mid(lnkInCmt, 5), tabNme, tabNme)
            For Each ety As TypeEty In etyLst
                daoAct.CreateTableLink(Glob.InavOpenPath, ety.lnkNme, tarDbPath, ety.etyNme, tabNme, tabNme)
            Next
        Else
            SetOraLink(tarDb, lnkFmRelAll, tarDbPath, OraTab(Mid(lnkFmRelAll, 5)))
            SetOraLink(tarDb, lnkFrel, tarDbPath, OraTab(Mid(lnkFrel, 5)))
            SetOraLink(tarDb, lnkDocRel, tarDbPath, OraTab(Mid(lnkDocRel, 5)))
            SetOraLink(tarDb, lnkIpcTerm, tarDbPath, OraTab(Mid(lnkIpcTerm, 5)))
            SetOraLink(tarDb, lnkInCmt, tarDbPath, OraTab(Mid(lnkInCmt, 5)))
            For Each ety As TypeEty In etyLst
                SetOraLink(tarDb, ety.lnkNme, tarDbPath, OraTab(ety.etyNme))
            Next
        End If

    End Sub

    Private Sub SetOraLink(ByRef tarDb As Connector, lnkNme As String, tarPath As String, tarTab As String)

        Dim userId As String = "", passTxt As String = "", hostStThrn As String = ""

        If Connector.GetOraPar(tarPath, userId, passTxt, hostStThrn) Then
            ' The drop's result is ignored, so the first run, with no existing synonym, still
            ' reaches the create. Later runs replace the synonym.
            tarDb.Execute("drop synonym " & lnkNme)
            ' Points the synonym at the user's table at the target read from tarPath. If GetOraPar
            ' fails, nothing is changed.
            tarDb.Execute("create synonym " & lnkNme & " for " & userId & "." & tarTab & "@" & hostStThrn)
        End If

    End Sub

    Private Function OraTab(tabNme As String) As String
        ' For example, "frel" becomes "xml_frel", matching the names that ClearXmlTbls empties.
        Return "xml_" & tabNme
    End Function

    ''' <summary>
    ''' Reads an entity's attributes with a case-insensitive entity match and single quotes doubled.
    ''' Each attribute is keyed by its name, so a name repeated within one entity makes
    ''' Collection.Add throw.
    ''' </summary>
    Private Function CreateAttributeCol(dscDb As Connector, etyNme As String) As Collection
        Dim rs As RecordSet, atbLst As Collection, atb As TypeAttribute

        etyNme = etyNme.ToLower
        rs = dscDb.GetRecordSet("Select * from Attribute where lower (Entity) = '" & etyNme.Replace("'", "''") & "'")
        atbLst = New Collection
        While rs.ReadNext
            atb = New TypeAttribute
            atb.atbName = rs.ValStr("Attribute")
            atb.colName = rs.ValStr("Column")
            atb.typ = rs.ValStr("type")
            atbLst.Add(atb, rs.ValStr("Attribute"))
        End While
        rs.Close()

        Return atbLst

    End Function

    ''' <summary>
    ''' Returns one TypeEty for each Entity row with a non-blank Table, in pos order. etyNme gets
    ''' the lowercased Entity value and tabNme the Table value. lnkNme qualifies the entity with the
    ''' given alias, for example "qXml.ass".
    ''' </summary>
    Private Function GetLinkList(dscDb As Connector, qXmlDb As String) As List(Of TypeEty)
        Dim etyLst As New List(Of TypeEty), atbLst As Collection, ety As TypeEty, tabNme As String
        Dim etyRs As RecordSet

        etyRs = dscDb.GetRecordSet("select * from Entity order by pos")
        While etyRs.ReadNext()
            tabNme = LCase(etyRs.ValStr("Entity"))

            Dim etyNme As String = etyRs.ValStr("Table")
            If Len(etyNme) > 0 Then
                atbLst = CreateAttributeCol(dscDb, tabNme)
                ety = New TypeEty
                ety.etyNme = tabNme
                ety.tabNme = etyNme
                ety.lnkNme = qXmlDb & "." & tabNme
                ety.isToolTab = etyRs.ValBool("ToolTab")
                ety.atbLst = atbLst
                etyLst.Add(ety)
            End If
        End While
        etyRs.Close()

        Return etyLst

    End Function


    ''' <summary>
    ''' act 1 reads memid from qMem.updMem and act 2 reads docid from qMem.updDoc. Any other value
    ''' falls back to updMem. DISTINCT and the Contains check both keep the ids unique.
    ''' </summary>
    Private Function GetMemLst(ByRef tarDb As Connector, act As Int32) As Long()

        Dim rs As RecordSet, memId As Long, id As String
        Dim lst As New List(Of Long)

        Dim tab = "qMem.updMem"
        id = "memid"
        If act = 1 Then
            tab = "qMem.updMem"
            id = "memid"
        ElseIf act = 2 Then
            tab = "qMem.updDoc"
            id = "docid"
        End If

        rs = tarDb.GetRecordSet("Select distinct " & id & " from " & tab)
        While rs.ReadNext()
            memId = rs.ValNum(id)
            If Not lst.Contains(memId) Then
                lst.Add(memId)
            End If
        End While
        rs.Close()

        Return lst.ToArray()

    End Function


    ''' <summary>
    ''' A MySQL target keeps staging in its own "xml_" tables. Those are emptied first, and the
    ''' object is initialised with the target path. Other targets get no prefix and an empty init
    ''' path.
    ''' </summary>
    Private Function GetXmlObject(ByRef tarDb As Connector, ByRef uncriticalTabLst As Collection) As Object

        Dim inst As New QuickXml.Itf

        If tarDb.DatabaseType = SipConnection.ConnectionType.MySQL Then
            tblPfx = "xml_"
            ClearXmlTbls(tarDb)
            inst.Init(Glob.InavOpenPath)
        Else
            tblPfx = ""
            inst.Init("")
        End If

        ' These names go into the list that SetSource receives through WriteXmlFileToDb.
        uncriticalTabLst.Add("assUni")
        uncriticalTabLst.Add("invUni")
        uncriticalTabLst.Add("ipchry")
        uncriticalTabLst.Add("ipcTerm")

        uncriticalTabLst.Add("prioDat")
        uncriticalTabLst.Add("fmRelAll")

        Return inst

    End Function

    ''' <summary>
    ''' Empties every prefixed staging table in the MySQL target, so rows from an earlier download
    ''' cannot be imported again. Execute results are ignored.
    ''' </summary>
    Private Sub ClearXmlTbls(db As Connector)

        db.Execute("delete from  xml_abst")
        db.Execute("delete from  xml_ass")
        db.Execute("delete from  xml_assUni")
        db.Execute("delete from  xml_bib")
        db.Execute("delete from  xml_docrel")
        db.Execute("delete from  xml_fmrel")
        db.Execute("delete from  xml_fmRelAll")
        db.Execute("delete from  xml_frel")
        db.Execute("delete from  xml_inCmt")
        db.Execute("delete from  xml_inv")
        db.Execute("delete from  xml_invUni")
        db.Execute("delete from  xml_ipc")
        db.Execute("delete from  xml_ipc_h1")
        db.Execute("delete from  xml_ipchry")
        db.Execute("delete from  xml_ipcTerm")
        db.Execute("delete from  xml_mDsgCC")
        db.Execute("delete from  xml_mem")
        db.Execute("delete from  xml_memmiss")
        db.Execute("delete from  xml_prio")
        db.Execute("delete from  xml_prioDat")
        db.Execute("delete from  xml_prs")
        db.Execute("delete from  xml_rs")
        db.Execute("delete from  xml_rsDsgCC")
        db.Execute("delete from  xml_title")
        db.Execute("delete from  xml_updDoc")
        db.Execute("delete from  xml_updFam")

    End Sub

    Private ReadOnly Property UseTransaction As Boolean
        Get
            ' Only the value false, in any letter case, turns transactions off. Every other value
            ' turns them on.
            If LCase(Methods.InitPar("DownloadUseTrans", False)) = "false" Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Signals a user cancel. WriteToDb catches it separately from other errors so it can report
    ''' ABORT instead of FAIL.
    ''' </summary>
    Private Class SipThreadAbortException
        Inherits Exception
    End Class

End Class
