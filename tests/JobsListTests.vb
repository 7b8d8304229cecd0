Imports System.Reflection
Imports Xunit
Imports DownloadArea
Imports IxsaLix.Controls

''' <summary>
''' Jobs 3, 10, 17 to 20 and 45 of the download area: a search or upload shows the result list in
''' the main window, then the job's button or menu item and its visible result in the list.
''' </summary>
<Collection("SipServer")>
Public Class JobsListTests
    Implements IClassFixture(Of ProfessionalHost)

    Private ReadOnly meItf As Itf

    Public Sub New(ByVal host As ProfessionalHost)
        meItf = host.Itf
    End Sub

    ''' <summary>
    ''' Opens the main window (the host's ShowDialog), runs act in it once it shows, then
    ''' closes any dialog left open and the window.
    ''' </summary>
    Private Sub InWindow(ByVal act As Action(Of FormMainOverView))
        Dim err As Exception = Nothing, sw As Stopwatch = Stopwatch.StartNew
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim f = Application.OpenForms.OfType(Of FormMainOverView).FirstOrDefault(Function(x) x.Visible)
                               If f Is Nothing AndAlso sw.Elapsed.TotalSeconds < 30 Then Return
                               t.Stop()
                               Try
                                   If f IsNot Nothing Then act(f)
                               Catch ex As Exception
                                   err = ex
                               End Try
                               For Each o In Application.OpenForms.OfType(Of Form).Where(Function(x) x.Visible AndAlso Not TypeOf x Is FormMainOverView).ToList
                                   o.Close()
                               Next
                               If f IsNot Nothing AndAlso Not f.Enabled Then
                                   If err Is Nothing Then err = New Exception("The main window was left disabled.")
                                   f.Enabled = True
                               End If
                               If f IsNot Nothing Then f.Close()
                           End Sub
        t.Start()
        meItf.ShowDialog()
        t.Dispose()
        If err IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(err).Throw()
    End Sub

    Private Shared Function Ctl(ByVal f As Control, ByVal name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    Private Shared Function List(ByVal f As Form) As SipResultList
        Return CType(Glob.ResultList, SipResultList)
    End Function

    Private Shared Function Keys(ByVal f As Form) As Long()
        Return List(f).RowsOrg.Cast(Of SipViewRow).Select(Function(r) r.Key).ToArray
    End Function

    ''' <summary>
    ''' Runs act and waits until the list it loads is built; returns the member ids in list order.
    ''' </summary>
    Private Shared Function Loaded(ByVal f As Form, ByVal act As Action) As Long()
        Dim l As SipResultList = List(f), done As Boolean = False
        Dim h As SipResultList.ResultReadStatusChangedEventHandler = Sub(st) done = done OrElse st = SipResultList.ResultReadStatus.loadListReady
        AddHandler l.ResultReadStatusChanged, h
        act()
        WaitFor(Function() done)
        RemoveHandler l.ResultReadStatusChanged, h
        Return Keys(f)
    End Function

    ''' <summary>
    ''' Clicks a menu item as the mouse does (the item's menu reports it, then its Click): path
    ''' names the item in the drop-down of the main window's button menu, and its sub items.
    ''' </summary>
    Private Shared Sub MenuClick(ByVal f As Form, ByVal menu As String, ByVal ParamArray path() As String)
        Dim b As SipDropDownButton = CType(Ctl(f, menu), SipDropDownButton)
        b.ShowDropDown()
        Dim item As ToolStripItem = b.Items(path(0))
        For i As Integer = 1 To path.Length - 1
            CType(item, ToolStripDropDownItem).ShowDropDown()
            item = CType(item, ToolStripDropDownItem).DropDownItems(path(i))
        Next
        GetType(ToolStrip).GetMethod("OnItemClicked", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(item.Owner, New Object() {New ToolStripItemClickedEventArgs(item)})
        GetType(ToolStripItem).GetMethod("HandleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(item, New Object() {1, EventArgs.Empty})
        CType(b.Items(0).Owner, ToolStripDropDown).Close()
    End Sub

    ''' <summary>
    ''' Search opens the search dialog; its full-text field gets text and its Search button is
    ''' pressed. Returns the rows of the first page once they are listed.
    ''' </summary>
    Private Shared Function Search(ByVal f As Form, ByVal text As String) As Long()
        Click(Ctl(f, "btnSrch"))
        Dim s As Form = Nothing
        WaitFor(Function()
                      s = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.GetType.Name = "FormSearch" AndAlso x.Visible)
                      Return s IsNot Nothing
                  End Function)
        CType(s.GetType.GetField("txtFullText", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(s), TextBox).Text = text
        Return Loaded(f, Sub() s.Controls.OfType(Of FlowLayoutPanel).First.Controls.OfType(Of Button).First.PerformClick())
    End Function

    ''' <summary>
    ''' Selects the rows of these members (as clicks with Ctrl would).
    ''' </summary>
    Private Shared Sub SelectRows(ByVal f As Form, ByVal ParamArray ids() As Long)
        For Each r As SipViewRow In List(f).RowsOrg
            r.Selected = ids.Contains(r.Key)
        Next
    End Sub

    Private Shared ReadOnly PUMP As Long() = {1011, 1012, 1081, 1082, 1201, 1202, 1251, 1252, 1253, 1261, 1262, 1301, 1302, 1303, 1304}

    ''' <summary>
    ''' Job 3: Search opens the search dialog; a full-text search for "pump" lists its members, and
    ''' the rows in view get their abstracts under the title in the sub text. (Without a stored sort
    ''' order the additional-field columns sort first, so 1011 with its REF-0001 is not on top.)
    ''' </summary>
    <Fact>
    Public Sub Job03_SearchShowsResultList()
        Dim ids() As Long = Nothing, subs() As String = Nothing, top As PatentMember = Nothing
        InWindow(Sub(f)
                     ids = Search(f, "pump")
                     WaitFor(Function() List(f).RowsOrg.Cast(Of IxsaLix.Controls.SipViewRow).Take(3).All(Function(r) r.SubText.Contains(Environment.NewLine & Environment.NewLine)), 10)
                     subs = List(f).RowsOrg.Cast(Of IxsaLix.Controls.SipViewRow).Select(Function(r) r.SubText).ToArray
                     List(f).GetMember(ids(0), top)
                 End Sub)
        Assert.Equal(PUMP, ids.OrderBy(Function(i) i).ToArray)
        Dim head As String = top.Title & Environment.NewLine & Environment.NewLine
        Assert.StartsWith(head, subs(0))
        Assert.True(subs(0).Length > head.Length + 20, subs(0))
    End Sub

    ''' <summary>
    ''' Job 10: a search lists its first page; Result > Next > 50 appends the next rows, and after a
    ''' new search the drop-down's Complete loads all the rest; once all are loaded, Next says nothing.
    ''' </summary>
    <Fact>
    Public Sub Job10_LoadMoreAndComplete()
        Dim counts As New List(Of Integer), max As Integer = 0, boxed As Boolean = False
        InWindow(Sub(f)
                     counts.Add(Search(f, "a").Length)
                     max = Glob.Search.resultMaxCount
                     counts.Add(Loaded(f, Sub() MenuClick(f, "ResultToolStripMenuItem", "NextToolStripMenuItem", "Next50ToolStripMenuItem")).Length)
                     counts.Add(Search(f, "a").Length)
                     counts.Add(Loaded(f, Sub() MenuClick(f, "btnSearchMore", "btnNextComplete")).Length)
                     ' With every hit loaded, the server's end-of-result answer opens no box.
                     Dim watch As New Timer With {.Interval = 100}
                     AddHandler watch.Tick, Sub()
                                                Dim box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Visible AndAlso x.Text = "Server")
                                                If box IsNot Nothing Then boxed = True : box.Close()
                                            End Sub
                     watch.Start()
                     ' Error boxes on, as the program sets them after a citation search (earlier calls may have left them off).
                     Dim shown As Boolean = Glob.Server.SimpleItf.ShowErrorWindow
                     Glob.Server.SimpleItf.ShowErrorWindow = True
                     MenuClick(f, "ResultToolStripMenuItem", "NextToolStripMenuItem", "Next50ToolStripMenuItem")
                     WaitFor(Function() boxed, 3)
                     watch.Dispose()
                     Glob.Server.SimpleItf.ShowErrorWindow = shown
                 End Sub)
        Assert.InRange(max, 51, 100)
        Assert.Equal({50, max, 50, max}, counts)
        Assert.False(boxed)
    End Sub

    ''' <summary>
    ''' Job 17: Edit > Mark as read / not relevant / unread on the marked or all displayed rows
    ''' changes their status in the list (whole families) and, through the server, in the next
    ''' search's result.
    ''' </summary>
    <Fact>
    Public Sub Job17_MarkReadUnreadNotRelevant()
        Dim read(), notRel(), again(), unread(), after() As Long, notRelItems() As String = Nothing
        InWindow(Sub(f)
                     Search(f, "pump")
                     SelectRows(f, 1081)
                     MenuClick(f, "EditToolStripMenuItem", "SetReadToolStripMenuItem", "MarkReadToolStripMenuItem")
                     read = Glob.ResultList.GetReadMemIds()
                     MenuClick(f, "EditToolStripMenuItem", "SetNotRelToolStripMenuItem", "MarkNotRelToolStripMenuItem")
                     notRel = Glob.ResultList.GetNotRelMemIds()
                     notRelItems = CType(CType(Ctl(f, "EditToolStripMenuItem"), SipDropDownButton).Items("SetNotRelToolStripMenuItem"), ToolStripMenuItem).DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Name).ToArray
                     Search(f, "pump")
                     again = Glob.ResultList.GetNotRelMemIds()
                     SelectRows(f, 1081)
                     MenuClick(f, "EditToolStripMenuItem", "SetUnReadToolStripMenuItem", "MarkUnReadToolStripMenuItem")
                     unread = Glob.ResultList.GetUnReadMemIds()
                     Search(f, "pump")
                     after = Glob.ResultList.GetReadMemIds()
                 End Sub)
        Assert.Equal({1011L, 1081, 1082}, read.OrderBy(Function(i) i).ToArray)
        Assert.Equal({1081L, 1082}, notRel.OrderBy(Function(i) i).ToArray)
        Assert.Equal({"MarkNotRelToolStripMenuItem", "MarkAllNotRelToolStripMenuItem"}, notRelItems)
        Assert.Equal({1081L, 1082}, again.OrderBy(Function(i) i).ToArray)
        Assert.Equal(PUMP.Except({1011L}), unread.OrderBy(Function(i) i).ToArray)
        Assert.Equal({1011L}, after)
    End Sub

    ''' <summary>
    ''' Job 18: Edit > Select > Marked ticks the marked rows' patents and keeps them in My patent
    ''' list; its button shows just them, pressed again the search result; Deselect > All unticks.
    ''' </summary>
    <Fact>
    Public Sub Job18_TickPatentsAndMyPatentList()
        Dim ticked(), shown(), back(), unticked() As Long
        InWindow(Sub(f)
                     If Not CType(f.GetType.GetProperty("PatSelEnabledToolStripMenuItem", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f), ToolStripMenuItem).Checked Then
                         MenuClick(f, "OptionsToolStripMenuItem", "PatSelEnabledToolStripMenuItem")
                     End If
                     Search(f, "pump")
                     SelectRows(f, 1081, 1202)
                     MenuClick(f, "EditToolStripMenuItem", "SelectToolStripMenuItem", "MarkedToolStripMenuItem")
                     ticked = List(f).CheckedKeys(0).Cast(Of Long).ToArray
                     shown = Loaded(f, Sub() Click(Ctl(f, "btnPatentSelection")))
                     back = Loaded(f, Sub() Click(Ctl(f, "btnPatentSelection")))
                     MenuClick(f, "EditToolStripMenuItem", "DeselToolStripMenuItem", "AllToolStripMenuItem1")
                     unticked = List(f).CheckedKeys(0).Cast(Of Long).ToArray
                 End Sub)
        Assert.Equal({1081L, 1202}, ticked.OrderBy(Function(i) i).ToArray)
        Assert.Equal({1081L, 1202}, shown.OrderBy(Function(i) i).ToArray)
        Assert.Equal(PUMP, back.OrderBy(Function(i) i).ToArray)
        Assert.Empty(unticked)
    End Sub

    ''' <summary>
    ''' Job 19: View > Image and Abstract off give one-line rows without abstracts (on again, tall
    ''' rows); the filter without Read hides the read patent; View > Columns hides a column.
    ''' </summary>
    <Fact>
    Public Sub Job19_ViewFilterAndColumns()
        Dim heights As New List(Of Integer), filtered() As Long = Nothing, colShown As New List(Of Boolean)
        InWindow(Sub(f)
                     Search(f, "pump")
                     Dim l As SipResultList = List(f)
                     heights.Add(l.RowsOrg(0).Height)
                     MenuClick(f, "ViewToolStripMenuItem", "ImageToolStripMenuItem")
                     Loaded(f, Sub() MenuClick(f, "ViewToolStripMenuItem", "AbstractToolStripMenuItem"))
                     heights.Add(l.RowsOrg(0).Height)
                     MenuClick(f, "ViewToolStripMenuItem", "ImageToolStripMenuItem")
                     Loaded(f, Sub() MenuClick(f, "ViewToolStripMenuItem", "AbstractToolStripMenuItem"))
                     heights.Add(l.RowsOrg(0).Height)
                     filtered = Loaded(f, Sub() MenuClick(f, "btnFilter", "btnShowRead"))
                     MenuClick(f, "btnFilter", "btnShowRead")
                     Loaded(f, Sub() Click(Ctl(f, "btnFilter")))
                     Dim inv As DataGridViewColumn = l.Columns(l.idxInv)
                     colShown.Add(inv.Visible)
                     MenuClick(f, "ViewToolStripMenuItem", "ColumnsToolStripMenuItem", "100003")
                     colShown.Add(inv.Visible)
                     MenuClick(f, "ViewToolStripMenuItem", "ColumnsToolStripMenuItem", "100003")
                     colShown.Add(inv.Visible)
                 End Sub)
        Assert.Equal({185, 50, 185}, heights)
        Assert.Equal(PUMP.Except({1011L}), filtered.OrderBy(Function(i) i).ToArray)
        Assert.Equal({True, False, True}, colShown)
    End Sub

    ''' <summary>
    ''' Result > Sort result set: moves Rank to the top with direction 1 (ascending) or 2 and OKs.
    ''' </summary>
    Private Shared Sub SortByRank(ByVal f As Form, ByVal direction As String)
        OnDialog(Of FormSortOrder)(Sub(d)
                                       Dim g As SipExtendedView = CType(Ctl(d, "lstSortOrder"), SipExtendedView)
                                       Dim r As SipViewRow = g.Rows(102)
                                       g.ClearSelection()
                                       r.Selected = True
                                       For i As Integer = 1 To 20
                                           If r.Index = 0 Then Exit For
                                           Click(Ctl(d, "btnUp"))
                                       Next
                                       Dim c As SipDropDownCell = CType(r.Cells(2), SipDropDownCell)
                                       c.SelectedItem = c.Items(direction)
                                       Click(Ctl(d, "btnOk"))
                                   End Sub)
        MenuClick(f, "ResultToolStripMenuItem", "SortOrderToolStripMenuItem")
    End Sub

    ''' <summary>
    ''' Clicks a column header of the result list: the list's CellClick handler with row -1 (Mono's
    ''' grid takes no header cell in OnCellClick).
    ''' </summary>
    Private Shared Sub HeaderClick(ByVal f As Form, ByVal col As String)
        GetType(SipResultList).GetMethod("SipResultList_CellClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(List(f), New Object() {List(f), New DataGridViewCellEventArgs(List(f).Columns(col).Index, -1)})
    End Sub

    ''' <summary>
    ''' Job 20: a click on the Rank header sorts the list by rising rank, a second click by falling
    ''' rank. Result > Sort result set: Rank moved to the top and set to Descending orders the
    ''' list by falling rank, Ascending by rising rank (the stored order is put back afterwards).
    ''' </summary>
    <Fact>
    Public Sub Job20_SortList()
        Dim byHeader(), byHeaderAgain(), desc(), asc() As Long
        Dim opts As Object = Glob.Server.Options, stored As String = opts.ValStr("ColumnSortDirection")
        InWindow(Sub(f)
                     Search(f, "pump")
                     HeaderClick(f, "colFiled")
                     HeaderClick(f, "colRank")
                     byHeader = Keys(f)
                     HeaderClick(f, "colRank")
                     byHeaderAgain = Keys(f)
                     SortByRank(f, "2")
                     desc = Keys(f)
                     SortByRank(f, "1")
                     asc = Keys(f)
                 End Sub)
        opts.ValStr("ColumnSortDirection") = stored
        opts.Upload()
        Assert.Equal(PUMP, byHeader)
        Assert.Equal(PUMP.Reverse(), byHeaderAgain)
        Assert.Equal(PUMP.Reverse(), desc)
        Assert.Equal(PUMP, asc)
    End Sub

    ''' <summary>
    ''' Job 45: Play > every 3 seconds moves the selection to the next patent; Play again stops it.
    ''' </summary>
    <Fact>
    Public Sub Job45_AutoPlay()
        Dim steps As New List(Of Integer)
        InWindow(Sub(f)
                     Search(f, "pump")
                     Dim l As SipResultList = List(f)
                     WaitFor(Function() l.SelectedRows.Count = 1)
                     steps.Add(l.SelectedRows(0).Index)
                     MenuClick(f, "btnPlay", "btnPlay3")
                     WaitFor(Function() l.SelectedRows(0).Index = 1, 10)
                     steps.Add(l.SelectedRows(0).Index)
                     Click(Ctl(f, "btnPlay"))
                     WaitFor(Function() False, 4)
                     steps.Add(l.SelectedRows(0).Index)
                 End Sub)
        Assert.Equal({0, 1, 1}, steps)
    End Sub

End Class
