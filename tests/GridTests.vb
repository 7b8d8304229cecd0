Imports IxsaLix.Controls
Imports Xunit

''' <summary>
''' The keyed grid the result and history lists are built on, its drop-down cells, and the drop-down
''' button with its check styles. Grids live on a shown form, as in the program.
''' </summary>
Public Class GridTests
    Implements IDisposable

    ''' <summary>
    ''' TestRow exposes the protected meSubTextControl, so tests can inspect the control that shows
    ''' a row's sub text.
    ''' </summary>
    Public Class TestRow
        Inherits SipViewRow
        Public ReadOnly Property SubTextBox As Control
            Get
                Return meSubTextControl
            End Get
        End Property
    End Class

    ''' <summary>
    ''' TestView makes the protected OnCellClick callable, simulating a click by column and row
    ''' index without mouse input.
    ''' </summary>
    Public Class TestView
        Inherits SipExtendedView
        Public Sub ClickCell(ByVal col As Integer, ByVal row As Integer)
            OnCellClick(New DataGridViewCellEventArgs(col, row))
        End Sub
    End Class

    Public Class TestButton
        Inherits SipToolStripDropDownButtonControl
        ''' <summary>
        ''' The mouse-down at x comes before the click because the button decides from the press
        ''' position which of its parts was hit; y is fixed at 5.
        ''' </summary>
        Public Sub ClickAt(ByVal x As Integer)
            OnMouseDown(New MouseEventArgs(MouseButtons.Left, 1, x, 5, 0))
            OnClick(EventArgs.Empty)
        End Sub
        Public ReadOnly Property MenuShown As Boolean
            Get
                Return meMenu.Visible
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Sorts rows by Key, largest first, by comparing y with x.
    ''' </summary>
    Private Class KeyDescending
        Implements IComparer
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Return CType(y, SipViewRow).Key.CompareTo(CType(x, SipViewRow).Key)
        End Function
    End Class

    ''' <summary>
    ''' The grid is docked in a shown 700x400 form, so rows and columns get real display rectangles
    ''' for the geometry checks.
    ''' </summary>
    Private ReadOnly meForm As New Form With {.Size = New Size(700, 400)}
    Private ReadOnly meView As New TestView With {.Dock = DockStyle.Fill}
    ''' <summary>
    ''' Kept in a field so a test can set a column-level property and see it on the column's cells.
    ''' </summary>
    Private ReadOnly meDdCol As New SipDropDownColumn With {.Name = "colDd"}

    ''' <summary>
    ''' Columns: 0 text, 1 check box, 2 image, 3 drop-down.
    ''' </summary>
    Public Sub New()
        meView.Columns.Add("colTxt", "Text")
        meView.Columns.Add(New DataGridViewCheckBoxColumn With {.Name = "colChk"})
        meView.Columns.Add(New SipImageColumn With {.Name = "colImg"})
        meView.Columns.Add(meDdCol)
        meForm.Controls.Add(meView)
        ' Show followed by DoEvents lets the form create its handles and lay out before a test
        ' runs; xUnit builds a new instance, and so a new form, for each test.
        meForm.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        meForm.Dispose()
    End Sub

    ''' <summary>
    ''' A user's click on a menu item: the menu's ItemClicked (PerformClick raises only the item's Click
    ''' under Mono).
    ''' </summary>
    Private Shared Sub ClickItem(ByVal item As ToolStripItem)
        ' Calls the protected ToolStrip.OnItemClicked on the item's owning strip by reflection, so
        ' ItemClicked is raised as for a real click; the item must already belong to a strip so
        ' that Owner is set.
        GetType(ToolStrip).GetMethod("OnItemClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(item.Owner, New Object() {New ToolStripItemClickedEventArgs(item)})
    End Sub

    Private Sub AddRows(ByVal ParamArray texts() As String)
        For i As Integer = 0 To texts.Length - 1
            ' Keys are the 1-based positions 1, 2, 3 and so on; every row fills all four columns
            ' with its text, an unchecked box, image value 0 and the drop-down text "x".
            meView.Rows.Add(i + 1, New Object() {texts(i), False, 0, "x"})
        Next
    End Sub

    ''' <summary>
    ''' Returns the keys in current display order, comma-separated, for example "25,10,30".
    ''' </summary>
    Private Function Keys() As String
        Dim lst As New List(Of String)
        For Each r As SipViewRow In meView.Rows
            lst.Add(r.Key.ToString)
        Next
        Return String.Join(",", lst)
    End Function

    <Fact>
    Public Sub RowsAreFoundByKeyThroughAddKeyChangeAndRemoval()
        ' Rows.Add takes a key plus either a value array with sub text, loose values, or a
        ' prepared row whose cells were built by CreateCells against this grid.
        meView.Rows.Add(10, New Object() {"a", False, 1, "x"}, "sub a")
        meView.Rows.Add(20, "b", True)
        Dim manual As New SipViewRow
        manual.CreateCells(meView, "c")
        meView.Rows.Add(30, manual)

        Assert.Equal(3, meView.Rows.Count)
        ' Rows(key) looks a row up by key and ItemByIndex by position; an unknown key and indexes
        ' out of range on either side give Nothing.
        Assert.Equal("a", meView.Rows(10).Cells(0).Value)
        Assert.Equal("sub a", meView.Rows(10).SubText)
        Assert.Equal(True, meView.Rows(20).Cells(1).Value)
        Assert.IsType(Of SipImageCell)(meView.Rows(10).Cells(2))
        Assert.Same(manual, meView.Rows(30))
        Assert.Same(manual, meView.Rows.ItemByIndex(2))
        Assert.Null(meView.Rows(99))
        Assert.Null(meView.Rows.ItemByIndex(-1))
        Assert.Null(meView.Rows.ItemByIndex(3))

        ' Changing Key on a row re-keys the lookup: the old key is gone and the new key finds the
        ' same row.
        meView.Rows(20).Key = 25
        Assert.False(meView.Rows.ContainsKey(20))
        Assert.Equal("b", meView.Rows(25).Cells(0).Value)

        ' Rows taken out through the plain collection leave the lookup; Insert brings them back.
        Dim r As SipViewRow = meView.Rows(10)
        ' RowsOrg gives the plain row collection; removing a row there also drops its key from the
        ' lookup.
        meView.RowsOrg.Remove(r)
        Assert.False(meView.Rows.ContainsKey(10))
        ' Inserting at position 1 places the row between 25 and 30 and registers key 10 again.
        meView.Rows.Insert(1, r)
        Assert.Equal("25,10,30", Keys())

        ' Remove accepts either a key or a row object.
        meView.Rows.Remove(25)
        meView.Rows.Remove(meView.Rows(30))
        Assert.Equal("10", Keys())
        meView.Rows.Clear()
        Assert.Equal(0, meView.Rows.Count)
        Assert.False(meView.Rows.ContainsKey(10))
    End Sub

    <Fact>
    Public Sub RowTypeSubTextAndItsClickFollowTheGrid()
        Dim clicked As SipViewRow = Nothing
        AddHandler meView.SubTextClick, Sub(row, e) clicked = row
        ' SetRowType makes rows added later be created as TestRow, so it must come before the Add
        ' calls for the cast on Rows(2) to work.
        meView.SetRowType(GetType(TestRow))
        meView.RowHeight = 60
        meView.ShowSubText = True
        meView.SubTextStartColumn = 0
        meView.SubTextEndColumn = 2
        ' SubTextPositionY is an offset from the row's top and SubTextHeight the box height, so
        ' the expected bounds start 20 px below the row's top and are 30 px high.
        meView.SubTextPositionY = 20
        meView.SubTextHeight = 30
        meView.Rows.Add(1, New Object() {"a", False, 0, "x"}, "first")
        meView.Rows.Add(2, New Object() {"b", False, 0, "x"}, "second")
        ' Refresh with DoEvents lets the grid paint, which positions and shows the sub text
        ' containers.
        meView.Refresh()
        Application.DoEvents()

        Dim r As TestRow = meView.Rows(2)
        Assert.Equal(60, r.Height)
        Dim box As Control = r.SubTextBox
        Assert.IsType(Of RichTextBox)(box)
        Assert.Equal("second", box.Text)
        ' The RichTextBox sits in a container whose parent is the grid, so bounds and visibility
        ' are checked on box.Parent.
        Assert.Same(meView, box.Parent.Parent)
        Assert.True(box.Parent.Visible)
        Dim rr As Rectangle = meView.GetRowDisplayRectangle(1, False)
        ' The expected width is the sum of columns 0 and 1, so SubTextEndColumn 2 names the first
        ' column the sub text does not cover.
        Assert.Equal(New Rectangle(meView.GetColumnDisplayRectangle(0, False).Left, rr.Top + 20, meView.Columns(0).Width + meView.Columns(1).Width, 30), box.Parent.Bounds)
        r.SubText = "changed"
        Assert.Equal("changed", box.Text)

        ' A click into the sub text selects its row alone and is raised with the row.
        meView.Rows(1).Selected = True
        ' The mouse-up is raised by reflection on the RichTextBox itself, at point (2,2) inside
        ' it.
        GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, New Object() {New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0)})
        Assert.Same(r, clicked)
        ' Row 1 was selected before, so only key 2 being selected afterwards shows the click
        ' replaces the selection; keys come back as Long.
        Assert.Equal(New Object() {2L}, meView.SelectedKeys.ToArray)

        meView.Rows.Clear()
        ' Clearing the rows also removes their sub text containers from the grid's controls.
        Assert.False(meView.Controls.Contains(box.Parent))
    End Sub

    <Fact>
    Public Sub SelectionAndCheckStateAreSetAndReadByKey()
        AddRows("a", "b", "c")
        ' The key list may mix Long and Integer values; both find their rows.
        meView.SelectedKeys = New ArrayList({2L, 3})
        Assert.False(meView.Rows(1).Selected)
        ' The order of selected keys is not fixed, so they are sorted before comparing.
        Dim sel As Long() = CType(meView.SelectedKeys.ToArray(GetType(Long)), Long())
        Array.Sort(sel)
        Assert.Equal({2L, 3L}, sel)

        ' CheckedKeys is indexed by column, here the check box column 1; it checks rows 1 and 3
        ' and reads back their keys as Long.
        meView.CheckedKeys(1) = New ArrayList({1, 3L})
        Assert.Equal({1L, 3L}, CType(meView.CheckedKeys(1).ToArray(GetType(Long)), Long()))

        ' AutomaticCheck toggles editable check cells only.
        meView.ClickCell(1, 1)
        Assert.Equal(True, meView.Rows(2).Cells(1).Value)
        ' Key 3 was already checked, so it keeps True when its read-only cell is clicked.
        meView.Rows(3).Cells(1).ReadOnly = True
        meView.ClickCell(1, 2)
        Assert.Equal(True, meView.Rows(3).Cells(1).Value)
        meView.AutomaticCheck = False
        ' With AutomaticCheck off, even the editable, checked box of key 1 is not toggled.
        meView.ClickCell(1, 0)
        Assert.Equal(True, meView.Rows(1).Cells(1).Value)

        ' ContentClick comes for the listed columns only.
        Dim hits As New List(Of String)
        ' Each hit is recorded as "column:key".
        AddHandler meView.ContentClick, Sub(cell, row) hits.Add(cell.ColumnIndex & ":" & row.Key)
        ' Only column 2 is listed, so the click on column 0 of the same row raises nothing.
        meView.ContentClickIndexList.Add(2)
        meView.ClickCell(2, 1)
        meView.ClickCell(0, 1)
        Assert.Equal({"2:2"}, hits.ToArray)
    End Sub

    <Fact>
    Public Sub SortingKeepsRowsFoundByKey()
        Dim sorted As Integer = 0
        ' Each of the two Sort calls raises Sorted once.
        AddHandler meView.Sorted, Sub(s, e) sorted += 1
        AddRows("b", "c", "a")
        meView.Sort(New KeyDescending)
        Assert.Equal("3,2,1", Keys())
        ' After the descending sort, key 1 is at index 2, so the key lookup follows rows to their
        ' new positions.
        Assert.Equal(2, meView.Rows(1).Index)
        ' An ascending sort on the text column orders "a", "b", "c", which are keys 3, 1 and 2.
        meView.Sort(meView.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        Assert.Equal("3,1,2", Keys())
        Assert.Equal("a", meView.Rows.ItemByIndex(0).Cells(0).Value)
        Assert.Equal(2, sorted)
    End Sub

    <Fact>
    Public Sub DropDownCellChoosesItemsByName()
        AddRows("a")
        ' The cell in column 3 is a SipDropDownCell because its column is a SipDropDownColumn.
        Dim c As SipDropDownCell = meView.Rows(1).Cells(3)
        ' Items.Add returns the item, so Name can be set inline; the numeric names come back
        ' through ItemSelected as Long.
        c.Items.Add("first").Name = "7"
        c.Items.Add("second").Name = "8"
        Dim got As Long = 0
        AddHandler c.ItemSelected, Sub(s, k) got = k
        ' Items are found by name; setting SelectedItem in code sets Value to the item's text but
        ' raises no ItemSelected, so got stays 0.
        c.SelectedItem = c.Items("7")
        Assert.Equal("first", c.Value)
        Assert.Equal(0L, got)
        ' A menu click raises ItemSelected with 8 and updates both Value and SelectedItem.
        ClickItem(c.Items("8"))
        Assert.Equal(8L, got)
        Assert.Equal("second", c.Value)
        Assert.Same(c.Items("8"), c.SelectedItem)

        ' A color set on the column is taken by the cell until the cell sets its own.
        meDdCol.ReadOnlyForeColor = Color.Gray
        Assert.Equal(Color.Gray, c.ReadOnlyForeColor)
        c.ReadOnlyForeColor = Color.Red
        Assert.Equal(Color.Red, c.ReadOnlyForeColor)
    End Sub

    ''' <summary>
    ''' Item two starts checked; item one is clicked.
    ''' </summary>
    <Theory>
    <InlineData(SipContextMenu.CheckType.CheckBox, True, True)>
    <InlineData(SipContextMenu.CheckType.RadioCheck, True, True)>
    <InlineData(SipContextMenu.CheckType.RadioButton, True, False)>
    <InlineData(SipContextMenu.CheckType.Single, True, False)>
    <InlineData(SipContextMenu.CheckType.SubMenu, False, True)>
    <InlineData(SipContextMenu.CheckType.FixedText, False, True)>
    Public Sub DropDownButtonCheckStyles(ByVal style As SipContextMenu.CheckType, ByVal oneChecked As Boolean, ByVal twoChecked As Boolean)
        ' CheckBox and RadioCheck check one beside two; RadioButton and Single move the check to
        ' one; SubMenu and FixedText leave one unchecked and two as it was.
        Dim b As New SipDropDownButton With {.ShowCheck = True, .CheckStyle = style}
        Dim one As New ToolStripMenuItem("one")
        Dim two As New ToolStripMenuItem("two") With {.Checked = True}
        b.Items.AddRange(New ToolStripItem() {one, two})
        ClickItem(one)
        Assert.Equal(oneChecked, one.Checked)
        Assert.Equal(twoChecked, two.Checked)
    End Sub

    <Fact>
    Public Sub DropDownButtonItemsSelectAndRaiseCheckClicked()
        ' With FixedText off, the caption follows the selected item.
        Dim b As New SipDropDownButton With {.ShowCheck = True, .CheckStyle = SipContextMenu.CheckType.CheckBox, .FixedText = False}
        Dim one As New ToolStripMenuItem("one") With {.Name = "1"}
        Dim two As New ToolStripMenuItem("two") With {.Name = "2"}
        Dim subItem As New ToolStripMenuItem("sub")
        two.DropDownItems.Add(subItem)
        b.Items.AddRange(New ToolStripItem() {one, two})
        Dim senders As New List(Of Object)
        AddHandler b.CheckClicked, Sub(s, e) senders.Add(s)

        ' SelectedKey is set with an Integer matched against the item names, but it reads back as
        ' the name string.
        b.SelectedKey = 2
        Assert.Equal("two", b.SelectedItem)
        Assert.Equal("two", b.Text)
        ClickItem(one)
        Assert.Equal("1", b.SelectedKey)
        Assert.Equal("one", b.Text)
        Assert.True(one.Checked)

        ' A per-item style wins; FixedText keeps the caption; ShowCheck off leaves the marks.
        b.SpecificItemCheckStyle.Add(one, SipContextMenu.CheckType.SubMenu)
        b.FixedText = True
        ClickItem(one)
        Assert.True(one.Checked)
        ' Without ShowCheck, the click neither checks two nor changes the caption, which FixedText
        ' holds, yet key "2" is still selected.
        b.ShowCheck = False
        ClickItem(two)
        Assert.False(two.Checked)
        Assert.Equal("2", b.SelectedKey)
        Assert.Equal("one", b.Text)

        ' Clicks in a sub menu are raised as well, once the menu has opened.
        b.ShowDropDown()
        Application.DoEvents()
        subItem.PerformClick()
        ' CheckClicked is raised with the clicked item for every click, whatever the style or
        ' ShowCheck.
        Assert.Equal(New Object() {one, one, two, subItem}, senders.ToArray)
    End Sub

    <Fact>
    Public Sub SplitButtonPartsAndSetChecked()
        ' Normal style splits the 80 px button into a main part and a drop-down part at its right
        ' edge.
        Dim b As New TestButton With {.DropDownStyle = SipDropDownButton.SipDropDownButtonStyle.Normal, .ShowCheck = True, .Width = 80}
        meForm.Controls.Add(b)
        b.Items.Add("one")
        Dim clicks As Integer = 0
        Dim changes As New List(Of Boolean)
        AddHandler b.Click, Sub(s, e) clicks += 1
        AddHandler b.CheckedChanged, Sub(v) changes.Add(v)

        ' At x = 10 the main part is hit: Click is raised once and Checked toggles, since
        ' ShowCheck is on.
        b.ClickAt(10)
        Assert.Equal(1, clicks)
        Assert.True(b.Checked)
        ' At x = 75 the drop-down part is hit: the menu opens and no Click is raised.
        b.ClickAt(75)
        Assert.Equal(1, clicks)
        Assert.True(b.MenuShown)

        ' The second argument decides whether CheckedChanged is raised: the first call is silent,
        ' and both later calls raise the event, the last one even though the value is unchanged.
        b.SetChecked(False, False)
        b.SetChecked(True, True)
        b.SetChecked(True, True)
        Assert.Equal({True, True}, changes.ToArray)

        ' Other styles click and open anywhere, without toggling.
        b.DropDownStyle = SipDropDownButton.SipDropDownButtonStyle.DropDown
        b.ClickAt(10)
        Assert.Equal(2, clicks)
        Assert.True(b.Checked)
    End Sub

End Class
