' Runs the main window's searches and shows their results. Init connects events from the result
' list, patent view, comment window, result-set form and search tree to the handlers here.
' Standard, patent-number, citation, result-set and compare searches go to the server, and every
' XML reply passes through ReadSearchResult. ReadSearchResult calls SetResultInfo, which fills the
' shared counters (serverTabId, resultMaxCount, resultActCount, resultStartPos). Later "load
' more", save, compare and citation calls read those counters. The search dialog object is built
' lazily on the UI thread through Invoke, while standard searches and segment downloads run on
' worker threads that marshal UI work back through FormOverView.Invoke.
Imports System.Windows.Forms
Imports SipServerComm
Imports SearchArea
Imports IxsaLix.Data
Imports SIP.XML
Imports LngSelect
Imports IxsaLix
Imports SIP

Partial Public Class SearchManager
    ''' <summary>
    ''' Shared by every SearchManager instance, while meSearchObject belongs to each instance. True
    ''' means some instance finished INVOKE_InitSearchObject without an exception. It is set False
    ''' again when that initialization throws.
    ''' </summary>
    Public Shared sObjIsInit As Boolean
    ''' <summary>
    ''' When True, SaveSearchResultSet returns at once and neither appends to nor saves any result
    ''' set.
    ''' </summary>
    Public noResultAppend As Boolean = False
    ''' <summary>
    ''' Taken from the reply's "startpos" value, with 1 mapped to 0 so that a first page counts from
    ''' zero.
    ''' </summary>
    Public resultStartPos As Long
    ''' <summary>
    ''' Total hit count of the current server result. Zero makes ReadSearchResult treat the result
    ''' as empty. SetResultInfo falls back to resultActCount when the server reports 0 but rows were
    ''' loaded.
    ''' </summary>
    Public resultMaxCount As Long
    ''' <summary>
    ''' Rows loaded so far, computed as startpos plus actrows. RunSearchMore's "all" button requests
    ''' resultMaxCount minus this value.
    ''' </summary>
    Public resultActCount As Long
    ''' <summary>
    ''' Server-side table id of the current result. SearchMore refuses to fetch while it is 0.
    ''' LoadResultSet sets it before fetching, and compare, citation and save calls pass it on.
    ''' </summary>
    Public serverTabId As Long = 0
    ''' <summary>
    ''' Shared by all segment-download worker threads. A download runs only when this handler's
    ''' MayHandle(500) returns True.
    ''' </summary>
    Private meClickHandler As Threading.MultipleCallHandler = New Threading.MultipleCallHandler()

    ''' <summary>
    ''' Created on the UI thread by INVOKE_InitSearchObject. Other code reads it through the
    ''' SearchObject property, which creates it on first use.
    ''' </summary>
    Private meSearchObject As SearchArea.Itf = Nothing
    ''' <summary>
    ''' Created on first access of the SearchExplorer property and then kept for the life of this
    ''' instance.
    ''' </summary>
    Private meSearchExplorer As SearchArea.FormOpenSaveSearch = Nothing
    Private meTmpSearchObject As Object = Nothing
    Private readDownloadThread As System.Threading.Thread = Nothing
    ''' <summary>
    ''' Runs Idle_Perform. It is started by Init only when the licence is not portable.
    ''' </summary>
    Private meIdleThread As System.Threading.Thread = Nothing

    ''' <summary>
    ''' Resets the four result counters only. Callers that also want an empty list must clear
    ''' MeGlob.Glob.ResultList themselves, as SearchMorePatents and LoadResultSet do.
    ''' </summary>
    Public Sub Clear()
        resultStartPos = 0
        resultMaxCount = 0
        resultActCount = 0
        serverTabId = 0
    End Sub

    Public ReadOnly Property Visible() As Boolean
        Get
            ' Checks the field rather than the property, because reading SearchObject would create
            ' and initialize the search dialog just to ask whether it is visible.
            If meSearchObject Is Nothing Then Return False
            ' Any exception while reading the dialog's visibility is reported as not visible.
            Try
                Return SearchObject.Visible
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Must run once before the forms raise events. Nothing here removes handlers, so a second call
    ''' would add each one again and every event would then run its handler twice.
    ''' </summary>
    Public Sub Init()
        AddHandler MeGlob.Glob.FormSearchTree.ResultSelected, AddressOf ShowResultFromSearchTree
        ' CreateNewResultSetForm later moves this subscription to each new result-set form it
        ' creates.
        AddHandler MeGlob.Glob.FormResSet.ResultSelected, AddressOf ResultSetSelected
        AddHandler MeGlob.Glob.ResultList.PatentSelected, AddressOf ResultList_PatentSelected
        AddHandler MeGlob.Glob.ResultList.ViewChanged, AddressOf ResultList_ViewChanged
        AddHandler MeGlob.Glob.ResultList.CellClick, AddressOf ResultList_CellClick
        AddHandler MeGlob.Glob.ResultList.CellDoubleClick, AddressOf ResultList_CellDoubleClick

        AddHandler MeGlob.Glob.ResultList.SubTextClick, AddressOf ResultList_SubTextClick
        AddHandler MeGlob.Glob.ResultList.ContentClick, AddressOf ResultList_ContentClick
        AddHandler MeGlob.Glob.ResultList.SelAndFirstShownIndexChanged, AddressOf ResultList_SelAndFirstShownIndexChanged
        AddHandler MeGlob.Glob.ResultList.ResultReadStatusChanged, AddressOf ResultList_ResultReadStatusChanged

        ' The patent view's button, search-button and patent-change events are handled by the
        ' DocComment_ methods further down.
        AddHandler MeGlob.Glob.SipPatView.ButtonClick, AddressOf DocComment_ButtonClick
        AddHandler MeGlob.Glob.SipPatView.SearchButtonClick, AddressOf DocComment_SearchButtonClick
        AddHandler MeGlob.Glob.SipPatView.PatentChange, AddressOf DocComment_PatentChange

        AddHandler MeGlob.Glob.DocComment.FamCommentChanged, AddressOf DocCmt_FamCommentChanged
        AddHandler MeGlob.Glob.DocComment.DocCmtStatChanged, AddressOf DocCmt_DocCmtStatChanged
        AddHandler MeGlob.Glob.DocComment.AddFldChanged, AddressOf DocCmt_AddFldChanged

        AddHandler MeGlob.Glob.DocLinkBrowser.LinkListChanged, AddressOf DocLinkBrowser_LinkListChanged

        ' The idle highlighting loop does not run in portable licence mode. It runs in the background,
        ' so it does not keep the host's process alive once the host is done.
        If Not LicenceInfo.LicenceInfo.IsPortable Then
            meIdleThread = New System.Threading.Thread(AddressOf Idle_Perform) With {.IsBackground = True}
            meIdleThread.Start()
        End If

    End Sub

    ''' <summary>
    ''' Wakes every 500 ms and runs the shared idle pass of the highlighting text boxes. The loop
    ''' has no exit, so the thread lives until the process ends.
    ''' </summary>
    Private Sub Idle_Perform()
        While True
            System.Threading.Thread.Sleep(500)

            TextHighlighting.ShRtfBox.PerformIdleShared()

        End While
    End Sub

    Public Sub OpenSearchExplorer()
        ' A visible explorer is hidden first, then re-initialized and shown again with the
        ' overview form as owner.
        If MeGlob.Glob.Search.SearchExplorer.Visible Then MeGlob.Glob.Search.SearchExplorer.Hide()

        ' When no instance has an initialized search object yet, a fresh SearchManager initializes
        ' its own. The explorer used below is always the one held by MeGlob.Glob.Search.
        If Not sObjIsInit Then
            Dim srchMgr As SearchManager = New SearchManager
            srchMgr.InitSearchObject()
        End If

        ' Opens the explorer in search-selection mode on the distrib location, with the execute
        ' button shown.
        MeGlob.Glob.Search.SearchExplorer.Init(SearchArea.FormOpenSaveSearch.ShowType.selSearch, Types.Search.Location.distrib)
        MeGlob.Glob.Search.SearchExplorer.SetExecuteButtonVisible(True)
        MeGlob.Glob.Search.SearchExplorer.Show(MeGlob.Glob.FormOverView)
    End Sub

    ''' <summary>
    ''' This and the other one-line wrappers go through the SearchObject property, so the first such
    ''' call creates the search object on the UI thread.
    ''' </summary>
    Public Function CreateSearchReport(ByVal sObj As Types.Search.Object) As String
        Return SearchObject.CreateSearchReport(sObj)
    End Function

    ''' <summary>
    ''' Handles a result chosen in the search tree. ReadSearchResult must run before
    ''' SaveSearchResultSet, because the save reads the serverTabId and resultMaxCount that
    ''' ReadSearchResult's SetResultInfo has just set.
    ''' </summary>
    Private Sub ShowResultFromSearchTree(ByVal searchResult As String, ByVal treeSearchReady As Boolean, ByVal srchWords As String)
        MeGlob.Glob.FormOverView.TogglePatSelButton(False)
        ' The history entry only gets the result once the tree search reports itself finished.
        ' Intermediate tree results are still shown.
        If treeSearchReady Then
            MeGlob.Glob.SearchHistory.SetResult(searchResult, srchWords)
        End If
        SetSearchWordHightlighting(srchWords)
        ReadSearchResult(searchResult)
        SaveSearchResultSet(MeGlob.Glob.FormSearchTree.LastSObj)

    End Sub

    Public Function CheckSearch(ByVal sObj As Types.Search.Object) As Boolean
        Return SearchObject.CheckSearch(sObj)
    End Function

    ''' <summary>
    ''' Unsubscribes and hides the old form before replacing it, so the old form can no longer call
    ''' ResultSetSelected; the new form is then subscribed.
    ''' </summary>
    Public Sub CreateNewResultSetForm()
        If MeGlob.Glob.FormResSet IsNot Nothing Then
            RemoveHandler MeGlob.Glob.FormResSet.ResultSelected, AddressOf ResultSetSelected
            MeGlob.Glob.FormResSet.Hide()
        End If
        MeGlob.Glob.FormResSet = New FormResultSet
        AddHandler MeGlob.Glob.FormResSet.ResultSelected, AddressOf ResultSetSelected
    End Sub

    Public Sub UpdateResultList()
        SearchObject.ResultList.Init()
    End Sub

    ''' <summary>
    ''' Creating the overview's handle lets Invoke work even before that form has been shown. Invoke
    ''' blocks until INVOKE_InitSearchObject returns, so meSearchObject is set when this method
    ''' returns, unless initialization threw.
    ''' </summary>
    Public Sub InitSearchObject()
        MeGlob.Glob.FormOverView.CreateHandle()
        MeGlob.Glob.FormOverView.Invoke(New Handlers.NoParameterHandler(AddressOf INVOKE_InitSearchObject))
    End Sub

    Private Sub INVOKE_InitSearchObject()
        Try
            ' If an exception is thrown after this assignment, the field keeps the partly
            ' configured object and SearchObject will not try again. The flag still goes False.
            meSearchObject = New SearchArea.Itf
            meSearchObject.SetServerOptions(MeGlob.Glob.Server.Options)
            meSearchObject.Init(False, MeGlob.Glob.User, MeGlob.Glob.Options.SearchDbPath, MeGlob.Glob.InavOpenPath)
            meSearchObject.ResultList = New Types.Special.ResultSetList(MeGlob.Glob.ResultSet)
            meSearchObject.FormSearchWord = MeGlob.Glob.FormSearchWord
            meSearchObject.FormSearchHistory = MeGlob.Glob.FormSearchHistory
            meSearchObject.FormResultSet = MeGlob.Glob.FormResSet
            meSearchObject.FormSearchTree = MeGlob.Glob.FormSearchTree
            meSearchObject.ServerTreeList = MeGlob.Glob.PubSgtPool
            meSearchObject.SearchHistory = MeGlob.Glob.SearchHistory
            meSearchObject.ParentForm = MeGlob.Glob.FormOverView
            ' Closed starts the search the user confirmed in the dialog. SearchPatNo starts a
            ' patent-number search.
            AddHandler meSearchObject.Closed, AddressOf SearchObject_Closed
            AddHandler meSearchObject.SearchPatNo, AddressOf SearchObject_StartPatNoSrch
            sObjIsInit = True
        Catch ex As Exception
            MsgBox("Init Search Object failed, Reason: " & ex.Message)
            sObjIsInit = False
        End Try

    End Sub

    ''' <summary>
    ''' Creates the search object on first access. It returns Nothing only if
    ''' INVOKE_InitSearchObject failed before assigning the field.
    ''' </summary>
    Public ReadOnly Property SearchObject() As SearchArea.Itf
        Get
            If meSearchObject Is Nothing Then
                InitSearchObject()
            End If
            Return meSearchObject
        End Get
    End Property

    ''' <summary>
    ''' The SearchSelected handler is attached only once, when the explorer is created, so repeated
    ''' reads do not stack handlers.
    ''' </summary>
    Public ReadOnly Property SearchExplorer() As SearchArea.FormOpenSaveSearch
        Get
            If meSearchExplorer Is Nothing Then
                meSearchExplorer = New SearchArea.FormOpenSaveSearch
                meSearchExplorer.ShowLocation = True
                AddHandler meSearchExplorer.SearchSelected, AddressOf SearchExplorer_SearchSelected
            End If
            Return meSearchExplorer
        End Get
    End Property

    Private Sub SearchExplorer_SearchSelected(ByVal sObj As Types.Search.Object, ByVal t As FormOpenSaveSearch.SearchSelectType)
        ' An advanced selection opens the search dialog with the chosen object, and a standard
        ' selection runs it directly. Any other select type is ignored.
        If t = FormOpenSaveSearch.SearchSelectType.advSearch Then
            OpenSearchDialog(False, sObj)
        ElseIf t = FormOpenSaveSearch.SearchSelectType.stdSearch Then
            RunStdSearch(sObj)
        End If
    End Sub

    Public Function SaveXMLSearch(ByVal inXML As String, ByVal newName As String) As Boolean
        Return SearchObject.SaveXMLSearch(inXML, newName)
    End Function

    Public Function SearchToText(ByVal inCond As String, ByVal makeShort As Boolean) As String
        Return SearchObject.SearchToText(inCond, makeShort)
    End Function

    Public Function GetSearchObjectFromFile(ByVal inPath As String) As Types.Search.Object
        Return SearchObject.GetSearchObjectFromFile(inPath)
    End Function

    Public Sub SaveSearch(ByRef sObj As Types.Search.Object)
        SearchObject.SaveSearch(sObj)
    End Sub

    Public Sub SetSObjValid(ByRef sObj As Types.Search.Object)
        SearchObject.SetSObjValid(sObj)
    End Sub

    Public Function GetSavedSearchList() As Hashtable
        ' DirectCast throws InvalidCastException if the returned list is not a Hashtable.
        Return DirectCast(SearchObject.GetSearchList(MeGlob.Glob.User, MeGlob.Glob.Options.SearchDbPath), Hashtable)
    End Function

    Public Sub OpenPatNoDialog(Optional ByVal inCond As String = Nothing)
        Dim condition As String = ""

        MeGlob.Glob.FormPatentNumber.SetCond(inCond)
        ' The dialog is modal. The search runs only when the form reports isOK, using its patent
        ' list and options.
        MeGlob.Glob.FormPatentNumber.ShowDialog()
        If MeGlob.Glob.FormPatentNumber.isOK Then
            RunPatNoSearch(MeGlob.Glob.FormPatentNumber.patNoLst, MeGlob.Glob.FormPatentNumber.searchOptions)
        End If
    End Sub

    Public Sub RunPatNoSearch(ByVal patNoList As ArrayList)
        RunPatNoSearch(patNoList, FormSearchPatentNumber.PatSearchOption.none)
    End Sub

    ''' <summary>
    ''' An empty list returns before any UI change or history entry. The search runs synchronously
    ''' on the calling thread, and ExecutePatNoSearch records the history entry and its result.
    ''' </summary>
    Public Sub RunPatNoSearch(ByVal patNoList As ArrayList, ByVal searchOptions As FormSearchPatentNumber.PatSearchOption)
        If patNoList.Count = 0 Then
            Exit Sub
        End If

        MeGlob.Glob.FormOverView.TogglePatSelButton(False)
        HideStartpage()
        MeGlob.Glob.ResultList.ShowWaitMessage()
        ReadSearchResult(ExecutePatNoSearch(patNoList, searchOptions))
    End Sub

    Public Sub ShowSearchFromSearchObject(ByVal inSObj As Types.Search.Object)
        ' When the dialog is already open, it switches to the advanced tab and loads the object.
        ' Otherwise the dialog is opened with it.
        If SearchObject.Visible Then
            SearchObject.SelectAdvSearch()
            SearchObject.SearchObject = inSObj
        Else
            OpenSearchDialog(False, inSObj)
        End If
    End Sub

    Public Sub OpenSearchDialog(Optional ByVal clearSearch As Boolean = False, Optional ByVal inSObj As Types.Search.Object = Nothing, Optional ByVal checkPublicSegments As Boolean = False)
        ' The object is always assigned, even when it is Nothing. Only a non-Nothing object
        ' switches the dialog to the advanced tab first.
        If inSObj IsNot Nothing Then SearchObject.SelectAdvSearch()
        SearchObject.SearchObject = inSObj
        SearchObject.Show(MeGlob.Glob.FormOverView, clearSearch, checkPublicSegments, MeGlob.Glob.InavOpenPath)
    End Sub

    Public Sub CloseSearchDialog()
        SearchObject.Close()
    End Sub

    Private Sub SearchObject_Closed(ByVal dialogResult As Boolean, ByVal searchInResult As Boolean)
        ' Processes pending window messages before the search starts, while the dialog is closing.
        Application.DoEvents()
        If dialogResult = True Then
            Dim sObj As Types.Search.Object = SearchObject.SearchObject

            ' For a search inside the current result, a field built from the current serverTabId
            ' is added to sObj before it runs.
            If searchInResult Then ConditionMaker.AppenResultSetField(serverTabId, sObj)
            RunStdSearch(sObj)
        End If
    End Sub

    Private Sub SearchObject_StartPatNoSrch(ByVal patNoList As ArrayList, ByVal searchOptions As FormSearchPatentNumber.PatSearchOption)
        RunPatNoSearch(patNoList, searchOptions)
    End Sub

    ''' <summary>
    ''' Hides the start page, shows the wait message, marks the object valid and switches the filter
    ''' off before checking the search. A search that passes is added to history and then runs
    ''' either as a tree search or on a worker thread. A search that fails only shows the warning
    ''' text.
    ''' </summary>
    Public Sub RunStdSearch(ByVal sObj As Types.Search.Object)
        Dim srvrSrch As UserServerSearch = New UserServerSearch

        HideStartpage()
        MeGlob.Glob.ResultList.ShowWaitMessage()

        SetSObjValid(sObj)

        MeGlob.Glob.FormOverView.btnFilter.SetChecked(False, False)
        MeGlob.Glob.ResultList.SetFilterEnabled(False, False)

        If SearchObject.CheckSearch(sObj) Then
            MeGlob.Glob.FormOverView.TogglePatSelButton(False)
            MeGlob.Glob.SearchHistory.Add(sObj, SearchHistoryManager.SearchQueryType.cSearch)

            ' Criteria kept on the user's side run synchronously through UserServerSearch before
            ' the server search starts.
            If srvrSrch.ContainsInternCriteria(sObj) Then
                srvrSrch.ExecuteUserSearch(sObj)
            End If

            ' A single field flagged as a sub-search sends the whole search through the search
            ' tree. Its result comes back later through ShowResultFromSearchTree.
            If HasSubSearch(sObj) Then
                StartTreeSearch(sObj)
            Else
                ' Clears the tree so it does not keep nodes from an earlier tree search. The
                ' full-text terms are read here on the calling thread and passed to the worker.
                MeGlob.Glob.FormSearchTree.ClearNodes()
                RunStdSearchAsync(sObj, SearchObject.FullTextTerms)
            End If
        Else
            Dim dlg As IxsaLix.Forms.DialogBox = New IxsaLix.Forms.DialogBox
            dlg.ShowOk(MeGlob.Glob.LanguageManager.GetTxt(2300), "SIP", dlg.Images.Warning)
        End If
    End Sub

    Private Sub RunStdSearchAsync(ByVal sObj As Types.Search.Object, ByVal ftTerms As String)
        ' The thread is not a background thread, so it keeps the process alive until the server
        ' call returns.
        Dim srvrThread As System.Threading.Thread = New System.Threading.Thread(AddressOf THREAD_RunStdSearchAsync)
        srvrThread.Start(New Object() {sObj, ftTerms})
    End Sub

    ''' <summary>
    ''' par holds {sObj, ftTerms} as packed by RunStdSearchAsync. The server call blocks this
    ''' worker. SetSearchWordHightlighting marshals itself to the UI thread, and the two Invoke
    ''' calls run ReadSearchResult (with inClearLists True) and then SaveSearchResultSet on the UI
    ''' thread, each finishing before the next starts.
    ''' </summary>
    Private Sub THREAD_RunStdSearchAsync(ByVal par As Object())
        Dim sObj As Types.Search.Object = CType(par(0), Types.Search.Object)
        Dim ftTerms As String = CType(par(1), String)
        Dim searchResult As String = ExecuteStdSearch(sObj)

        MeGlob.Glob.SearchHistory.SetResult(searchResult, ftTerms)
        SetSearchWordHightlighting(ftTerms)
        MeGlob.Glob.FormOverView.Invoke(New Handlers.TwoParameterHandler(AddressOf ReadSearchResult), New Object() {searchResult, True})
        MeGlob.Glob.FormOverView.Invoke(New Handlers.OneParameterHandler(AddressOf SaveSearchResultSet), New Object() {sObj})
    End Sub

    Private Sub StartTreeSearch(ByVal sObj As Types.Search.Object)
        ' Shows the tree form owned by the overview before starting the search, so the tree is
        ' visible while it fills.
        MeGlob.Glob.FormSearchTree.ShowForm(MeGlob.Glob.FormOverView, True)
        MeGlob.Glob.FormSearchTree.RunSearch(sObj, SearchObject.FullTextTerms)
    End Sub

    ''' <summary>
    ''' Shared sink for every search reply. With inClearLists, the patent selection is emptied
    ''' (unless the patent list option keeps it) and the title is reset. Any running list load is
    ''' aborted before the new counters are parsed and the rows are shown.
    ''' </summary>
    Public Sub ReadSearchResult(ByVal searchResult As String, Optional ByVal inClearLists As Boolean = True)
        If MeGlob.Glob.StartPage IsNot Nothing Then MeGlob.Glob.StartPage.Hide()
        If inClearLists Then
            If Not MeGlob.Glob.Options.PatentListEnabled Then MeGlob.Glob.PatentSelection.Clear()
            MeGlob.Glob.FormOverView.SetTitle("")
        End If

        MeGlob.Glob.ResultList.Abort()
        SetResultInfo(searchResult)
        MeGlob.Glob.ResultList.ShowResult(searchResult, inClearLists)

        ' Only a result with both counters at 0 reaches this branch, because SetResultInfo copies
        ' resultActCount into a zero resultMaxCount. Clear on the global search instance then also
        ' resets serverTabId, so SearchMore will refuse to fetch more.
        If resultMaxCount = 0 Then
            MeGlob.Glob.Search.Clear()
            MeGlob.Glob.ResultList.Clear()
            MeGlob.Glob.ResultList.ShowEmptyMessage()
        End If

        ' Open top-IPC and top-applicant lists are refreshed for the new server table.
        If MeGlob.Glob.TopIpc IsNot Nothing AndAlso MeGlob.Glob.TopIpc.isVisible Then
            MeGlob.Glob.TopIpc.refreshLst(MeGlob.Glob.Search.serverTabId)
        End If
        If MeGlob.Glob.TopApp IsNot Nothing AndAlso MeGlob.Glob.TopApp.isVisible Then
            MeGlob.Glob.TopApp.refreshLst(MeGlob.Glob.Search.serverTabId)
        End If

    End Sub

    ''' <summary>
    ''' Reads the first row of the reply's "info" table. For example, svrTabId 17, max 1200,
    ''' startpos 1 and actrows 50 give serverTabId 17, resultStartPos 0, resultActCount 50 and
    ''' resultMaxCount 1200. An invalid reply or one without info rows leaves both counts at 0,
    ''' while serverTabId and resultStartPos keep their previous values.
    ''' </summary>
    Public Sub SetResultInfo(ByVal inSearchResult As String)
        Dim xmlM As IxsaLix.Data.XML.Manager = New IxsaLix.Data.XML.Manager()

        xmlM.Source = inSearchResult
        resultMaxCount = 0
        resultActCount = 0

        If xmlM.IsValid AndAlso xmlM.SetTable("info") AndAlso Not xmlM.EOF Then
            serverTabId = xmlM.ValNum("svrTabId")
            resultMaxCount = xmlM.ValNum("max")
            resultStartPos = xmlM.ValNum("startpos")
            If resultStartPos = 1 Then resultStartPos = 0
            resultActCount = resultStartPos + xmlM.ValNum("actrows")
        End If

        ' The complete-load button is disabled for results above the configured limit. For
        ' example, with a limit of 1000, a max of 1200 disables it and a max of 800 enables it.
        If resultMaxCount > MeGlob.Glob.Options.CompleteResultLimit Then
            MeGlob.Glob.FormOverView.SetNextCompleteButtonEnabled(False)
        Else
            MeGlob.Glob.FormOverView.SetNextCompleteButtonEnabled(True)
        End If

        ' The loaded count goes to the active history entry only while the list shows a search
        ' result rather than the patent selection.
        If Not MeGlob.Glob.PatentSelection.IsSelectionShown Then
            If MeGlob.Glob.SearchHistory.ActSelectedEntry IsNot Nothing Then MeGlob.Glob.SearchHistory.ActSelectedEntry.loadedCount = CInt(resultActCount)
        End If

        ' A server reply that gives no total but returned rows, for example max 0 and actrows 30,
        ' gets resultMaxCount 30 so the status bar and the empty check see a real count.
        If resultMaxCount = 0 And resultActCount > 0 Then
            resultMaxCount = resultActCount
        End If
        meGlob.statView.SetText(resultMaxCount, True, Common.StatusViewer.typeStat.SrchResult, 0)
        meGlob.statView.SetText(resultActCount, True, Common.StatusViewer.typeStat.Loaded, 0)
    End Sub

    ''' <summary>
    ''' Splits on commas, trims, drops empty parts and skips repeats, so " a, b ,a,," gives
    ''' {"a","b"}. Repeats are compared case-sensitively. A Nothing argument throws on Split, so
    ''' callers pass "" when there are no words.
    ''' </summary>
    Private Sub SetSearchWordHightlighting(ByVal srchWords As String)

        Dim searchWords() As String = srchWords.Split(","c)
        Dim searchWordLst As Generic.List(Of String) = New Generic.List(Of String)
        For Each w As String In searchWords
            If w.Trim.Length > 0 Then
                If Not searchWordLst.Contains(w.Trim) Then searchWordLst.Add(w.Trim)
            End If
        Next

        ' Invoke lets this method be called from the search worker thread as well as from the UI
        ' thread.
        MeGlob.Glob.FormOverView.Invoke(New Handlers.OneParameterHandler(AddressOf INVOKE_SetSearchWordHightlighting), New Object() {searchWordLst.ToArray()})
    End Sub

    Private Sub INVOKE_SetSearchWordHightlighting(ByVal w As String())
        ' The previous search's synonym group is always removed, so an empty word list just turns
        ' search-word highlighting off.
        TextHighlighting.Schema.Default.RemoveSynonymsFromSearch()
        TextHighlighting.Schema.Default.AddSynonymGroup(w)
    End Sub

    Private Function ExecuteStdSearch(ByVal searchCondition As String, ByVal citOptions As String) As String
        Dim result As String = ""

        ' On failure, result holds the server's message, which is shown and then replaced by "".
        ' ReadSearchResult then finds no valid info table and shows the empty list.
        If Not MeGlob.Glob.Server.ExecuteSearch(searchCondition, result, False, citOptions) Then
            ShowErrorDialog(result)
            result = ""
        End If
        Return result
    End Function

    Private Sub ShowErrorDialog(ByVal inMsg As String)
        ' Marshals to the UI thread because it is reached from the standard-search worker thread.
        MeGlob.Glob.FormOverView.Invoke(New Handlers.OneParameterHandler(AddressOf INVOKE_ShowErrorDialog), New Object() {inMsg})
    End Sub

    Private Sub INVOKE_ShowErrorDialog(ByVal inMsg As String)
        Dim dlg As IxsaLix.Forms.DialogBox = New IxsaLix.Forms.DialogBox()
        dlg.OwnerForm = MeGlob.Glob.FormOverView
        dlg.ShowOk("Server Message:" & Environment.NewLine & Environment.NewLine & inMsg, "Server Message", dlg.Images.Warning)
    End Sub

    Private Function ExecuteStdSearch(ByVal sObj As Types.Search.Object) As String
        Return ExecuteStdSearch(ConditionMaker.CreateStdCondition(sObj), sObj.citOptions)
    End Function

    ''' <summary>
    ''' The history entry is added before the server call and gets its result afterwards, "" on
    ''' failure, so a failed search still leaves an entry.
    ''' </summary>
    Private Function ExecutePatNoSearch(ByVal inPatNoList As ArrayList, ByVal searchOptions As Integer) As String
        Dim result As String = ""
        Dim condition As String = ConditionMaker.CreatePatNoCondition(inPatNoList, searchOptions)

        MeGlob.Glob.SearchHistory.Add(condition, SearchHistoryManager.SearchQueryType.patNo)
        If Not MeGlob.Glob.Server.ExecutePatNoSearch(condition, searchOptions, result) Then result = ""
        MeGlob.Glob.SearchHistory.SetResult(result)
        Return result
    End Function

    ''' <summary>
    ''' Scans the values of the fields Hashtable and stops at the first sub-search field. An object
    ''' without fields gives False.
    ''' </summary>
    Private Function HasSubSearch(ByVal sObj As Types.Search.Object) As Boolean
        Dim hasSub As Boolean = False
        Dim fld As Types.Search.Field

        For Each fld In DirectCast(sObj.fields, System.Collections.Hashtable).Values
            If fld.isSubSearch Then
                hasSub = True
                Exit For
            End If
        Next
        Return hasSub
    End Function

    ''' <summary>
    ''' Buttons 1 to 3 fetch 50, 500 or 5000 more rows. Button 4 fetches the rest: for example, max
    ''' 1200 with 150 loaded requests 1050. Other button values do nothing.
    ''' </summary>
    Public Sub RunSearchMore(ByVal inButton As Integer)
        If inButton = 1 Then
            SearchMorePatents(50)
        ElseIf inButton = 2 Then
            SearchMorePatents(500)
        ElseIf inButton = 3 Then
            SearchMorePatents(5000)
        ElseIf inButton = 4 Then
            SearchMorePatents(resultMaxCount - resultActCount)
        End If
    End Sub

    ''' <summary>
    ''' By default the new rows are added to the shown list, because ReadSearchResult then keeps the
    ''' selection and title. A failed fetch resets the counters and the list only when clearLists is
    ''' set.
    ''' </summary>
    Public Sub SearchMorePatents(ByVal countPatents As Long, Optional ByVal clearLists As Boolean = False)
        Dim searchResult As String = ""

        If SearchMore(searchResult, countPatents) Then
            ReadSearchResult(searchResult, clearLists)
        Else
            If clearLists Then
                Clear()
                MeGlob.Glob.ResultList.Clear()
                MeGlob.Glob.ResultList.ShowEmptyMessage()
            End If
        End If
    End Sub

    ''' <summary>
    ''' A count of 0 becomes 50, which is what LoadResultSet's default rstCount of 0 relies on. The
    ''' table id is read from MeGlob.Glob.Search. When it is 0, only a message is shown and the
    ''' function ends without an explicit Return, so it yields False.
    ''' </summary>
    Public Function SearchMore(ByRef resStr As String, Optional ByVal rstCnt As Long = 50, Optional ByVal svrCreateUser As Long = 0) As Boolean
        Dim dlg As IxsaLix.Forms.DialogBox
        Dim ok As Boolean = False

        dlg = New IxsaLix.Forms.DialogBox()
        If rstCnt = 0 Then rstCnt = 50

        If MeGlob.Glob.Search.serverTabId = 0 Then
            dlg.ShowOk(MeGlob.Glob.LanguageManager.GetTxt(1116))
        Else
            ok = MeGlob.Glob.Server.SearchMore(rstCnt, resStr, svrCreateUser, True)
            ' Every failure shows the server text except the exact reply "all data's read".
            If Not ok AndAlso resStr <> "all data's read" Then
                Dim mydlg As IxsaLix.Forms.DialogBox = New IxsaLix.Forms.DialogBox
                mydlg.ShowDialog(resStr, "SIP Server Message", New IxsaLix.Forms.DialogBox.Button("Ok"))
            End If
            Return ok
        End If
    End Function

    Private Sub DocLinkBrowser_LinkListChanged(ByVal docId As Long, ByVal cnt As Integer)
        ' The link icon is shown only when the document has at least one link.
        MeGlob.Glob.ResultList.UpdateLinkIcon(docId, cnt > 0)
    End Sub

    ''' <summary>
    ''' The patent view, an open comment window, the segment marks and an open keyword window follow
    ''' the patent selected in the list; memId 0 means nothing is selected.
    ''' </summary>
    Private Sub ResultList_PatentSelected(ByVal memId As Long, ByVal docId As Long, ByVal title As String, ByVal abst As String, ByVal applicant As String, ByVal inventor As String, ByVal filed As Date, ByVal cc As String, ByVal docNo As String, ByVal kd As String, ByVal img As Drawing.Image)
        Dim p As PatentMember = Nothing
        MeGlob.Glob.SipPatView.ShowPatent(memId, docId, title, abst, applicant, inventor, filed, cc, docNo, kd, img)
        If memId = 0 Then Return
        ' The comment window follows the selection without reloading and is not opened when
        ' closed. A member the list cannot resolve is skipped.
        If MeGlob.Glob.ResultList.GetMember(memId, p) Then ShowDocComment(docId, memId, p.FamId, cc, docNo, kd, False, False)
        DownloadSgtRef(docId, memId)
        MeGlob.Glob.FormOverView.SetKeyWordsDocIds()
    End Sub

    Private Sub ResultList_ViewChanged()

    End Sub

    ''' <summary>
    ''' Refreshes segment marks for the first selected member. Nothing happens when no row is
    ''' selected or the list cannot resolve it.
    ''' </summary>
    Public Sub DownloadSgtRef()
        Dim mIds() As Long = MeGlob.Glob.ResultList.GetSelMemIds()
        Dim mInfo As PatentMember = Nothing

        If mIds.Length > 0 Then
            If MeGlob.Glob.ResultList.GetMember(mIds(0), mInfo) Then
                DownloadSgtRef(mInfo.DocId, mIds(0))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts a new foreground thread per call. Throttling happens inside the thread, not here.
    ''' </summary>
    Private Sub DownloadSgtRef(ByVal docId As Long, ByVal memId As Long)
        Dim srvrThread As System.Threading.Thread = New System.Threading.Thread(AddressOf THREAD_DownloadSgtRef)

        srvrThread.Start(New Object() {docId, memId})
    End Sub

    Private Sub THREAD_DownloadSgtRef(ByVal par As Object())
        ' par holds the boxed {docId, memId} packed by DownloadSgtRef.
        Dim docId As Long = CType(par(0), Long), memId As Long = CType(par(1), Long)

        'Kann mehrere Sekunden dauern. Daher MultipleCallHandler verwenden

        If MeGlob.Glob.PubSgtPool.GetVisibleFormCount() = 0 Then Return
        If meClickHandler.MayHandle(500) Then
            Dim doc As DocDataDownload.Document = New DocDataDownload.Document(docId, memId, DocDataDownload.DownloadParameter.SegmentValues)
            Dim docs() As DocDataDownload.Document = {doc}
            DocDataDownload.DataDownloader.Download(docs, CType(MeGlob.Glob.User, Types.KeyNameType).Id, "")
            ' A reply without segment values, or with an empty list, clears the segment selection
            ' with an empty array rather than keeping the previous document's marks.
            If doc.Values.ContainsKey(DocDataDownload.DownloadParameter.SegmentValues) Then
                Dim sgtVal As DocDataDownload.SegmentValue = doc.Values(DocDataDownload.DownloadParameter.SegmentValues)
                If sgtVal.SgtList.Count > 0 Then
                    MeGlob.Glob.PubSgtPool.SetSegmentSelection(sgtVal.SgtList.ToArray)
                Else
                    MeGlob.Glob.PubSgtPool.SetSegmentSelection(New Long() {})
                End If
            Else
                MeGlob.Glob.PubSgtPool.SetSegmentSelection(New Long() {})
            End If
        End If
    End Sub

    Private Function CorrectText(ByVal inText As String) As String
        If inText Is Nothing Then inText = ""
        Return inText
    End Function

    ''' <summary>
    ''' Remembers the selected row and scroll position on the active history entry, so
    ''' SetListSelAndFirstIdx can restore them when that entry's list loads again.
    ''' </summary>
    Private Sub ResultList_SelAndFirstShownIndexChanged(ByVal selIdx As Integer, ByVal firstShownIdx As Integer)
        If MeGlob.Glob.SearchHistory.ActSelectedEntry IsNot Nothing Then
            MeGlob.Glob.SearchHistory.ActSelectedEntry.listSelIdx = selIdx
            MeGlob.Glob.SearchHistory.ActSelectedEntry.listFirstIdx = firstShownIdx
        End If
    End Sub

    Private Sub SetListSelAndFirstIdx()
        If MeGlob.Glob.SearchHistory.ActSelectedEntry IsNot Nothing Then
            MeGlob.Glob.ResultList.SelectRowByIndex(MeGlob.Glob.SearchHistory.ActSelectedEntry.listSelIdx)
            ' The scroll position is applied only when a row exists at the stored index, since the
            ' reloaded list may be shorter.
            If MeGlob.Glob.ResultList.Rows.ItemByIndex(MeGlob.Glob.SearchHistory.ActSelectedEntry.listFirstIdx) IsNot Nothing Then
                MeGlob.Glob.ResultList.SetFirstDisplayedRowIndex(MeGlob.Glob.SearchHistory.ActSelectedEntry.listFirstIdx)
            End If
        End If
    End Sub

    Private Sub ResultList_ResultReadStatusChanged(ByVal stat As SipResultList.ResultReadStatus)
        ' Once a non-empty list has loaded, the saved position is restored, the check marks are
        ' rebuilt from PatentSelection so they survive the reload, and the selected count and
        ' segment marks are refreshed.
        If MeGlob.Glob.ResultList.Rows.Count > 0 AndAlso stat = SipResultList.ResultReadStatus.loadListReady Then
            SetListSelAndFirstIdx()
            MeGlob.Glob.ResultList.CheckedKeys(0) = MeGlob.Glob.PatentSelection.ToArrayList()
            meGlob.statView.SetText(MeGlob.Glob.ResultList.CheckedKeys(0).Count.ToString, False, Common.StatusViewer.typeStat.selected, 0)
            DownloadSgtRef()
        End If
    End Sub

    Private Sub ResultList_SubTextClick(ByVal row As IxsaLix.Controls.SipViewRow, ByVal e As System.Windows.Forms.MouseEventArgs)
        MeGlob.Glob.FormOverView.StartStopPlay(False)
    End Sub

    Private Sub ResultList_ContentClick(ByVal cell As DataGridViewCell, ByVal row As IxsaLix.Controls.SipViewRow)
        If cell.ColumnIndex = MeGlob.Glob.ResultList.Columns("colStat").Index Then
            ' Clicking the status cell cycles none, then read, then read plus not relevant, then
            ' none. Tracing ChangeMemStat: removing read also removes not relevant, and setting
            ' not relevant also sets read.
            If GetMemNotRel(0, row.Key) Then
                ChangeMemStat(New Long() {row.Key}, PatentMember.MemberStatus.read, False)
            ElseIf GetMemRead(0, row.Key) Then
                ChangeMemStat(New Long() {row.Key}, PatentMember.MemberStatus.notrelevant, True)
            Else
                ChangeMemStat(New Long() {row.Key}, PatentMember.MemberStatus.read, True)
            End If
        ElseIf cell.ColumnIndex = MeGlob.Glob.ResultList.Columns("colDocCmt").Index Then
            Dim p As PatentMember = Nothing
            If MeGlob.Glob.ResultList.GetMember(row.Key, p) Then
                ShowDocComment(p.DocId, p.MemId, p.FamId, p.CC, p.DocNo, p.KD, True, True)
            End If

        ElseIf cell.ColumnIndex = MeGlob.Glob.ResultList.Columns("colLs").Index Then
            Try
                ' The legal-status link comes from the server option, with {LG} replaced by the
                ' language's numeric value and {memid} by the row key. It is opened by the shell,
                ' and any failure is shown in a message box.
                Dim link As String = MeGlob.Glob.Server.Options.ValStr("G_Lnk_LegStatInfo").Replace("{LG}", CStr(CInt(MeGlob.Glob.LanguageManager.Language))).Replace("{memid}", CStr(row.Key))
                System.Diagnostics.Process.Start(link)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        ElseIf cell.ColumnIndex = MeGlob.Glob.ResultList.Columns("colPdf").Index Then
            Dim pView As SipPatentView.PDFDownload = New SipPatentView.PDFDownload
            Dim p As PatentMember = Nothing

            If MeGlob.Glob.ResultList.GetMember(row.Key, p) Then
                pView.StartDownload(New SipServerComm.SipPatentMember(p.MemId, p.DocId, p.CC, p.DocNo, p.KD), True)
            End If
        ElseIf cell.ColumnIndex = MeGlob.Glob.ResultList.Columns("colDocLnk").Index Then
            Dim p As PatentMember = Nothing
            If MeGlob.Glob.ResultList.GetMember(row.Key, p) Then
                MeGlob.Glob.DocLinkBrowser.Show()
                MeGlob.Glob.DocLinkBrowser.ShowLinks(CInt(p.DocId))
            End If
        End If
    End Sub

    Private Sub ShowDocComment(ByVal docId As Long, ByVal memId As Long, ByVal famId As Long, ByVal cc As String, ByVal docNo As String, ByVal kd As String, ByVal doReload As Boolean, ByVal openIfClosed As Boolean)
        ' A visible comment window switches to the document and shows the loading text. A closed
        ' one opens only when openIfClosed is True.
        If MeGlob.Glob.DocComment.IsVisible() Then
            MeGlob.Glob.DocComment.SetDocument(docId, memId, famId, cc, docNo, kd, "Loading . . . ", doReload)
        ElseIf openIfClosed Then
            MeGlob.Glob.DocComment.OpenCmtHistory(Nothing, cc, docNo, kd, "Loading . . . ", docId, memId, famId, MeGlob.Glob.User)
        End If
    End Sub

    Private Sub ResultList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Dim actRow As IxsaLix.Controls.SipViewRow = MeGlob.Glob.ResultList.Rows.ItemByIndex(e.RowIndex)
        Dim isCheck As Boolean = False

        MeGlob.Glob.FormOverView.StartStopPlay(False)

        If actRow IsNot Nothing Then
            ' Only the family check column toggles, and only when its cell is not read-only. The
            ' new state is the opposite of the cell's current value, and any click also stops
            ' playback.
            If e.ColumnIndex = actRow.Cells("colChkFam").ColumnIndex AndAlso Not actRow.Cells("colChkFam").ReadOnly Then
                If actRow.Cells("colChkFam").Value = True Then
                    isCheck = False
                Else
                    isCheck = True
                End If
                SetResultListCheck(CType(actRow.Key, Long), isCheck)
            End If
        End If
    End Sub

    Private Sub ResultList_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

        Try
            ' Header rows (index -1) and the first column are ignored.
            If e.RowIndex > -1 AndAlso e.ColumnIndex > 0 Then
                ' Columns named "coladd" plus a number, in any letter case, edit an additional
                ' field. For example, "colAdd3" gives the field type 3. The document id comes from
                ' the first selected document, while the old and new values use RowsOrg at the
                ' clicked row index.
                If MeGlob.Glob.ResultList.Columns(e.ColumnIndex).Name.ToLower.StartsWith("coladd") Then
                    Dim docId As Long = MeGlob.Glob.ResultList.GetSelDocIds()(0)
                    Dim addFldType As String = MeGlob.Glob.ResultList.Columns(e.ColumnIndex).Name.Substring("coladd".Length)
                    Dim addField As SipServerComm.InAdditionalField = New SipServerComm.InAdditionalField(MeGlob.Glob.Server.SimpleItf)
                    Dim frmInput As IxsaLix.Forms.SipInputForm = New IxsaLix.Forms.SipInputForm(CStr(MeGlob.Glob.ResultList.RowsOrg(e.RowIndex).Cells(e.ColumnIndex).Value))
                    Dim errMsg As String = ""

                    frmInput.Text = MeGlob.Glob.ResultList.Columns(e.ColumnIndex).HeaderText
                    If frmInput.ShowDialog(MeGlob.Glob.FormOverView) = Windows.Forms.DialogResult.OK Then
                        ' On success the cell and the family table are updated. On failure the
                        ' server's errMsg is shown and the cell keeps its old value.
                        If addField.SetFieldValue(CType(MeGlob.Glob.User, Types.KeyNameType).Id,
                                                  docId, Convert.ToInt32(addFldType), frmInput.InputText, errMsg) Then
                            MeGlob.Glob.ResultList.RowsOrg(e.RowIndex).Cells(e.ColumnIndex).Value = frmInput.InputText
                            MeGlob.Glob.SipPatView.UpdateFamilyTable(True)
                        Else
                            Dim dlg As IxsaLix.Forms.DialogBox = New IxsaLix.Forms.DialogBox()
                            dlg.OwnerForm = MeGlob.Glob.FormOverView
                            dlg.ShowOk("Cannot set text, reason: " & errMsg)
                        End If
                    End If
                Else
                    ShowPatentPreView()
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    Public Sub ShowPatentPreView()
        Dim selIds() As Long = MeGlob.Glob.ResultList.GetSelMemIds()

        ' Needs a selected member with an id above 0. The view is shown, and then the calling
        ' thread waits 100 ms before the list pushes the patent data into it.
        If selIds.Length > 0 AndAlso selIds(0) > 0 Then
            MeGlob.Glob.SipPatView.Show(MeGlob.Glob.FormOverView)
            System.Threading.Thread.Sleep(100)
            MeGlob.Glob.ResultList.ShowPatentData()
        End If
    End Sub

    Private Sub SetResultListCheck(ByVal memId As Long, ByVal isChecked As Boolean, Optional ByVal onlyCheck As Boolean = False)
        ' Rows are looked up by member id. Nothing changes when the cell already has the requested
        ' state, so repeated calls never add or remove the same id twice in PatentSelection.
        If Not (MeGlob.Glob.ResultList.Rows.Item(memId).Cells("colChkFam").Value = isChecked) Then
            MeGlob.Glob.ResultList.Rows.Item(memId).Cells("colChkFam").Value = isChecked
            If isChecked Then
                MeGlob.Glob.PatentSelection.Add(memId)
            Else
                MeGlob.Glob.PatentSelection.Remove(memId)
            End If
            meGlob.statView.SetText(MeGlob.Glob.ResultList.CheckedKeys(0).Count.ToString, False, Common.StatusViewer.typeStat.selected, 0)
        End If
    End Sub

    Public Sub ResultSetSelected(ByVal result As TypeResult)
        MeGlob.Glob.FormOverView.TogglePatSelButton(False)
        ' Loads the chosen set by id only, with a history entry. The result-set form is hidden
        ' only if rows were fetched.
        If LoadResultSet(New TypeResult(result.Id, ""), "", True) Then
            MeGlob.Glob.FormResSet.Hide(True)
        End If
    End Sub

    ''' <summary>
    ''' The upload reply sets the counters, including the new serverTabId, and LoadResultSet then
    ''' fetches rows for that table without adding a second history entry. The history result is
    ''' recorded even when the upload failed.
    ''' </summary>
    Public Function UploadMember(ByVal inMemList As ArrayList, Optional ByVal noHistoryEntry As Boolean = False) As Boolean
        Dim searchResult As String = ""
        Dim isUpLoaded As Boolean

        If Not noHistoryEntry Then MeGlob.Glob.SearchHistory.Add(inMemList, SearchHistoryManager.SearchQueryType.upload)
        HideStartpage()
        MeGlob.Glob.ResultList.ShowWaitMessage()
        isUpLoaded = MeGlob.Glob.Server.UploadMember(inMemList, searchResult)

        If isUpLoaded Then
            SetResultInfo(searchResult)
            LoadResultSet(New TypeResult(serverTabId, ""), "")
        End If
        If Not noHistoryEntry Then MeGlob.Glob.SearchHistory.SetResult(searchResult)
        Return isUpLoaded
    End Function

    Public Sub ShowPublicSegmentPatents(ByVal sgtId As Long)
        Dim searchResult As String = MeGlob.Glob.Server.GetPublicSegmentPatents(sgtId)

        ReadSearchResult(searchResult)
    End Sub

    Public Function ShowCompareResultSetDialog(ByVal resultId1 As Long, ByVal resultId2 As Long) As FormCompareResultSet.ResultOp
        Dim showCompareRst As FormCompareResultSet = New FormCompareResultSet

        showCompareRst.ShowDialog(MeGlob.Glob.FormOverView)
        Return showCompareRst.Op
    End Function

    Public Sub CompareResultSet(ByVal tOp As FormCompareResultSet.ResultOp, ByVal rst1 As TypeResult, ByVal rst2 As TypeResult)
        ' Open loads the second set. Otherwise and and or combine both sets, not1 is the first set
        ' without the second, and not2 is the second without the first. None does nothing.
        If tOp = FormCompareResultSet.ResultOp.open Then
            LoadResultSet(rst2, 0)
        ElseIf tOp <> FormCompareResultSet.ResultOp.none Then
            Select Case tOp
                Case FormCompareResultSet.ResultOp.and
                    CompareResultSet(rst1, rst2, "and")
                Case FormCompareResultSet.ResultOp.or
                    CompareResultSet(rst1, rst2, "or")
                Case FormCompareResultSet.ResultOp.not1
                    CompareResultSet(rst1, rst2, "not")
                Case FormCompareResultSet.ResultOp.not2
                    CompareResultSet(rst2, rst1, "not")
            End Select
        End If
    End Sub

    Public Sub CompareResultSet(ByVal rst1 As TypeResult, ByVal rst2 As TypeResult)
        ' Asks the user for the operation, then dispatches it through the operation overload.
        Dim compType As FormCompareResultSet.ResultOp = Me.ShowCompareResultSetDialog(rst1.Key, rst2.Key)
        CompareResultSet(compType, rst1, rst2)
    End Sub

    Public Sub CompareResultSet(ByVal rst1 As TypeResult, ByVal rst2 As TypeResult, ByVal op As String)
        Dim condition As String = ""

        ' Comparing a set with itself does nothing; no condition is built and no history entry is
        ' made.
        If rst1.Key <> rst2.Key Then
            condition = ConditionMaker.CreateCompareRstCondition(rst1, rst2, op)
            RunResultSetCompare(condition)
        End If
    End Sub

    ''' <summary>
    ''' The history entry comes first. A failed server process shows the message text and reads "",
    ''' so the list ends up empty and the history entry gets "".
    ''' </summary>
    Public Sub RunResultSetCompare(ByVal inCondition As String)
        Dim searchResult As String = ""
        Dim dlg As IxsaLix.Forms.DialogBox = New IxsaLix.Forms.DialogBox

        MeGlob.Glob.FormOverView.TogglePatSelButton(False)
        MeGlob.Glob.SearchHistory.Add(inCondition, SearchHistoryManager.SearchQueryType.resultSetComp)
        HideStartpage()
        MeGlob.Glob.ResultList.ShowWaitMessage()

        If Not MeGlob.Glob.Server.ExecuteProcess(SipServerComm.ServerObject.Type.compResLst, inCondition, searchResult, False) Then
            dlg.ShowOk(MeGlob.Glob.LanguageManager.GetTxt(2301))
            searchResult = ""
        End If
        ReadSearchResult(searchResult)
        MeGlob.Glob.SearchHistory.SetResult(searchResult)
    End Sub

    ''' <summary>
    ''' Returns True only when rows were fetched. SearchMore reads serverTabId from
    ''' MeGlob.Glob.Search, so setting it to the set's key first points the fetch at this set. A key
    ''' of 0 makes SearchMore refuse, and the list is then cleared.
    ''' </summary>
    Public Function LoadResultSet(ByVal inRst As TypeResult, Optional ByRef resStr As String = "", Optional ByVal makeSHEntry As Boolean = False, Optional ByVal rstCount As Integer = 0, Optional ByVal srchWords As String = "") As Boolean
        Dim oldTId As Long = serverTabId, oldMax As Long = resultMaxCount, oldActCount As Long = resultActCount
        Dim showAll As Boolean = False, searchOk As Boolean = False

        If makeSHEntry Then MeGlob.Glob.SearchHistory.Add(inRst.Key, SearchHistoryManager.SearchQueryType.resultSet)

        serverTabId = inRst.Key
        resultMaxCount = 0
        resultActCount = 0
        HideStartpage()
        MeGlob.Glob.ResultList.ShowWaitMessage()
        searchOk = SearchMore(resStr, rstCount, inRst.createUser)
        If searchOk Then
            ' Words are highlighted only after a successful load. srchWords defaults to "", which
            ' just removes the previous search's highlighting.
            ReadSearchResult(resStr)
            SetSearchWordHightlighting(srchWords)
            showAll = True
        Else
            Clear()
            MeGlob.Glob.ResultList.Clear()
            MeGlob.Glob.ResultList.ShowEmptyMessage()
        End If
        If makeSHEntry Then
            MeGlob.Glob.SearchHistory.SetResult(resStr)
        End If
        Return showAll
    End Function

    Public Sub OpenCitationDialog(Optional ByVal citEty As SearchHistoryManager.SearchCitationEntry = Nothing, Optional ByVal callFromLcl As Boolean = False, Optional ByVal lclSearchActive As Boolean = False, Optional ByVal withFam As Boolean = False)
        Dim selIds() As Long

        ' The form is prefilled from a history entry when one is given and then shown modally. The
        ' search runs only when the user confirms.
        MeGlob.Glob.FormCitation.WithFam = withFam
        SetCitationForm(citEty)
        MeGlob.Glob.FormCitation.ShowDialog(callFromLcl)
        If MeGlob.Glob.FormCitation.isOk Then
            selIds = MeGlob.Glob.ResultList.GetSelMemIds()

            ' From the local view, the search never limits itself to selected rows.
            If callFromLcl Then
                MeGlob.Glob.FormCitation.OnlySel = False
            End If
            ' A search limited to selected rows with nothing selected is abandoned without a
            ' history entry.
            If selIds.Count() = 0 And MeGlob.Glob.FormCitation.OnlySel Then
                Exit Sub
            End If
            ' The server's error window is suppressed during the citation search and switched back
            ' on afterwards.
            MeGlob.Glob.Server.SimpleItf.ShowErrorWindow = False
            RunCitationSearch(selIds)
            MeGlob.Glob.Server.SimpleItf.ShowErrorWindow = True
        End If
    End Sub

    Public Sub RunCitationSearch(ByVal memIds() As Long)
        Dim searchResult As String = ""

        MeGlob.Glob.FormOverView.TogglePatSelButton(False)
        ' The entry stores the current total, server table and every form setting plus the ids, so
        ' the entry overload can replay the same search later.
        MeGlob.Glob.SearchHistory.Add(New SearchHistoryManager.SearchCitationEntry(MeGlob.Glob.Search.resultMaxCount, MeGlob.Glob.Search.serverTabId, MeGlob.Glob.FormCitation.Cited, MeGlob.Glob.FormCitation.CitedBy, MeGlob.Glob.FormCitation.OnlySel, MeGlob.Glob.FormCitation.WithFam, MeGlob.Glob.FormCitation.SelMask, MeGlob.Glob.FormCitation.OrdrCited, MeGlob.Glob.FormCitation.OrdrCitedBy, memIds), SearchHistoryManager.SearchQueryType.citation)

        HideStartpage()
        MeGlob.Glob.ResultList.ShowWaitMessage()

        ' The server's return value is not checked, and whatever it left in searchResult is read.
        MeGlob.Glob.Server.SearchCitations(searchResult, MeGlob.Glob.FormCitation.Cited, MeGlob.Glob.FormCitation.CitedBy, MeGlob.Glob.FormCitation.OnlySel, MeGlob.Glob.FormCitation.WithFam, MeGlob.Glob.FormCitation.SelMask, MeGlob.Glob.FormCitation.OrdrCited, MeGlob.Glob.FormCitation.OrdrCitedBy, memIds)
        ReadSearchResult(searchResult)
        MeGlob.Glob.SearchHistory.SetResult(searchResult)
    End Sub

    ''' <summary>
    ''' Replays a stored citation entry. Rows are read only when the server call succeeds, but the
    ''' history result is recorded either way.
    ''' </summary>
    Public Sub RunCitationSearch(ByVal citEty As SearchHistoryManager.SearchCitationEntry)
        Dim searchResult As String = ""
        If citEty Is Nothing Then Return

        MeGlob.Glob.FormOverView.TogglePatSelButton(False)
        MeGlob.Glob.SearchHistory.Add(citEty, SearchHistoryManager.SearchQueryType.citation)
        HideStartpage()
        MeGlob.Glob.ResultList.ShowWaitMessage()
        If MeGlob.Glob.Server.SearchCitations(searchResult, citEty.cited, citEty.citedBy, citEty.onlySel, citEty.withFam, citEty.selMask, citEty.ordrCited, citEty.ordrCitedBy, citEty.memIdList) Then
            ReadSearchResult(searchResult)
        End If
        MeGlob.Glob.SearchHistory.SetResult(searchResult)
    End Sub

    ''' <summary>
    ''' Copies every stored option except the member id list, which the caller supplies from the
    ''' current selection.
    ''' </summary>
    Public Sub SetCitationForm(ByVal citEty As SearchHistoryManager.SearchCitationEntry)
        If citEty Is Nothing Then Return

        MeGlob.Glob.FormCitation.Cited = citEty.cited
        MeGlob.Glob.FormCitation.CitedBy = citEty.citedBy
        MeGlob.Glob.FormCitation.OnlySel = citEty.onlySel
        MeGlob.Glob.FormCitation.WithFam = citEty.withFam
        MeGlob.Glob.FormCitation.SelMask = citEty.selMask
        MeGlob.Glob.FormCitation.OrdrCited = citEty.ordrCited
        MeGlob.Glob.FormCitation.OrdrCitedBy = citEty.ordrCitedBy
    End Sub

    ''' <summary>
    ''' The three checks are independent. A positive appendResultId with hits appends, a positive
    ''' saveResultId overwrites that set, and -99 adds a new set under saveResultName. All of them
    ''' use the counters from the last ReadSearchResult.
    ''' </summary>
    Public Sub SaveSearchResultSet(ByVal sObj As Types.Search.Object)
        If noResultAppend Then Return

        If sObj.appendResultId > 0 AndAlso resultMaxCount > 0 Then
            MeGlob.Glob.ResultSet.Append(sObj.appendResultId, serverTabId, resultMaxCount)
        End If
        If sObj.saveResultId > 0 Then
            MeGlob.Glob.ResultSet.Save(sObj.saveResultName, serverTabId, sObj.saveResultId, resultMaxCount)
        End If
        If sObj.saveResultId = -99 Then
            MeGlob.Glob.ResultSet.AddNew(sObj.saveResultName, serverTabId, resultMaxCount, 0, False)
        End If
    End Sub

    Public Function CreateRstSearchObject(ByVal idList As String) As Types.Search.Object
        Dim stdCond As String = ConditionMaker.CreateStdResultSetCondition(idList, True)
        Dim sObj As Types.Search.Object = CreateSearchObject(stdCond)

        Return sObj
    End Function

    Public Function CreatePubSgtSearchObject(ByVal sgtId As Long, ByVal sgtName As String) As Types.Search.Object
        Dim pubSgtCond As String = ConditionMaker.CreatePublicSegmentCondition(sgtId, sgtName, True)

        Return CreateSearchObject(pubSgtCond)
    End Function

    ''' <summary>
    ''' Wraps one XML condition as field 0, stored under key 0 in the fields Hashtable, in a server
    ''' search object of format XML3. With one non-sub-search field, HasSubSearch gives False, so
    ''' RunStdSearch takes the direct path.
    ''' </summary>
    Private Function CreateSearchObject(ByVal xmlCond As String) As Types.Search.Object
        Dim sObj As Types.Search.Object = New Types.Search.Object
        Dim fld As Types.Search.Field = New Types.Search.Field

        fld.pos = 0
        fld.isSubSearch = False
        fld.op = "and"
        fld.xmlCond = xmlCond

        CType(sObj.fields, Hashtable).Add(fld.pos, fld)
        sObj.type = Types.Search.Location.server
        sObj.version = Types.Search.Format.XML3

        Return sObj
    End Function

    Public Function GetMemNotRel(ByVal shId As Long, ByVal memId As Long) As Boolean
        Return MeGlob.Glob.Server.GetMemStat(memId, PatentMember.MemberStatus.notrelevant)
    End Function

    Public Function GetMemRead(ByVal shId As Long, ByVal memId As Long) As Boolean
        ' Two separate server queries; a not-relevant member counts as read as well.
        Dim isRead As Boolean = MeGlob.Glob.Server.GetMemStat(memId, PatentMember.MemberStatus.read)
        Dim isNotRel As Boolean = MeGlob.Glob.Server.GetMemStat(memId, PatentMember.MemberStatus.notrelevant)

        Return (isRead Or isNotRel)
    End Function

    ''' <summary>
    ''' Status rules applied before the main change: setting not relevant first sets read, clearing
    ''' read first clears not relevant, and clearing not relevant sets read. The ids are expanded by
    ''' the list's GetAllMember. When that gives nothing, the given ids are used, and the change
    ''' goes to the server first and then to the list.
    ''' </summary>
    Public Sub ChangeMemStat(ByVal mIds As Long(), ByVal stat As PatentMember.MemberStatus, ByVal add As Boolean)
        If add Then
            If stat = PatentMember.MemberStatus.notrelevant Then
                ChangeMemStat(mIds, PatentMember.MemberStatus.read, True)
            End If
        Else
            If stat = PatentMember.MemberStatus.read Then
                ChangeMemStat(mIds, PatentMember.MemberStatus.notrelevant, False)
            ElseIf stat = PatentMember.MemberStatus.notrelevant Then
                ChangeMemStat(mIds, PatentMember.MemberStatus.read, True)
            End If
        End If
        Dim chngMids() As Long = MeGlob.Glob.ResultList.GetAllMember(mIds)

        If chngMids.Length < 1 Then chngMids = mIds

        MeGlob.Glob.Server.ChangeMemStat(chngMids, stat, add)
        MeGlob.Glob.ResultList.ChangeMemStat(chngMids, stat, add)
    End Sub

    Public Sub SelectNextPatent()
        ' Pending data goes to the server before the selection moves to another patent.
        MeGlob.Glob.Server.UploadServerData()
        MeGlob.Glob.ResultList.SelectNext()
    End Sub

    Public Sub SelectPrevPatent()
        MeGlob.Glob.Server.UploadServerData()
        MeGlob.Glob.ResultList.SelectPrevious()
    End Sub

    ''' <summary>
    ''' Writes the ids into the updMemNoKey table of the attached temp database, in one transaction,
    ''' and then replaces updMem with the distinct ids, so duplicates collapse. LocalSearchActivated
    ''' is set True even when the connection fails. Any exception rolls back and is shown in a
    ''' message box.
    ''' </summary>
    Public Sub SetLocalDbFilter(ByVal memIds() As Long)
        Dim iBase As IxsaLix.Data.Database.Connector = New IxsaLix.Data.Database.Connector
        Dim opt As INavOptions.Registry = New INavOptions.Registry
        Dim rs As IxsaLix.Data.Database.RecordSet = Nothing
        Dim tmpDir As String
        Const dbAlias As String = "TmpFileDb"

        Try
            If iBase.Connect(MeGlob.Glob.InavOpenPath) Then
                tmpDir = opt.GetAppDataPath()
                iBase.AttachDb(MeGlob.Glob.InavOpenPath, tmpDir & "\Tmp.db", dbAlias)
                iBase.Execute("create table " & dbAlias & ".updMemNoKey (memid number)")
                iBase.Execute("delete from " & dbAlias & ".updMemNoKey")

                iBase.BeginTransaction()
                rs = iBase.GetRecordSet("select * from " & dbAlias & ".updMemNoKey")
                For Each memId As Long In memIds
                    rs.AddNew()
                    rs.ValNum("memId") = memId
                Next
                rs.Update()
                iBase.CommitTransaction()
                rs.Close()

                iBase.Execute("delete from " & dbAlias & ".updMem")
                iBase.Execute("insert into " & dbAlias & ".updMem (memid) select distinct memid from " & dbAlias & ".updMemNoKey")
                iBase.Close()
            Else
                MsgBox("Error:" & Environment.NewLine & "Could not open database: " & MeGlob.Glob.InavOpenPath)
            End If
            MeGlob.Glob.LocalSearchActivated = True
        Catch ex As Exception
            iBase.RollbackTransaction()
            MsgBox("Error:" & Environment.NewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Changed additional-field values are pushed into the result list and the family table.
    ''' </summary>
    Private Sub DocCmt_AddFldChanged(ByVal famId As Long, ByVal memId As Long, ByVal docId As Long, ByVal chngAddFldData As SipServerComm.AdditionalFieldDataList)
        MeGlob.Glob.ResultList.SetAddFldValues(chngAddFldData)
        MeGlob.Glob.SipPatView.UpdateFamilyTable(True)
    End Sub

    Private Sub DocCmt_FamCommentChanged(ByVal famId As Long, ByVal memId As Long, ByVal newCmt As String)
        MeGlob.Glob.SipPatView.UpdateNetComment(newCmt)
    End Sub

    ''' <summary>
    ''' A comment-status change is mirrored into the list row, the family table and the view's
    ''' status display.
    ''' </summary>
    Private Sub DocCmt_DocCmtStatChanged(ByVal famId As Long, ByVal memId As Long, ByVal docId As Long, ByVal cmtId As Long, ByVal s As SipServerComm.DocCmtStatus, ByVal isDelete As Boolean)
        MeGlob.Glob.ResultList.ChangeMemberStat(famId, memId, s, isDelete)
        MeGlob.Glob.SipPatView.UpdateFamilyTable(True)
        MeGlob.Glob.SipPatView.UpdateDocCmtStat()
    End Sub

    Private Sub DocComment_ButtonClick(ByVal t As SipPatentView.ButtonClickType, ByVal actPat As SipServerComm.SipPatentMember)
        ' One-element array, filled with the current patent's member id for the status and check
        ' calls below.
        Dim memIds(0) As Long

        memIds(0) = actPat.MemId
        If t = SipPatentView.ButtonClickType.commentView Then
            ShowDocComment(actPat.DocId, actPat.MemId, actPat.FamId, actPat.CC, actPat.DocNo, actPat.KD, True, True)
        ElseIf t = SipPatentView.ButtonClickType.nextPat Then
            MeGlob.Glob.Search.SelectNextPatent()
        ElseIf t = SipPatentView.ButtonClickType.previousPat Then
            MeGlob.Glob.Search.SelectPrevPatent()
        ElseIf t = SipPatentView.ButtonClickType.setStatusRead Then
            ChangeMemStat(memIds, PatentMember.MemberStatus.read, True)
            MeGlob.Glob.Search.SelectNextPatent()
        ElseIf t = SipPatentView.ButtonClickType.resetStatusRead Then
            ChangeMemStat(memIds, PatentMember.MemberStatus.read, False)
        ElseIf t = SipPatentView.ButtonClickType.setStatusNotRel Then
            ChangeMemStat(memIds, PatentMember.MemberStatus.notrelevant, True)
            MeGlob.Glob.Search.SelectNextPatent()
        ElseIf t = SipPatentView.ButtonClickType.resetStatusNotRel Then
            ChangeMemStat(memIds, PatentMember.MemberStatus.notrelevant, False)
        ElseIf t = SipPatentView.ButtonClickType.selectPat Then
            ' Check changes apply only to patents that are rows of the current list.
            If MeGlob.Glob.ResultList.Rows.ContainsKey(actPat.MemId) Then
                MeGlob.Glob.ResultList.SetCheck(memIds, True)
            End If
        ElseIf t = SipPatentView.ButtonClickType.removeSelectPat Then
            If MeGlob.Glob.ResultList.Rows.ContainsKey(actPat.MemId) Then
                MeGlob.Glob.ResultList.SetCheck(memIds, False)
            End If
        End If
    End Sub

    Private Sub DocComment_SearchButtonClick(ByVal t As SipPatentView.ButtonClickType, ByVal lst As Generic.Dictionary(Of Long, String))
        ' Opens the search dialog when hidden, then adds the chosen IPC codes (the dictionary
        ' keys), applicant names or inventors to it.
        If Not SearchObject.Visible Then
            OpenSearchDialog()
        End If
        If t = SipPatentView.ButtonClickType.ipcSearch Then
            SearchObject.AddIPCSearch(lst.Keys.ToArray)
        ElseIf t = SipPatentView.ButtonClickType.appSearch Then
            SearchObject.AddAppSearch(lst, SBApplicant.AppSearchType.appName)
        ElseIf t = SipPatentView.ButtonClickType.invSearch Then
            SearchObject.AddInvSearch(lst)
        End If
    End Sub

    Private Sub DocComment_PatentChange(ByVal p As SipServerComm.SipPatentMember)
        ' Keeps an open comment window on the patent shown in the view, without reloading or
        ' opening it.
        ShowDocComment(p.DocId, p.MemId, p.FamId, p.CC, p.DocNo, p.KD, False, False)
    End Sub

    Public Sub ShowHighlightingMenu()
        TextHighlighting.Schema.Default.ShowDialog(False, MeGlob.Glob.FormOverView)
    End Sub

    Public Sub HideHighlightingMenu()
        TextHighlighting.Schema.Default.HideDialog()
    End Sub

    Public Sub HideStartpage()
        If MeGlob.Glob.StartPage IsNot Nothing Then MeGlob.Glob.StartPage.Hide()
    End Sub

End Class
