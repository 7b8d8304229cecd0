Namespace Controls
''' <summary>
''' A cell that shows an image placed by the cell style's alignment. Its Value is kept for sorting
''' and tool tips but not drawn.
''' </summary>
Public Class SipImageCell
    Inherits DataGridViewCell

    ''' <summary>
    ''' Nothing means Paint draws only the background and border; the cell's Value never chooses or
    ''' draws an image.
    ''' </summary>
    Private meImage As Image = Nothing

    Public Property Image() As Image
        Get
            Return meImage
        End Get
        Set(ByVal value As Image)
            meImage = value
            ' Only a cell that sits in a grid row is repainted; a RowIndex below zero, as on a
            ' shared row, has no single cell to invalidate.
            If Not DataGridView Is Nothing AndAlso RowIndex >= 0 Then DataGridView.InvalidateCell(ColumnIndex, RowIndex)
        End Set
    End Property

    Public Overrides ReadOnly Property FormattedValueType() As Type
        Get
            ' The formatted value is text built from Value, while Paint ignores it and draws
            ' meImage instead.
            Return GetType(String)
        End Get
    End Property

    Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, ByVal rowIndex As Integer, ByVal cellState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)
        If (paintParts And DataGridViewPaintParts.Background) <> 0 Then
            Dim c As Color = cellStyle.BackColor
            ' The selection colour is used only when the cell is selected and the caller asked for
            ' the selection background; otherwise BackColor fills the cell.
            If (cellState And DataGridViewElementStates.Selected) <> 0 AndAlso (paintParts And DataGridViewPaintParts.SelectionBackground) <> 0 Then c = cellStyle.SelectionBackColor
            Using b As New SolidBrush(c)
                graphics.FillRectangle(b, cellBounds)
            End Using
        End If
        If (paintParts And DataGridViewPaintParts.Border) <> 0 Then PaintBorder(graphics, clipBounds, cellBounds, cellStyle, advancedBorderStyle)
        ' Without an image the cell keeps only its background and border.
        If meImage Is Nothing Then Exit Sub
        ' Alignment bits: 273 = the three ...Left values, 1092 = ...Right, 7 = Top..., 1792 = Bottom...
        Dim a As Integer = CInt(cellStyle.Alignment)
        ' Centred by default: a 20-pixel image in a 100-wide cell at X 0 starts at 40. NotSet and
        ' the Middle or Center values match no mask below, so they keep this.
        Dim x As Integer = cellBounds.X + (cellBounds.Width - meImage.Width) \ 2
        Dim y As Integer = cellBounds.Y + (cellBounds.Height - meImage.Height) \ 2
        ' For MiddleRight (64) only the Right mask matches, so x becomes Right minus the width
        ' minus a 2-pixel gap while y stays centred.
        If (a And 273) <> 0 Then x = cellBounds.X + 2 Else If (a And 1092) <> 0 Then x = cellBounds.Right - meImage.Width - 2
        If (a And 7) <> 0 Then y = cellBounds.Y + 2 Else If (a And 1792) <> 0 Then y = cellBounds.Bottom - meImage.Height - 2
        ' The clip is saved and restored so that an image larger than the cell is cut at
        ' cellBounds without leaving the grid's clip narrowed for the cells painted later.
        Dim oldClip As Region = graphics.Clip
        graphics.SetClip(cellBounds, Drawing2D.CombineMode.Intersect)
        graphics.DrawImage(meImage, New Rectangle(x, y, meImage.Width, meImage.Height))
        graphics.Clip = oldClip
    End Sub

End Class
End Namespace
