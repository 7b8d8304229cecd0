Imports System.Drawing.Drawing2D

Namespace SIPGraphicalAnalyse
''' <summary>
''' Draws analysis items: a bar per item (most first, at most MAX_BARS), bars per year for the
''' MAX_SERIES largest names when the items have years, or a pie. A click on a bar or slice raises
''' ItemClick with its item.
''' </summary>
Public Class ChartView
    Inherits Control

    ''' <summary>
    ''' Items past these caps stay in Items but get no region, so they are neither drawn nor
    ''' clickable.
    ''' </summary>
    Private Const MAX_BARS As Integer = 20, MAX_SERIES As Integer = 6
    ''' <summary>
    ''' Colours are picked by index modulo the length, so the ninth slice or series reuses the first
    ''' colour.
    ''' </summary>
    Private Shared ReadOnly meColors As Color() = {Color.SteelBlue, Color.DarkOrange, Color.SeaGreen, Color.Firebrick, Color.MediumPurple, Color.Goldenrod, Color.Teal, Color.SlateGray}

    ''' <summary>
    ''' SetItems keeps the caller's list by reference; the empty start lets painting and hit tests
    ''' run before SetItems.
    ''' </summary>
    Private meItems As New List(Of Analysis.Item)
    Private mePie As Boolean

    Public Event ItemClick(ByVal item As Analysis.Item)

    Public Sub New()
        DoubleBuffered = True
        BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Regions are rebuilt on every paint and hit test, so replacing the list and flag and
    ''' repainting is all a change needs.
    ''' </summary>
    Public Sub SetItems(ByVal items As List(Of Analysis.Item), ByVal pie As Boolean)
        meItems = items
        mePie = pie
        Invalidate()
    End Sub

    Public ReadOnly Property Items As List(Of Analysis.Item)
        Get
            Return meItems
        End Get
    End Property

    Private ReadOnly Property PerYear As Boolean
        Get
            ' A single item with a year above zero switches bar charts to per-year mode; a pie
            ' never does.
            Return Not mePie AndAlso meItems.Exists(Function(i) i.Year > 0)
        End Get
    End Property

    ''' <summary>
    ''' The names drawn as series, largest total first.
    ''' </summary>
    Private Function Series() As List(Of String)
        ' Example: A/2020 count 5, A/2021 count 5 and B/2020 count 8 give totals A 10 and B 8, so
        ' A then B; this order is both the colour index and the bar offset inside a year column.
        Return meItems.GroupBy(Function(i) i.Name).OrderByDescending(Function(g) g.Sum(Function(i) i.Count)).Select(Function(g) g.Key).Take(MAX_SERIES).ToList()
    End Function

    ''' <summary>
    ''' The area of each item drawn, in drawing order.
    ''' </summary>
    Private Function Regions() As List(Of KeyValuePair(Of Analysis.Item, GraphicsPath))
        Dim res As New List(Of KeyValuePair(Of Analysis.Item, GraphicsPath))
        ' Keeps 10 px on the sides, 30 px above for the legend and 30 px below; Math.Max holds the
        ' area to at least 1 px on a tiny control.
        Dim area As New Rectangle(10, 30, Math.Max(1, Width - 20), Math.Max(1, Height - 60))
        If meItems.Count = 0 Then Return res
        Dim add = Sub(it As Analysis.Item, p As GraphicsPath) res.Add(New KeyValuePair(Of Analysis.Item, GraphicsPath)(it, p))
        If mePie Then
            ' Slices start at the top (-90 degrees) and follow list order; the diameter is the
            ' shorter side so the pie stays round.
            Dim total As Double = meItems.Sum(Function(i) i.Count), start As Single = -90, d As Integer = Math.Min(area.Width, area.Height)
            For Each it As Analysis.Item In meItems
                Dim p As New GraphicsPath, sweep As Single = CSng(360 * it.Count / total)
                ' A zero-count slice still gets 0.1 degree so it has a path, while start advances
                ' only by the real sweep.
                p.AddPie(area.X, area.Y, d, d, start, Math.Max(sweep, 0.1F))
                add(it, p)
                start += sweep
            Next
        ElseIf PerYear Then
            Dim names As List(Of String) = Series(), shown = meItems.Where(Function(i) names.Contains(i.Name)).ToList()
            ' Bar heights scale to the largest count among the shown series, not among all items.
            Dim y0 As Integer = shown.Min(Function(i) i.Year), y1 As Integer = shown.Max(Function(i) i.Year), max As Long = shown.Max(Function(i) i.Count)
            ' Example: years 2018 to 2022 with three series on 500 px give 100 px columns and
            ' 26.67 px bars, so 80% of each column is bars.
            Dim colW As Single = CSng(area.Width / (y1 - y0 + 1)), barW As Single = colW * 0.8F / names.Count
            For Each it As Analysis.Item In shown
                Dim h As Single = CSng((area.Height - 20) * it.Count / max), p As New GraphicsPath
                ' The x offset is the year's column plus the series index times the bar width; 20
                ' px at the bottom stay free for year labels.
                p.AddRectangle(New RectangleF(area.X + (it.Year - y0) * colW + names.IndexOf(it.Name) * barW, area.Bottom - 20 - h, barW, h))
                add(it, p)
            Next
        Else
            ' Takes the first MAX_BARS items in list order, which is most first as the server
            ' answers.
            Dim bars = meItems.Take(MAX_BARS).ToList(), max As Long = bars.Max(Function(i) i.Count)
            ' Rows are at most 24 px; the left 40% holds names. Example: width 500 gives labelW
            ' 200, and a bar at half the largest count is (500-200-40)*0.5 = 130 px, leaving 40 px
            ' for its count.
            Dim rowH As Single = Math.Min(24, CSng(area.Height / bars.Count)), labelW As Single = area.Width * 0.4F
            For n As Integer = 0 To bars.Count - 1
                Dim p As New GraphicsPath
                p.AddRectangle(New RectangleF(area.X + labelW, area.Y + n * rowH + 2, CSng((area.Width - labelW - 40) * bars(n).Count / max), rowH - 4))
                add(bars(n), p)
            Next
        End If
        Return res
    End Function

    ''' <summary>
    ''' The item drawn at a point of the control; Nothing where there is none.
    ''' </summary>
    Public Function ItemAt(ByVal pt As Point) As Analysis.Item
        ' Regions are rebuilt for the current size; the first path in drawing order that contains
        ' the point wins.
        For Each r In Regions()
            If r.Value.IsVisible(pt) Then Return r.Key
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The bounds of an item's bar or slice; empty when it is not drawn.
    ''' </summary>
    Public Function ItemBounds(ByVal item As Analysis.Item) As Rectangle
        For Each r In Regions()
            ' Matches by reference, so an equal item from another list is not found.
            If r.Key Is item Then Return Rectangle.Round(r.Value.GetBounds())
        Next
        Return Rectangle.Empty
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics, names As List(Of String) = Series()
        Dim perYr As Boolean = PerYear, years As New HashSet(Of Integer)
        For Each r In Regions()
            ' A pie colours by item index, per-year bars by series index, and plain bars all take
            ' the first colour.
            Dim b As RectangleF = r.Value.GetBounds(), c As Color = meColors(If(mePie, meItems.IndexOf(r.Key), If(perYr, names.IndexOf(r.Key.Name), 0)) Mod meColors.Length)
            Using br As New SolidBrush(c)
                g.FillPath(br, r.Value)
            End Using
            If perYr Then
                ' HashSet.Add is False for a year already labelled, so each year is labelled once,
                ' under the left edge of its first bar drawn.
                If years.Add(r.Key.Year) Then g.DrawString(r.Key.Year.ToString, Font, Brushes.Black, b.X, Height - 45)
            ElseIf Not mePie Then
                ' The name is clipped to the label column and row height; the count is drawn just
                ' right of the bar.
                g.DrawString(r.Key.Name, Font, Brushes.Black, New RectangleF(10, b.Y, Width * 0.4F - 14, b.Height + 4))
                g.DrawString(r.Key.Count.ToString, Font, Brushes.Black, b.Right + 4, b.Y)
            End If
        Next
        If perYr OrElse mePie Then
            ' A pie lists every item with its count in item order, matching slice colours by
            ' index; per-year lists series names; plain bars get no legend.
            Dim legend As IEnumerable(Of String) = If(mePie, meItems.Select(Function(i) i.Name & " (" & i.Count & ")"), names)
            Dim x As Single = 10, n As Integer = 0
            For Each s As String In legend
                Using br As New SolidBrush(meColors(n Mod meColors.Length))
                    g.FillRectangle(br, x, 8, 10, 10)
                End Using
                g.DrawString(s, Font, Brushes.Black, x + 12, 6)
                ' Entries run left to right, each advanced by its text width plus 24 px for swatch
                ' and gap, without wrapping.
                x += g.MeasureString(s, Font).Width + 24
                n += 1
            Next
        End If
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        ' Regions depend on Width and Height, so every resize needs a repaint.
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        ' Clicks outside every bar and slice raise nothing.
        Dim it As Analysis.Item = ItemAt(e.Location)
        If it IsNot Nothing Then RaiseEvent ItemClick(it)
    End Sub

End Class
End Namespace
