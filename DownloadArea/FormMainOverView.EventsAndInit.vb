' Handles the overview window's drag and drop, its patent playback timer, its menu commands and
' its first-load setup. Each drop onto the download list is sorted by data format into one of five
' actions: a search, a search history entry, a server tab load, a patent number search from text,
' or a dropped file. Every server tab load ends in LoadResultSet, which either opens the tab or
' compares it against the active result set. The play buttons drive a System.Timers.Timer that
' steps through the patents, and Me_Load runs the one-time setup (InitForm, InitOther,
' InitReadStatimages) before acting on the upload flags set for that showing. Most state is shared
' through Glob: the result list, search, search history, options and server.
Imports LngSelect
Imports InavOptionsUi.FormOptions
Imports InavOptionsUi
Imports SipServerComm
Imports DownloadArea.PubSgtTreeCore
Imports IxsaLix.Controls
Imports IxsaLix.Data.XML
Imports System.Xml
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports IxsaLix.Handlers
Imports System.Threading
Imports SyntaxHighlighting
Imports SipServerTree
Imports IxsaLix.Types.Search

Partial Public Class FormMainOverView
    Inherits IxsaLix.Forms.SipSimpleForm

#Region "Members"

    '-basic ResultList stuff

#End Region

#Region "Form events"

    ''' <summary>
    ''' Handles a drop onto the download list. The four custom formats (serverTabId, publicSegment,
    ''' searchObject, shEntryToLoad) are tested first; plain text is tested only when none of them
    ''' is present, and a file drop only when there is no text either.
    ''' </summary>
    Private Sub ctrlDwnldLst_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ctrlDwnldLst.DragDrop

        Dim processed As Boolean = False
        If e.Data.GetDataPresent("serverTabId") Then processed = True
        If e.Data.GetDataPresent("publicSegment") Then processed = True
        If e.Data.GetDataPresent("searchObject") Then processed = True
        If e.Data.GetDataPresent("shEntryToLoad") Then processed = True

        ' The processed flag only chooses between the custom-format path and the text and file
        ' paths; it does not say that anything was loaded.
        If processed Then
            'Drop a server tab
            If Glob.DragDrop.ActDragType = DragDropManager.DragDropType.ResultSet Then
            Else 'serach object
                If (Glob.DragDrop.ActDragType = DragDropManager.DragDropType.SearchObject) Then
                End If
            End If

            ' Within the custom formats, precedence is searchObject, then shEntryToLoad, then
            ' serverTabId or publicSegment.
            If e.Data.GetDataPresent("searchObject") Then
                Glob.Search.RunStdSearch(CType(e.Data.GetData("searchObject"), IxsaLix.Types.Search.Object))

            ElseIf e.Data.GetDataPresent("shEntryToLoad") Then

                Dim idStr As String = CType(e.Data.GetData("shEntryToLoad"), String)
                ' A non-numeric id, or an id that is not a key of SHList, is ignored without any
                ' message.
                If IsNumeric(idStr) Then

                    If Glob.SearchHistory.SHList.ContainsKey(Convert.ToInt32(idStr)) Then

                        ' The entry's query is applied first; its search runs only when the entry
                        ' carries a search object.
                        Dim shEty As SearchHistoryManager.SearchHistoryEntry = Glob.SearchHistory.SHList(Convert.ToInt32(idStr))
                        'result set:
                        Glob.SearchHistory.SetShEtySearchQuery(shEty)
                        'download result set:
                        If (shEty.searchObject IsNot Nothing) Then
                            Glob.Search.RunStdSearch(shEty.searchObject)
                        End If
                    End If
                End If
            Else
                Dim svrTabId As Long = 0

                If e.Data.GetDataPresent("serverTabId") Then
                    svrTabId = CType(e.Data.GetData("serverTabId"), Long)

                ElseIf e.Data.GetDataPresent("publicSegment") Then
                    Dim sId As Long = CType(e.Data.GetData("publicSegment"), Long)
                    Dim pId As Long = 0
                    Dim pData As Long = 0

                    ' Segment ids below 100000000 are not looked up, so svrTabId stays 0 and
                    ' nothing is loaded.
                    If sId >= 100000000 Then
                        svrTabId = PublicSegmentList.GetSvrTabFromSgt(sId, True, pId, pData)
                    End If
                End If

                ' A tab id of 0 means nothing was found, so the drop does nothing.
                If svrTabId > 0 Then
                    ' MakeSHEntry reads the noSHEntry flag from the same drag data, so the source
                    ' of the drag decides whether a history entry is made.
                    LoadResultSet(New TypeResult(svrTabId, ""), MakeSHEntry(e.Data))
                End If
            End If
        ElseIf e.Data.GetDataPresent(DataFormats.Text) Then
            Dim text As String = CType(e.Data.GetData(DataFormats.Text), String)
            Dim searchTxt As String = ""
            Dim LoadTabId As String = ""
            ' Text equal to the list's current sub-text selection starts no search.
            If Not Glob.ResultList.SubTextSelectionEquals(text) Then
                ' The dropped text is parsed into a list of patent numbers, which is turned into
                ' one search condition.
                searchTxt = ConditionMaker.CreatePatNoCondition(PatentNumberParser.GetPatNoList(text))
                ' After the search, GetServerTab parses LoadTabId as XML to get the tab id. The
                ' load that follows always asks for a history entry.
                If Glob.Server.ExecutePatNoSearch(searchTxt, LoadTabId) Then
                    LoadResultSet(New TypeResult(GetServerTab(LoadTabId), ""), True)
                End If
            End If

        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim FileName As String()

            FileName = CType(e.Data.GetData(DataFormats.FileDrop), String())

            If (FileName IsNot Nothing) Then
                If (FileName.Length() > 0) Then
                    Dim FirstFile As String = FileName(0)

                    ' Only the first dropped file is used. Its extension is compared
                    ' case-sensitively, and any file that is not .irs or .isf is ignored.
                    If FirstFile.EndsWith(".irs") Then
                        LoadResultSet(Glob.ResultSet.ResultFromFile(FirstFile), True)

                    ElseIf FirstFile.EndsWith(".isf") Then
                        Dim SearchObj As IxsaLix.Types.Search.Object

                        SearchObj = Glob.Search.GetSearchObjectFromFile(FirstFile)

                        Glob.Search.RunStdSearch(SearchObj)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads svrTabId from the "info" table of an XML reply. Invalid XML, or XML without that
    ''' table, gives 0.
    ''' </summary>
    Private Function GetServerTab(ByVal inSearchResult As String) As Long
        Dim manager As IxsaLix.Data.XML.Manager = New IxsaLix.Data.XML.Manager(inSearchResult)

        If manager.IsValid Then
            If manager.SetTable("info") Then
                Return manager.ValNum("svrTabId")
            End If
        End If

        Return 0
    End Function

    ''' <summary>
    ''' With no active result list, a key of 0 or less is ignored. If the active key equals
    ''' inRst.Key, nothing happens. Example: with tab 17 active and tab 42 dropped, the compare
    ''' dialog is shown for 17 and 42.
    ''' </summary>
    Public Sub LoadResultSet(ByVal inRst As TypeResult, ByVal inMakeShEntry As Boolean)

        Dim srvStgActRst As FormCompareResultSet.ResultOp

        srvStgActRst = FormCompareResultSet.ResultOp.none
        If (Glob.Search.serverTabId > 0) Then
            'there is an active result list
            If (Glob.Search.serverTabId <> inRst.Key) Then
                srvStgActRst = Glob.Search.ShowCompareResultSetDialog(Glob.Search.serverTabId, inRst.Key)

                If (srvStgActRst = FormCompareResultSet.ResultOp.open) Then
                    ' Even when asked for, a history entry is made only if Glob.ResultSet already
                    ' holds the key. The no-active-list branch below does not check this.
                    If (inMakeShEntry And Glob.ResultSet.ContainsKey(inRst.Key)) Then
                        Glob.Search.LoadResultSet(inRst, "", True, 0, "")
                    Else
                        Glob.Search.LoadResultSet(inRst, "", False, 0, "")
                    End If
                Else
                    ' Any choice other than open goes to CompareResultSet, with the new set first
                    ' and the active set second.
                    Glob.Search.CompareResultSet(srvStgActRst, inRst, New TypeResult(Glob.Search.serverTabId, ""))
                End If
            End If
        Else
            'no result list active
            If (inRst.Key > 0) Then
                If (inMakeShEntry) Then
                    Glob.Search.LoadResultSet(inRst, "", True, 0, "")
                Else
                    Glob.Search.LoadResultSet(inRst, "", False, 0, "")
                End If
            End If
        End If

    End Sub
#End Region


    ''' <summary>
    ''' Returns False only when the noSHEntry data trims to exactly "1"; for example " 1 " gives
    ''' False and "0" gives True. Data without that format gives True.
    ''' </summary>
    Private Function MakeSHEntry(ByVal d As DataObject) As Boolean
        If d.GetDataPresent("noSHEntry") Then
            Dim n As String = d.GetData("noSHEntry").ToString
            If n.Trim.Equals("1") Then
                Return False
            End If
        End If
        Return True
    End Function

    Private Sub ctrlDwnldLst_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ctrlDwnldLst.DragEnter
        ' Every drag is accepted with whatever effect the source allows; the real check of the
        ' data happens in DragDrop.
        e.Effect = e.AllowedEffect
    End Sub


    Private Sub tMnuMain_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles tMnuMain.Layout
        ' The back button is repainted whenever the menu strip lays itself out.
        btnBack.Refresh()
    End Sub

    ''' <summary>
    ''' A new timer replaces this one on each start, using playInterval in milliseconds. Its Elapsed
    ''' event runs on a thread-pool thread, not on the form's thread.
    ''' </summary>
    Private WithEvents playTimer As System.Timers.Timer

    ''' <summary>
    ''' Each tick of the play timer shows the next patent of the list (SelectNext invokes onto the
    ''' list's thread).
    ''' </summary>
    Private Sub playTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles playTimer.Elapsed
        Glob.Search.SelectNextPatent()
    End Sub

    Private Sub btnPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlay.Click
        ' The button's style holds the play state: RightArrow means stopped, so a click starts
        ' playback, and any other style stops it.
        If btnPlay.ButtonStyle = SipSimpleButton.SipSimpleButtonStyle.RightArrow Then
            StartStopPlay(True)
        Else
            StartStopPlay(False)
        End If

    End Sub


    Private Sub btnPlay2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlay2.Click
        ' Each fixed-speed button sets playInterval in milliseconds and then starts playback; if
        ' playback is already running, it restarts at the new speed.
        playInterval = 2000
        StartStopPlay(True)

    End Sub


    Private Sub btnPlay3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlay3.Click
        playInterval = 3000
        StartStopPlay(True)

    End Sub


    Private Sub btnPlay4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlay4.Click
        playInterval = 4000
        StartStopPlay(True)

    End Sub

    Private Sub btnPlay5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlay5.Click
        playInterval = 5000
        StartStopPlay(True)

    End Sub

    Private Sub btnPlay7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlay7.Click
        playInterval = 7000
        StartStopPlay(True)

    End Sub

    Private Sub btnPlay9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlay9.Click
        playInterval = 9000
        StartStopPlay(True)

    End Sub

    ''' <summary>
    ''' Starting stops any running timer before creating a new one, so only one timer fires at a
    ''' time. Stopping before any timer exists only changes the button style.
    ''' </summary>
    Public Sub StartStopPlay(ByVal play As Boolean)
        If play Then
            btnPlay.ButtonStyle = SipSimpleButton.SipSimpleButtonStyle.Stop
            If playTimer IsNot Nothing Then playTimer.Stop()
            playTimer = New System.Timers.Timer(playInterval)

            playTimer.Start()

        Else
            btnPlay.ButtonStyle = SipSimpleButton.SipSimpleButtonStyle.RightArrow
            If playTimer IsNot Nothing Then playTimer.Stop()

        End If

    End Sub


#Region "Form methods public"

    ''' <summary>
    ''' This can be called from any thread. Invoke runs the update on the form's thread and waits
    ''' for it to finish.
    ''' </summary>
    Public Sub SetNextCompleteButtonEnabled(ByVal inVal As Boolean)
        If Me.InvokeRequired Then
            Invoke(New OneParameterHandler(AddressOf INVOKE_SetNextCompleteButtonEnabled), inVal)
        Else
            Call INVOKE_SetNextCompleteButtonEnabled(inVal)
        End If
    End Sub

    Private Sub INVOKE_SetNextCompleteButtonEnabled(ByVal inVal As Boolean)
        NextCompleteToolStripMenuItem.Enabled = inVal
        btnNextComplete.Enabled = inVal
        ' While the button is disabled it shows tooltip text 2740. A search-more choice of 4 is
        ' not kept in that state; it falls back to 1 with the btn50 key.
        If inVal = False Then
            btnNextComplete.ToolTipText = Glob.LanguageManager.GetTxt(2740)
            If (actSearchMoreButton = 4) Then
                actSearchMoreButton = 1 'set default btn50 -> search 50 additional documents
                btnSearchMore.SelectedKey = "btn50"
            End If
        Else
            btnNextComplete.ToolTipText = ""
        End If

    End Sub

#End Region

#Region "Form events"

    Private Sub OpenFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenFileToolStripMenuItem.Click
        Dim oFileDlg As OpenFileDialog
        Dim result As System.Windows.Forms.DialogResult

        oFileDlg = New OpenFileDialog

        oFileDlg.Multiselect = False
        ' With both checks off, a path that does not exist can be entered and is stored as it is.
        oFileDlg.CheckFileExists = False
        oFileDlg.CheckPathExists = False

        If Glob.Options.InavPortableLastDbDir.Trim.Length > 0 Then
            oFileDlg.InitialDirectory = Glob.Options.InavPortableLastDbDir
        End If

        result = oFileDlg.ShowDialog
        If result = System.Windows.Forms.DialogResult.OK Then
            ' The chosen path is stored in the options first; the menu state is then updated and
            ' the public segment pool is refreshed to match it.
            Glob.Options.InavPortableDbPath = oFileDlg.FileName
            SetOpenFileToolStripOptions()

            Glob.PubSgtPool.Refresh()
        End If
    End Sub

    Private Sub CloseFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseFileToolStripMenuItem.Click
        Dim sipDlg As New IxsaLix.Forms.DialogBox()

        sipDlg.ShowYesNo(Glob(2477))

        If sipDlg.ClickedButton Is sipDlg.Buttons.Yes Then
            ' An empty path closes the database; the menu options and the segment pool are then
            ' refreshed the same way as after opening.
            Glob.Options.InavPortableDbPath = ""
            SetOpenFileToolStripOptions()

            Glob.PubSgtPool.Refresh()
        End If
    End Sub

    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click
        ' The help link is looked up in the server options under a key that ends with the current
        ' language, for example G_Lnk_Help_Common_ followed by that language value.
        NavigateURL(Glob.Server.Options.ValStr("G_Lnk_Help_Common_" & Glob.LanguageManager.InavLanguage))
    End Sub

    Private Sub NavigateURL(ByVal inUrl As String)
        Try
            ' The URL is handed to the shell. Any exception is shown in a message box instead of
            ' being passed on.
            System.Diagnostics.Process.Start(inUrl)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub PortOptToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PortOptToolStripMenuItem.Click
        Dim frmOptions As New InavOptionsUi.FormOptions
        frmOptions.StartPosition = FormStartPosition.CenterParent
        ' Both option sets are cast to ServerOptions; an object of another type raises
        ' InvalidCastException here.
        frmOptions.ServerNetworkOptions = CType(Glob.Server.NetworkOptions, ServerOptions)
        frmOptions.ServerUserOptions = CType(Glob.Server.Options, ServerOptions)
        frmOptions.IsPortable = LicenceInfo.LicenceInfo.IsPortable


        ' The server options are reinitialised only after OK. The dialog is disposed either way.
        If frmOptions.ShowDialog(Me) = DialogResult.OK Then
            Itf.InitInternServerOptions()
        End If
        frmOptions.Dispose()
    End Sub

    Private Sub SortOrderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SortOrderToolStripMenuItem.Click
        Dim frmSortOrder As New FormSortOrder

        Select Case (frmSortOrder.ShowDialog)
            Case DialogResult.OK
                ' Only OK re-sorts the list; any other result leaves the list unchanged.
                Glob.ResultList.PerformSort()
        End Select
        frmSortOrder.Dispose()
    End Sub

    Private Sub btnKeyWordsMain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKeyWordsMain.Click
        Dim selIds As Int32() = Glob.ResultList.GetSelDocIds
        Dim docFtl As New KeyWordsFullTextLoader(selIds)

        ' Download is called before the ids and the loader are handed to the keyword dialog.
        docFtl.Download()
        KeyWords.Itf.SetKeyWordsDocIds(selIds, CType(docFtl, SipServerComm.FullTextLoader))
        KeyWords.Itf.ShowDialog()
    End Sub

    Private Sub btnSemantik_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSemantik.Click


        ' At least one selected row is required; otherwise an error is shown and nothing else
        ' happens.
        If Glob.ResultList.SelectedRows.Count < 1 Then
            Dim msDlg As New IxsaLix.Forms.DialogBox
            msDlg.ShowError("Please select a Patent")
            Return

        End If

        Dim sKeyWords As New FormSemantikSearch

        Dim selIds As Int32() = Glob.ResultList.GetSelDocIds
        Dim docFtl As New KeyWordsFullTextLoader(selIds)
        Dim wordLstPerDoc As New List(Of String)
        Dim idPerDoc As New List(Of Long)
        Dim scorePerDoc As New List(Of Long)


        docFtl.Download()


        ' getWordLst fills the three lists, which then go to buildLst; the semantic window is
        ' shown modeless.
        KeyWords.Itf.getWordLst(selIds, CType(docFtl, SipServerComm.FullTextLoader), wordLstPerDoc, idPerDoc, scorePerDoc)


        sKeyWords.buildLst(wordLstPerDoc, idPerDoc, scorePerDoc)

        sKeyWords.Show()


    End Sub


#End Region

#Region "Form init"

    Private Sub InitForm()

        ' The order is: handle first, then InitOther (which registers the central controls in
        ' Glob), then the tool strip, then the licence settings.
        Me.DoCreateHandle()
        InitOther()
        Me.InitToolsStrip()

        Me.SetLicenseSettings()

    End Sub

    ''' <summary>
    ''' The first Load builds the window: result list, menus, licence settings, texts, start page,
    ''' view checks and columns; only then do the filters work (initDone). Every Load then carries
    ''' out what ShowDialog was asked for: the host's members are loaded without a history entry
    ''' and, for a citation search, the citation dialog opens on them. Otherwise the start page
    ''' shows unless the user switched it off.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' isOk starts False on every Load and is set True only by an accepted close.
        isOk = False
        If Not guiInitDone Then
            ctrlDwnldLst.Init()
            InitForm()
            Glob.LanguageManager.SetLanguage(Me)
            Glob.StartPage = New DownloadAreaStartPage(mainBigImageList)
            AddHandler Glob.StartPage.HideDone, AddressOf StartPage_HideDone
            SetViewChecks()
            InitColumnOptions()
            AddKeyCombination(New IxsaLix.Forms.SipFormKeyInput.KeyCombination(Keys.Alt, Keys.E))
            AddKeyCombination(New IxsaLix.Forms.SipFormKeyInput.KeyCombination(Keys.Alt, Keys.Q))
            guiInitDone = True
            initDone = True
        End If

        ' doUpload is cleared before the upload runs, so a later Load does not repeat the upload.
        If doUpload Then
            doUpload = False
            Glob.Search.UploadMember(memberToUpload, noSHEntrySelect)
            If showCitationForm Then Glob.Search.OpenCitationDialog(Nothing, True, lclSearchActive, citationWithFam)
        ElseIf Not Glob.Options.DontShowStartPageOnStart Then
            ShowMainView(True)
        End If
        ' These one-shot flags are reset after every Load, whichever branch ran.
        showCitationForm = False
        noSHEntrySelect = False
    End Sub

    ''' <summary>
    ''' Closing is refused while the window is disabled (SetCloseEnabled). Otherwise the child
    ''' windows are hidden and the dialog ends with isOk True.
    ''' </summary>
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' meMayClose decides whether the window may close; a cancelled close leaves isOk False.
        If Not meMayClose Then
            e.Cancel = True
            Return
        End If
        HideChildForms()
        isOk = True
    End Sub

    ''' <summary>
    ''' Alt+Q and Alt+E step to the previous and the next patent, here and in the windows that
    ''' forward their keys (search history, segment trees).
    ''' </summary>
    Private Sub Me_KeyCombinataionPressed(ByVal k As IxsaLix.Forms.SipFormKeyInput.KeyCombination) Handles Me.KeyCombinataionPressed
        ' Only combinations with exactly the Alt modifier count. Alt+Q and Alt+E are the two
        ' registered in Me_Load.
        If k.Modifier <> Keys.Alt Then Return
        If k.Key = Keys.Q Then
            Glob.Search.SelectPrevPatent()
        ElseIf k.Key = Keys.E Then
            Glob.Search.SelectNextPatent()
        End If
    End Sub

    Private Sub InitOther()
        '-----------------------------
        'helpers without initialisation:
        '-----------------------------
        Glob.NoPictureImage = Me.mainBigImageList.Images(0)

        '-----------------------------
        'set central controls
        '-----------------------------
        Glob.ResultList = ctrlDwnldLst
        ' Glob.ResultList must be set before any later step here, because InitReadStatimages and
        ' the column setup use it.
        Glob.ResultList.noPictureImage = Glob.NoPictureImage

        '-----------------------------
        'init central controls
        '-----------------------------
        Glob.ResultList.InitDownloadManager()

        ' The columns are first made visible, then narrowed. Portable use hides the Inav columns
        ' and keeps the comment columns, while a user whose TreeId is 0 loses the comment columns.
        Glob.ResultList.SetFiledColumn()

        InitReadStatimages()

        Glob.ResultList.SetDocCmtColumnsVisible(True)

        If LicenceInfo.LicenceInfo.IsPortable Then
            Glob.ResultList.SetInavColumnsVisible(False)
        ElseIf Glob.User.TreeId = 0 Then
            Glob.ResultList.SetDocCmtColumnsVisible(False)
        End If

        ' Search is initialised only after the result list is registered and its download manager
        ' and columns are set up.
        Glob.Search.Init()

        statView.Init(statBar)

    End Sub


    Private Sub InitReadStatimages()
        ' Images 4, 5 and 6 stand for unread (the default MemberStatus), read and not relevant.
        ' The same three indices are used for every menu below, so all of them show the same icons
        ' as the list.
        Glob.ResultList.AddReadStatImage(New PatentMember.MemberStatus(), mainSmallImageList.Images(4))
        Glob.ResultList.AddReadStatImage(PatentMember.MemberStatus.read, mainSmallImageList.Images(5))
        Glob.ResultList.AddReadStatImage(PatentMember.MemberStatus.notrelevant, mainSmallImageList.Images(6))

        'set image for content strip
        cntxMarkUnread.Image = mainSmallImageList.Images(4)
        cntxMarkRead.Image = mainSmallImageList.Images(5)
        cntxMarkNotRel.Image = mainSmallImageList.Images(6)

        'set image for main menue strip: active
        SetUnReadToolStripMenuItem.Image = mainSmallImageList.Images(4)
        SetReadToolStripMenuItem.Image = mainSmallImageList.Images(5)
        SetNotRelToolStripMenuItem.Image = mainSmallImageList.Images(6)

        'set image for main menue strip: inactive
        MarkUnReadToolStripMenuItem.Image = mainSmallImageList.Images(4)
        MarkReadToolStripMenuItem.Image = mainSmallImageList.Images(5)
        MarkNotRelToolStripMenuItem.Image = mainSmallImageList.Images(6)

        'set image for main menue strip: active
        MarkAllUnreadToolStripMenuItem.Image = mainSmallImageList.Images(4)
        MarkAllReadToolStripMenuItem.Image = mainSmallImageList.Images(5)
        MarkAllNotRelToolStripMenuItem.Image = mainSmallImageList.Images(6)

        'set images for cont strips: analyses -> top  ipc
        TopIpcToolStripMenuItemUnread.Image = mainSmallImageList.Images(4)
        TopIpcToolStripMenuItemRead.Image = mainSmallImageList.Images(5)
        TopIpcToolStripMenuItemNotRel.Image = mainSmallImageList.Images(6)

        'set images for cont strips: analyses -> top  cpc
        TopCpcToolStripMenuItemUnread.Image = mainSmallImageList.Images(4)
        TopCpcToolStripMenuItemRead.Image = mainSmallImageList.Images(5)
        TopCpcToolStripMenuItemNotRel.Image = mainSmallImageList.Images(6)

        'set images for cont strips: analyses -> graphical analyses 
        GraphicalAnlToolStripMenuItemUnread.Image = mainSmallImageList.Images(4)
        GraphicalAnlToolStripMenuItemRead.Image = mainSmallImageList.Images(5)
        GraphicalAnlToolStripMenuItemNotRel.Image = mainSmallImageList.Images(6)

    End Sub


#End Region

End Class
