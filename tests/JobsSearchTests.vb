Imports System.IO
Imports System.Reflection
Imports Xunit
Imports DownloadArea

''' <summary>
''' The host of JobsSearchTests: Itf as the host makes it after its own licence check, premium (32),
''' search and download active; the databases come from the example's start. The licence flags are
''' process-wide, so the premium one is cleared again when the class is done.
''' </summary>
Public Class SearchJobsHost
    Implements IDisposable

    Public ReadOnly Itf As New DownloadArea.Itf

    Public Sub New()
        Example.Program.Start()
        ' Another class's Init left a history manager bound to its own history window: a new one
        ' is made for the windows of this Init.
        Dim glob As Object = GetType(DownloadArea.Itf).Assembly.GetType("DownloadArea.MeGlob").GetField("Glob").GetValue(Nothing)
        glob.GetType.GetField("meSearchHistory", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(glob, Nothing)
        ' A fresh host process has no licence flag set yet; the run's earlier hosts may have set some.
        LicenceInfo.LicenceInfo.IsStandard = False : LicenceInfo.LicenceInfo.IsProfessional = False : LicenceInfo.LicenceInfo.IsPortable = False
        Itf.SetInavHandle(0)
        Itf.InitUser(42, "asmith", "Alice", "Smith", "", "secret42", 1, 0, 32)
        Itf.InitLicense(True, True, True, Now.AddYears(1), Now.AddYears(1), Now.AddYears(1))
        Itf.Init(Nothing, Path.Combine((New INavOptions.Registry).GetAppDataPath, "Patents.db"), "", New SipImageDownload.Itf, True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        LicenceInfo.LicenceInfo.IsPremium = False
    End Sub

End Class

''' <summary>
''' Jobs 7, 8 and 11 to 16 of the download area from the host's start (SearchJobsHost, against the
''' server stand-in): the main window open, then the job's button, menu, drop or call and its
''' visible result.
''' </summary>
<Collection("SipServer")>
Public Class JobsSearchTests
    Implements IClassFixture(Of SearchJobsHost)

    Private Shared meItf As Itf
    Private Shared ReadOnly meDialogTimers As New List(Of Timer)

    Public Sub New(ByVal host As SearchJobsHost)
        meItf = host.Itf
    End Sub

    ''' <summary>
    ''' Opens the main window through Itf.ShowDialog (or open), runs job in it once its Load is done
    ''' and closes it; a dialog left open by a failing job is closed first.
    ''' </summary>
    Private Shared Sub InMainWindow(ByVal job As Action(Of FormMainOverView), Optional ByVal open As Func(Of Boolean) = Nothing)
        Dim err As Exception = Nothing
        Dim loaded As Boolean = False, done As Boolean = False
        Dim f As FormMainOverView = Glob.FormOverView
        Dim onLoad As EventHandler = Sub() loaded = True
        Dim sw As Stopwatch = Stopwatch.StartNew
        ' Load may open dialogs of its own (the host's citation search); the job waits for its end.
        ' The timer keeps ticking until the dialog has ended: Mono's modal loop only sees the close
        ' when a message wakes it.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               If done AndAlso f.Visible AndAlso sw.Elapsed.TotalSeconds > 10 Then
                                   ' A window left disabled by a dialog refuses to close: fail, not hang.
                                   If err Is Nothing Then err = New InvalidOperationException("The main window did not close; enabled: " & f.Enabled)
                                   f.Enabled = True
                                   f.Close()
                               End If
                               If done OrElse Not f.Visible OrElse Not (loaded OrElse sw.Elapsed.TotalSeconds > 30) Then Return
                               done = True
                               Try
                                   job(f)
                               Catch ex As Exception
                                   err = ex
                               End Try
                               For Each d As Form In Application.OpenForms.Cast(Of Form).ToArray
                                   If d IsNot f AndAlso d.Modal Then d.Close()
                               Next
                               sw.Restart()
                               f.Close()
                           End Sub
        AddHandler f.Load, onLoad
        t.Start()
        If open Is Nothing Then meItf.ShowDialog() Else open()
        t.Dispose()
        RemoveHandler f.Load, onLoad
        ' Dialogs the job waited for in vain are not waited for by the next test.
        meDialogTimers.ForEach(Sub(x) x.Dispose())
        meDialogTimers.Clear()
        If err IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(err).Throw()
    End Sub

    ''' <summary>
    ''' Runs act on the next visible form of type T (a modal dialog the job opens); gives up after 30 s
    ''' or when the main window closes.
    ''' </summary>
    Private Shared Sub OnDialog(Of T As Form)(ByVal act As Action(Of T))
        Dim sw As Stopwatch = Stopwatch.StartNew
        Dim tm As New Timer With {.Interval = 100}
        meDialogTimers.Add(tm)
        AddHandler tm.Tick, Sub()
                                Dim d = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible)
                                If d Is Nothing AndAlso sw.Elapsed.TotalSeconds < 30 Then Return
                                tm.Stop()
                                tm.Dispose()
                                If d IsNot Nothing Then act(d)
                            End Sub
        tm.Start()
    End Sub

    ''' <summary>
    ''' Raises a control's event through its On... method, as Windows Forms does on user input.
    ''' </summary>
    Private Shared Sub Raise(ByVal c As Control, ByVal method As String, ByVal e As EventArgs)
        c.GetType.GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {e.GetType}, Nothing).Invoke(c, New Object() {e})
    End Sub

    ''' <summary>
    ''' Chooses a menu item as a mouse click does (ToolStripItem.PerformClick under Mono raises no
    ''' ItemClicked).
    ''' </summary>
    Private Shared Sub ChooseItem(ByVal menu As ToolStrip, ByVal name As String)
        GetType(ToolStrip).GetMethod("OnItemClicked", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(menu, New Object() {New ToolStripItemClickedEventArgs(menu.Items(name))})
    End Sub

    ''' <summary>
    ''' A menu item a form keeps in a field of that name.
    ''' </summary>
    Private Shared Function Item(ByVal f As Form, ByVal name As String) As ToolStripItem
        Return f.GetType.GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)
    End Function

    Private Shared Function Ctl(ByVal f As Control, ByVal name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    ''' <summary>
    ''' The member ids the result list shows once it has loaded and done accepts them (else those
    ''' read last when 30 s have passed).
    ''' </summary>
    Private Shared Function Shown(ByVal done As Func(Of Long(), Boolean)) As Long()
        Dim ids() As Long = {}
        ' While the threads of the list still swap its members, reading them may fail.
        WaitFor(Function()
                    Try
                        If Glob.ResultList.IsLoading Then Return False
                        ids = CType(Glob.ResultList.GetVisibleMemIds(), Long()).OrderBy(Function(i) i).ToArray
                        Return done(ids)
                    Catch ex As NullReferenceException
                        Return False
                    End Try
                End Function)
        Return ids
    End Function

    Private Shared Function Shown(ByVal ParamArray expected() As Long) As Long()
        Return Shown(Function(ids) ids.SequenceEqual(expected))
    End Function

    ''' <summary>
    ''' Searches the numbers typed into the main window's number box.
    ''' </summary>
    Private Shared Function SearchNumbers(ByVal f As FormMainOverView, ByVal numbers As String, ByVal ParamArray expected() As Long) As Long()
        Ctl(f, "txtPatNo").Text = numbers
        Click(Ctl(f, "btnSrchPatNo"))
        Return Shown(expected)
    End Function

    ''' <summary>
    ''' The history entry whose query holds text, the latest of them.
    ''' </summary>
    Private Shared Function HistoryKey(ByVal text As String) As Long
        Dim key As Long = 0, t As Date = Date.MinValue
        For Each e In Glob.SearchHistory.SHList.Values
            If CStr(e.searchQuery).Contains(text) AndAlso e.timeStamp > t Then
                key = e.key
                t = e.timeStamp
            End If
        Next
        Return key
    End Function

    ''' <summary>
    ''' Job 7: "Patent number" opens the number dialog; its numbers are searched and listed.
    ''' </summary>
    <Fact>
    Public Sub PatentNumberSearchListsTheNumbers()
        Dim ids() As Long = Nothing
        InMainWindow(Sub(f)
                         OnDialog(Of FormSearchPatentNumber)(Sub(d)
                                                                 Ctl(d, "txtPatNo").Text = "DE102011104231A1; EP3103517A1"
                                                                 Click(Ctl(d, "btnOk"))
                                                             End Sub)
                         Click(Ctl(f, "btnPatNo"))
                         ids = Shown(1011, 1022)
                     End Sub)
        Assert.Equal(New Long() {1011, 1022}, ids)
    End Sub

    ''' <summary>
    ''' Job 8: the host's Itf.SearchCitation loads its members, opens the citation dialog on them and
    ''' lists the documents citing them ("Citing documents", level 1), without the starting member.
    ''' </summary>
    <Fact>
    Public Sub CitationSearchListsCitingDocuments()
        Dim ids() As Long = Nothing
        OnDialog(Of FormSearchCitation)(Sub(d)
                                            CType(Ctl(d, "chkCitedBy"), CheckBox).Checked = False
                                            Click(Ctl(d, "btnOK"))
                                        End Sub)
        Dim mems As New Microsoft.VisualBasic.Collection From {1011L}
        InMainWindow(Sub(f) ids = Shown(Function(x) x.Length > 1), Function() meItf.SearchCitation(mems, False, False))
        Assert.Contains(1031L, ids)
        Assert.Contains(1032L, ids)
        Assert.Contains(1283L, ids)
        Assert.DoesNotContain(1011L, ids)
        ' Shown again from the history, an entry without a selection mask clears the form's ticked boxes.
        Glob.Search.SetCitationForm(New SearchHistoryManager.SearchCitationEntry(0, 0, True, False, False, False, 0, 0, 0, {1011L}))
        Dim mask As Integer = Glob.FormCitation.SelMask
        Glob.FormCitation.SelMask = 31
        Assert.Equal(0, mask)
    End Sub

    ''' <summary>
    ''' A history entry loaded from the server whose stored query names its result set &lt;none&gt; (not
    ''' XML) is read with the name repaired.
    ''' </summary>
    <Fact>
    Public Sub HistoryRepairsAStoredQueryWithoutResultName()
        Dim x As New IxsaLix.Data.XML.Manager
        x.AddTable("shEntry")
        x.AddField("searchQuery")
        x.AddNew()
        x.Value("searchQuery") = "<q><sveresname><none></sveresname></q>"
        Dim e As New SearchHistoryManager.SearchHistoryEntry With {.type = SearchHistoryManager.SearchQueryType.patNo}
        Glob.SearchHistory.SetShEtySearchQuery(e, x.Source)
        Assert.Equal("<q><sveresname>none</sveresname></q>", e.searchQuery)
    End Sub

    ''' <summary>
    ''' Job 11: each search leaves a history row; the row's action drop-down reruns an earlier one.
    ''' </summary>
    <Fact>
    Public Sub HistoryRerunsAnEarlierSearch()
        Dim second() As Long = Nothing, again() As Long = Nothing, menuShown As Boolean
        InMainWindow(Sub(f)
                         SearchNumbers(f, "DE102011104231A1", 1011)
                         second = SearchNumbers(f, "EP3103517A1", 1022)
                         Click(Ctl(f, "btnSearchHistory"))
                         Dim h As Form = Glob.FormSearchHistory
                         Dim grid As IxsaLix.Controls.SipExtendedView = Ctl(h, "ctrlSHList")
                         Assert.True(WaitFor(Function() h.Visible AndAlso grid.Columns("colAction").Visible))
                         Dim row As IxsaLix.Controls.SipViewRow = grid.Rows.Item(HistoryKey("102011104231"))
                         Dim cell As IxsaLix.Controls.SipDropDownCell = row.Cells("colAction")
                         Dim r As Rectangle = grid.GetCellDisplayRectangle(cell.ColumnIndex, row.Index, False)
                         Raise(grid, "OnCellMouseClick", New DataGridViewCellMouseEventArgs(cell.ColumnIndex, row.Index, 5, 5, New MouseEventArgs(MouseButtons.Left, 1, r.X + 5, r.Y + 5, 0)))
                         menuShown = cell.dropDownMenu.Visible
                         ChooseItem(cell.dropDownMenu, "2")
                         again = Shown(1011)
                         h.Hide()
                     End Sub)
        Assert.Equal(New Long() {1022}, second)
        Assert.True(menuShown)
        Assert.Equal(New Long() {1011}, again)
    End Sub

    ''' <summary>
    ''' The row of the session list showing name.
    ''' </summary>
    Private Shared Function SessionRow(ByVal d As FormOpenSaveSearchHistory, ByVal name As String) As DataGridViewRow
        Return CType(Ctl(d, "lstSessions"), DataGridView).Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) CStr(r.Cells(0).Value) = name)
    End Function

    ''' <summary>
    ''' Job 12: the history is saved as a named session, cleared, renamed and opened again, written
    ''' out as the search report (a text file; Process.Start has no program to open it with here)
    ''' and at last deleted.
    ''' </summary>
    <Fact>
    Public Sub HistorySessionIsSavedReopenedReportedAndDeleted()
        Dim cleared As Integer = -1, reopened, deleted As Boolean, report As String = ""
        Dim tmp As String = (New INavOptions.TempDirectory).Directory
        Dim before = Directory.GetFiles(tmp, "*.txt")
        InMainWindow(Sub(f)
                         SearchNumbers(f, "JP2011105021A", 1012)
                         Click(Ctl(f, "btnSearchHistory"))
                         Dim h As Form = Glob.FormSearchHistory
                         Dim grid As DataGridView = Ctl(h, "ctrlSHList")
                         Assert.True(WaitFor(Function() h.Visible))
                         OnDialog(Of FormOpenSaveSearchHistory)(Sub(d)
                                                                    Ctl(d, "txtName").Text = "Pumps review"
                                                                    Click(Ctl(d, "btnOk"))
                                                                End Sub)
                         Item(h, "btnSaveSession").PerformClick()
                         Item(h, "btnClearSession").PerformClick()
                         cleared = grid.Rows.Count
                         OnDialog(Of FormOpenSaveSearchHistory)(Sub(d)
                                                                    Dim l As DataGridView = Ctl(d, "lstSessions")
                                                                    l.CurrentCell = SessionRow(d, "Pumps review").Cells(0)
                                                                    l.BeginEdit(True)
                                                                    l.EditingControl.Text = "Pump study"
                                                                    l.EndEdit()
                                                                    l.CurrentCell = SessionRow(d, "Pump study").Cells(0)
                                                                    Click(Ctl(d, "btnOk"))
                                                                End Sub)
                         Item(h, "btnOpenSession").PerformClick()
                         reopened = WaitFor(Function() grid.Rows.Count = 1)
                         Try
                             Item(h, "btnReport").PerformClick()
                         Catch ex As ComponentModel.Win32Exception
                         End Try
                         report = String.Concat(Directory.GetFiles(tmp, "*.txt").Except(before).Select(Function(x) File.ReadAllText(x)))
                         Item(h, "btnClearSession").PerformClick()
                         OnDialog(Of FormOpenSaveSearchHistory)(Sub(d)
                                                                    CType(Ctl(d, "lstSessions"), DataGridView).CurrentCell = SessionRow(d, "Pump study").Cells(0)
                                                                    OnDialog(Of IxsaLix.Forms.DialogBox)(Sub(b) Click(b.Buttons.Yes))
                                                                    Click(Ctl(d, "btnDelete"))
                                                                    deleted = SessionRow(d, "Pump study") Is Nothing
                                                                    Click(Ctl(d, "btnCancel"))
                                                                End Sub)
                         Item(h, "btnOpenSession").PerformClick()
                         h.Hide()
                     End Sub)
        Assert.Equal(0, cleared)
        Assert.True(reopened)
        Assert.Contains("JP 2011105021 A", report)
        Assert.Contains("------------------", report)
        Assert.True(deleted)
    End Sub

    ''' <summary>
    ''' Job 13: the history window's compare box combines earlier results by their R numbers, a bracket
    ''' after an operator too, into a new search.
    ''' </summary>
    <Fact>
    Public Sub HistoryCombinesEarlierResults()
        Dim ids() As Long = Nothing
        InMainWindow(Sub(f)
                         SearchNumbers(f, "DE102011104231A1; EP3103517A1; JP2011105021A", 1011, 1012, 1022)
                         Dim all As Long = Glob.SearchHistory.SHList(HistoryKey("2011105021")).idx
                         SearchNumbers(f, "EP3103517A1", 1022)
                         Dim one As Long = Glob.SearchHistory.SHList(HistoryKey("3103517")).idx
                         Click(Ctl(f, "btnSearchHistory"))
                         Dim h As Form = Glob.FormSearchHistory
                         Assert.True(WaitFor(Function() h.Visible))
                         Ctl(h, "txtResultSetCompare").Text = "R" & all & " not (R" & one & ")"
                         Click(Ctl(h, "btnCompare"))
                         ids = Shown(1011, 1012)
                         h.Hide()
                     End Sub)
        Assert.Equal(New Long() {1011, 1012}, ids)
    End Sub

    ''' <summary>
    ''' Job 13 with a result named twice, each time in its place, and with two results side by side
    ''' after an "or": those two are joined by the default "and", not by the earlier "or".
    ''' </summary>
    <Fact>
    Public Sub HistoryCombinesResultsNamedTwiceOrSideBySide()
        Dim twice() As Long = Nothing, sideBySide() As Long = Nothing
        InMainWindow(Sub(f)
                         SearchNumbers(f, "DE102011104231A1; EP3103517A1; JP2011105021A", 1011, 1012, 1022)
                         Dim all As Long = Glob.SearchHistory.SHList(HistoryKey("2011105021")).idx
                         SearchNumbers(f, "EP3103517A1", 1022)
                         Dim one As Long = Glob.SearchHistory.SHList(HistoryKey("3103517")).idx
                         SearchNumbers(f, "JP2011105021A", 1012)
                         Dim jp As Long = Glob.SearchHistory.SHList(HistoryKey("2011105021")).idx
                         Click(Ctl(f, "btnSearchHistory"))
                         Dim h As Form = Glob.FormSearchHistory
                         Assert.True(WaitFor(Function() h.Visible))
                         Ctl(h, "txtResultSetCompare").Text = "(R" & all & " not R" & one & ") or R" & one
                         Click(Ctl(h, "btnCompare"))
                         twice = Shown(1011, 1012, 1022)
                         Ctl(h, "txtResultSetCompare").Text = "R" & one & " or R" & jp & " R" & all
                         Click(Ctl(h, "btnCompare"))
                         sideBySide = Shown(1012, 1022)
                         h.Hide()
                     End Sub)
        Assert.Equal(New Long() {1011, 1012, 1022}, twice)
        Assert.Equal(New Long() {1012, 1022}, sideBySide)
    End Sub

    ''' <summary>
    ''' Saves the result of the latest history entry whose query holds text as the result set name:
    ''' F2 on its R number in the history window, the name typed in.
    ''' </summary>
    Private Shared Sub SaveFromHistory(ByVal f As FormMainOverView, ByVal text As String, ByVal name As String)
        Click(Ctl(f, "btnSearchHistory"))
        Dim h As Form = Glob.FormSearchHistory
        Dim grid As IxsaLix.Controls.SipExtendedView = Ctl(h, "ctrlSHList")
        Assert.True(WaitFor(Function() h.Visible))
        Dim cell As DataGridViewCell = grid.Rows.Item(HistoryKey(text)).Cells("colRes")
        grid.CurrentCell = cell
        Raise(grid, "OnCellMouseDown", New DataGridViewCellMouseEventArgs(cell.ColumnIndex, cell.RowIndex, 1, 1, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
        Raise(grid, "OnKeyDown", New KeyEventArgs(Keys.F2))
        grid.EditingControl.Text = name
        grid.EndEdit()
        h.Hide()
    End Sub

    ''' <summary>
    ''' Opens "Manage result sets" and makes the set called name the current row (once the list,
    ''' read in the background, shows it); Nothing if it does not.
    ''' </summary>
    Private Shared Function ManageResultSets(ByVal f As FormMainOverView, ByVal name As String) As Form
        Item(f, "ResultSetToolStripMenuItem").PerformClick()
        Dim r As Form = Glob.FormResSet
        Dim lst As DataGridView = Ctl(r, "lstResults")
        Dim row As DataGridViewRow = Nothing
        If Not WaitFor(Function()
                           row = lst.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(x) CStr(x.Cells("colName").Value) = name)
                           Return row IsNot Nothing
                       End Function) Then Return Nothing
        lst.CurrentCell = row.Cells("colName")
        Return r
    End Function

    ''' <summary>
    ''' Job 14: a result in the history is saved as a result set by renaming it (F2 on its R
    ''' number); "Manage result sets" lists it and opens it into the result list.
    ''' </summary>
    <Fact>
    Public Sub ResultSetIsSavedFromHistoryAndOpened()
        Dim ids() As Long = Nothing
        InMainWindow(Sub(f)
                         SearchNumbers(f, "DE102012108462A1; DE102012112693U1", 1021, 1031)
                         SaveFromHistory(f, "102012108462", "Gear pumps")
                         SearchNumbers(f, "EP3103517A1", 1022)
                         Dim r As Form = ManageResultSets(f, "Gear pumps")
                         Assert.NotNull(r)
                         Click(Ctl(r, "btnOpen"))
                         ids = Shown(1021, 1031)
                         r.Hide()
                     End Sub)
        Assert.Equal(New Long() {1021, 1031}, ids)
    End Sub

    ''' <summary>
    ''' Job 15: numbers dropped as text on a loaded result list are searched, and the dialog that
    ''' follows combines both results (AND).
    ''' </summary>
    <Fact>
    Public Sub DroppedResultIsCombinedWithTheLoadedOne()
        Dim ids() As Long = Nothing
        InMainWindow(Sub(f)
                         SearchNumbers(f, "DE102011104231A1; DE102012108462A1", 1011, 1021)
                         OnDialog(Of FormCompareResultSet)(Sub(d) Click(Ctl(d, "btnAND")))
                         Raise(Ctl(f, "ctrlDwnldLst"), "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.Text, "DE102011104231A1; EP3103517A1"), 0, 10, 10, DragDropEffects.Copy, DragDropEffects.Copy))
                         ids = Shown(1011)
                     End Sub)
        Assert.Equal(New Long() {1011}, ids)
    End Sub

    ''' <summary>
    ''' Job 16: "Publish" on a saved result set adds a user by name and gives him read access; the
    ''' dialog shows it when opened again. His name entered a second time adds no second row.
    ''' </summary>
    <Fact>
    Public Sub ResultSetIsPublishedToAnotherUser()
        Dim right As String = Nothing, rows As Integer = -1
        InMainWindow(Sub(f)
                         SearchNumbers(f, "DE102012112693U1; EP3103517A1", 1022, 1031)
                         SaveFromHistory(f, "102012112693", "Shared pumps")
                         Dim r As Form = ManageResultSets(f, "Shared pumps")
                         Assert.NotNull(r)
                         OnDialog(Of FormPublishResultSet)(Sub(d)
                                                               Dim l As IxsaLix.Controls.SipExtendedView = Ctl(d, "lstOrgUsrLst")
                                                               Raise(l, "OnCellClick", New DataGridViewCellEventArgs(0, l.Rows.Item(-99).Index))
                                                               l.EditingControl.Text = "bjones"
                                                               l.EndEdit()
                                                               ChooseItem(CType(l.Rows.Item(43).Cells("colPms"), IxsaLix.Controls.SipDropDownCell).dropDownMenu, "1")
                                                               ' The same name again adds no second row.
                                                               Raise(l, "OnCellClick", New DataGridViewCellEventArgs(0, l.Rows.Item(-99).Index))
                                                               l.EditingControl.Text = "bjones"
                                                               l.EndEdit()
                                                               rows = l.Rows.Cast(Of IxsaLix.Controls.SipViewRow).Count(Function(x) x.Key = 43)
                                                               d.Close()
                                                           End Sub)
                         Click(Ctl(r, "btnPublish"))
                         OnDialog(Of FormPublishResultSet)(Sub(d)
                                                               Dim l As IxsaLix.Controls.SipExtendedView = Ctl(d, "lstOrgUsrLst")
                                                               If l.Rows.ContainsKey(43) Then right = CStr(l.Rows.Item(43).Cells("colPms").Value)
                                                               d.Close()
                                                           End Sub)
                         Click(Ctl(r, "btnPublish"))
                         r.Hide()
                     End Sub)
        Assert.Equal(1, rows)
        Assert.Equal("read", right)
    End Sub

End Class
