Namespace Controls
''' <summary>
''' A DataGridView whose rows (SipViewRow) carry a Long key and may show a sub text below their
''' cells. Rows is the keyed collection; RowsOrg gives the grid's own rows.
''' </summary>
Public Class SipExtendedView
    Inherits DataGridView

    Public Event SubTextClick(ByVal row As SipViewRow, ByVal e As MouseEventArgs)
    Public Event SubTextDoubleClick(ByVal row As SipViewRow, ByVal e As MouseEventArgs)
    ''' <summary>
    ''' Raised on a click into a row cell of a column listed in ContentClickIndexList.
    ''' </summary>
    Public Event ContentClick(ByVal cell As DataGridViewCell, ByVal row As SipViewRow)
    ''' <summary>
    ''' Raised when the mouse drags from a row; handlers fill data (a DataObject) and may change the
    ''' effects. Nothing in data cancels the drag.
    ''' </summary>
    Public Event PreDragDrop(ByRef data As Object, ByRef allowedEffects As DragDropEffects, ByVal control As Boolean, ByVal shift As Boolean, ByVal alt As Boolean)

    Private Shared ReadOnly VARIANT_COLOR As Color = Color.FromArgb(245, 245, 245)
    Private meRows As SipViewRowCollection
    Private meInitDone As Boolean = False
    Private meAutoResizeCols As Boolean = False
    Private meResizeColumn As Integer = -1
    Private meResizing As Boolean = False
    Private meAutomaticCheck As Boolean = True
    Private meBorderColor As Color = Color.Empty
    Private meColorGradientSelection As Boolean = False
    Private meSelectionColor As Color = Color.Empty
    Private meRowHeight As Integer = 0
    Private meShowSubText As Boolean = False
    Private meSubTextStartColumn As Integer = 0
    Private meSubTextEndColumn As Integer = 0
    Private meSubTextPositionY As Integer = 0
    Private meSubTextHeight As Integer = 0
    Private meSubTextMultiline As Boolean = False
    Private meVariantRowMarking As Boolean = False
    Private meContentClickIndexList As New List(Of Integer)
    ''' <summary>
    ''' Rows whose sub text panel was placed by the last layout pass.
    ''' </summary>
    Private meShownSubTexts As New List(Of SipViewRow)
    Private meDragBox As Rectangle = Rectangle.Empty

    Public Sub New()
        meRows = New SipViewRowCollection(Me)
        RowTemplate = New SipViewRow
        ' Keyed rows only come from Rows.Add; a keyless new-row line would not fit.
        AllowUserToAddRows = False
    End Sub

    ''' <summary>
    ''' Gives every row RowHeight, fits the resize column and repaints. Call it after changing the
    ''' row or sub text settings.
    ''' </summary>
    Public Overridable Sub Init()
        If meRowHeight > 0 Then
            For Each r As DataGridViewRow In RowsOrg
                r.Height = meRowHeight
            Next
        End If
        ResizeCols()
        meInitDone = True
        Invalidate()
    End Sub

    Public ReadOnly Property initDone() As Boolean
        Get
            Return meInitDone
        End Get
    End Property

    Public Shadows ReadOnly Property Rows() As SipViewRowCollection
        Get
            Return meRows
        End Get
    End Property

    Public ReadOnly Property RowsOrg() As DataGridViewRowCollection
        Get
            Return MyBase.Rows
        End Get
    End Property

    ''' <summary>
    ''' Rows created by Rows.Add(key, ...) are of this SipViewRow type.
    ''' </summary>
    Public Sub SetRowType(ByVal rowType As Type)
        meRows.RowType = rowType
        RowTemplate = CType(Activator.CreateInstance(rowType), DataGridViewRow)
    End Sub

    Public Sub ClearList()
        meRows.Clear()
    End Sub

    Public Sub ScrollToRow(ByVal index As Integer)
        If index >= 0 AndAlso index < RowCount Then FirstDisplayedScrollingRowIndex = index
    End Sub

    ''' <summary>
    ''' The first shown row; setting it scrolls there.
    ''' </summary>
    Public Property ScrollPosition() As Integer
        Get
            Return Math.Max(FirstDisplayedScrollingRowIndex, 0)
        End Get
        Set(ByVal value As Integer)
            ScrollToRow(value)
        End Set
    End Property

    ''' <summary>
    ''' Keys of the selected rows; setting selects exactly the rows with these keys.
    ''' </summary>
    Public Property SelectedKeys() As ArrayList
        Get
            Dim lst As New ArrayList
            For Each r As DataGridViewRow In SelectedRows
                If TypeOf r Is SipViewRow Then lst.Add(CType(r, SipViewRow).Key)
            Next
            Return lst
        End Get
        Set(ByVal value As ArrayList)
            Dim keys As HashSet(Of Long) = ToKeySet(value)
            For Each r As SipViewRow In meRows
                r.Selected = keys.Contains(r.Key)
            Next
        End Set
    End Property

    ''' <summary>
    ''' Keys of the rows whose cell in that column holds True; setting checks exactly the rows with
    ''' these keys.
    ''' </summary>
    Public Property CheckedKeys(ByVal columnIndex As Integer) As ArrayList
        Get
            Dim lst As New ArrayList
            For Each r As SipViewRow In meRows
                If TypeOf r.Cells(columnIndex).Value Is Boolean AndAlso CBool(r.Cells(columnIndex).Value) Then lst.Add(r.Key)
            Next
            Return lst
        End Get
        Set(ByVal value As ArrayList)
            Dim keys As HashSet(Of Long) = ToKeySet(value)
            For Each r As SipViewRow In meRows
                r.Cells(columnIndex).Value = keys.Contains(r.Key)
            Next
        End Set
    End Property

    Private Shared Function ToKeySet(ByVal values As ArrayList) As HashSet(Of Long)
        Dim keys As New HashSet(Of Long)
        If Not values Is Nothing Then
            For Each v As Object In values
                keys.Add(CLng(v))
            Next
        End If
        Return keys
    End Function

    ''' <summary>
    ''' Column indexes whose cell clicks raise ContentClick.
    ''' </summary>
    Public ReadOnly Property ContentClickIndexList() As List(Of Integer)
        Get
            Return meContentClickIndexList
        End Get
    End Property

    ''' <summary>
    ''' True: a click on an editable check box cell toggles it.
    ''' </summary>
    Public Property AutomaticCheck() As Boolean
        Get
            Return meAutomaticCheck
        End Get
        Set(ByVal value As Boolean)
            meAutomaticCheck = value
        End Set
    End Property

    ''' <summary>
    ''' With AutoResizeCols the column ResizeColumn takes the width the other visible columns leave.
    ''' </summary>
    Public Property AutoResizeCols() As Boolean
        Get
            Return meAutoResizeCols
        End Get
        Set(ByVal value As Boolean)
            meAutoResizeCols = value
            ResizeCols()
        End Set
    End Property

    Public Property ResizeColumn() As Integer
        Get
            Return meResizeColumn
        End Get
        Set(ByVal value As Integer)
            meResizeColumn = value
            ResizeCols()
        End Set
    End Property

    Public Property BorderColor() As Color
        Get
            Return meBorderColor
        End Get
        Set(ByVal value As Color)
            meBorderColor = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Selected rows are filled with a vertical gradient from white to the selection colour.
    ''' </summary>
    Public Property ColorGradientSelection() As Boolean
        Get
            Return meColorGradientSelection
        End Get
        Set(ByVal value As Boolean)
            meColorGradientSelection = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Background of selected rows and their sub texts; empty keeps the cell styles' colour.
    ''' </summary>
    Public Property selectionColor() As Color
        Get
            Return meSelectionColor
        End Get
        Set(ByVal value As Color)
            meSelectionColor = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Every second row gets a light grey background.
    ''' </summary>
    Public Property VariantRowMarking() As Boolean
        Get
            Return meVariantRowMarking
        End Get
        Set(ByVal value As Boolean)
            meVariantRowMarking = value
            AlternatingRowsDefaultCellStyle.BackColor = If(value, VARIANT_COLOR, Color.Empty)
        End Set
    End Property

    ''' <summary>
    ''' Height of rows added from now on; Init applies it to all rows.
    ''' </summary>
    Public Property RowHeight() As Integer
        Get
            Return meRowHeight
        End Get
        Set(ByVal value As Integer)
            meRowHeight = value
            If value > 0 Then RowTemplate.Height = value
        End Set
    End Property

    Public Property ShowSubText() As Boolean
        Get
            Return meShowSubText
        End Get
        Set(ByVal value As Boolean)
            meShowSubText = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The sub text spans the columns from SubTextStartColumn up to, not including, SubTextEndColumn.
    ''' </summary>
    Public Property SubTextStartColumn() As Integer
        Get
            Return meSubTextStartColumn
        End Get
        Set(ByVal value As Integer)
            meSubTextStartColumn = value
            Invalidate()
        End Set
    End Property

    Public Property SubTextEndColumn() As Integer
        Get
            Return meSubTextEndColumn
        End Get
        Set(ByVal value As Integer)
            meSubTextEndColumn = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Offset of the sub text from the row top.
    ''' </summary>
    Public Property SubTextPositionY() As Integer
        Get
            Return meSubTextPositionY
        End Get
        Set(ByVal value As Integer)
            meSubTextPositionY = value
            Invalidate()
        End Set
    End Property

    Public Property SubTextHeight() As Integer
        Get
            Return meSubTextHeight
        End Get
        Set(ByVal value As Integer)
            meSubTextHeight = value
            Invalidate()
        End Set
    End Property

    Public Property SubTextMultiline() As Boolean
        Get
            Return meSubTextMultiline
        End Get
        Set(ByVal value As Boolean)
            meSubTextMultiline = value
            Invalidate()
        End Set
    End Property

#Region "Sub texts"
    ''' <summary>
    ''' A sub text click selects its row (added to the selection with Ctrl) before SubTextClick.
    ''' </summary>
    Friend Sub OnSubTextClick(ByVal row As SipViewRow, ByVal e As MouseEventArgs, ByVal isDouble As Boolean)
        If isDouble Then
            RaiseEvent SubTextDoubleClick(row, e)
        Else
            If (ModifierKeys And Keys.Control) = 0 Then ClearSelection()
            row.Selected = True
            RaiseEvent SubTextClick(row, e)
        End If
    End Sub

    ''' <summary>
    ''' Places the sub text panels of the displayed rows over their columns and hides all others.
    ''' Runs after each paint, so scrolling, sizing and sorting are followed.
    ''' </summary>
    Private Sub LayoutSubTexts()
        Dim shown As New List(Of SipViewRow)
        Dim x0 As Integer = Integer.MaxValue
        Dim x1 As Integer = -1
        If meShowSubText AndAlso meSubTextHeight > 0 AndAlso FirstDisplayedScrollingRowIndex >= 0 Then
            For i As Integer = Math.Max(meSubTextStartColumn, 0) To Math.Min(meSubTextEndColumn, Columns.Count) - 1
                Dim c As Rectangle = GetColumnDisplayRectangle(i, False)
                If Columns(i).Visible AndAlso c.Width > 0 Then
                    x0 = Math.Min(x0, c.Left)
                    x1 = Math.Max(x1, c.Right)
                End If
            Next
        End If
        If x1 > x0 Then
            Dim top As Integer = If(ColumnHeadersVisible, ColumnHeadersHeight, 0)
            Dim area As New Rectangle(0, top, ClientSize.Width, ClientSize.Height - top - If(HorizontalScrollBar.Visible, HorizontalScrollBar.Height, 0))
            For i As Integer = FirstDisplayedScrollingRowIndex To RowCount - 1
                Dim r As SipViewRow = meRows.ItemByIndex(i)
                If r Is Nothing OrElse Not r.Visible Then Continue For
                Dim rr As Rectangle = GetRowDisplayRectangle(i, False)
                If rr.Height = 0 Then Exit For
                Dim b As Rectangle = Rectangle.Intersect(New Rectangle(x0, rr.Top + meSubTextPositionY, x1 - x0, meSubTextHeight), area)
                b = Rectangle.Intersect(b, rr)
                If b.Height > 0 Then
                    r.ShowSubText(Me, b, SubTextBackColor(r), meSubTextMultiline)
                    shown.Add(r)
                End If
            Next
        End If
        For Each r As SipViewRow In meShownSubTexts
            If Not shown.Contains(r) Then r.HideSubText()
        Next
        meShownSubTexts = shown
    End Sub

    Private Function SubTextBackColor(ByVal r As SipViewRow) As Color
        If r.Selected Then Return If(meSelectionColor.IsEmpty, DefaultCellStyle.SelectionBackColor, meSelectionColor)
        If meVariantRowMarking AndAlso r.Index Mod 2 = 1 Then Return VARIANT_COLOR
        Return If(DefaultCellStyle.BackColor.IsEmpty, BackgroundColor, DefaultCellStyle.BackColor)
    End Function
#End Region

#Region "Painting"
    Protected Overrides Sub OnRowPrePaint(ByVal e As DataGridViewRowPrePaintEventArgs)
        MyBase.OnRowPrePaint(e)
        If (e.State And DataGridViewElementStates.Selected) = 0 Then Exit Sub
        If meSelectionColor.IsEmpty AndAlso Not meColorGradientSelection Then Exit Sub
        Dim c As Color = If(meSelectionColor.IsEmpty, e.InheritedRowStyle.SelectionBackColor, meSelectionColor)
        Dim b As Brush
        If meColorGradientSelection Then
            b = New Drawing2D.LinearGradientBrush(e.RowBounds, Color.White, c, Drawing2D.LinearGradientMode.Vertical)
        Else
            b = New SolidBrush(c)
        End If
        e.Graphics.FillRectangle(b, e.RowBounds)
        b.Dispose()
        e.PaintParts = e.PaintParts And Not (DataGridViewPaintParts.Background Or DataGridViewPaintParts.SelectionBackground)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        If Not meBorderColor.IsEmpty Then
            Using p As New Pen(meBorderColor)
                e.Graphics.DrawRectangle(p, 0, 0, Width - 1, Height - 1)
            End Using
        End If
        LayoutSubTexts()
    End Sub
#End Region

#Region "Column sizing"
    Private Sub ResizeCols()
        If Not meAutoResizeCols OrElse meResizing OrElse meResizeColumn < 0 OrElse meResizeColumn >= Columns.Count Then Exit Sub
        If Columns(meResizeColumn).InheritedAutoSizeMode <> DataGridViewAutoSizeColumnMode.None Then Exit Sub
        Dim w As Integer = ClientSize.Width
        If RowHeadersVisible Then w -= RowHeadersWidth
        If VerticalScrollBar.Visible Then w -= VerticalScrollBar.Width
        For Each c As DataGridViewColumn In Columns
            If c.Visible AndAlso c.Index <> meResizeColumn Then w -= c.Width
        Next
        meResizing = True
        Columns(meResizeColumn).Width = Math.Max(w, Math.Max(Columns(meResizeColumn).MinimumWidth, 2))
        meResizing = False
    End Sub

    Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
        MyBase.OnSizeChanged(e)
        ResizeCols()
    End Sub

    Protected Overrides Sub OnColumnWidthChanged(ByVal e As DataGridViewColumnEventArgs)
        MyBase.OnColumnWidthChanged(e)
        ResizeCols()
    End Sub

    Protected Overrides Sub OnColumnStateChanged(ByVal e As DataGridViewColumnStateChangedEventArgs)
        MyBase.OnColumnStateChanged(e)
        ResizeCols()
    End Sub
#End Region

#Region "Mouse"
    Protected Overrides Sub OnRowsAdded(ByVal e As DataGridViewRowsAddedEventArgs)
        MyBase.OnRowsAdded(e)
        For i As Integer = e.RowIndex To e.RowIndex + e.RowCount - 1
            meRows.Register(meRows.ItemByIndex(i))
        Next
    End Sub

    Protected Overrides Sub OnCellClick(ByVal e As DataGridViewCellEventArgs)
        MyBase.OnCellClick(e)
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
        Dim cell As DataGridViewCell = RowsOrg(e.RowIndex).Cells(e.ColumnIndex)
        If meAutomaticCheck AndAlso TypeOf cell Is DataGridViewCheckBoxCell AndAlso Not cell.ReadOnly Then
            cell.Value = Not (TypeOf cell.Value Is Boolean AndAlso CBool(cell.Value))
        End If
        If meContentClickIndexList.Contains(e.ColumnIndex) Then RaiseEvent ContentClick(cell, meRows.ItemByIndex(e.RowIndex))
    End Sub

    ''' <summary>
    ''' Over row cells of an image or drop-down column the column's cursor is shown.
    ''' </summary>
    Protected Overrides Sub OnCellMouseEnter(ByVal e As DataGridViewCellEventArgs)
        MyBase.OnCellMouseEnter(e)
        Dim c As Cursor = Nothing
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            If TypeOf Columns(e.ColumnIndex) Is SipImageColumn Then c = CType(Columns(e.ColumnIndex), SipImageColumn).Cursor
            If TypeOf Columns(e.ColumnIndex) Is SipDropDownColumn Then c = CType(Columns(e.ColumnIndex), SipDropDownColumn).Cursor
        End If
        Cursor = If(c, Cursors.Default)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        Dim sz As Size = SystemInformation.DragSize
        meDragBox = Rectangle.Empty
        If e.Button = MouseButtons.Left AndAlso HitTest(e.X, e.Y).RowIndex >= 0 Then
            meDragBox = New Rectangle(e.X - sz.Width \ 2, e.Y - sz.Height \ 2, sz.Width, sz.Height)
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        meDragBox = Rectangle.Empty
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If e.Button <> MouseButtons.Left OrElse meDragBox.IsEmpty OrElse meDragBox.Contains(e.Location) Then Exit Sub
        meDragBox = Rectangle.Empty
        Dim data As Object = New DataObject
        Dim effects As DragDropEffects = DragDropEffects.All
        RaiseEvent PreDragDrop(data, effects, (ModifierKeys And Keys.Control) <> 0, (ModifierKeys And Keys.Shift) <> 0, (ModifierKeys And Keys.Alt) <> 0)
        If Not data Is Nothing Then DoDragDrop(data, effects)
    End Sub
#End Region

End Class
End Namespace
