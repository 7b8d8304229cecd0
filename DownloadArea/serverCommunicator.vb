''' <summary>
''' Wraps one shared SimpleInterface connection (svr) so the application can run server processes by
''' building XML requests with IxsaLix.Data.XML.Manager. Most request builders add an "info" block
''' with the user's id, password, licence and fixed flags through AddInfoValues, then call
''' ExecuteProcess. ExecuteProcess first uploads pending read states, comments and user options, so
''' those local changes reach the server before each request. The read-status, comment and option
''' caches are built on the same svr with the user id taken at construction, which means
''' MeGlob.Glob.User must be set before an instance is created. Read-status flags are kept as bit
''' sets and are changed locally, then pushed to the server on the next upload.
''' </summary>
Public Class ServerCommunicator
    Event ProcessExecuted(ByVal procNo As Long, ByVal requestXml As String, ByVal resultXml As String, ByVal success As Boolean)

    Dim svr As New SipServerComm.SimpleInterface
    Dim svrExt As New SipServerComm.ExtendedInterface(MeGlob.Glob.User.Id, svr)
    Dim readList As New SipServerComm.ServerMemStat(MeGlob.Glob.User.Id, svr)
    Dim cmtList As New SipServerComm.ServerFamCmtList(MeGlob.Glob.User.Id, svr)
    Dim optLst As New SipServerComm.ServerUserOptions(MeGlob.Glob.User.Id, svr)

    Dim ntwOpt As SipServerComm.ServerNetworkOptions = Nothing

    Dim mtx As New System.Threading.Mutex

    Private Const PUBLIC_SEGMENTS_GET_ALL As Long = -999

    Public Sub New()
        svr.ParentForm = MeGlob.Glob.FormOverView
    End Sub

    ''' <summary>
    ''' Each call first pushes the three local caches so the server sees current read states,
    ''' comments and options, then runs the process. When noMsg is set the error-window flag is
    ''' switched off only around the call and restored afterwards, so later calls keep the caller's
    ''' setting. outRetId receives the server's return code, which DownloadBib uses to tell failure
    ''' cases apart.
    ''' </summary>
    Public Function ExecuteProcess(ByVal procNo As SipServerComm.ServerObject.Type, ByVal inXML As String, ByRef outResult As String, Optional ByVal noMsg As Boolean = False, Optional ByRef outRetId As Long = 0) As Boolean
        readList.Upload()
        cmtList.Upload()
        optLst.Upload()
        ' noMsg leaves the server's error box out for this call only.
        Dim showError As Boolean = svr.ShowErrorWindow
        If noMsg Then svr.ShowErrorWindow = False
        ExecuteProcess = svr.ExecuteProcess(procNo, inXML, outResult, outRetId)
        svr.ShowErrorWindow = showError
    End Function

    Public Function ExecuteSearch _
        (ByVal inXML As String, ByRef outResult As String, _
         ByVal isSubSearch As Boolean, ByVal citOptions As String) As Boolean
        ' AddInfoValues puts the sub-search flag and the citation options into the request's info
        ' block before the search runs.
        Return ExecuteProcess(SipServerComm.ServerObject.Type.execSearch, _
                              AddInfoValues(inXML, isSubSearch, citOptions), _
                              outResult)
    End Function

    Public Function ExecutePatNoSearch(ByVal inXML As String, ByRef outResult As String) As Boolean
        ' A searchOptions value of 0 selects the plain patent-number search.
        Return ExecutePatNoSearch(inXML, 0, outResult)
    End Function
    Public Function ExecutePatNoSearch(ByVal inXML As String, ByVal searchOptions As Integer, ByRef outResult As String) As Boolean
        Dim type As SipServerComm.ServerObject.Type = SipServerComm.ServerObject.Type.execSearch
        ' Only whether searchOptions is zero chooses the process type, and the value itself is not
        ' added to the request. For example, 0 gives execPatNoSearch and 3 gives
        ' execPatNoSearchOptExt. The execSearch value set above is always overwritten.
        If searchOptions = 0 Then
            type = SipServerComm.ServerObject.Type.execPatNoSearch
        Else
            type = SipServerComm.ServerObject.Type.execPatNoSearchOptExt

        End If
        Return ExecuteProcess(type, _
                              AddInfoValues(inXML, False, ""), _
                              outResult)
    End Function

    Public Function GetServerResult(ByVal procNo As Long, ByVal inXML As String, ByRef outResult As String) As Boolean
        Dim res As Boolean

        ' Unlike ExecuteProcess, this skips the cache uploads and the noMsg handling and passes 0
        ' as the return id. A Nothing reply is turned into "" so callers can use the string
        ' directly.
        res = svr.ExecuteProcess(procNo, inXML, outResult, 0)

        If outResult Is Nothing Then outResult = ""

        Return res

    End Function

    Public Function GetPublicSegmentList() As String
        Dim res As String = ""

        ' On failure any partial reply is thrown away and "" is returned.
        If ExecuteProcess(SipServerComm.ServerObject.Type.readSegmentList, _
                          AddInfoValues("", False, ""), _
                          res _
                          ) = False Then

            res = ""

        End If

        Return res
    End Function

    Public Function SetMemIdToPublicSegment(ByVal sgtId As Long, ByVal mIds() As Long) As Boolean
        ' Builds one row per member, with column 0 holding the segment and column 1 the member.
        ' For mIds = {7, 8, 9} the array is 3 rows by 2 columns: (sgtId, 7), (sgtId, 8), (sgtId,
        ' 9).
        Dim relDat(mIds.Length - 1, 1) As Long
        Dim i As Long
        For i = 0 To mIds.Length - 1
            relDat(i, 0) = sgtId
            relDat(i, 1) = mIds(i)
        Next

        Return SetMemIdToPublicSegment(relDat)
    End Function


    ''' <summary>
    ''' Each row of ids becomes one "famsgt" record with s taken from column 0 and m from column 1.
    ''' </summary>
    Public Function SetMemIdToPublicSegment(ByVal ids(,) As Long) As Boolean
        Dim xml As New IxsaLix.Data.XML.Manager
        Dim res As String = ""

        xml.AddTable("famsgt")
        xml.AddField("s")
        xml.AddField("m")
        Dim i As Long
        ' Length counts every element of the two-column array, so halving it gives the row count.
        ' With 3 rows Length is 6 and the loop runs i = 0 to 2. An empty array gives -1 and no
        ' rows.
        For i = 0 To ids.Length / 2 - 1
            xml.AddNew()
            xml.ValNum("s") = ids(i, 0)
            xml.ValNum("m") = ids(i, 1)

        Next

        Return ExecuteProcess(SipServerComm.ServerObject.Type.assignMemsToSegment, _
                              AddInfoValues(xml.Source, False, ""), _
                              res _
                              )

    End Function

    ''' <summary>
    ''' Requests a CSV of a whole server result table, which is why complRes is True and no member
    ''' list is sent. On failure the server's reply is shown in a message box and "" is returned.
    ''' </summary>
    Public Function DownloadCSV _
        (ByVal svrTabId As Long, ByVal includeAddFld As Boolean, ByVal includeDocId As Boolean, ByVal strSep As String, _
        ByVal excelLink As Boolean, ByVal excelLinkStr As String) As String

        Dim rq As New IxsaLix.Data.XML.Manager
        Dim res As String = ""


        rq.AddTable("info")
        rq.AddField("usrId")
        rq.AddField("complRes")
        rq.AddField("svrTabId")
        rq.AddField("separator")
        rq.AddField("addfld")
        rq.AddField("docid")
        rq.AddField("excellink")
        rq.AddField("appendexcellink")

        rq.AddNew()
        rq.ValBool("complRes") = True
        rq.ValNum("usrId") = MeGlob.Glob.User.Id
        rq.ValNum("svrTabId") = svrTabId
        rq.ValStr("separator") = strSep
        rq.ValBool("addfld") = includeAddFld
        rq.ValBool("docid") = includeDocId
        rq.ValStr("excellink") = excelLinkStr
        rq.ValBool("appendexcellink") = excelLink
        If Not ExecuteProcess(SipServerComm.ServerObject.Type.downloadCSV, rq.Source, res) Then
            MsgBox("DownloadCSV failed: " & res)
            res = ""
        End If

        Return res
    End Function

    Public Function DownloadCSV _
        (ByVal mIds() As Long, ByVal includeAddFld As Boolean, ByVal includeDocId As Boolean, ByVal strSep As String, _
        ByVal excelLink As Boolean, ByVal excelLinkStr As String) As String

        Dim rq As New IxsaLix.Data.XML.Manager
        Dim res As String = ""
        Dim id As Long

        rq.AddTable("info")
        rq.AddField("complRes")
        rq.AddField("separator")
        rq.AddField("usrId")
        rq.AddField("addfld")
        rq.AddField("docid")
        rq.AddField("excellink")
        rq.AddField("appendexcellink")

        rq.AddNew()
        ' complRes False tells the request that only the members listed in the "memlist" table
        ' below are wanted. Each id in mIds becomes one row.
        rq.ValBool("complRes") = False
        rq.ValStr("separator") = strSep
        rq.ValNum("usrId") = (MeGlob.Glob.User.Id)
        rq.ValBool("addfld") = includeAddFld
        rq.ValBool("docid") = includeDocId
        rq.ValStr("excellink") = excelLinkStr
        rq.ValBool("appendexcellink") = excelLink
        rq.AddTable("memlist")
        rq.AddField("mid")
        For Each id In mIds
            rq.AddNew()
            rq.ValNum("mid") = id
        Next

        If Not ExecuteProcess(SipServerComm.ServerObject.Type.downloadCSV, rq.Source, res) Then
            MsgBox("DownloadCSV failed: " & res)
            res = ""
        End If

        Return res
    End Function


    Public Function CompareResultSet(ByVal id1 As String, ByVal id2 As String, ByVal op As String) As String
        Dim rq As New IxsaLix.Data.XML.Manager
        Dim res As String = ""

        rq.AddTable("info")
        rq.AddField("svrtab1")
        rq.AddField("svrtab2")
        rq.AddField("compare")

        rq.AddNew()
        rq.Value("svrtab1") = id1
        rq.Value("svrtab2") = id2
        ' The operator is placed between the two set labels, so op "-" sends "A-B". This request
        ' is sent without the info block that AddInfoValues adds.
        rq.Value("compare") = "A" & op & "B"

        If Not ExecuteProcess(SipServerComm.ServerObject.Type.compareSets, _
                                              rq.Source, _
                                              res _
                                              ) Then

            res = ""

        End If


        Return res
    End Function

    ''' <summary>
    ''' Only the sections whose change flag is set are meant to be applied, and each flag is sent as
    ''' 1 or 0 through BoolToNum. procid 2 is used here, while GetPublicSegmentDetails sends procid
    ''' 1. The server reply and the success flag are discarded.
    ''' </summary>
    Public Sub SetPublicSegmentDetails(ByVal sgtId As Long, _
                                       ByVal userChanged As Boolean, _
                                       ByVal titleCmtDscChanged As Boolean, _
                                       ByVal filterChanged As Boolean, _
                                       ByVal searchChanged As Boolean, _
                                       ByVal title As String, _
                                       ByVal cmt As String, _
                                       ByVal dsc As String, _
                                       ByVal filterId As Long, _
                                       ByVal searchId As Long _
                                       )
        Dim rq As New IxsaLix.Data.XML.Manager
        Dim res As String = ""

        rq.AddTable("info")
        rq.AddField("usrid")
        rq.AddField("pw")
        rq.AddField("sgtid")
        rq.AddField("procid")

        rq.AddNew()
        rq.ValNum("usrid") = MeGlob.Glob.user.Id
        rq.ValStr("pw") = MeGlob.Glob.user.PW
        rq.ValNum("sgtid") = sgtId
        rq.ValNum("procid") = 2

        rq.AddTable("sgt")
        rq.AddField("dtlchg")
        rq.AddField("usrchg")
        rq.AddField("sgtid")
        rq.AddField("title")
        rq.AddField("cmt")
        rq.AddField("dsc")
        rq.AddField("stdfltchg")
        rq.AddField("stdfltid")
        rq.AddField("srchchg")
        rq.AddField("srchid")

        rq.AddNew()
        rq.ValNum("dtlchg") = BoolToNum(titleCmtDscChanged)
        rq.ValNum("usrchg") = BoolToNum(userChanged)
        rq.ValNum("srchchg") = BoolToNum(searchChanged)
        rq.ValNum("stdfltchg") = BoolToNum(filterChanged)
        rq.ValStr("title") = title
        rq.ValStr("cmt") = cmt
        rq.ValStr("dsc") = dsc
        rq.ValNum("sgtid") = sgtId
        rq.ValNum("srchid") = searchId
        rq.ValNum("stdfltid") = filterId

        ExecuteProcess(SipServerComm.ServerObject.Type.setSegmentInfo, rq.Source, res)
    End Sub

    Private Function BoolToNum(ByVal inVal As Boolean) As Integer
        If inVal Then
            Return 1
        Else
            Return 0
        End If
    End Function

    Public Function GetPublicSegmentDetails() As String
        ' Sends the PUBLIC_SEGMENTS_GET_ALL value (-999) as the segment id instead of a real one.
        Return GetPublicSegmentDetails(PUBLIC_SEGMENTS_GET_ALL)
    End Function


    Public Function GetPublicSegmentDetails(ByVal sgtId As Long) As String
        Dim rq As New IxsaLix.Data.XML.Manager
        Dim res As String = ""

        rq.AddTable("info")
        rq.AddField("usrid")
        rq.AddField("pw")
        rq.AddField("sgtid")
        rq.AddField("procid")

        rq.AddNew()
        rq.ValNum("usrid") = MeGlob.Glob.user.Id
        rq.ValStr("pw") = MeGlob.Glob.user.PW
        rq.ValNum("sgtid") = sgtId
        rq.ValNum("procid") = 1

        If Not ExecuteProcess(SipServerComm.ServerObject.Type.getSegmentInfo, rq.Source, res) Then
            res = ""
        End If

        Return res
    End Function

    Public Function GetPublicSegmentPatents(ByVal sgtId As Long) As String
        Dim res As String = ""

        ' This path does not go through ExecuteProcess, so it pushes the three caches itself
        ' before asking the extended interface for the segment's patent XML.
        optLst.Upload()
        readList.Upload()
        cmtList.Upload()

        res = svrExt.SipServerSegmentPatXML(sgtId)

        Return res
    End Function

    Public ReadOnly Property ExtendedItf() As SipServerComm.ExtendedInterface
        Get
            Return svrExt
        End Get
    End Property

    Public ReadOnly Property SimpleItf() As SipServerComm.SimpleInterface
        Get
            Return svr
        End Get
    End Property

    Public ReadOnly Property Options() As SipServerComm.ServerUserOptions
        Get
            Return optLst
        End Get
    End Property

    Public ReadOnly Property NetworkOptions As SipServerComm.ServerNetworkOptions
        Get
            ' Created on first access with the current user's id, and InitAllOptions runs only
            ' that once. Later reads return the same instance.
            If ntwOpt Is Nothing Then
                ntwOpt = New SipServerComm.ServerNetworkOptions(MeGlob.Glob.User.Id, MeGlob.Glob.Server.SimpleItf)
                ntwOpt.InitAllOptions()
            End If
            Return ntwOpt
        End Get
    End Property

    ''' <summary>
    ''' Sends action 1 with the wholeFam flag for the given segment. An empty string is returned
    ''' when the call fails.
    ''' </summary>
    Public Function GetSvrTabFromSgt(ByVal sgtId As Long, ByVal withWholeFam As Boolean) As String
        Dim rq As New IxsaLix.Data.XML.Manager
        Dim res As String = ""

        rq.AddTable("info")
        rq.AddField("sgtId")
        rq.AddField("usrid")
        rq.AddField("pw")
        rq.AddField("action")
        rq.AddField("wholeFam")

        rq.AddNew()

        rq.ValNum("sgtId") = sgtId
        rq.ValNum("usrid") = MeGlob.Glob.User.Id
        rq.ValStr("pw") = MeGlob.Glob.User.PW
        rq.ValNum("action") = 1
        rq.ValBool("wholeFam") = withWholeFam

        If Not ExecuteProcess(SipServerComm.ServerObject.Type.extTabFromSeg, rq.Source, res) Then
            res = ""
        End If


        Return res


    End Function

    ''' <summary>
    ''' Each element of memLst is converted to Integer by the For Each variable. The member rows are
    ''' then wrapped with the standard info block before upload.
    ''' </summary>
    Public Function UploadMember(ByVal memLst As ArrayList, ByRef outResult As String) As Boolean
        Dim res As Boolean = False
        Dim rq As New IxsaLix.Data.XML.Manager
        Dim mId As Integer

        rq.AddTable("memlist")
        rq.AddField("mid")
        For Each mId In memLst
            rq.AddNew()
            rq.ValNum("mid") = mId
        Next
        res = ExecuteProcess(SipServerComm.ServerObject.Type.uploadMemListFormSvrCreateXML, AddInfoValues(rq.Source), outResult)
        Return res
    End Function
    Public Function GetWordListFromSvr(ByVal sSrchWord As String, Optional ByVal lLimit As Long = 100000) As String
        Dim inXML As String = ""
        Dim outRes As String = ""
        Dim qmng As IxsaLix.Data.XML.Manager

        qmng = New IxsaLix.Data.XML.Manager
        ' Starting from AddInfoValues("") gives a document that already has the info, select and
        ' par tables. The word-list parameters are appended to it only if that document parses as
        ' valid.
        inXML = AddInfoValues(inXML)
        qmng.Source = inXML

        If qmng.IsValid Then
            If qmng.AddTable("WordListParams") Then
                qmng.AddField("srchWord")
                qmng.AddField("limit")
                qmng.AddNew()
                ' The search word is lower-cased and the limit is sent as text, with a default of
                ' 100000.
                qmng.Value("srchWord") = sSrchWord.ToLower()
                qmng.Value("limit") = lLimit.ToString()
            End If

            inXML = qmng.Source
        End If


        If Not ExecuteProcess(SipServerComm.ServerObject.Type.getWordListFromSearchField, inXML, outRes) Then
            outRes = ""
        End If

        Return outRes
    End Function

    Public Function SearchMore(ByVal inResultCount As Long, ByRef resStr As String, Optional ByVal svrCreateUser As Long = 0, Optional ByVal noMsg As Boolean = False) As Boolean
        Dim rq As New IxsaLix.Data.XML.Manager
        Dim inXML As String = ""
        Dim res As Boolean = False

        rq.AddTable("par")
        rq.AddField("min")
        rq.AddField("cnt")
        rq.AddField("svrtabid")
        rq.AddField("content")
        rq.AddField("image")
        rq.AddField("rtf")
        rq.AddField("abst")
        rq.AddField("language")
        rq.AddField("usrid")
        rq.AddField("svrCreateUser")

        rq.AddNew()
        ' min carries the number of results already held and cnt the size of the next batch, so
        ' the server continues the current result table from where it stopped.
        rq.Value("min") = MeGlob.Glob.Search.resultActCount
        rq.Value("cnt") = inResultCount
        rq.Value("svrtabid") = MeGlob.Glob.Search.serverTabId
        rq.Value("usrid") = MeGlob.Glob.User.Id.ToString()
        rq.Value("svrCreateUser") = svrCreateUser.ToString
        rq.Value("language") = MeGlob.Glob.Options.Language
        rq.ValBool("content") = True
        rq.ValBool("rtf") = False

        ' Image and abstract flags are only set for batches of 51 or more. Images also need both
        ' an image-download licence (a valid download licence) and the switch (the list's image view).
        If inResultCount >= 51 Then
            Dim tUrn As Long
            ' tUrn is 1 only when downloads are active and the validity date is today or later.
            ' For a batch of 50 neither the image flag nor the abstract flag is set in this row.
            tUrn = If(MeGlob.Glob.User.DownloadActive AndAlso MeGlob.Glob.User.DownloadValid >= Date.Today, 1, 0)
            If tUrn >= 1 Then
                rq.ValBool("image") = MeGlob.Glob.ResultList.OptionEnabled(SipResultList.ResultListViewOptions.image)
            Else
                rq.ValBool("image") = False
            End If
            If tUrn > 0 Then rq.ValBool("abst") = False
        End If

        inXML = rq.Source
        inXML = AddInfoValues(inXML)

        ' The status text stays visible while the blocking request runs and is cleared afterwards
        ' whatever the outcome.
        MeGlob.statView.SetText("Searching . . . (next " & inResultCount & " patents)", True, DownloadArea.Common.StatusViewer.typeStat.status, 0)

        res = ExecuteProcess(SipServerComm.ServerObject.Type.searchMore, inXML, resStr, noMsg)

        MeGlob.statView.ClearText()


        Return res
    End Function

    Public Function GetResultSetMemIds(ByVal svrTabId As Long) As String
        Dim rq As New IxsaLix.Data.XML.Manager
        Dim res As String = ""

        rq.AddTable("par")
        rq.AddField("svrtabid")
        rq.AddField("usrid")
        rq.AddNew()
        rq.ValNum("svrtabid") = svrTabId
        rq.ValNum("usrid") = MeGlob.Glob.User.Id

        If Not ExecuteProcess(SipServerComm.ServerObject.Type.getMemIdsFromResSets, rq.Source, res) Then
            res = ""
        End If

        Return res

    End Function

    ''' <summary>
    ''' Splits the text on commas and skips blank parts. Duplicates are detected after removing "*"
    ''' and trimming, but the first original spelling is kept. For "ab*, ab, cd" the tokens "ab*"
    ''' and "ab" clash, so the result is "ab*,cd". Empty or whitespace-only input returns "".
    ''' </summary>
    Private Function ClearWordList(ByVal inWords As String) As String
        Dim res As String = ""

        Dim cSeps() As String
        Dim tmpStr, tmpClearedStr As String
        Dim tmpStrCol As New Generic.List(Of String)
        Dim hitlistClearedStr As New System.Text.StringBuilder

        cSeps = {}

        If inWords.Trim.Length > 0 Then
            cSeps = inWords.Split(",")
            If cSeps IsNot Nothing Then
                For Each tmpStr In cSeps
                    If tmpStr.Trim.Length > 0 Then

                        tmpClearedStr = tmpStr.Replace("*", "").Trim

                        If tmpStrCol.Contains(tmpClearedStr) = False Then
                            tmpStrCol.Add(tmpClearedStr)
                            hitlistClearedStr.Append(tmpStr.Trim & ",")
                        End If
                    End If
                Next
                ' Trims away the trailing comma left by the last append.
                res = hitlistClearedStr.ToString.Trim.Trim(",")
            End If
        End If

        Return res
    End Function

    Public Function SearchCitations _
        (ByRef resStr As String, ByVal cited As Boolean, ByVal citedBy As Boolean, ByVal onlySel As Boolean, _
         ByVal withFam As Boolean, ByVal selMask As Long, _
         ByVal ordrCited As Long, ByVal ordrCitedBy As Long, ByVal selMemCol() As Long _
         ) As String

        Dim rq As New IxsaLix.Data.XML.Manager
        Dim inXML As String = ""
        Dim res As Boolean

        rq.AddTable("par")
        rq.AddField("citcnt")
        rq.AddField("svrtabid")
        rq.AddField("extrst")
        rq.AddField("cition")
        rq.AddField("cited")
        rq.AddField("ordrCitation")
        rq.AddField("ordrCited")
        rq.AddField("fam")
        rq.AddField("sel")
        rq.AddField("selmask")
        rq.AddField("staticresult")
        rq.AddField("usrid")

        rq.AddNew()

        rq.ValNum("usrid") = MeGlob.Glob.User.Id
        ' The citation count is taken from the global maximum result count, not from a parameter.
        rq.ValNum("citcnt") = MeGlob.Glob.Search.resultMaxCount
        rq.ValStr("svrtabid") = MeGlob.Glob.Search.serverTabId
        rq.ValBool("extrst") = True
        ' The request field names are shifted against the parameters: ordrCitation takes
        ' ordrCited, ordrCited takes ordrCitedBy, and below cition takes cited while cited takes
        ' citedBy.
        rq.ValNum("ordrCitation") = ordrCited
        rq.ValNum("ordrCited") = ordrCitedBy
        rq.ValNum("selmask") = selMask
        rq.ValBool("staticresult") = True

        If cited = False Then
            rq.ValBool("cition") = False
        Else
            rq.ValBool("cition") = True
        End If
        If citedBy = False Then
            rq.ValBool("cited") = False
        Else
            rq.ValBool("cited") = True
        End If

        If withFam = False Then
            rq.ValBool("fam") = False
        Else
            rq.ValBool("fam") = True
        End If

        If onlySel = False Then
            rq.ValBool("sel") = False
        Else
            rq.ValBool("sel") = True
        End If

        ' The selMemId table is always present, but it gets rows only when onlySel is set. In that
        ' case selMemCol must not be Nothing.
        rq.AddTable("selMemId")
        rq.AddField("m")

        Dim mId As Long
        If onlySel Then
            For Each mId In selMemCol
                rq.AddNew()
                rq.ValNum("m") = mId
            Next
        End If

        inXML = rq.Source
        inXML = AddInfoValues(inXML)

        MeGlob.statView.SetText("Searching Citations. . .", True, DownloadArea.Common.StatusViewer.typeStat.status, 0)

        res = ExecuteProcess(SipServerComm.ServerObject.Type.supCitResults, inXML, resStr)

        MeGlob.statView.ClearText()

        ' The declared return type is String, so the Boolean success is returned in its String
        ' form. The server's reply comes back through resStr.
        Return res
    End Function

    ''' <summary>
    ''' Appends the common request header to inStr. If inStr does not parse, for example an empty
    ''' string, a fresh document is used and the input is dropped. Image and abstract are always
    ''' sent as False here and content as True. The select table lists the nine columns wanted, and
    ''' par.cnt asks for FIRST_RES_CNT results.
    ''' </summary>
    Private Function AddInfoValues(ByVal inStr As String, Optional ByVal isSubSearch As Boolean = False, Optional ByVal citOptions As String = "") As String
        Dim q As New IxsaLix.Data.XML.Manager

        q.Source = inStr
        If q.IsValid = False Then
            q = New IxsaLix.Data.XML.Manager
        End If

        q.AddTable("info")
        q.AddField("nsts")
        q.AddField("usrid")
        q.AddField("pw")
        q.AddField("lic")
        q.AddField("content")
        q.AddField("extrst")
        q.AddField("image")
        q.AddField("abst")
        q.AddField("rtf")
        q.AddField("staticresult")
        q.AddField("language")
        q.AddField("isSubSearch")
        q.AddField("citoptions")

        q.AddNew()
        q.ValNum("usrid") = MeGlob.Glob.User.Id
        q.ValStr("pw") = MeGlob.Glob.User.PW
        q.ValNum("lic") = MeGlob.Glob.User.License

        q.ValBool("nsts") = False
        q.ValBool("extrst") = True
        q.ValBool("content") = True

        q.ValBool("image") = False
        q.ValBool("abst") = False

        q.ValBool("rtf") = False
        q.ValBool("staticresult") = True
        q.ValBool("isSubSearch") = isSubSearch

        ' A leading "0:" or "1:" is removed, so "1:abc" is sent as "abc". "2:abc" is sent
        ' unchanged. citOptions must not be Nothing because StartsWith is called on it.
        If citOptions.StartsWith("0:") Or citOptions.StartsWith("1:") Then citOptions = citOptions.Substring(2)
        q.ValStr("citoptions") = citOptions
        q.Value("language") = MeGlob.Glob.Options.Language
        q.AddTable("select")
        q.AddField("val")
        q.AddNew() : q.Value("val") = "famid"
        q.AddNew() : q.Value("val") = "memid"
        q.AddNew() : q.Value("val") = "cc"
        q.AddNew() : q.Value("val") = "docno"
        q.AddNew() : q.Value("val") = "mufiled"
        q.AddNew() : q.Value("val") = "muvsn"
        q.AddNew() : q.Value("val") = "mutitle"
        q.AddNew() : q.Value("val") = "muass"
        q.AddNew() : q.Value("val") = "muinv"

        q.AddTable("par")
        q.AddField("cnt")
        q.AddNew()
        q.Value("cnt") = MeGlob.Glob.FIRST_RES_CNT

        Return q.Source
    End Function

    ''' <summary>
    ''' A thread that is still running is aborted before it is replaced. The caller's variable then
    ''' holds a new thread that has not been started, so the caller must call Start itself.
    ''' </summary>
    Private Sub SetThread(ByRef inThread As System.Threading.Thread, ByVal methodToRun As System.Threading.ParameterizedThreadStart)
        If inThread Is Nothing = False Then
            If inThread.IsAlive Then
                inThread.Abort()
            End If
            inThread = Nothing
        End If

        inThread = New System.Threading.Thread(methodToRun)

    End Sub

    Public Function DownloadBib(ByVal srchStr As String, ByRef resStr As String, ByVal statMsg As String, ByRef isUpTodate As Boolean) As Boolean
        Dim res As Boolean
        Dim resCode As Long

        If Len(statMsg) = 0 Then statMsg = MeGlob.Glob.LanguageManager.GetTxt(1124)

        ' The call goes through the global server object rather than Me, and resCode receives the
        ' server's return code.
        res = MeGlob.Glob.Server.ExecuteProcess(SipServerComm.ServerObject.Type.documentdetail, srchStr, resStr, False, resCode)

        ' isUpTodate becomes True only when the call fails with return code -5117. A successful
        ' call, or any other failure code, leaves it False.
        If res = False Then
            If resCode = -5117 Then
                isUpTodate = True
            Else
                isUpTodate = False
            End If
        Else
            isUpTodate = False
        End If

        Return res
    End Function

    Public Function OrderFamPre(ByVal srchStr As String, ByRef resStr As String) As Boolean
        Dim res As Boolean

        res = MeGlob.Glob.Server.ExecuteProcess(SipServerComm.ServerObject.Type.orderfampre, srchStr, resStr)

        Return res
    End Function

    Public Function DownloadClmDsc(ByVal srchStr As String, ByRef resStr As String) As Boolean
        Dim res As Boolean

        res = MeGlob.Glob.Server.ExecuteProcess(SipServerComm.ServerObject.Type.pattextClmDsc, srchStr, resStr)

        Return res
    End Function

    ''' <summary>
    ''' memLst is untyped and is read from index 1 to Count, so it must be a 1-based collection.
    ''' This overload returns Nothing on failure instead of "" and sends only the user id and
    ''' password, without the rest of the info block.
    ''' </summary>
    Public Function UploadMember(ByVal memLst) As String
        Dim q As New IxsaLix.Data.XML.Manager
        Dim outstr As String
        Dim outResult As String = ""
        Dim i As Long

        q.AddTable("info")
        q.AddField("usrid")
        q.AddField("pw")
        q.AddNew()
        q.ValNum("usrid") = MeGlob.Glob.User.Id
        q.ValStr("pw") = MeGlob.Glob.User.PW

        q.AddTable("memlist")
        q.AddField("mid")

        For i = 1 To memLst.Count
            q.AddNew()
            q.ValNum("mid") = memLst(i)
        Next

        outstr = q.Source()

        If Not MeGlob.Glob.Server.ExecuteProcess(SipServerComm.ServerObject.Type.uploadMemList, outstr, outResult) Then
            Return Nothing
        Else
            Return outResult
        End If

    End Function
#Region "MemState"
    ''' <summary>
    ''' True only when every bit of stat is set. If the stored value is 5 and stat is 4, then 5 And
    ''' 4 = 4 gives True, while stat 6 gives 4 and therefore False.
    ''' </summary>
    Public Function GetMemStat(ByVal memId As Long, ByVal stat As PatentMember.MemberStatus) As Boolean
        If (GetMemStat(memId) And stat) = stat Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function GetMemStat(ByVal memId As Long) As Long
        Return readList.Item(memId)
    End Function


    ''' <summary>
    ''' Passes the whole id array and the status to the read list in one call. Like the other cache
    ''' changes, it reaches the server only on the next upload.
    ''' </summary>
    Public Sub SetMemStat(ByVal memIds() As Long, ByVal stat As Long)
        readList.Add(memIds, stat)
    End Sub

    Public Sub DownloadReadStatus(ByVal memIds() As Long)
        readList.Download(memIds)
    End Sub

    ''' <summary>
    ''' Pushes all three caches without sending a request. ExecuteProcess does the same before every
    ''' call, in the order options last.
    ''' </summary>
    Public Sub UploadServerData()
        Me.UploadReadStatus()
        Me.UploadComment()
        Me.UploadOptions()
    End Sub

    Public Sub UploadOptions()
        optLst.Upload()
    End Sub

    Public Sub UploadReadStatus()
        readList.Upload()
    End Sub

    Public Sub UploadComment()
        cmtList.Upload()
    End Sub

    ''' <summary>
    ''' stat is converted from Long to MemberStatus when it is passed to the add or remove
    ''' overloads.
    ''' </summary>
    Public Sub ChangeMemStat(ByVal mIds() As Long, ByVal stat As Long, ByVal Add As Boolean)
        If Add Then
            AddMemStat(mIds, stat)
        Else
            RemMemStat(mIds, stat)
        End If
    End Sub

    Public Sub RemMemStat(ByVal memIds() As Long, ByVal stat As PatentMember.MemberStatus)
        Dim memId As Long
        For Each memId In memIds
            RemMemStat(memId, stat)
        Next
    End Sub

    Public Sub RemMemStat(ByVal memId As Long, ByVal stat As PatentMember.MemberStatus)
        RemMemStat(memId, stat, False)
    End Sub

    ''' <summary>
    ''' Checks the five known flags one at a time and removes each one that is both requested in
    ''' stat and currently set on the member. Because only set bits are subtracted, the arithmetic
    ''' never borrows from other bits. Members missing from the list and flags outside these five
    ''' are left untouched. onlySet uses Subtract instead of direct arithmetic.
    ''' </summary>
    Public Sub RemMemStat(ByVal memId As Long, ByVal stat As PatentMember.MemberStatus, ByVal onlySet As Boolean)
        Dim osStat As PatentMember.MemberStatus = 0
        Dim osId As Integer
        For osId = 1 To 5
            If osId = 1 Then osStat = PatentMember.MemberStatus.new
            If osId = 2 Then osStat = PatentMember.MemberStatus.old
            If osId = 3 Then osStat = PatentMember.MemberStatus.updated
            If osId = 4 Then osStat = PatentMember.MemberStatus.read
            If osId = 5 Then osStat = PatentMember.MemberStatus.notrelevant

            If (stat And osStat) = osStat AndAlso readList.ContainsKey(memId) AndAlso (readList.Item(memId) And osStat) = osStat Then
                If onlySet Then
                    readList.Subtract(memId, osStat)
                Else
                    readList(memId) -= osStat
                End If

            End If
        Next
    End Sub

    Public Sub AddMemStat(ByVal memIds() As Long, ByVal stat As PatentMember.MemberStatus)
        Dim memId As Long
        For Each memId In memIds
            AddMemStat(memId, stat)
        Next
    End Sub

    Public Sub AddMemStat(ByVal memId As Long, ByVal stat As PatentMember.MemberStatus)
        AddMemStat(memId, stat, False)
    End Sub

    ''' <summary>
    ''' Clears the requested known flags first so the following addition cannot count a bit twice.
    ''' For example, adding read to a member that already has read removes it and adds it back, so
    ''' the value stays unchanged.
    ''' </summary>
    Public Sub AddMemStat(ByVal memId As Long, ByVal stat As PatentMember.MemberStatus, ByVal onlySet As Boolean)
        RemMemStat(memId, stat, onlySet)
        If onlySet Then
            readList.Add(memId, stat, onlySet)
        Else
            readList(memId) += stat
        End If
    End Sub
#End Region

#Region "Comment"
    Public Sub SetComment(ByVal memId As Long, ByVal cmt As String)
        Dim famId As Long
        ' A member whose family cannot be found, giving an id of 0 or less, gets no comment.
        famId = MeGlob.Glob.ResultList.GetFamFromMem(memId)

        If famId > 0 Then
            SetComment(famId, memId, cmt)
        End If


    End Sub

    ''' <summary>
    ''' The comment is stored only in the local list together with its family link. It is sent to
    ''' the server by the next upload.
    ''' </summary>
    Public Sub SetComment(ByVal famId As Long, ByVal memId As Long, ByVal cmt As String)
        If famId > 0 Then
            cmtList.Item(memId) = cmt
            cmtList.SetFamMemId(memId, famId)
        End If
    End Sub

    Public Function GetCommentHistory(ByVal memId As Long, ByVal famId As Long) As SipServerComm.FamCommentList
        ' Fetched directly through the extended interface, without pushing pending local comments
        ' first.
        Return svrExt.GetCommentHistory(memId, famId, MeGlob.Glob.User.Id)
    End Function

#End Region
End Class
