Namespace Controls
''' <summary>
''' A text cell with its own drop-down menu. While the cell is editable and has items, a small arrow
''' is drawn at its right; a click on it (anywhere in the cell with DropDownList) opens the menu.
''' Choosing an item shows its text as the cell value and raises ItemSelected with the item's Name as
''' key.
''' </summary>
Public Class SipDropDownCell
    Inherits DataGridViewTextBoxCell

    Public Enum SipCellDropDownStyle
        DropDown
        DropDownList
    End Enum

    Public Event ItemSelected(ByVal sender As Object, ByVal key As Long)

    Private Const ARROW_WIDTH As Integer = 14
    Private meMenu As ContextMenuStrip = Nothing
    Private meSelectedItem As ToolStripItem = Nothing
    Private meDropDownStyle As SipCellDropDownStyle = SipCellDropDownStyle.DropDown
    Private meReadOnlyForeColor As Color = Color.Empty
    Private meMouseOnArrow As Boolean = False

    Public Property DropDownStyle() As SipCellDropDownStyle
        Get
            Return meDropDownStyle
        End Get
        Set(ByVal value As SipCellDropDownStyle)
            meDropDownStyle = value
        End Set
    End Property

    ''' <summary>
    ''' Created on first use, so cells never opened cost no menu.
    ''' </summary>
    Public ReadOnly Property dropDownMenu() As ContextMenuStrip
        Get
            If meMenu Is Nothing Then
                meMenu = New ContextMenuStrip
                meMenu.ShowImageMargin = False
                AddHandler meMenu.ItemClicked, AddressOf Menu_ItemClicked
            End If
            Return meMenu
        End Get
    End Property

    Public ReadOnly Property Items() As ToolStripItemCollection
        Get
            Return dropDownMenu.Items
        End Get
    End Property

    ''' <summary>
    ''' Setting an item also makes its text the cell value.
    ''' </summary>
    Public Property SelectedItem() As ToolStripItem
        Get
            Return meSelectedItem
        End Get
        Set(ByVal value As ToolStripItem)
            meSelectedItem = value
            If Not value Is Nothing Then Me.Value = value.Text
        End Set
    End Property

    Public Sub SelectItem(ByVal item As ToolStripItem)
        SelectedItem = item
    End Sub

    ''' <summary>
    ''' Empty means the column's ReadOnlyForeColor.
    ''' </summary>
    Public Property ReadOnlyForeColor() As Color
        Get
            If meReadOnlyForeColor.IsEmpty AndAlso TypeOf OwningColumn Is SipDropDownColumn Then Return CType(OwningColumn, SipDropDownColumn).ReadOnlyForeColor
            Return meReadOnlyForeColor
        End Get
        Set(ByVal value As Color)
            meReadOnlyForeColor = value
        End Set
    End Property

    Public ReadOnly Property MouseOnSmallArrowRect() As Boolean
        Get
            Return meMouseOnArrow
        End Get
    End Property

    Private Sub Menu_ItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs)
        SelectedItem = e.ClickedItem
        RaiseEvent ItemSelected(Me, CLng(e.ClickedItem.Name))
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As DataGridViewCellMouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim p As Point = DataGridView.PointToClient(Control.MousePosition)
        Dim r As Rectangle = DataGridView.GetCellDisplayRectangle(ColumnIndex, RowIndex, False)
        meMouseOnArrow = r.Contains(p) AndAlso p.X >= r.Right - ARROW_WIDTH
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal rowIndex As Integer)
        MyBase.OnMouseLeave(rowIndex)
        meMouseOnArrow = False
    End Sub

    Protected Overrides Sub OnMouseClick(ByVal e As DataGridViewCellMouseEventArgs)
        MyBase.OnMouseClick(e)
        If [ReadOnly] OrElse meMenu Is Nothing OrElse meMenu.Items.Count = 0 Then Exit Sub
        If meMouseOnArrow OrElse meDropDownStyle = SipCellDropDownStyle.DropDownList Then
            Dim r As Rectangle = DataGridView.GetCellDisplayRectangle(ColumnIndex, RowIndex, False)
            meMenu.Show(DataGridView, r.Left, r.Bottom)
        End If
    End Sub

    Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, ByVal rowIndex As Integer, ByVal cellState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)
        Dim isReadOnly As Boolean = [ReadOnly]
        If isReadOnly AndAlso Not ReadOnlyForeColor.IsEmpty Then
            cellStyle = New DataGridViewCellStyle(cellStyle)
            cellStyle.ForeColor = ReadOnlyForeColor
            cellStyle.SelectionForeColor = ReadOnlyForeColor
        End If
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
        If isReadOnly OrElse meMenu Is Nothing OrElse meMenu.Items.Count = 0 Then Exit Sub
        ' The arrow sits beside the first text line for top-aligned cells, else at mid height.
        Dim cx As Integer = cellBounds.Right - ARROW_WIDTH \ 2 - 1
        Dim cy As Integer = cellBounds.Top + cellBounds.Height \ 2
        If (CInt(cellStyle.Alignment) And 7) <> 0 Then cy = cellBounds.Top + cellStyle.Font.Height \ 2 + 2
        Using b As New SolidBrush(cellStyle.ForeColor)
            graphics.FillPolygon(b, New Point() {New Point(cx - 4, cy - 2), New Point(cx + 4, cy - 2), New Point(cx, cy + 2)})
        End Using
    End Sub

End Class
End Namespace
