' Shows the search history as a grid of rows, one per history entry, and turns clicks, drop-down
' choices, drags, renames and key presses into calls on Glob.SearchHistory, Glob.ResultSet and
' Glob.Search, or into the EntrySelected event for the owner to handle. Entries come in from other
' threads through AddEntries, AddEntry, SetEntry and SortList, which marshal onto the UI thread
' with Invoke; slow persistence work such as removal and saving sub-texts goes the other way, onto
' new worker threads. Each grid row is keyed by the history entry's key, and most handlers look
' the entry up again in Glob.SearchHistory.SHList by that key. Selection made while the form is
' hidden is stored and replayed when it becomes visible, and rename state passes from
' CellBeginEdit through CellEndEdit into DoRename via the shared oldName and newName fields.
Imports System.IO
Imports System.Windows.Forms

Public Class FormSearchHistoryView
    Inherits IxsaLix.Forms.SipSimpleForm
    ''' <summary>
    ''' Raised with the history key and the chosen action; ShowResult raises it from a worker
    ''' thread, so handlers for the Show action must not touch controls directly.
    ''' </summary>
    Public Event EntrySelected(ByVal key As Integer, ByVal action As SearchHistoryManager.SearchListAction)
    ''' <summary>
    ''' Set together with keyToSelect when INVOKE_SelectRow runs while the form is hidden; the
    ''' VisibleChanged handler clears it and replays the selection.
    ''' </summary>
    Private selectRowOnSetVisible As Boolean = False
    Private keyToSelect As Long = 0
    ''' <summary>
    ''' Column of the last mouse-down cell; the drag handler and the F2 rename both decide from it
    ''' whether the user meant the search or its result.
    ''' </summary>
    Dim lastColIdx As Integer = 0
    ''' <summary>
    ''' Key of the last row passed to INVOKE_SelectRow; the resize code repaints only this row.
    ''' </summary>
    Dim lastRowKey As Integer = 0
    ''' <summary>
    ''' Held for the form's lifetime so the background object built for pnlTopBar in the Load
    ''' handler stays referenced.
    ''' </summary>
    Private tMnu As IxsaLix.Controls.SipControlBackGround
    ''' <summary>
    ''' Built once for all instances from the history bitmap resource, through an icon handle.
    ''' </summary>
    Private Shared ReadOnly historyIcon As System.Drawing.Icon = System.Drawing.Icon.FromHandle(My.Resources.history.GetHicon)
    ''' <summary>
    ''' Filled by CellBeginEdit with the cell's trimmed text and written back into the cell by
    ''' CellEndEdit.
    ''' </summary>
    Dim oldName As String = ""
    ''' <summary>
    ''' Trimmed text from the finished edit; RenameSearch and RenameResult read it when DoRename
    ''' runs with setName True.
    ''' </summary>
    Dim newName As String = ""
    Private mResizeHandler As New IxsaLix.Threading.MultipleCallHandler(False)
    Private WithEvents mContextMenu As IxsaLix.Controls.SipContextMenu = New IxsaLix.Controls.SipContextMenu
    ''' <summary>
    ''' Rows must be SearchHistoryRow instances, because later code casts grid rows to that type to
    ''' reach Key, ButtonClick and the button methods.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ctrlSHList.SetRowType(GetType(SearchHistoryRow))
        ctrlSHList.VariantRowMarking = True
    End Sub

    ''' <summary>
    ''' Starts the background load of result sets first, then builds the menus and restores the
    ''' half-transparency option from Glob.Options.
    ''' </summary>
    Private Sub FormSearchHistoryView_Load(sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitSearchHistory()
        InitContextMenu()
        ctrlSHList.ResizeColumn = 2
        Me.Icon = historyIcon
        optSplitButton.Items.Add(optHalfTransparent)
        ' The open and save session entries and their separator are added only for these licence
        ' levels; report and clear are always added.
        If LicenceInfo.LicenceInfo.IsProfessional Or LicenceInfo.LicenceInfo.IsPremium Then
            optSession.Items.Add(btnOpenSession)
            optSession.Items.Add(btnSaveSession)
            optSession.Items.Add(New ToolStripSeparator)
        End If
        optSession.Items.Add(btnReport)
        optSession.Items.Add(New ToolStripSeparator)
        optSession.Items.Add(btnClearSession)
        Glob.LanguageManager.SetLanguage(Me)
        optHalfTransparent.Checked = Glob.Options.OptionBool("SearchHistoryHalfTrans")
        tMnu = New IxsaLix.Controls.SipControlBackGround(Me.pnlTopBar, IxsaLix.Controls.SipControlBackGround.SipControlGradientSyle.StandardColor)
        ' Alt+E and Alt+Q are forwarded to Glob.FormOverView by the KeyCombinataionPressed handler
        ' below.
        AddKeyCombination(New IxsaLix.Forms.SipFormKeyInput.KeyCombination(Keys.Alt, Keys.E))
        AddKeyCombination(New IxsaLix.Forms.SipFormKeyInput.KeyCombination(Keys.Alt, Keys.Q))
    End Sub
    ''' <summary>
    ''' The item's Name "1" is what mContextMenu_ItemClicked compares against to trigger removal.
    ''' </summary>
    Private Sub InitContextMenu()
        mContextMenu.Items.Add(Glob(1223)).Name = "1" 'delete
        Me.ctrlSHList.ContextMenuStrip = mContextMenu
    End Sub
    Public ReadOnly Property CompareBox() As SearchHistoryCompareBox
        Get
            Return txtResultSetCompare
        End Get
    End Property
#Region "init"
    ''' <summary>
    ''' Runs on a new thread so form loading does not wait for result sets and the compare box
    ''' items.
    ''' </summary>
    Private Sub InitSearchHistory()
        Dim iThr As New System.Threading.Thread(AddressOf THREAD_InitSearchHistory)
        iThr.Start()
    End Sub
    ''' <summary>
    ''' Glob.ResultSet.Init runs before txtResultSetCompare.InitItems on this worker thread; the key
    ''' read first is not used afterwards.
    ''' </summary>
    Private Sub THREAD_InitSearchHistory()
        Dim key As Long = Glob.SearchHistory.ActSelectedKey
        Glob.ResultSet.Init()
        txtResultSetCompare.InitItems()
    End Sub
#End Region
#Region "view status"
    Private Sub Me_KeyCombinataionPressed(ByVal k As IxsaLix.Forms.SipFormKeyInput.KeyCombination) Handles MyBase.KeyCombinataionPressed
        Glob.FormOverView.InputKeycombination(k)
    End Sub
    ''' <summary>
    ''' Any activation restores full opacity, undoing the 0.3 set in Me_Deactivate.
    ''' </summary>
    Private Sub Me_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Opacity = 1
    End Sub
    ''' <summary>
    ''' The checkbox value is written back to the SearchHistoryHalfTrans option on every
    ''' deactivation, so the Load handler restores the last state.
    ''' </summary>
    Private Sub Me_Deactivate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        If optHalfTransparent.Checked Then
            Me.Opacity = 0.3
        End If
        Glob.Options.OptionBool("SearchHistoryHalfTrans") = optHalfTransparent.Checked
    End Sub
    ''' <summary>
    ''' Replays a selection deferred while hidden, then brings the newest row into view each time
    ''' the form is shown.
    ''' </summary>
    Private Sub FormSearchHistoryView_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            If selectRowOnSetVisible Then
                selectRowOnSetVisible = False
                SelectRow(keyToSelect)
            End If
            ScrollToEnd()
        End If
    End Sub
    ''' <summary>
    ''' Scrolls only when the last row's key is present; with an empty grid GetLastKey gives 0, no
    ''' row matches and nothing scrolls.
    ''' </summary>
    Private Sub ScrollToEnd()
        Dim key As Long = GetLastKey()
        If ctrlSHList.Rows.ContainsKey(key) Then ctrlSHList.ScrollToRow(ctrlSHList.Rows(key).Index)
    End Sub
#End Region
#Region "add"
    Public Sub ClearList()
        ctrlSHList.Rows.Clear()
    End Sub
    ''' <summary>
    ''' Ensures a window handle exists so Invoke has a thread to marshal onto even before the form
    ''' is shown; any exception from the marshalled add is swallowed, so a failed batch leaves rows
    ''' missing without a message.
    ''' </summary>
    Public Sub AddEntries(ByVal ety() As SearchHistoryManager.SearchHistoryEntry)
        Try
            Me.CreateHandle()
            Me.Invoke(New IxsaLix.Handlers.OneParameterHandler(AddressOf INVOKE_AddEntries), New Object() {ety})
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Glob.SearchHistory.initSearchHistory is True while the batch is added one entry at a time
    ''' and is set back to False afterwards.
    ''' </summary>
    Public Sub INVOKE_AddEntries(ByVal ety() As SearchHistoryManager.SearchHistoryEntry)
        Glob.SearchHistory.initSearchHistory = True
        For Each e As SearchHistoryManager.SearchHistoryEntry In ety
            INVOKE_AddEntry(e)
        Next
        Glob.SearchHistory.initSearchHistory = False
    End Sub
    ''' <summary>
    ''' Single-entry version of AddEntries, with the same handle creation and silent exception
    ''' handling.
    ''' </summary>
    Public Sub AddEntry(ByVal inSHObject As SearchHistoryManager.SearchHistoryEntry)
        Try
            Me.CreateHandle()
            Me.Invoke(New IxsaLix.Handlers.OneParameterHandler(AddressOf INVOKE_AddEntry), New Object() {inSHObject})
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Builds the six cells (image, R-label, name, time, count, action) and adds the row under the
    ''' entry's key. Entries not from the server get the next index, for example GetMaxIdx 4 gives
    ''' idx 5 and the label R5, and show the placeholder count until SetEntry writes the real one.
    ''' </summary>
    Private Sub INVOKE_AddEntry(ByVal inSHObject As SearchHistoryManager.SearchHistoryEntry)
        Dim countStr As String = ""
        Dim rowVals(5) As Object
        If inSHObject.isFromServer Then
            countStr = CountToString(inSHObject.resultCount)
        Else
            inSHObject.idx = Glob.SearchHistory.GetMaxIdx + 1
            countStr = "execute ..."
        End If
        rowVals(0) = GetImage(inSHObject.type)
        rowVals(1) = "R" & inSHObject.idx.ToString
        rowVals(2) = inSHObject.displayName
        rowVals(3) = inSHObject.timeStamp.ToString("yyyy-MM-dd HH:mm:ss")
        rowVals(4) = countStr
        rowVals(5) = "Action"
        ' A blank or whitespace sub-text is replaced on the entry itself with " - " before being
        ' shown.
        If inSHObject.subText.Trim.Length = 0 Then inSHObject.subText = " - "
        ctrlSHList.Rows.Add(inSHObject.key, rowVals, inSHObject.subText)
        ' The row is looked up again by key after adding, so the tooltip, drop-down and button
        ' handler are all attached to the row just created.
        ctrlSHList.Rows(inSHObject.key).Cells(2).ToolTipText = inSHObject.toolTip
        SetDropDownCell(ctrlSHList.Rows(inSHObject.key), inSHObject)

        AddHandler CType(ctrlSHList.Rows(inSHObject.key), SearchHistoryRow).ButtonClick, AddressOf RowButtonClick
        ScrollToEnd()
    End Sub
    ''' <summary>
    ''' Button codes from SearchHistoryRow: 1 shows the result, 2 opens the search, 3 edits the
    ''' sub-text, 4 loads the entry's server table as a result set, 5 removes the selected rows.
    ''' </summary>
    Private Sub RowButtonClick(ByVal r As SearchHistoryRow, ByVal t As Integer)
        If t = 1 Then
            ShowResult(r)
        ElseIf t = 2 Then
            OpenSearch(r)
        ElseIf t = 3 Then
            EditSHEntry(r)
        ElseIf t = 4 Then
            ' The second argument is True only when Glob.Search currently has a positive
            ' serverTabId.
            Glob.FormOverView.LoadResultSet(New TypeResult(Glob.SearchHistory.SHList(r.Key).svrTabId, ""), (Glob.Search.serverTabId > 0))
        ElseIf t = 5 Then
            RemoveSelectedRows()
        End If
    End Sub
    ''' <summary>
    ''' Rows leave the grid at once on the UI thread while their keys are collected; the history
    ''' entries are then removed in one call on a worker thread.
    ''' </summary>
    Private Sub RemoveSelectedRows()
        If ctrlSHList.SelectedRows.Count = 0 Then Exit Sub
        Dim lst As New List(Of Integer)
        For Each r As SearchHistoryRow In ctrlSHList.SelectedRows
            RemoveSHRow(r.Key)
            lst.Add(r.Key)
        Next
        RemoveSHEntry(lst.ToArray)
    End Sub
    Private Sub RemoveSHRow(ByVal key As Integer)
        If ctrlSHList.Rows.ContainsKey(key) Then ctrlSHList.Rows.Remove(key)
    End Sub
    ''' <summary>
    ''' The key array is passed as the thread start parameter and reaches TH_RemoveSHEntry
    ''' unchanged.
    ''' </summary>
    Private Sub RemoveSHEntry(ByVal keys() As Integer)
        Dim iThr As New System.Threading.Thread(AddressOf TH_RemoveSHEntry)
        iThr.Start(keys)
    End Sub
    Private Sub TH_RemoveSHEntry(ByVal keys() As Integer)
        Glob.SearchHistory.RemoveSHEntry(keys)
    End Sub
    ''' <summary>
    ''' Opens an input dialog seeded with the current sub-text; only OK updates the entry and the
    ''' row text and starts the background save, and cancelling changes nothing.
    ''' </summary>
    Private Sub EditSHEntry(ByVal r As SearchHistoryRow)
        Dim sh As SearchHistoryManager.SearchHistoryEntry = Glob.SearchHistory.SHList(r.Key)
        Dim inFrm As New IxsaLix.Forms.SipInputForm(sh.subText)
        If inFrm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            sh.subText = inFrm.InputText
            r.SubText = inFrm.InputText
            SaveSHEntrySubText(sh)
        End If
    End Sub
    Private Sub SaveSHEntrySubText(ByVal shEntry As SearchHistoryManager.SearchHistoryEntry)
        Dim iThr As New System.Threading.Thread(AddressOf TH_SaveSHEntrySubText)
        iThr.Start(shEntry)
    End Sub
    ''' <summary>
    ''' Runs on a worker thread: the entry's query is set first, then the entry is sent to the
    ''' server.
    ''' </summary>
    Private Sub TH_SaveSHEntrySubText(ByVal shEntry As SearchHistoryManager.SearchHistoryEntry)
        Glob.SearchHistory.SetShEtySearchQuery(shEntry)
        Glob.SearchHistory.SendSHEntryToServer(shEntry, True)
    End Sub
    ''' <summary>
    ''' Initialises Glob.ResultSet on demand and returns the matching result's name, or an empty
    ''' string when no result exists for that server table.
    ''' </summary>
    Private Function GetResultSetName(ByVal svrTab As Long) As String
        Dim res As TypeResult = Nothing
        If Not Glob.ResultSet.initDone Then Glob.ResultSet.Init()
        res = Glob.ResultSet(svrTab)
        If Not res Is Nothing Then Return res.Name
        Return ""
    End Function
    ''' <summary>
    ''' resultSet and resultSetComp share image 1; a type not listed returns Nothing and the image
    ''' cell stays empty.
    ''' </summary>
    Private Function GetImage(ByVal inType As SearchHistoryManager.SearchQueryType) As Image
        Dim img As Image = Nothing
        If inType = SearchHistoryManager.SearchQueryType.citation Then
            img = imgList.Images.Item(0)
        ElseIf inType = SearchHistoryManager.SearchQueryType.resultSetComp Then
            img = imgList.Images.Item(1)
        ElseIf inType = SearchHistoryManager.SearchQueryType.patNo Then
            img = imgList.Images.Item(2)
        ElseIf inType = SearchHistoryManager.SearchQueryType.download Then
            img = imgList.Images.Item(3)
        ElseIf inType = SearchHistoryManager.SearchQueryType.cSearch Then
            img = imgList.Images.Item(4)
        ElseIf inType = SearchHistoryManager.SearchQueryType.upload Then
            img = imgList.Images.Item(5)
        ElseIf inType = SearchHistoryManager.SearchQueryType.resultSet Then
            img = imgList.Images.Item(1)
        End If
        Return img
    End Function
#End Region
#Region "sort"
    ''' <summary>
    ''' Swallows exceptions like AddEntries, so a failed sort is silent.
    ''' </summary>
    Public Sub SortList()
        Try
            Me.CreateHandle()
            Me.Invoke(New IxsaLix.Handlers.NoParameterHandler(AddressOf INVOKE_SortList))
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Time cells hold text in yyyy-MM-dd HH:mm:ss form, so comparing them as text gives
    ''' chronological order, oldest first.
    ''' </summary>
    Public Sub INVOKE_SortList()
        ctrlSHList.Sort(ctrlSHList.Columns.Item("colTime"), System.ComponentModel.ListSortDirection.Ascending)
    End Sub
    Public Sub SelectLast()
        SelectRow(GetLastKey())
    End Sub
    ''' <summary>
    ''' Always marshals through Invoke, also when already on the UI thread; unlike the add methods,
    ''' exceptions reach the caller.
    ''' </summary>
    Public Sub SelectRow(ByVal key As Long)
        Me.CreateHandle()
        Me.Invoke(New IxsaLix.Handlers.OneParameterHandler(AddressOf INVOKE_SelectRow), New Object() {key})
    End Sub
    ''' <summary>
    ''' Selects the row only if it is not already selected, so a selection made by the user does not
    ''' trigger ClearSelection again through ctrlSHList_SelectionChanged. When the form is hidden
    ''' the key is stored and the button and parent highlighting are left to the VisibleChanged
    ''' replay.
    ''' </summary>
    Public Sub INVOKE_SelectRow(ByVal key As Long)
        lastRowKey = key
        If ctrlSHList.Rows.ContainsKey(key) Then
            Dim clickRow As SearchHistoryRow = ctrlSHList.Rows(key)
            clickRow.SetRepaintEnabled(True)
            If Not clickRow.Selected Then
                ctrlSHList.ClearSelection()
                clickRow.Selected = True
            End If

        End If
        If Me.Visible Then
            SetButtonsVisible(key)
            ShowBelongTo(key)
            selectRowOnSetVisible = False
        Else
            selectRowOnSetVisible = True
            keyToSelect = key
        End If
        ctrlSHList.Refresh()
    End Sub
    ''' <summary>
    ''' Both neighbour lookups deselect rows while scanning, so the grid selection is reset before
    ''' SelectRow marks the new row.
    ''' </summary>
    Public Sub SelectPrevious(ByVal key As Long)
        SelectRow(GetPrevKey(key))
    End Sub
    Public Sub SelectNext(ByVal key As Long)
        SelectRow(GetNextKey(key))
    End Sub
    ''' <summary>
    ''' Walks rows in display order, clearing Selected on each row up to the match. With prevSearch
    ''' it returns the nearest earlier cSearch entry; otherwise the row just above. With keys 10,
    ''' 11, 12 and key 11 the result is 10; when nothing qualifies it falls back to the first row's
    ''' key, or 0 for an empty grid.
    ''' </summary>
    Public Function GetPrevKey(ByVal key As Long, Optional ByVal prevSearch As Boolean = False) As Long
        For i As Integer = 0 To ctrlSHList.Rows.Count - 1
            ctrlSHList.Rows.ItemByIndex(i).Selected = False
            If ctrlSHList.Rows.ItemByIndex(i).Key = key Then
                If prevSearch Then
                    For j As Integer = i - 1 To 0 Step -1
                        If Glob.SearchHistory.SHList(ctrlSHList.Rows.ItemByIndex(j).Key).type = SearchHistoryManager.SearchQueryType.cSearch Then
                            Return ctrlSHList.Rows.ItemByIndex(j).Key
                        End If
                    Next
                Else
                    If Not ctrlSHList.Rows.ItemByIndex(i - 1) Is Nothing Then
                        Return ctrlSHList.Rows.ItemByIndex(i - 1).Key
                    End If
                End If
            End If
        Next
        If ctrlSHList.Rows.Count > 0 Then Return ctrlSHList.Rows.ItemByIndex(0).Key
        Return 0
    End Function
    ''' <summary>
    ''' Mirror of GetPrevKey: with keys 10, 11, 12 and key 11 the result is 12, and when there is no
    ''' following row or cSearch entry the fallback is GetLastKey, here 12.
    ''' </summary>
    Public Function GetNextKey(ByVal key As Long, Optional ByVal nextSearch As Boolean = False) As Long
        For i As Integer = 0 To ctrlSHList.Rows.Count - 1
            ctrlSHList.Rows.ItemByIndex(i).Selected = False
            If ctrlSHList.Rows.ItemByIndex(i).Key = key Then
                If nextSearch Then
                    For j As Integer = i + 1 To ctrlSHList.Rows.Count - 1
                        If Glob.SearchHistory.SHList(ctrlSHList.Rows.ItemByIndex(j).Key).type = SearchHistoryManager.SearchQueryType.cSearch Then
                            Return ctrlSHList.Rows.ItemByIndex(j).Key
                        End If
                    Next
                Else
                    If Not ctrlSHList.Rows.ItemByIndex(i + 1) Is Nothing Then
                        Return ctrlSHList.Rows.ItemByIndex(i + 1).Key
                    End If
                End If
            End If
        Next
        Return GetLastKey()
    End Function
    ''' <summary>
    ''' Returns the key of the row at index Count - 1, for example the third row of three, and 0
    ''' when the grid is empty.
    ''' </summary>
    Public Function GetLastKey() As Long
        For i As Integer = 0 To ctrlSHList.Rows.Count - 1
            If i = ctrlSHList.Rows.Count - 1 Then
                Return ctrlSHList.Rows.ItemByIndex(i).Key
            End If
        Next
        Return 0
    End Function

#End Region
#Region "set value"
    ''' <summary>
    ''' Fills the action drop-down according to the entry type and preselects an item by name; the
    ''' names are the integer values of SearchListAction set in AddDropDownItem, so "1" and "3" pick
    ''' actions by their numeric value.
    ''' </summary>
    Public Sub SetDropDownCell(ByRef inRow As IxsaLix.Controls.SipViewRow, ByVal shEntry As SearchHistoryManager.SearchHistoryEntry)
        Dim inCell As IxsaLix.Controls.SipDropDownCell = inRow.Cells.Item("colAction")
        inCell.DropDownStyle = IxsaLix.Controls.SipDropDownCell.SipCellDropDownStyle.DropDownList
        If shEntry.type = SearchHistoryManager.SearchQueryType.patNo Then
            AddDropDownItem(inCell, SearchHistoryManager.SearchListAction.Open)
            AddDropDownItem(inCell, SearchHistoryManager.SearchListAction.Show)
            AddDropDownItem(inCell, SearchHistoryManager.SearchListAction.Rerun)
        ElseIf shEntry.type = SearchHistoryManager.SearchQueryType.cSearch Then
            AddDropDownItem(inCell, SearchHistoryManager.SearchListAction.Open)
            AddDropDownItem(inCell, SearchHistoryManager.SearchListAction.Show)
            AddDropDownItem(inCell, SearchHistoryManager.SearchListAction.Rerun)
        ElseIf shEntry.type = SearchHistoryManager.SearchQueryType.download Then
            AddDropDownItem(inCell, SearchHistoryManager.SearchListAction.Open)
        ElseIf shEntry.type = SearchHistoryManager.SearchQueryType.citation Then
            AddDropDownItem(inCell, SearchHistoryManager.SearchListAction.Open)
            AddDropDownItem(inCell, SearchHistoryManager.SearchListAction.Show)
            AddDropDownItem(inCell, SearchHistoryManager.SearchListAction.Rerun)
        ElseIf shEntry.type = SearchHistoryManager.SearchQueryType.resultSet Then
            AddDropDownItem(inCell, SearchHistoryManager.SearchListAction.Show)
        ElseIf shEntry.type = SearchHistoryManager.SearchQueryType.resultSetComp Then
            AddDropDownItem(inCell, SearchHistoryManager.SearchListAction.Show)
            AddDropDownItem(inCell, SearchHistoryManager.SearchListAction.Rerun)
        ElseIf shEntry.type = SearchHistoryManager.SearchQueryType.upload Then
            AddDropDownItem(inCell, SearchHistoryManager.SearchListAction.Show)
        End If
        If shEntry.type = SearchHistoryManager.SearchQueryType.download Then
            inCell.SelectedItem = inCell.Items.Item("1")
        Else
            inCell.SelectedItem = inCell.Items.Item("3")
        End If
        AddHandler inCell.ItemSelected, AddressOf DropDownCell_ItemSelected
    End Sub
    ''' <summary>
    ''' Item names hold the action's integer value, which is what SetDropDownCell uses to preselect
    ''' and what DropDownCell_ItemSelected receives back as the key.
    ''' </summary>
    Private Sub AddDropDownItem(ByVal c As IxsaLix.Controls.SipDropDownCell, ByVal shAction As SearchHistoryManager.SearchListAction)
        If shAction = SearchHistoryManager.SearchListAction.Open Then
            c.Items.Add("Open").Name = CInt(shAction).ToString
        ElseIf shAction = SearchHistoryManager.SearchListAction.Rerun Then
            c.Items.Add("Rerun").Name = CInt(shAction).ToString
        ElseIf shAction = SearchHistoryManager.SearchListAction.Show Then
            c.Items.Add(Glob.LanguageManager.GetTxt(1115)).Name = CInt(shAction).ToString
        End If
    End Sub
    ''' <summary>
    ''' sender is late-bound: its RowIndex gives the grid row, and that row's history key is raised
    ''' together with the chosen item key as the action.
    ''' </summary>
    Private Sub DropDownCell_ItemSelected(ByVal sender As Object, ByVal key As Long)
        RaiseEvent EntrySelected(ctrlSHList.Rows.ItemByIndex(sender.RowIndex).Key, key)
    End Sub
    ''' <summary>
    ''' Can be called from any thread; it invokes onto the UI thread only when needed.
    ''' </summary>
    Public Sub SetEntry(ByVal inSHObject As SearchHistoryManager.SearchHistoryEntry)
        If Me.InvokeRequired Then
            Me.Invoke(New IxsaLix.Handlers.OneParameterHandler(AddressOf INOVKE_SetEntry), New Object() {inSHObject})
        Else
            INOVKE_SetEntry(inSHObject)
        End If
    End Sub
    ''' <summary>
    ''' Only the count cell is rewritten, replacing the placeholder set when the entry was added; an
    ''' entry without a row is ignored.
    ''' </summary>
    Private Sub INOVKE_SetEntry(ByVal inSHObject As SearchHistoryManager.SearchHistoryEntry)
        Dim newRow As IxsaLix.Controls.SipViewRow = ctrlSHList.Rows.Item(inSHObject.key)
        If Not newRow Is Nothing Then
            newRow.Cells.Item("colCount").Value = CountToString(inSHObject.resultCount)
        End If
    End Sub
    ''' <summary>
    ''' Single-digit counts skip the format because "0,0" pads to two digits: 7 stays "7" instead of
    ''' "07", while 1234 becomes "1,234" with the current culture's group separator.
    ''' </summary>
    Private Function CountToString(ByVal inCount As Integer) As String
        If inCount.ToString.Length > 1 Then
            Return String.Format("{0:0,0}", inCount)
        Else
            Return inCount.ToString
        End If
    End Function
#End Region
#Region "Report"
    Private Sub btnReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReport.Click
        OpenSearchReportInFile(GetSearchReportString)
    End Sub
    ''' <summary>
    ''' Writes the report to a .txt file in the temp directory named after a positive unique key,
    ''' then passes the path to Process.Start.
    ''' </summary>
    Private Sub OpenSearchReportInFile(ByVal txt As String)
        Dim rnd As Long = IxsaLix.Tools.UniqueKey.CreateKey
        Dim tmpDir As New INavOptions.TempDirectory
        If rnd < 0 Then rnd = -rnd
        Dim tmpFile As String = IO.Path.Combine(tmpDir.Directory, rnd.ToString & ".txt")
        File.WriteAllText(tmpFile, txt)
        System.Diagnostics.Process.Start(tmpFile)
    End Sub
    ''' <summary>
    ''' Refreshes all entries first, then builds the report in grid display order, skipping rows
    ''' whose key is no longer in SHList.
    ''' </summary>
    Private Function GetSearchReportString() As String
        Dim repStr As String = ""
        Glob.SearchHistory.UpdateAllShEntries()
        For i As Integer = 0 To ctrlSHList.Rows.Count - 1
            Dim shKey As Integer = ctrlSHList.Rows.ItemByIndex(i).Key
            If Glob.SearchHistory.SHList.ContainsKey(shKey) Then
                Dim shEntry As SearchHistoryManager.SearchHistoryEntry = Glob.SearchHistory.SHList(shKey)
                AddRepText(repStr, shEntry)
            End If
        Next
        Return repStr
    End Function
    ''' <summary>
    ''' Builds one block per entry: index and type heading, timestamp indented by two spaces, body
    ''' and count indented by four, and a dashed separator. The block is appended to repStr only at
    ''' the end, so an exception anywhere drops that entry's whole block.
    ''' </summary>
    Private Sub AddRepText(ByRef repStr As String, ByVal shEntry As SearchHistoryManager.SearchHistoryEntry)
        Dim txt As String = ""
        Try
            txt = txt & shEntry.idx.ToString & " "
            ' Citation and download headings name the parent entry by looking up belongTo in
            ' SHList and printing its index; the Replace calls adjust the wording of the looked-up
            ' texts for these sentences.
            If shEntry.type = SearchHistoryManager.SearchQueryType.citation Then
                txt = txt & Glob.LanguageManager.GetTxt(978) & " " & Glob.LanguageManager.GetTxt(2378) & " No. " & Glob.SearchHistory.SHList(shEntry.belongTo).idx.ToString & ":"
            ElseIf shEntry.type = SearchHistoryManager.SearchQueryType.cSearch Then
                txt = txt & Glob.LanguageManager.GetTxt(305).Replace("Suchen", "Suche") & ":"
            ElseIf shEntry.type = SearchHistoryManager.SearchQueryType.download Then
                txt = txt & Glob.LanguageManager.GetTxt(87) & " " & Glob.LanguageManager.GetTxt(136) & " " & CountToString(shEntry.resultCount) _
                & " " & Glob.LanguageManager.GetTxt(1220).Replace("Patente", "Patenten") & " " & Glob.LanguageManager.GetTxt(2378) & " No. " & Glob.SearchHistory.SHList(shEntry.belongTo).idx.ToString
            ElseIf shEntry.type = SearchHistoryManager.SearchQueryType.patNo Then
                txt = txt & Glob.LanguageManager.GetTxt(2293).Replace(" Nummer", "nummer").Replace(":", "") & ":"
            ElseIf shEntry.type = SearchHistoryManager.SearchQueryType.resultSet Then
                txt = txt & Glob.LanguageManager.GetTxt(1646).Replace(":", "") & ":"
            ElseIf shEntry.type = SearchHistoryManager.SearchQueryType.resultSetComp Then
                txt = txt & Glob.LanguageManager.GetTxt(2379).Replace(":", "") & ":"
            ElseIf shEntry.type = SearchHistoryManager.SearchQueryType.upload Then
                txt = txt & "Upload " & Glob.LanguageManager.GetTxt(136) & " " & CountToString(shEntry.resultCount) _
                & " " & Glob.LanguageManager.GetTxt(1220).Replace("Patente", "Patenten")

            End If

            txt = txt & Environment.NewLine
            txt = txt & StrDup(2, Convert.ToChar(32)) & shEntry.timeStamp.ToString
            txt = txt & Environment.NewLine
            txt = txt & Environment.NewLine
            If shEntry.type = SearchHistoryManager.SearchQueryType.resultSet Then
                txt = txt & StrDup(4, Convert.ToChar(32)) & shEntry.displayName
            ElseIf shEntry.type = SearchHistoryManager.SearchQueryType.cSearch Then
                If shEntry.searchObject Is Nothing Then shEntry.searchObject = New IxsaLix.Types.Search.Object
                ' A missing search object is replaced by an empty one before the report is built;
                ' every line feed gets four spaces after it so continuation lines line up with the
                ' first.
                txt = txt & StrDup(4, Convert.ToChar(32)) & Glob.Search.CreateSearchReport(shEntry.searchObject).Replace(Microsoft.VisualBasic.vbLf, Microsoft.VisualBasic.vbLf & StrDup(4, Convert.ToChar(32))).Trim
            Else
                ' Other types use the condition text with the same continuation indent, and an
                ' empty condition text adds no body line.
                Dim condText As String = SearchConditionEncoder.GetConditionText(shEntry, False, False).Replace(Microsoft.VisualBasic.vbLf, Microsoft.VisualBasic.vbLf & StrDup(4, Convert.ToChar(32))).Trim
                If condText.Trim.Length > 0 Then
                    txt = txt & StrDup(4, Convert.ToChar(32)) & condText
                End If

            End If
            ' Download and upload headings already contain the count, so only the other types get
            ' the separate count line.
            If Not (shEntry.type = SearchHistoryManager.SearchQueryType.download Or shEntry.type = SearchHistoryManager.SearchQueryType.upload) Then
                txt = txt & Environment.NewLine
                txt = txt & Environment.NewLine
                txt = txt & StrDup(4, Convert.ToChar(32)) & Glob.LanguageManager.GetTxt(842) & ": " & CountToString(shEntry.resultCount)
                txt = txt & Environment.NewLine
            End If
            txt = txt & "------------------"
            txt = txt & Environment.NewLine
            txt = txt & Environment.NewLine

            repStr = repStr & txt
        Catch ex As Exception

        End Try

    End Sub
#End Region
#Region "Session"
    ''' <summary>
    ''' The temporary session is removed before the history is cleared.
    ''' </summary>
    Private Sub btnClearSession_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearSession.Click
        Glob.SearchHistory.RemoveTempSession()
        Glob.SearchHistory.Clear()
    End Sub
    ''' <summary>
    ''' The dialog is modal, the session opens only when it reports OK, and it is disposed on both
    ''' paths.
    ''' </summary>
    Private Sub btnOpenSession_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenSession.Click
        Dim openFrm As New FormOpenSaveSearchHistory(FormOpenSaveSearchHistory.OpenSaveSHType.open)
        openFrm.ShowDialog()
        If openFrm.IsOk Then
            Glob.SearchHistory.OpenSession(openFrm.selectedId)
        End If
        openFrm.Dispose()
    End Sub
    ''' <summary>
    ''' Saves the active session under the chosen name only when the dialog reports OK.
    ''' </summary>
    Private Sub btnSaveSession_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveSession.Click
        Dim saveFrm As New FormOpenSaveSearchHistory(FormOpenSaveSearchHistory.OpenSaveSHType.save)
        saveFrm.ShowDialog()
        If saveFrm.IsOk Then
            Glob.SearchHistory.SaveActiveSession(saveFrm.selectedName)
        End If
        saveFrm.Dispose()
    End Sub
#End Region
    ''' <summary>
    ''' MarkRow(0) resets the name colour of the rows first; for citations and downloads the parent
    ''' entry named by belongTo is then shown in green.
    ''' </summary>
    Private Sub ShowBelongTo(ByVal inKey As Integer)
        If Glob.SearchHistory.SHList.ContainsKey(inKey) Then
            Dim inSHEty As SearchHistoryManager.SearchHistoryEntry = Glob.SearchHistory.SHList(inKey)
            MarkRow(0)
            If inSHEty.type = SearchHistoryManager.SearchQueryType.citation Or inSHEty.type = SearchHistoryManager.SearchQueryType.download Then
                MarkRow(inSHEty.belongTo)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Paints the name cell of the row with the given key green and every other row's name black.
    ''' </summary>
    Private Sub MarkRow(ByVal inKey As Integer)
        For Each r As IxsaLix.Controls.SipViewRow In ctrlSHList.Rows
            If r.Key = inKey Then
                r.Cells("colName").Style.ForeColor = Color.Green
            Else
                r.Cells("colName").Style.ForeColor = Color.Black
            End If
        Next
    End Sub
    ''' <summary>
    ''' Records the column under the mouse before a drag or edit begins; the drag and F2 handlers
    ''' read it.
    ''' </summary>
    Private Sub ctrlSHList_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles ctrlSHList.CellMouseDown
        lastColIdx = e.ColumnIndex
    End Sub
    ''' <summary>
    ''' Fills the drag data from the first selected row. Downloads add nothing. The name column
    ''' drags the search for cSearch entries and the result for other types, the result column
    ''' always drags the result, and any other column drags the search.
    ''' </summary>
    Private Sub ctrlSHList_PreDragDrop(ByRef data As Object, ByRef allowedEffects As System.Windows.Forms.DragDropEffects, ByVal control As Boolean, ByVal shift As Boolean, ByVal alt As Boolean) Handles ctrlSHList.PreDragDrop
        If ctrlSHList.SelectedRows.Count > 0 Then
            Try
                Dim inKey As Integer = CType(ctrlSHList.SelectedRows.Item(0), IxsaLix.Controls.SipViewRow).Key
                Dim shEntry As SearchHistoryManager.SearchHistoryEntry = Glob.SearchHistory.SHList(inKey)
                Dim showResultSet As Boolean = False
                ' The data object is created here when the caller passed none, so the later CType
                ' casts have a DataObject to work on.
                If data Is Nothing Then
                    data = New DataObject
                End If
                If Not shEntry Is Nothing Then
                    If Not shEntry.type = SearchHistoryManager.SearchQueryType.download Then
                        If lastColIdx = ctrlSHList.Columns("colName").Index Then
                            If shEntry.type = SearchHistoryManager.SearchQueryType.cSearch Then
                                showResultSet = False
                            Else
                                showResultSet = True
                            End If
                        ElseIf lastColIdx = ctrlSHList.Columns("colRes").Index Then
                            showResultSet = True
                        End If
                        If showResultSet Then
                            ' The result payload carries the result name, server table id, count
                            ' and result set data; with several rows selected it also adds a comma
                            ' list of their server tables.
                            CType(data, DataObject).SetData("noSHEntry", "1")
                            CType(data, DataObject).SetData("resultName", ctrlSHList.SelectedRows.Item(0).Cells("colRes").Value.ToString)
                            CType(data, DataObject).SetData("serverTabId", shEntry.svrTabId)
                            CType(data, DataObject).SetData("resultCount", shEntry.resultCount)
                            Glob.ResultSet.AddDataToDataObject(CType(data, DataObject), New TypeResult(shEntry.svrTabId, shEntry.svrTabId.ToString))
                            If ctrlSHList.SelectedRows.Count > 1 Then
                                CType(data, DataObject).SetData("serverTabList", GetServerTabList(ctrlSHList.SelectedRows))
                            End If
                        Else
                            ' A loaded search object is attached directly with Pms set to 4;
                            ' otherwise only the entry key is passed so the receiver can load it.
                            If shEntry.searchQueryLoaded Then
                                shEntry.searchObject.Pms = 4
                                CType(data, DataObject).SetData("searchObject", shEntry.searchObject)
                            Else
                                CType(data, DataObject).SetData("shEntryToLoad", shEntry.key)
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                ' Any failure while building the data is swallowed and the drag continues with
                ' whatever was set so far.
                Dim msg As String = ex.Message
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Rows without an entry in SHList are skipped. Server tables 5 and 9 give ",5,9", and the trim
    ''' removes the leading comma to give "5,9".
    ''' </summary>
    Private Function GetServerTabList(ByVal rows As Object) As String
        Dim lst As String = ""
        Dim tmp As String = ""
        For Each r As IxsaLix.Controls.SipViewRow In rows
            If Glob.SearchHistory.SHList.ContainsKey(r.Key) Then
                lst &= "," & Glob.SearchHistory.SHList(r.Key).svrTabId.ToString
            End If
        Next
        lst = lst.Trim(" "c, ","c, ControlChars.Cr, ControlChars.Lf)
        Return lst
    End Function
    ''' <summary>
    ''' The literal 0 receives the ByRef key, which the caller then discards.
    ''' </summary>
    Public Function IsSvrTabInList(ByVal svrTabId As Long) As Boolean
        Return IsSvrTabInList(svrTabId, 0)
    End Function
    ''' <summary>
    ''' Returns True for the first row in display order whose entry has this server table id;
    ''' outSHKey is left unchanged when there is no match.
    ''' </summary>
    Public Function IsSvrTabInList(ByVal svrTabId As Long, ByRef outSHKey As Long) As Boolean
        Dim isSvrTabIdIn As Boolean = False
        For Each r As IxsaLix.Controls.SipViewRow In ctrlSHList.Rows
            If Glob.SearchHistory.SHList.ContainsKey(r.Key) Then
                If Glob.SearchHistory.SHList(r.Key).svrTabId = svrTabId Then
                    outSHKey = r.Key
                    isSvrTabIdIn = True
                    Exit For
                End If
            End If
        Next
        Return isSvrTabIdIn
    End Function

    ''' <summary>
    ''' F2 starts a rename only when the last clicked column was the name or result column.
    ''' </summary>
    Private Sub ctrlSHList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ctrlSHList.KeyDown
        If e.KeyCode = Keys.F2 Then
            If ctrlSHList.SelectedRows.Count > 0 Then
                If (lastColIdx = ctrlSHList.Columns("colName").Index) _
                Or (lastColIdx = ctrlSHList.Columns("colRes").Index) Then
                    DoRename(ctrlSHList.SelectedRows(0), lastColIdx, False)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Chooses what to rename: the result column always renames the result, the name column renames
    ''' the search for cSearch entries and the result for other types, and downloads are never
    ''' renamed. setName False starts editing; True commits newName.
    ''' </summary>
    Private Sub DoRename(ByVal row As IxsaLix.Controls.SipViewRow, ByVal colIdx As Integer, ByVal setName As Boolean)
        Dim shEntry As SearchHistoryManager.SearchHistoryEntry = Glob.SearchHistory.SHList(row.Key)
        Dim showSearchOnly As Boolean = False
        If Not shEntry Is Nothing Then
            If Not shEntry.type = SearchHistoryManager.SearchQueryType.download Then
                If colIdx = ctrlSHList.Columns("colRes").Index Then
                    showSearchOnly = False
                ElseIf shEntry.type = SearchHistoryManager.SearchQueryType.cSearch Then
                    showSearchOnly = True
                Else
                    showSearchOnly = False
                End If
                If showSearchOnly Then
                    RenameSearch(shEntry, row, setName)
                Else
                    RenameResult(shEntry, row, setName)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Committing saves the entry's search query under newName; otherwise editing starts in the
    ''' name column.
    ''' </summary>
    Private Sub RenameSearch(ByVal shEntry As SearchHistoryManager.SearchHistoryEntry, ByVal row As IxsaLix.Controls.SipViewRow, ByVal setName As Boolean)
        If setName Then
            Glob.Search.SaveXMLSearch(shEntry.searchQuery, newName)
        Else
            StartEdit(row.Index, ctrlSHList.Columns("colName").Index)
        End If
    End Sub
    ''' <summary>
    ''' Committing creates a result from the entry's server table and count under newName through
    ''' Glob.FormResSet, then reloads that list only if it is visible.
    ''' </summary>
    Private Sub RenameResult(ByVal shEntry As SearchHistoryManager.SearchHistoryEntry, ByVal row As IxsaLix.Controls.SipViewRow, ByVal setName As Boolean)
        If setName Then
            Dim locRes As TypeResult = Nothing
            Dim server_tabID As Long = shEntry.svrTabId
            If locRes Is Nothing Then
                Glob.FormResSet.MakeNewResult(shEntry.svrTabId, shEntry.resultCount, newName)
            Else
                Glob.ResultSet.Save(newName, server_tabID, server_tabID, shEntry.resultCount)
            End If
            If Glob.FormResSet.Visible Then
                Glob.FormResSet.InitListAsync(0)
            End If
        Else
            StartEdit(row.Index, ctrlSHList.Columns("colRes").Index)
        End If
    End Sub
    ''' <summary>
    ''' The current cell is set before BeginEdit, which begins editing that cell with its text
    ''' selected.
    ''' </summary>
    Private Sub StartEdit(ByVal rowIdx As Integer, ByVal cellIdx As Integer)
        ctrlSHList.CurrentCell = ctrlSHList.Rows.ItemByIndex(rowIdx).Cells(cellIdx)
        ctrlSHList.BeginEdit(True)
    End Sub

    ''' <summary>
    ''' A non-empty edited value becomes newName and triggers the commit only when it differs from
    ''' oldName ignoring case, for example "Test" to "test" is not a rename. The cell always reverts
    ''' to oldName, so the saved search or result carries the new name, not the grid.
    ''' </summary>
    Private Sub ctrlSHList_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ctrlSHList.CellEndEdit
        If ctrlSHList.Rows.ItemByIndex(e.RowIndex).Cells(e.ColumnIndex).Value.ToString.Trim.Length > 0 Then
            newName = ctrlSHList.Rows.ItemByIndex(e.RowIndex).Cells(e.ColumnIndex).Value.ToString.Trim
            If Not oldName.Trim.ToLower.Equals(newName.Trim.ToLower) Then
                DoRename(ctrlSHList.Rows.ItemByIndex(e.RowIndex), e.ColumnIndex, True)
            End If
            ctrlSHList.Rows.ItemByIndex(e.RowIndex).Cells(e.ColumnIndex).Value = oldName
        End If
    End Sub

    ''' <summary>
    ''' Captures the text before editing so CellEndEdit can compare with it and restore it.
    ''' </summary>
    Private Sub ctrlSHList_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles ctrlSHList.CellBeginEdit
        oldName = ctrlSHList.Rows.ItemByIndex(e.RowIndex).Cells(e.ColumnIndex).Value.ToString.Trim
    End Sub

    Private Sub ctrlSHList_SubTextDoubleClick(ByVal row As IxsaLix.Controls.SipViewRow, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ctrlSHList.SubTextDoubleClick
        OpenSearch(row)
    End Sub
    ''' <summary>
    ''' Header clicks have row index -1 and are ignored; the result column shows the result and the
    ''' name column opens the search.
    ''' </summary>
    Private Sub ctrlSHList_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ctrlSHList.CellDoubleClick
        If e.RowIndex > -1 Then
            If e.ColumnIndex = ctrlSHList.Columns("colRes").Index Then
                Dim row As SearchHistoryRow = ctrlSHList.Rows.ItemByIndex(e.RowIndex)
                ShowResult(row)
            ElseIf e.ColumnIndex = ctrlSHList.Columns("colName").Index Then
                OpenSearch(ctrlSHList.Rows.ItemByIndex(e.RowIndex))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shows the row buttons only on the row with this key and hides them on all others; a missing
    ''' row exits early and any error is shown in a message box.
    ''' </summary>
    Private Sub SetButtonsVisible(ByVal key As Long)
        Try
            Dim selRow As SearchHistoryRow = ctrlSHList.Rows.Item(key)
            If selRow Is Nothing Then Exit Sub
            selRow.SetButtonsVisible(True)
            For Each act As SearchHistoryRow In ctrlSHList.Rows
                If Not act.Key = key Then
                    act.SetButtonsVisible(False)
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub OpenSearch(ByVal row As IxsaLix.Controls.SipViewRow)
        RaiseEvent EntrySelected(row.Key, SearchHistoryManager.SearchListAction.Open)
    End Sub
    ''' <summary>
    ''' EntrySelected for Show is raised on a new thread, so the caller does not wait for its
    ''' handlers.
    ''' </summary>
    Private Sub ShowResult(ByVal row As IxsaLix.Controls.SipViewRow)
        Dim t As New System.Threading.Thread(AddressOf THREAD_ShowResult)
        t.Start(row)
    End Sub
    Private Sub THREAD_ShowResult(ByVal row As IxsaLix.Controls.SipViewRow)
        RaiseEvent EntrySelected(row.Key, SearchHistoryManager.SearchListAction.Show)
    End Sub
    ''' <summary>
    ''' Every size change starts a thread that asks mResizeHandler, with 300, whether to refresh
    ''' now.
    ''' </summary>
    Private Sub FormSearchHistoryView_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        Dim rThread As New System.Threading.Thread(AddressOf HandleResize)
        rThread.Start()
    End Sub
    ''' <summary>
    ''' A form without a window handle is skipped, since Invoke needs one.
    ''' </summary>
    Private Sub HandleResize()
        Dim handleNow As Boolean = mResizeHandler.MayHandle(300)
        If Not IsHandleCreated Then Return
        Me.Invoke(New IxsaLix.Handlers.OneParameterHandler(AddressOf INVOKE_HandleResize), New Object() {handleNow})
    End Sub
    ''' <summary>
    ''' Acts only on the last selected row: when handleNow is True repainting is enabled and its
    ''' buttons refreshed, otherwise its repainting is disabled.
    ''' </summary>
    Private Sub INVOKE_HandleResize(ByVal handleNow As Boolean)
        If ctrlSHList.Rows.ContainsKey(lastRowKey) Then
            Dim selRow As SearchHistoryRow = ctrlSHList.Rows.Item(lastRowKey)
            If handleNow Then
                selRow.SetRepaintEnabled(True)
                selRow.RefreshButtons()
            Else
                selRow.SetRepaintEnabled(False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' The search runs only when the compare box produced at least one field.
    ''' </summary>
    Private Sub btnCompare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCompare.Click
        Dim csObj As IxsaLix.Types.Search.Object = txtResultSetCompare.CreateSearchObject
        If csObj.fields.Count > 0 Then
            Glob.Search.RunStdSearch(csObj)
        End If
    End Sub

    ''' <summary>
    ''' Only a single-row selection is synced through SelectRow, so multi-row selections for removal
    ''' or dragging stay untouched.
    ''' </summary>
    Private Sub ctrlSHList_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctrlSHList.SelectionChanged
        If ctrlSHList.SelectedRows.Count = 1 Then
            SelectRow(CType(ctrlSHList.SelectedRows(0), SearchHistoryRow).Key)
        End If
    End Sub

    ''' <summary>
    ''' The "1" item runs the same removal as row button 5.
    ''' </summary>
    Private Sub mContextMenu_ItemClicked(ByVal sender As Object, srcCtrl As Control, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mContextMenu.ItemClicked
        If e.ClickedItem.Name = "1" Then
            RemoveSelectedRows()
        End If
    End Sub


End Class
