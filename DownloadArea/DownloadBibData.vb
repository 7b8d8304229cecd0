' Downloads bibliographic member data from the server in batches of up to 500 ids and saves each
' server reply as an XML file in the temp folder. Download calls DownloadBib, which builds a
' request for each batch with CreateDownldXml, sends it through Glob.Server.DownloadBib and
' records the written file in xmlFileList. CreateDownldXml takes the member rows from
' SetXmlMemList, then adds user, option and entity selections read from DownLd.db. Listeners learn
' of progress, loaded files, up-to-date, success, abort and failure states through the Progress
' event. The numeric result of DownloadBib decides whether Download reports a failure itself.
Imports MeGlob
Imports IxsaLix.Data

Public Class DownloadBibData

    ''' <summary>
    ''' Raised with a message, the current step, the total steps and a state; for FILE_LOADED the
    ''' message is the result file path and both counts are 1.
    ''' </summary>
    Public Event Progress(ByVal msg As String, ByVal actStep As Integer, ByVal maxSteps As Integer, ByVal stat As DownloadProgressDialog.ActionType)

    ''' <summary>
    ''' Returns True when DownloadBib gives a positive value, which includes 1 for an all up-to-date
    ''' run in which xmlFileList stays empty. A 0 result raises FAIL with the server's error text,
    ''' while -1 raises nothing here because DownloadBib has already raised ABORT or FAIL.
    ''' </summary>
    Public Function Download(ByVal inMemLst As DownloadMemberList, ByRef xmlFileList As List(Of TypeDownloadEntry)) As Boolean
        Dim bOk As Boolean = False
        Dim sizeOfFiles As Long = -1
        Dim errDse As String = ""

        xmlFileList = New List(Of TypeDownloadEntry)

        'load data from server
        sizeOfFiles = DownloadBib(inMemLst, xmlFileList, errDse)
        If sizeOfFiles > 0 Then
            bOk = True
        ElseIf sizeOfFiles > -1 Then
            RaiseEvent Progress(errDse, 1, 1, DownloadProgressDialog.ActionType.FAIL)
        End If

        Return bOk
    End Function

#Region "Download list of members"

    ''' <summary>
    ''' Returns the member count on success, 1 when all batches were up to date and -1 on an
    ''' exception. When a batch fails, the jump to hell skips Return and the function returns 0.
    ''' </summary>
    Private Function DownloadBib(ByVal svrMemLst As DownloadMemberList, ByRef xmlFileList As List(Of TypeDownloadEntry), ByRef outErrDsc As String) As Long
        Dim maxLoadSteps As Long = 5000
        Dim loadMemCnt As Long = 500
        Dim filledCnt As Long = 0
        Dim maxSteps As Long = 0
        Dim nrvCnt As Long = 0
        Dim iFrom As Long = 0
        Dim iTo As Long = 0
        Dim idCnt As Long = 0
        Dim svrSearchKey As String = ""
        Dim xmlStr As String = ""
        Dim xmlResStr As String = ""
        Dim resFileName As String = ""
        Dim vSendOk As Boolean = False
        Dim vUpToDate As Boolean = False
        ' iErrCode records the last step reached and is shown as Error-Id when an unexpected
        ' exception is caught.
        Dim iErrCode As Integer = 0
        Dim newElement As TypeDownloadEntry
        Dim resul As Long = 0

        Try
            xmlFileList = New List(Of TypeDownloadEntry)

            ' With an empty list no batch runs, idCnt and nrvCnt both stay 0 and the run ends as
            ' up to date with result 1.
            If svrMemLst.Count > loadMemCnt Then
                ' Partial steps round up, e.g. for 1200 ids 1200 / 500 = 2.4 gives 3
                ' batches of 500, 500 and 200.
                maxSteps = (svrMemLst.Count + loadMemCnt - 1) \ loadMemCnt
            Else
                maxSteps = 1
                ' A list that fits in one batch runs as a single batch of its own size, so 300 ids
                ' give one batch of 300.
                loadMemCnt = svrMemLst.Count
            End If

            iTo = loadMemCnt
            While iFrom < svrMemLst.Count
                ' idCnt numbers the batches and their result files, giving DownloadResult1.xml,
                ' DownloadResult2.xml and so on.
                idCnt = idCnt + 1
                ' Batches cover the half-open range iFrom to iTo; for 1200 ids they are 0-500,
                ' 500-1000 and 1000-1200, the last clamped to the count.
                iTo = iFrom + loadMemCnt
                If iTo > svrMemLst.Count Then iTo = svrMemLst.Count
                filledCnt = filledCnt + 1
                'display progress in %
                iErrCode = 1
                RaiseEvent Progress("", CInt(filledCnt), CInt(maxSteps), DownloadProgressDialog.ActionType.IN_PROGRESS)
                iErrCode = 2
                If CreateDownldXml(svrMemLst, xmlStr, iFrom, iTo) Then
                    iErrCode = 3
                    ' The server call fills xmlResStr with the reply and sets vUpToDate when the
                    ' batch needs no download.
                    vSendOk = Glob.Server.DownloadBib(xmlStr, xmlResStr, svrSearchKey, vUpToDate)
                    iErrCode = 4
                    ' Only a sent and not up-to-date batch produces a file; an up-to-date batch is
                    ' counted whether or not the send succeeded, and any other outcome stops the
                    ' whole run.
                    If vSendOk = True And vUpToDate = False Then
                        'write xml to result file
                        resFileName = IO.Path.Combine(Glob.Options.TempPath, "DownloadResult" & idCnt.ToString & ".xml")
                        System.IO.File.WriteAllText(resFileName, xmlResStr)
                        ' The reply is cleared once it is on disk, so it is not carried into the
                        ' next batch.
                        xmlResStr = ""

                        iErrCode = 5
                        'load result file in dynaset
                        newElement = New TypeDownloadEntry
                        newElement.path = resFileName
                        ' cnt holds the size of the whole member list, not of this batch, while no
                        ' holds the batch number.
                        newElement.cnt = svrMemLst.Count
                        newElement.no = idCnt
                        RaiseEvent Progress(resFileName, 1, 1, DownloadProgressDialog.ActionType.FILE_LOADED)
                        xmlFileList.Add(newElement)
                        iErrCode = 6
                    ElseIf vUpToDate = True Then
                        nrvCnt += 1
                    Else
                        'go back one step
                        If idCnt > 1 Then
                            idCnt = idCnt - 1
                        End If
                        'show error message
                        outErrDsc = xmlResStr
                        resul = -1
                        GoTo hell
                    End If
                End If
                iFrom = iTo
            End While

            ' Up-to-date batches are compared with the counted batches.
            If nrvCnt = idCnt Then
                'your database is already up to date, no download required
                RaiseEvent Progress("", CInt(filledCnt), CInt(maxSteps), DownloadProgressDialog.ActionType.UPTODATE)
                resul = 1
            Else
                ' On success the result is the total member count, at least 1 here because the
                ' loop ran.
                resul = svrMemLst.Count
                RaiseEvent Progress("", CInt(filledCnt), CInt(maxSteps), DownloadProgressDialog.ActionType.SUCCESS)
            End If

        Catch exThread As Threading.ThreadAbortException
            ' An aborted download thread ends here with ABORT; this catch must come before the
            ' general one, which would otherwise take the exception.
            RaiseEvent Progress("", 0, 1, DownloadProgressDialog.ActionType.ABORT)
            resul = -1
        Catch ex As Exception
            ' The message joins two Glob text entries, the second with its periods removed, then
            ' the exception text and the step code.
            RaiseEvent Progress(Glob(2386) & ". " & Glob(361).Replace(".", "").Trim & Environment.NewLine & ex.Message & Environment.NewLine & "Error-Id: " & iErrCode.ToString, 0, 1, DownloadProgressDialog.ActionType.FAIL)
            resul = -1
        End Try

        Return resul
hell:
    End Function

    ''' <summary>
    ''' Builds the request XML for ids iFrom to iTo - 1: a memlist table, an info table with user
    ''' credentials and option flags, a SelectList table of the entities to fetch and one table per
    ''' entity listing its attributes. It returns True whenever no exception escapes.
    ''' </summary>
    Private Function CreateDownldXml(ByVal svrMemLst As DownloadMemberList, ByRef xmlStr As String, Optional ByVal iFrom As Long = 0, Optional ByVal iTo As Long = 0) As Boolean
        Dim db As New Database.Connector
        Dim rst As Database.RecordSet = Nothing
        Dim lstRst As Database.RecordSet = Nothing
        Dim x As New IxsaLix.Data.XML.Manager

        'fill table with member ids
        SetXmlMemList(x, svrMemLst, iFrom, iTo)

        db.Connect(Glob.Options.ConstPath & "\DownLd.db")
        Try
        ' Entities flagged isRs are requested only when LegStatActive is on.
        If Glob.Options.OptionBool("LegStatActive") = True Then
            lstRst = db.GetRecordSet("select * from Entity")
        Else
            lstRst = db.GetRecordSet("select * from Entity where isRs = 0")
        End If

        x.AddTable("info")
        x.AddField("usrid")
        x.AddField("pw")
        x.AddField("legstat")
        x.AddField("memtab")
        x.AddField("appversion")
        x.AddField("memmiss")
        x.AddField("withccflt")
        x.AddField("ccflt")
        x.AddField("isNetLoad")
        x.AddField("withabst")
        x.AddField("update")
        x.AddField("uminfo")
        x.AddNew()
        x.Value("usrid") = Glob.User.Id
        x.Value("pw") = Glob.User.PW
        x.ValBool("legstat") = Glob.Options.OptionBool("LegStatActive")
        x.Value("memtab") = ""
        x.Value("appversion") = CStr(60000)
        x.Value("memmiss") = "true"
        x.ValBool("withccflt") = Glob.Options.OptionBool("CCFltActive")
        x.Value("ccflt") = Glob.Options.OptionStr("ccFlt")
        x.ValBool("withabst") = Glob.Options.OptionBool("AbstractActive")
        x.ValBool("isNetLoad") = svrMemLst.IsNetLoad
        x.ValBool("update") = svrMemLst.IsUpdate
        x.Value("uminfo") = Glob.User.M_Info

        'add select list to xml
        x.AddTable("SelectList")
        x.AddField("tab")
        x.AddField("dst")

        'if members selected, then create member id list
        If lstRst IsNot Nothing Then
            'first, add patent and legstat
            While lstRst.ReadNext()
                'handle columns only
                If VarType(lstRst.Value("table")) <> VariantType.Null Then
                    x.AddNew()
                    x.Value("tab") = lstRst.ValStr("Entity")
                    x.Value("dst") = lstRst.ValStr("Distinct")
                End If
            End While
            ' Rewinds the recordset so the second pass reads the same entity rows again.
            lstRst.Reset()

            'second, add attributes for patent and legstat
            While lstRst.ReadNext()

                ' Runs for every entity row, including those with a null table column that
                ' SelectList skipped; quotes in the name are doubled so the SQL literal stays
                ' valid, and each entity becomes a table of the same name with one val row per
                ' attribute.
                If Methods.GetRecordset(db, "Select * from Attribute where entity='" & lstRst.ValStr("Entity").Replace("'", "''") & "'", rst) Then
                    x.AddTable(lstRst.ValStr("Entity"))
                    x.AddField("val")
                    'add selected attributes to the xml
                    While rst.ReadNext
                        AddXmlRow(x, "val", rst.ValStr("Attribute"))
                    End While
                    rst.Close()
                    ' Setting the recordsets to Nothing after closing them keeps the Finally block
                    ' from closing them a second time.
                    rst = Nothing
                End If

            End While
            lstRst.Close()
            lstRst = Nothing
        End If

        ' The XML text is taken before the Finally block closes the database.
        xmlStr = x.Source

        Finally
            If rst IsNot Nothing Then rst.Close()
            If lstRst IsNot Nothing Then lstRst.Close()
            db.Close()
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Appends one row and sets a single field; used for the per-entity attribute tables.
    ''' </summary>
    Private Sub AddXmlRow(ByVal xml As IxsaLix.Data.XML.Manager, ByVal attrName As String, ByVal val As String)
        xml.AddNew()
        xml.Value(attrName) = val
    End Sub

    ''' <summary>
    ''' Writes one memlist row per member; lmod is set only when the version date is later than
    ''' MemDate.Never, and freelsupd with lsdte only when FreeLsUpdate is set, otherwise those
    ''' fields are left unset.
    ''' </summary>
    Private Sub SetXmlMemList(ByVal x As IxsaLix.Data.XML.Manager, ByVal memLst As DownloadMemberList, Optional ByVal iFrom As Long = 0, Optional ByVal iTo As Long = 0)
        Dim memCnt As Integer

        x.AddTable("memlist")
        x.AddField("mId")
        x.AddField("lmod")
        x.AddField("freelsupd")
        x.AddField("lsdte")

        'select all members
        If iTo = 0 Then
            iTo = memLst.Count - 1
        End If

        ' The range is half-open, so iFrom 500 and iTo 1000 write indexes 500 to 999.
        For memCnt = CInt(iFrom) To CInt(iTo - 1)
            x.AddNew()
            x.ValNum("mId") = memLst(memCnt).MemId
            If memLst(memCnt).Version.Date > DownloadMember.MemDate.Never Then
                x.ValDate("lmod") = memLst(memCnt).Version.Date
            End If
            If memLst(memCnt).FreeLsUpdate Then
                x.ValBool("freelsupd") = memLst(memCnt).FreeLsUpdate
                x.ValDate("lsdte") = memLst(memCnt).LegStatVersion.Date
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads the maxBibDwnldCnt init parameter and falls back to 3000 when the value is not
    ''' numeric.
    ''' </summary>
    Private Function GetMaxDownloadCount() As Long
        Dim sVal As String = ""
        Dim lVal As Long = 0

        sVal = Methods.InitPar("maxBibDwnldCnt", True)
        If IsNumeric(sVal) Then
            lVal = CLng(sVal)
        Else
            lVal = 3000
        End If

        Return lVal
    End Function

#End Region

End Class
