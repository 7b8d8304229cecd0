' Handles the search, segment and selection commands of the main overview form. Menu items and
' buttons open the search, word, tree, history and result-set forms through the shared MeGlob.Glob
' object. Segment tree windows are created in MeGlob.Glob.PubSgtPool with this form's handlers
' attached. Clicks and drag-drops in those trees either load a segment's patents into the result
' list, through a local segment reader or the server depending on the segment id, or assign and
' remove the selected patents. Download, export and local-filter commands gather ids from the
' result list and the patent selection, while doCheckPatLstButton, actSelectionButton and
' actSearchMoreButton carry state between handlers.
Imports SearchArea.KeyWordsFullTextLoader
Imports IxsaLix
Imports IxsaLix.Controls
Imports IxsaLix.Data.Database
Imports IxsaLix.Forms
Imports IxsaLix.Handlers
Imports IxsaLix.Types
Imports SipServerComm
Imports SipServerComm.SipServerSegment
Imports SipServerTree
Partial Public Class FormMainOverView
    Inherits SipSimpleForm

    'updates

    'read patent list entries not found in search history
    Private Function GetSelectionMember() As DownloadMemberList
        Dim memIdLst As ArrayList = MeGlob.Glob.PatentSelection.ToArrayList
        Dim conn As New Connector
        Dim rs As RecordSet = Nothing
        Dim list As New DownloadMemberList

        ' With the patent list option switched off, the result is an empty list and the database
        ' is not opened.
        If Not MeGlob.Glob.Options.PatentListEnabled Then Return list

        ' Each selected id becomes a member first, so ids with no row in the mem table, or a
        ' failed connection, still reach the caller, only without version dates from the database.
        For Each memId As Long In memIdLst
            list.Add(New DownloadMember(memId))
        Next

        ' Every row of mem is matched against the list by a linear scan, so the cost grows with
        ' rows times selected ids; rows whose memid is not selected are skipped, and for an id
        ' listed twice only the first member gets the dates.
        If conn.Connect(MeGlob.Glob.InavOpenPath) Then
            If MeGlob.Methods.GetRecordset(conn, "select memid, vsn, vsnLegStat from mem", rs) Then
                While rs.ReadNext
                    Dim memId As Long = rs.ValNum("memId")
                    Dim verStr As Date = rs.ValDate("vsn")
                    Dim verLegStat As Date = rs.ValDate("vsnLegStat")
                    For Each member As DownloadMember In list
                        If member.MemId = memId Then
                            member.Version = New DownloadMember.MemDate(verStr)
                            member.LegStatVersion = New DownloadMember.MemDate(verLegStat)
                            Exit For
                        End If
                    Next
                End While
            End If
            ' The recordset is closed only when GetRecordset produced one, and the connection is
            ' closed either way; both sit inside the Connect branch because nothing is open
            ' otherwise.
            If Not rs Is Nothing Then rs.Close()
            conn.Close()
        End If
        Return list
    End Function

    'create and fill downloadmemberlist with selected member in resultset
    Private Function GetResultListCheckedMember() As DownloadMemberList
        Dim list As New DownloadMemberList
        ' Each row is expected to hold the member id at index 0, the version date at 1 and the
        ' legal-status date at 2; Convert.ToInt32 throws an OverflowException for an id outside
        ' the Int32 range.
        Dim result As Object()() = MeGlob.Glob.ResultList.GetMemlist(False)

        ' While the patent selection is shown in the list, the list rows are skipped and an empty
        ' list is returned.
        If Not MeGlob.Glob.PatentSelection.IsSelectionShown Then
            Dim member As DownloadMember
            For Each resCol As Object() In result
                member = New DownloadMember(Convert.ToInt32(resCol(0)), New DownloadMember.MemDate(CDate(resCol(1))))
                member.LegStatVersion = New DownloadMember.MemDate(CDate(resCol(2)))
                list.Add(member)
            Next
        End If
        Return list
    End Function

    Private Sub StartPage_HideDone()
        ShowMainView(False)
    End Sub

    ''' <summary>
    ''' The upload and citation flags are set only when memberToUpload was assigned beforehand; any
    ''' other show type, or no member, shows the form without them. Both cases set noSHEntrySelect,
    ''' and only citationSearch also sets showCitationForm.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal showType As GlobalDeclarations.OverViewShowType) As Boolean
        If Not Me.memberToUpload Is Nothing Then
            If showType = GlobalDeclarations.OverViewShowType.uploadMember Then
                Me.doUpload = True
                Me.noSHEntrySelect = True
            ElseIf showType = GlobalDeclarations.OverViewShowType.citationSearch Then
                Me.doUpload = True
                Me.showCitationForm = True
                Me.noSHEntrySelect = True
            End If
        End If
        Return ShowDialog()
    End Function

    Public Overloads Function ShowDialog() As Boolean
        ' The navigation form becomes the owner only when its handle value is above zero;
        ' otherwise the dialog is shown without an owner.
        If MeGlob.Glob.INavForm.Handle.ToInt64 > 0 Then
            MyBase.ShowDialog(MeGlob.Glob.INavForm)
        Else
            MyBase.ShowDialog()
        End If
        ' Mono drops the handle when the dialog ends; the host's later calls Invoke on the window.
        CreateHandle()
        ' isOk is read after the dialog closes, so it holds whatever the form's own code set while
        ' open; the DialogResult of MyBase.ShowDialog is not used.
        Return Me.isOk
    End Function

    Private Sub btnSrch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
         Handles btnSrch.Click
        MeGlob.Glob.Search.OpenSearchDialog(False, Nothing, False)
    End Sub


    Private Sub btnGetWordList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MeGlob.Glob.FormSearchWord.ShowForm(Me, True)

    End Sub

    Private Sub SearchWordListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles SearchWordListToolStripMenuItem.Click
        MeGlob.Glob.FormSearchWord.ShowForm(Me, True)
    End Sub

    Private Sub ProcessOwnTextKeyWordsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles ProcessOwnTextKeyWordsToolStripMenuItem.Click
        KeyWords.Itf.OpenPasteDialog()
    End Sub

    Private Sub SearchTreeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles SearchTreeToolStripMenuItem.Click
        MeGlob.Glob.FormSearchTree.ShowForm(Me, True)
    End Sub

    Private Sub SearchHistoryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles SearchHistoryToolStripMenuItem.Click
        ' The history form is shown with no owner, unlike the word and tree forms, which are given
        ' this form.
        MeGlob.Glob.FormSearchHistory.ShowForm(Nothing, True)
    End Sub

    Private Sub ResultSetToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles ResultSetToolStripMenuItem.Click
        ' A new result-set form is created before it is shown, whereas btnResLst_Click shows the
        ' existing one.
        MeGlob.Glob.Search.CreateNewResultSetForm()
        MeGlob.Glob.FormResSet.ShowForm(Me, True)
    End Sub

    Private Sub ManageSearchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles ManageSearchToolStripMenuItem.Click
        MeGlob.Glob.Search.OpenSearchExplorer()
    End Sub

    Private Sub PublicSegmentsToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles PublicSegmentsToolStripMenuItem1.Click
        ' Menu and button routes both pass 0 for segment and key, so no segment is preselected and
        ' the default slot rules of the called method apply.
        ShowPublicSegmentsAssign(0, 0)

    End Sub

    Private Sub PublicSegmentsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles PublicSegmentsToolStripMenuItem.Click
        ShowPublicSegments(0, 0)
    End Sub

    Private Sub btnSgtAssign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSgtAssign.Click
        ShowPublicSegmentsAssign(0, 0)
    End Sub

    Private Sub btnSgtSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSgtSel.Click
        ShowPublicSegments(0, 0)
    End Sub

    Private Function MaximizeAssignWindows() As Boolean
        Dim treeKeys() As Long
        Dim retVal As Boolean = False

        ' Every tree in the pool is visited, so all minimized assign windows are restored
        ' together; an assign window that is not minimized does not count.
        treeKeys = MeGlob.Glob.PubSgtPool.GetTreeKeys
        For Each treeKey As Long In treeKeys
            If MeGlob.Glob.PubSgtPool.Tree(treeKey).IsAssign AndAlso CType(MeGlob.Glob.PubSgtPool.Tree(treeKey), Form).WindowState = FormWindowState.Minimized Then
                CType(MeGlob.Glob.PubSgtPool.Tree(treeKey), Form).WindowState = FormWindowState.Normal
                retVal = True
            End If
        Next

        Return retVal

    End Function

    Private Sub ShowPublicSegmentsAssign(Optional ByVal sgtId As Long = 0, Optional inKey As Integer = 0)
        ' If any assign window was restored, no new one is opened and DownloadSgtRef is not called
        ' either.
        If MaximizeAssignWindows() Then Return
        ' An explicit key uses that slot only: if a tree with this key already exists, nothing is
        ' created, shown or selected, and only the segment references are refreshed below.
        If inKey > 0 Then
            If Not MeGlob.Glob.PubSgtPool.ContainsTree(inKey) Then
                MeGlob.Glob.PubSgtPool.CreateTree(True, inKey)
                ' Handlers are attached only at creation, so a tree never gets the same handler
                ' twice; assign trees route clicks to PublicSegment2_Select, which adds
                ' right-click assignment.
                AddHandler MeGlob.Glob.PubSgtPool.Tree(inKey).SegmentSelect, AddressOf PublicSegment2_Select
                AddHandler MeGlob.Glob.PubSgtPool.Tree(inKey).AfterNodeDragDrop, AddressOf PublicSegment_AfterNodeDragDrop
                AddHandler MeGlob.Glob.PubSgtPool.Tree(inKey).BeforeNodeDragDrop, AddressOf PublicSegment_BeforeNodeDragDrop

                MeGlob.Glob.PubSgtPool.Tree(inKey).KeyInput = KeyInput
                MeGlob.Glob.PubSgtPool.Tree(inKey).ShowForm(Nothing, True)

                MeGlob.Glob.PubSgtPool.Tree(inKey).Text = MeGlob.Glob(2411)
                If sgtId > 0 Then
                    MeGlob.Glob.PubSgtPool.Tree(inKey).SelectSegment(sgtId)
                End If
            End If
        Else
            ' Without a key, the first free slot from 2 upward is taken, leaving key 1 for the
            ' plain view of ShowPublicSegments; with trees 1, 2 and 3 open, slot 4 is used. If
            ' every slot up to 10000 is taken, no window is created.
            For t As Integer = 2 To 10000
                If Not MeGlob.Glob.PubSgtPool.ContainsTree(t) Then
                    MeGlob.Glob.PubSgtPool.CreateTree(True, t)
                    AddHandler MeGlob.Glob.PubSgtPool.Tree(t).SegmentSelect, AddressOf PublicSegment2_Select
                    AddHandler MeGlob.Glob.PubSgtPool.Tree(t).AfterNodeDragDrop, AddressOf PublicSegment_AfterNodeDragDrop
                    AddHandler MeGlob.Glob.PubSgtPool.Tree(t).BeforeNodeDragDrop, AddressOf PublicSegment_BeforeNodeDragDrop
                    MeGlob.Glob.PubSgtPool.Tree(t).KeyInput = KeyInput
                    MeGlob.Glob.PubSgtPool.Tree(t).ShowForm(Nothing, True)

                    MeGlob.Glob.PubSgtPool.Tree(t).Text = MeGlob.Glob(2411)
                    If sgtId > 0 Then
                        MeGlob.Glob.PubSgtPool.Tree(t).SelectSegment(sgtId)
                    End If
                    Exit For
                End If
            Next
        End If
        ' Runs after either branch, including when no tree was created.
        MeGlob.Glob.Search.DownloadSgtRef()
    End Sub

    Public Sub ShowPublicSegments(Optional ByVal sgtId As Long = 0, Optional inKey As Integer = 0)
        ' Key 1 is the default slot of the plain, non-assign segment view; a positive inKey picks
        ' another slot.
        Dim key As Integer = 1

        If inKey > 0 Then
            key = inKey
        End If
        ' Creation and handler attachment happen once per key, while key input, showing, title and
        ' optional selection are reapplied on every call, so a repeated call re-shows the existing
        ' tree without adding handlers again.
        If Not MeGlob.Glob.PubSgtPool.ContainsTree(key) Then
            MeGlob.Glob.PubSgtPool.CreateTree(False, key)

            AddHandler MeGlob.Glob.PubSgtPool.Tree(key).SegmentSelect, AddressOf PublicSegment1_Select
            AddHandler MeGlob.Glob.PubSgtPool.Tree(key).AfterNodeDragDrop, AddressOf PublicSegment_AfterNodeDragDrop
            AddHandler MeGlob.Glob.PubSgtPool.Tree(key).BeforeNodeDragDrop, AddressOf PublicSegment_BeforeNodeDragDrop
        End If
        MeGlob.Glob.PubSgtPool.Tree(key).KeyInput = KeyInput
        MeGlob.Glob.PubSgtPool.Tree(key).ShowForm(Nothing, True)

        MeGlob.Glob.PubSgtPool.Tree(key).Text = MeGlob.Glob(2410)
        If sgtId > 0 Then
            MeGlob.Glob.PubSgtPool.Tree(key).SelectSegment(sgtId)
        End If
        MeGlob.Glob.Search.DownloadSgtRef()
    End Sub

    Private Sub PublicSegment1_Select(ByVal sender As FormServerTreeView, ByVal sgt As SipServerSegment, ByVal mButton As MouseButtons, ByVal ctrlPressed As Boolean)
        ' Pending data is uploaded to the server before anything else, whichever mouse button was
        ' pressed.
        MeGlob.Glob.Server.UploadServerData()

        If mButton = Windows.Forms.MouseButtons.Left Then
            ' Ids below 100000000 are read from the local segment database, the rest from the
            ' server: 42 goes to LoadLocalSegmentPatents, 100000005 to LoadPublicSegmentPatents.
            ' Other buttons do nothing after the upload.
            If sgt.Id < 100000000 Then
                LoadLocalSegmentPatents(sgt.Id)
            Else
                LoadPublicSegmentPatents(sgt.Id)
            End If
        End If
    End Sub


    Private Sub PublicSegment2_Select(ByVal sender As FormServerTreeView, ByVal sgt As SipServerSegment, ByVal mButton As MouseButtons, ByVal ctrlPressed As Boolean)
        MeGlob.Glob.Server.UploadServerData()

        If mButton = Windows.Forms.MouseButtons.Left Then
            If sgt.Id < 100000000 Then
                LoadLocalSegmentPatents(sgt.Id)
            Else
                LoadPublicSegmentPatents(sgt.Id)
            End If

        ElseIf mButton = Windows.Forms.MouseButtons.Right Then
            ' A right click assigns the result list's selected patents to the segment, and Ctrl
            ' plus right click removes them; for a local segment the family member ids are written
            ' through the local reader, and the pool then refreshes that segment.
            If sgt.Id < 100000000 Then
                Dim localSgtReader As New LocalSegmentReader(MeGlob.Glob.Options.InavPortableDbPath)
                If ctrlPressed Then
                    localSgtReader.DeAssignPatents(sgt.Id, MeGlob.Glob.ResultList.GetSelFamMemIds())
                Else
                    localSgtReader.AssignPatents(sgt.Id, MeGlob.Glob.ResultList.GetSelFamMemIds())
                End If
                MeGlob.Glob.PubSgtPool.UpdateSegment(sgt.Id)
            Else
                ' For a server segment, removal passes family ids and leaves the read status
                ' alone, while assignment passes member ids and marks those members read; in both
                ' cases the pool's segment selection is updated first and the references are
                ' downloaded again afterwards.
                Dim ids() As Long
                If ctrlPressed Then
                    MeGlob.Glob.PubSgtPool.RemSegmentSelection(New Long() {sgt.Id})
                    sender.DeAssignFamIds(MeGlob.Glob.ResultList.GetSelFamIds)
                Else
                    MeGlob.Glob.PubSgtPool.AddSegmentSelection(New Long() {sgt.Id})
                    ids = MeGlob.Glob.ResultList.GetSelMemIds()
                    sender.AssignMemIds(ids)
                    MeGlob.Glob.Search.ChangeMemStat(ids, PatentMember.MemberStatus.read, True)
                End If
                MeGlob.Glob.Search.DownloadSgtRef()
            End If
        End If
    End Sub

    Private Sub PublicSegment_AfterNodeDragDrop(ByVal sender As FormServerTreeView, ByVal sgt As SipServerSegment, ByVal mIds() As Long)
        MeGlob.Glob.PubSgtPool.AddSegmentSelection(New Long() {sgt.Id})
        'postpone marking patents to svr until they are requested explicitly
        MeGlob.Glob.Search.ChangeMemStat(mIds, PatentMember.MemberStatus.read, True)
    End Sub

    Private Sub PublicSegment_BeforeNodeDragDrop(ByVal sender As FormServerTreeView, ByVal sgt As SipServerSegment, ByVal ids() As Long, ByVal isAssign As Boolean, ByRef retSuccess As Boolean)
        ' Only local segment ids are written here; for ids of 100000000 and above, retSuccess is
        ' untouched and keeps the value the caller passed in by reference.
        If sgt.Id < 100000000 Then
            Dim localSgtReader As New LocalSegmentReader(MeGlob.Glob.Options.InavPortableDbPath)
            If isAssign Then
                retSuccess = localSgtReader.AssignPatents(sgt.Id, MeGlob.Glob.ResultList.GetFamMemIds(ids, 0))
            Else
                retSuccess = localSgtReader.DeAssignPatents(sgt.Id, MeGlob.Glob.ResultList.GetFamMemIds(ids, -1))
            End If
        End If
    End Sub

    Private Sub LoadLocalSegmentPatents(ByVal sgtId As Long)
        Dim localSegRead As New LocalSegmentReader(MeGlob.Glob.Options.InavPortableDbPath)
        Dim svrData As String
        Dim sgtName As String

        ' The title is set before the load and again after ReadSearchResult, so the segment name
        ' is the caption at the end, whatever reading the result does to it.
        sgtName = MeGlob.Glob.PubSgtPool.GetSegmentTitle(sgtId)
        svrData = ""
        SetTitle(sgtName)
        MeGlob.Glob.Search.HideStartpage()

        MeGlob.Glob.ResultList.ShowWaitMessage()

        ' Segment clicks are locked during the server call and unlocked in Finally, so a throwing
        ' upload does not leave the trees locked; the exception still propagates, and reading the
        ' result has no catch here, unlike the public version.
        MeGlob.Glob.PubSgtPool.LockSegmentClick(True)
        Try
            ' The local database supplies only the segment's member ids; the patent data is
            ' fetched from the server by uploading those ids.
            svrData = MeGlob.Glob.Server.ExtendedItf.UploadMember(localSegRead.GetSegmentMemIds(sgtId))
        Finally
            MeGlob.Glob.PubSgtPool.LockSegmentClick(False)
        End Try

        MeGlob.Glob.Search.ReadSearchResult(svrData, True)
        SetTitle(sgtName)
    End Sub

    Private Sub LoadPublicSegmentPatents(ByVal sgtId As Long)
        Dim svrData As String
        Dim sgtName As String

        sgtName = MeGlob.Glob.PubSgtPool.GetSegmentTitle(sgtId)
        svrData = ""
        SetTitle(sgtName)
        MeGlob.Glob.Search.HideStartpage()

        MeGlob.Glob.ResultList.ShowWaitMessage()

        MeGlob.Glob.PubSgtPool.LockSegmentClick(True)
        Try
            svrData = MeGlob.Glob.Server.GetSvrTabFromSgt(sgtId, False)
        Finally
            MeGlob.Glob.PubSgtPool.LockSegmentClick(False)
        End Try
        ' This exact reply string marks a segment with nothing to read, so the empty message is
        ' shown instead of parsing the reply.
        If svrData = "all data's read" Then
            MeGlob.Glob.ResultList.ShowEmptyMessage()
        Else
            ' Any exception while reading the result shows the empty message and the error text,
            ' so the title below is still set.
            Try
                MeGlob.Glob.Search.ReadSearchResult(svrData, True)
            Catch ex As Exception
                MeGlob.Glob.ResultList.ShowEmptyMessage()
                Call (New DialogBox).ShowOk(ex.Message)
            End Try
        End If
        SetTitle(sgtName)
    End Sub

    Public Sub SetTitle(ByVal additionalInfo As String)
        ' Before the window handle exists, nothing is changed, since Invoke needs a handle; after
        ' that, a call from another thread is marshalled to the form's thread.
        If Me.IsHandleCreated Then
            If Me.InvokeRequired Then
                Me.Invoke(New OneParameterHandler(AddressOf INVOKE_SetTitle), New Object() {additionalInfo})
            Else
                Me.INVOKE_SetTitle(additionalInfo)
            End If
        End If
    End Sub

    Private Sub INVOKE_SetTitle(ByVal additionalInfo As String)
        ' Surrounding whitespace is trimmed, and a blank or whitespace-only name gives the plain
        ' caption, so SetTitle("") resets it; for "  Alpha " the caption ends in "Segment: Alpha".
        If additionalInfo.Trim.Length > 0 Then
            Me.Text = "Search4ip - Segment: " + additionalInfo.Trim
        Else
            Me.Text = "Search4ip"
        End If
    End Sub


    Private Sub PatToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PatToolStripMenuItem.Click
        MeGlob.Glob.Search.ShowPatentPreView()
    End Sub

    Private Sub btnKeyWords_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeyWords.Click
        SetKeyWordsDocIds()
    End Sub

    Public Sub SetKeyWordsDocIds()
        ' Nothing happens while the keyword window is hidden; Download is called on the loader
        ' before the ids and loader are handed to the keyword window.
        If Not KeyWords.Itf.Visible Then Return
        Dim docIds As Integer() = MeGlob.Glob.ResultList.GetSelDocIds
        Dim fulTxtLoader As New KeyWordsFullTextLoader(docIds)
        fulTxtLoader.Download()
        KeyWords.Itf.SetKeyWordsDocIds(docIds, fulTxtLoader)
    End Sub

    Private Sub btnHLMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHLMenu.Click
        MeGlob.Glob.Search.ShowHighlightingMenu()
    End Sub

    Private Sub appaddtosearch(ByVal lst As Dictionary(Of Long, String)) Handles topApp.AddToSearch
        Dim type As SearchArea.SBApplicant.AppSearchType

        ' The search dialog is opened first when hidden, so the applicant entries go into a
        ' visible search.
        If Not MeGlob.Glob.Search.Visible Then
            MeGlob.Glob.Search.OpenSearchDialog(False, Nothing, False)
        End If
        type = SearchArea.SBApplicant.AppSearchType.applicantSearchId
        ' Only the keys of the incoming dictionary are used; names are looked up again by
        ' GetAssFromAtIds, and that returned dictionary is added to the search as applicant-id
        ' criteria.
        Dim assCls As New ApplicantClass.SipAssCls
        Dim applicantList As Dictionary(Of Long, String)
        applicantList = assCls.GetAssFromAtIds(lst.Keys.ToArray)
        MeGlob.Glob.Search.SearchObject.AddAppSearch(applicantList, type)
    End Sub

    Private Sub btnSearchHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchHistory.Click
        MeGlob.Glob.FormSearchHistory.ShowForm(Nothing, True)
    End Sub

    Private Sub btnResLst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MeGlob.Glob.FormResSet.ShowForm(Me, True)
    End Sub

    Private Sub btnPatNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPatNo.Click
        MeGlob.Glob.Search.OpenPatNoDialog(Nothing)
    End Sub

    Private Sub txtPatNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPatNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter searches the parsed numbers directly, without the text comparison that
            ' btnSrchPatNo_Click makes first.
            MeGlob.Glob.Search.RunPatNoSearch(PatentNumberParser.GetPatNoList(CType(Me.txtPatNo, SipFlatTextBox).Text))
        End If
    End Sub

    Private Sub btnSrchPatNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSrchPatNo.Click
        ' No search runs while the box holds exactly the text of MeGlob.Glob(2424); any other
        ' text, even an empty one, is parsed and searched.
        If CType(txtPatNo, SipFlatTextBox).Text = MeGlob.Glob(2424) Then
            Exit Sub
        Else
            MeGlob.Glob.Search.RunPatNoSearch(PatentNumberParser.GetPatNoList(CType(Me.txtPatNo, SipFlatTextBox).Text))
        End If
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub FilterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchToolStripMenuItem.Click
        MeGlob.Glob.Search.OpenSearchDialog(False, Nothing, False)
    End Sub

    Private Sub PatentNumberToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PatentNumberToolStripMenuItem.Click
        MeGlob.Glob.Search.OpenPatNoDialog(Nothing)
    End Sub

    Private Sub CitationsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CitationsToolStripMenuItem.Click
        MeGlob.Glob.Search.OpenCitationDialog(Nothing, False, False, False)
    End Sub


    Private Sub WordSearchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WordSearchToolStripMenuItem.Click
        MeGlob.Glob.FormSearchWord.ShowForm(Me, True)
    End Sub

    Private Sub btnDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownload.Click
        DoDownload()
    End Sub

    Private Sub ComplLclFilterToolStripItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComplLclFilterToolStripItem.Click
        ' The server returns the current server table's result set as XML; the comma-separated
        ' midlst field of its result table becomes the local filter, and the form hides only when
        ' that XML is valid and the table exists.
        Dim fullPatentSelection As String = MeGlob.Glob.Server.GetResultSetMemIds(MeGlob.Glob.Search.serverTabId)
        Dim xmlMngr As New IxsaLix.Data.XML.Manager(fullPatentSelection)
        If xmlMngr.IsValid AndAlso xmlMngr.SetTable("result") Then
            Dim tmpMemIdsString As String = xmlMngr.ValStr("midlst")
            Dim tmpMemIdsList() As String = tmpMemIdsString.Split(","c)
            ' The array has one slot per comma-separated piece, and blank pieces keep the default
            ' 0: "12, ,34" gives {12, 0, 34}, and a trailing comma adds a 0 at the end;
            ' Convert.ToInt64 accepts surrounding spaces but throws on other non-numeric text.
            Dim memIds(tmpMemIdsList.Length - 1) As Long
            For i As Integer = 0 To tmpMemIdsList.Length - 1
                If tmpMemIdsList(i).Trim.Length > 0 Then
                    memIds(i) = Convert.ToInt64(tmpMemIdsList(i))
                End If
            Next
            MeGlob.Glob.Search.SetLocalDbFilter(memIds)
            Me.Hide()
        End If
    End Sub

    Private Sub MarkedLclFilterToolStripItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarkedLclFilterToolStripItem.Click
        ' The selected keys become the local filter directly, and the form hides afterwards, as
        ' with the complete filter.
        MeGlob.Glob.Search.SetLocalDbFilter(CType(MeGlob.Glob.ResultList.SelectedKeys.ToArray(GetType(Long)), Long()))
        Me.Hide()
    End Sub

    Private Sub DownloadCSVToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownloadCSVToolStripMenuItem.Click
        DownloadCSV()
    End Sub

    Private Sub DownloadCSV()
        MeGlob.Glob.CSVDownload.DoDownload()
    End Sub

    Private Sub WordExportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WordExportToolStripMenuItem.Click
        ' Exports need at least one selected row; with none, an info box is shown and nothing else
        ' runs.
        If MeGlob.Glob.ResultList.SelectedRows.Count = 0 Then
            Dim infoDialog As New DialogBox
            infoDialog.Show("nothing selected", "Word-Export", _
               New Control() {infoDialog.Buttons.OK}, infoDialog.Images.Info)
            Return
        End If

        Dim msgBoxTxt As String = ""
        ' When the check fails, WordExportAvailable fills msgBoxTxt with details, which are
        ' appended to the message; otherwise the export dialog is shown modeless.
        If Not InExport.WordExport.WordExportAvailable(msgBoxTxt) Then
            MsgBox("Please install Microsoft Office Primary Interop Assemblies and(!) a full version of " & _
                "Microsoft Word or Microsoft office. " & vbCrLf & "Details:" & msgBoxTxt, MsgBoxStyle.Critical, "PIA Error")
        Else
            Dim dialog As InExport.WordExportDialog = InExport.WordExportDialog.OpenDialog(MeGlob.Glob.ResultList.GetSelDocIds(), MeGlob.Glob.User.Id)
            dialog.Show()
        End If
    End Sub

    Private Sub ExcelExportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcelExportToolStripMenuItem.Click
        If MeGlob.Glob.ResultList.SelectedRows.Count = 0 Then
            Dim infoDialog As New DialogBox
            infoDialog.Show("nothing selected", "Excel-Export", _
               New Control() {infoDialog.Buttons.OK}, infoDialog.Images.Info)
            Return
        End If

        Dim excelExportStarter As New InExport.ExcelExportStarter
        Dim docIds() As Integer = MeGlob.Glob.ResultList.GetSelDocIds()

        ' At most 2000 documents are exported: 2000 selected documents run, 2001 show the warning
        ' instead. The isRunning check comes first, so a second export is refused while one runs,
        ' whatever the count.
        Dim MAXDOCS As Integer = 2000

        If Not InExport.ExcelExportStarter.isRunning Then
            If docIds.Length <= MAXDOCS Then
                excelExportStarter.Export(docIds, MeGlob.Glob.User.Id)
            Else
                Dim dialog As New DialogBox
                dialog.ShowDialog(("Maximum number of documents for Excel-Export: " & MAXDOCS.ToString & ""), "", New Control() {dialog.Buttons.OK}, dialog.Images.Warning)
            End If
        Else
            Dim dialog As New DialogBox
            dialog.ShowDialog("Excel-Export is already running!", "", New Control() {dialog.Buttons.OK}, dialog.Images.Warning)
        End If
    End Sub


    Private Sub DownloadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownloadToolStripMenuItem.Click
        DoDownload()
    End Sub


    Private Sub DoDownload()
        InitDownloadPage()
    End Sub

    ''' <summary>
    ''' Opens the download page over the result list: the first choice is the checked rows of the
    ''' list, the second the patent list.
    ''' </summary>
    Private Sub InitDownloadPage()
        ' GetResultListCheckedMember is evaluated before GetSelectionMember; the first list is
        ' empty while the patent selection is shown, the second when the patent list option is
        ' off.
        MeGlob.Glob.DownloadProgress.DownloadPatents(GetResultListCheckedMember(), GetSelectionMember())
    End Sub

    Private Sub DeselectPatents(ByVal act As Integer)
        Dim tmpIds() As Long = New Long() {}

        ' tmpIds starts empty and is passed to the result list for this action, then the same
        ' array is removed from PatentSelection so the selection follows the list; the status bar
        ' then shows the count of CheckedKeys(0).
        MeGlob.Glob.ResultList.DeselectPatents(act, tmpIds)
        MeGlob.Glob.PatentSelection.Remove(tmpIds)
        statView.SetText(MeGlob.Glob.ResultList.CheckedKeys(0).Count.ToString, False, Common.StatusViewer.typeStat.selected, 0)
    End Sub

    Private Sub SelectPatents(ByVal act As Long)
        Dim tmpIds() As Long = New Long() {}
        Dim tmpFnIds() As Long = New Long() {}

        ' For actions 1 and 2, when resultActCount is below resultMaxCount (for example 50 and
        ' 800), a message built from both counts and Glob texts is shown; the selection still runs
        ' afterwards, and action 3 never shows it.
        If (act = 1 Or act = 2) AndAlso _
            MeGlob.Glob.Search.resultActCount < MeGlob.Glob.Search.resultMaxCount Then
            Call (New DialogBox).ShowOk(MeGlob.Glob(1029) & MeGlob.Glob.Search.resultActCount.ToString + " " & _
                                        MeGlob.Glob(136) + " " + MeGlob.Glob.Search.resultMaxCount.ToString + MeGlob.Glob(1030))
        End If

        MeGlob.Glob.ResultList.SelectPatents(act, tmpIds, tmpFnIds)
        MeGlob.Glob.PatentSelection.Add(tmpIds)
        statView.SetText(MeGlob.Glob.ResultList.CheckedKeys(0).Count.ToString, False, Common.StatusViewer.typeStat.selected, 0)
    End Sub


    Private Sub ExecuteSearchMore(ByVal act As Integer)
        MeGlob.Glob.Search.RunSearchMore(act)
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        MeGlob.Glob.SearchHistory.SelectPrevious(False)
    End Sub

    Private Sub btnForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnForward.Click
        MeGlob.Glob.SearchHistory.SelectNext(False)
    End Sub

    Public Sub TogglePatSelButton(ByVal isChecked As Boolean)
        ' Clearing doCheckPatLstButton makes the CheckedChanged handler only update
        ' IsSelectionShown, so code can set the button without reloading the list or touching the
        ' history; the flag is restored afterwards.
        doCheckPatLstButton = False
        btnPatentSelection.Checked = isChecked
        doCheckPatLstButton = True
    End Sub

    Private Sub btnPatentSelection_CheckedChanged(ByVal newCheckState As Boolean) Handles btnPatentSelection.CheckedChanged
        ' IsSelectionShown is updated before the flag check, so it follows the button even for
        ' changes made through TogglePatSelButton.
        MeGlob.Glob.PatentSelection.IsSelectionShown = newCheckState

        If doCheckPatLstButton Then
            If newCheckState Then
                ' Checking loads the stored selection into the list, or empties list and search
                ' when the selection holds nothing; unchecking returns to the last selected
                ' search-history entry.
                If MeGlob.Glob.PatentSelection.Count > 0 Then
                    'select last selected member
                    MeGlob.Glob.Search.UploadMember(MeGlob.Glob.PatentSelection.ToArrayList, True)
                Else
                    'there are no members
                    MeGlob.Glob.ResultList.Clear()
                    MeGlob.Glob.Search.Clear()
                End If
            Else
                'select entry of current searchhistory
                MeGlob.Glob.SearchHistory.SelectLastSelected()
            End If
            ' The menu item mirrors the button with the flag cleared, so a change that re-enters
            ' this handler only updates IsSelectionShown.
            doCheckPatLstButton = False
            PatSelShowToolStripMenuItem.Checked = newCheckState
            doCheckPatLstButton = True
        End If
    End Sub

    Private Sub SetPatentSelectionEnabled(ByVal inVal As Boolean)
        MeGlob.Glob.Options.PatentListEnabled = inVal
        btnPatentSelection.Enabled = inVal
        PatSelShowToolStripMenuItem.Enabled = inVal

        ' Disabling also unchecks the button, which raises CheckedChanged and, with the flag set,
        ' switches the list back to the search history.
        If Not inVal And btnPatentSelection.Checked Then
            btnPatentSelection.Checked = False
        End If
    End Sub

    Private Sub btnSelect_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' The main button repeats the last drop-down choice; btnSelectNew, btnSelectUpdated and
        ' btnSelectMarked store 1, 2 and 3 before selecting.
        SelectPatents(Me.actSelectionButton)
    End Sub

    Private Sub btnSelectNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectNew.Click
        Me.actSelectionButton = 1
        SelectPatents(Me.actSelectionButton)
    End Sub

    Private Sub btnSelectUpdated_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectUpdated.Click
        Me.actSelectionButton = 2
        SelectPatents(Me.actSelectionButton)
    End Sub
    Private Sub btnSelectMarked_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectMarked.Click
        Me.actSelectionButton = 3
        SelectPatents(Me.actSelectionButton)
    End Sub


    Private Sub btnSearchMore_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchMore.Click
        ' Same pattern: btn50, btn500, btn5000 and btnNextComplete store 1 to 4, and the main
        ' button repeats the stored value.
        ExecuteSearchMore(Me.actSearchMoreButton)
    End Sub
    Private Sub btn50_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn50.Click
        Me.actSearchMoreButton = 1
        ExecuteSearchMore(Me.actSearchMoreButton)
    End Sub
    Private Sub btn500_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn500.Click
        Me.actSearchMoreButton = 2
        ExecuteSearchMore(Me.actSearchMoreButton)
    End Sub
    Private Sub btn5000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn5000.Click
        Me.actSearchMoreButton = 3
        ExecuteSearchMore(Me.actSearchMoreButton)
    End Sub
    Private Sub btnNextComplete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextComplete.Click
        Me.actSearchMoreButton = 4
        ExecuteSearchMore(Me.actSearchMoreButton)
    End Sub


    Private Sub Next50ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Next50ToolStripMenuItem.Click
        ' The menu items run their action directly and leave actSearchMoreButton unchanged, so
        ' they do not alter what the main button repeats.
        ExecuteSearchMore(1)
    End Sub

    Private Sub Next500ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Next500ToolStripMenuItem.Click
        ExecuteSearchMore(2)
    End Sub

    Private Sub Next5000ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Next5000ToolStripMenuItem.Click
        ExecuteSearchMore(3)
    End Sub


End Class
