Imports System.Text.RegularExpressions

Namespace Controls
  ''' <summary>
  ''' A borderless RichTextBox inside a white margin (TextBoxWhiteBorder) and an optional one-pixel
  ''' border. Its keys and text changes are raised as this control's own.
  ''' </summary>
  Public Class SipFlatTextBox
    Inherits Control
    Implements System.ComponentModel.ISupportInitialize

    ''' <summary>
    ''' Raised when a click lands inside a link caption; l carries the key from the href and the
    ''' caption text.
    ''' </summary>
    Public Event SipLinkClicked(ByVal l As Link)

    ''' <summary>
    ''' UpdateLayout maps each value onto RichTextBoxScrollBars, and Vertical falls into its Case
    ''' Else branch.
    ''' </summary>
    Public Enum SipScrollBars
      None
      HScrollBar
      Vertical
    End Enum

    ''' <summary>
    ''' Start is the caption's character offset in the shown text, or -1 once the caption no longer
    ''' occurs in it. It is Friend so that only this control moves it when the text changes.
    ''' </summary>
    Public Class Link
      Public ReadOnly Property Key As String
      Public ReadOnly Property Text As String
      Friend Start As Integer

      Sub New(ByVal key As String, ByVal text As String, ByVal start As Integer)
        Me.Key = key
        Me.Text = text
        Me.Start = start
      End Sub
    End Class

    ''' <summary>
    ''' The inner box fills the area left by this control's Padding, so the margin and border come
    ''' from the Padding and not from the box.
    ''' </summary>
    Private WithEvents meBox As New RichTextBox With {.BorderStyle = BorderStyle.None, .Dock = DockStyle.Fill}
    Private meLinks As New List(Of Link)
    Private meBorderColor As System.Drawing.Color = System.Drawing.Color.Gray
    Private meDrawBorder As Boolean = True
    ''' <summary>
    ''' Kept as Long but passed through CInt in UpdateLayout, so a value beyond the Integer range
    ''' throws there.
    ''' </summary>
    Private meWhiteBorder As Long = 3
    Private meScrollBars As SipScrollBars = SipScrollBars.Vertical
    Private meAutoScroll As Boolean = True

    ''' <summary>
    ''' Ctrl+F asks for a text and selects its next occurrence.
    ''' </summary>
    Public Property SimpleSearchEnabled As Boolean
    ''' <summary>
    ''' Links follow their text when the text is edited.
    ''' </summary>
    Public Property AutoUpdateLinks As Boolean = True

    ''' <summary>
    ''' The box is added before the menu is set, so OnContextMenuStripChanged can hand the menu on
    ''' to it. UpdateLayout comes last so that padding, word wrap and scroll bars match the field
    ''' defaults.
    ''' </summary>
    Sub New()
      SetStyle(ControlStyles.ResizeRedraw, True)
      Controls.Add(meBox)
      ContextMenuStrip = New StandardContextMenu
      UpdateLayout()
    End Sub

    ''' <summary>
    ''' Padding is the margin plus one pixel for the border. With the defaults that is 3 + 1 = 4
    ''' pixels on each side, so the docked box stays inside the line drawn by OnPaint. The
    ''' non-forced RichTextBox modes show a bar only when the text needs it; the Forced modes always
    ''' show it.
    ''' </summary>
    Private Sub UpdateLayout()
      Padding = New Padding(CInt(meWhiteBorder) + If(meDrawBorder, 1, 0))
      meBox.WordWrap = meScrollBars <> SipScrollBars.HScrollBar
      Select Case meScrollBars
        Case SipScrollBars.None : meBox.ScrollBars = RichTextBoxScrollBars.None
        Case SipScrollBars.HScrollBar : meBox.ScrollBars = If(meAutoScroll, RichTextBoxScrollBars.Horizontal, RichTextBoxScrollBars.ForcedHorizontal)
        Case Else : meBox.ScrollBars = If(meAutoScroll, RichTextBoxScrollBars.Vertical, RichTextBoxScrollBars.ForcedVertical)
      End Select
      Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
      MyBase.OnPaint(e)
      ' Clearing with the box's colour makes the padding margin look like part of the text area.
      ' The border is then drawn on the outer pixel ring.
      e.Graphics.Clear(meBox.BackColor)
      If meDrawBorder Then ControlPaint.DrawBorder(e.Graphics, ClientRectangle, meBorderColor, ButtonBorderStyle.Solid)
    End Sub

    ''' <summary>
    ''' BackColor, Cursor and ContextMenuStrip are copied to the inner box, which covers most of the
    ''' control and would otherwise keep its own.
    ''' </summary>
    Protected Overrides Sub OnBackColorChanged(ByVal e As EventArgs)
      meBox.BackColor = BackColor
      MyBase.OnBackColorChanged(e)
    End Sub

    Protected Overrides Sub OnCursorChanged(ByVal e As EventArgs)
      meBox.Cursor = Cursor
      MyBase.OnCursorChanged(e)
    End Sub

    Protected Overrides Sub OnContextMenuStripChanged(ByVal e As EventArgs)
      meBox.ContextMenuStrip = ContextMenuStrip
      MyBase.OnContextMenuStripChanged(e)
    End Sub

    ''' <summary>
    ''' OnKeyDown raises this control's own KeyDown first. A handler that sets Handled therefore
    ''' stops the Ctrl+F search.
    ''' </summary>
    Private Sub meBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles meBox.KeyDown
      OnKeyDown(e)
      If e.Handled OrElse Not SimpleSearchEnabled OrElse e.KeyData <> (Keys.Control Or Keys.F) Then Return
      e.Handled = True
      Using f As New Forms.SipInputForm("") With {.Text = "Find"}
        If f.ShowDialog(FindForm) = DialogResult.OK AndAlso f.InputText.Length > 0 Then
          ' The search starts at the end of the current selection, so pressing Ctrl+F again moves
          ' on to the next hit. If nothing is found from there, the second Find searches from the
          ' start. Example: in "abcab" with "ab" selected at 3..5, the start is 5 and there is no
          ' hit, so 0..2 is selected.
          If meBox.Find(f.InputText, Math.Min(meBox.SelectionStart + meBox.SelectionLength, meBox.TextLength), RichTextBoxFinds.None) < 0 Then
            meBox.Find(f.InputText)
          End If
        End If
      End Using
    End Sub

    Private Sub meBox_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles meBox.KeyUp
      OnKeyUp(e)
    End Sub

    Private Sub meBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles meBox.KeyPress
      OnKeyPress(e)
    End Sub

    Private Sub meBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles meBox.TextChanged
      ' Each link moves to the first occurrence of its caption. Two links with the same caption
      ' share one offset, and a caption removed by the edit gets -1, which the click handler
      ' skips.
      If AutoUpdateLinks Then
        For Each l As Link In meLinks
          l.Start = meBox.Text.IndexOf(l.Text, StringComparison.Ordinal)
        Next
      End If
      OnTextChanged(e)
    End Sub

    Private Sub meBox_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles meBox.MouseClick
      ' The character nearest the click is tested against each half-open range Start to Start +
      ' Length, and only the first matching link is raised.
      Dim idx As Integer = meBox.GetCharIndexFromPosition(e.Location)
      For Each l As Link In meLinks
        If l.Start >= 0 AndAlso idx >= l.Start AndAlso idx < l.Start + l.Text.Length Then
          RaiseEvent SipLinkClicked(l)
          Return
        End If
      Next
    End Sub

    ''' <summary>
    ''' Shows text in which links are written as &lt;a href="key"&gt;caption&lt;/a&gt;; the
    ''' captions appear blue and underlined and a click on one raises SipLinkClicked.
    ''' </summary>
    Public Sub ParseTextWithLinks(ByVal text As String)
      Dim sb As New System.Text.StringBuilder
      Dim pos As Integer = 0
      Dim found As New List(Of Link)
      ' The lazy, Singleline pattern matches each tag pair separately, even across line breaks.
      ' Example: Go <a href="k1">here</a> now becomes "Go here now" with key k1, caption "here"
      ' and Start 3.
      For Each m As Match In Regex.Matches(If(text, ""), "<a\s+href=""([^""]*)""\s*>(.*?)</a>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        ' Copies the plain text between the previous match and this one. sb.Length is read before
        ' the caption is appended, so it is the caption's offset in the shown text.
        sb.Append(text, pos, m.Index - pos)
        found.Add(New Link(m.Groups(1).Value, m.Groups(2).Value, sb.Length))
        sb.Append(m.Groups(2).Value)
        pos = m.Index + m.Length
      Next
      sb.Append(If(text, "").Substring(pos))
      ' The old links are cleared before Text is set, so the TextChanged handler does not move
      ' stale links. The new list is assigned afterwards and keeps the offsets found while
      ' parsing.
      meLinks.Clear()
      meBox.Text = sb.ToString
      meLinks = found
      ' Each caption is selected in turn so that colour and an underlined copy of the control's
      ' Font apply only to it. Select(0, 0) then leaves the caret at the start with nothing
      ' selected.
      For Each l As Link In meLinks
        meBox.Select(l.Start, l.Text.Length)
        meBox.SelectionColor = System.Drawing.Color.Blue
        meBox.SelectionFont = New Font(Font, FontStyle.Underline)
      Next
      meBox.Select(0, 0)
    End Sub

    ''' <summary>
    ''' Setting Text does not clear the links. With AutoUpdateLinks, TextChanged searches the new
    ''' text for their captions.
    ''' </summary>
    Public Overrides Property Text As String
      Get
        Return meBox.Text
      End Get
      Set(ByVal value As String)
        meBox.Text = value
      End Set
    End Property

    Public Property BorderColor As System.Drawing.Color
      Get
        Return meBorderColor
      End Get
      Set(ByVal value As System.Drawing.Color)
        meBorderColor = value
        Invalidate()
      End Set
    End Property

    Public Property DrawBorder As Boolean
      Get
        Return meDrawBorder
      End Get
      Set(ByVal value As Boolean)
        meDrawBorder = value
        UpdateLayout()
      End Set
    End Property

    ''' <summary>
    ''' Width in pixels of the margin between border and text.
    ''' </summary>
    Public Property TextBoxWhiteBorder As Long
      Get
        Return meWhiteBorder
      End Get
      Set(ByVal value As Long)
        meWhiteBorder = value
        UpdateLayout()
      End Set
    End Property

    ''' <summary>
    ''' HScrollBar also turns word wrap off.
    ''' </summary>
    Public Property ScrollBars As SipScrollBars
      Get
        Return meScrollBars
      End Get
      Set(ByVal value As SipScrollBars)
        meScrollBars = value
        UpdateLayout()
      End Set
    End Property

    ''' <summary>
    ''' When set, scroll bars only appear while the text needs them; otherwise they always show.
    ''' </summary>
    Public Property AutomatikScrollManagment As Boolean
      Get
        Return meAutoScroll
      End Get
      Set(ByVal value As Boolean)
        meAutoScroll = value
        UpdateLayout()
      End Set
    End Property

    ''' <summary>
    ''' Pixels the text is scrolled up; setting it scrolls to the line at that height.
    ''' </summary>
    Public Property ScrollPosition As Integer
      Get
        ' The first character's Y is negative once the text is scrolled, for example -48 after
        ' scrolling 48 pixels, so negating it gives the scrolled distance.
        Return -meBox.GetPositionFromCharIndex(0).Y
      End Get
      Set(ByVal value As Integer)
        Dim line As Integer = Math.Min(value \ Math.Max(meBox.Font.Height, 1), Math.Max(meBox.Lines.Length - 1, 0))
        ' GetFirstCharIndexFromLine gives -1 for a line that does not exist, so the result is
        ' raised to 0.
        meBox.Select(Math.Max(meBox.GetFirstCharIndexFromLine(line), 0), 0)
        meBox.ScrollToCaret()
      End Set
    End Property

    Public Property DetectUrls As Boolean
      Get
        Return meBox.DetectUrls
      End Get
      Set(ByVal value As Boolean)
        meBox.DetectUrls = value
      End Set
    End Property

    Public Property HideSelection As Boolean
      Get
        Return meBox.HideSelection
      End Get
      Set(ByVal value As Boolean)
        meBox.HideSelection = value
      End Set
    End Property

    Public Property Multiline As Boolean
      Get
        Return meBox.Multiline
      End Get
      Set(ByVal value As Boolean)
        meBox.Multiline = value
      End Set
    End Property

    Public Property [ReadOnly] As Boolean
      Get
        Return meBox.ReadOnly
      End Get
      Set(ByVal value As Boolean)
        meBox.ReadOnly = value
      End Set
    End Property

    Public Property Rtf As String
      Get
        Return meBox.Rtf
      End Get
      Set(ByVal value As String)
        meBox.Rtf = value
      End Set
    End Property

    Public Property SelectedRtf As String
      Get
        Return meBox.SelectedRtf
      End Get
      Set(ByVal value As String)
        meBox.SelectedRtf = value
      End Set
    End Property

    Public Property SelectedText As String
      Get
        Return meBox.SelectedText
      End Get
      Set(ByVal value As String)
        meBox.SelectedText = value
      End Set
    End Property

    Public Property SelectionBackColor As System.Drawing.Color
      Get
        Return meBox.SelectionBackColor
      End Get
      Set(ByVal value As System.Drawing.Color)
        meBox.SelectionBackColor = value
      End Set
    End Property

    Public Property SelectionColor As System.Drawing.Color
      Get
        Return meBox.SelectionColor
      End Get
      Set(ByVal value As System.Drawing.Color)
        meBox.SelectionColor = value
      End Set
    End Property

    Public Property SelectionFont As Font
      Get
        Return meBox.SelectionFont
      End Get
      Set(ByVal value As Font)
        meBox.SelectionFont = value
      End Set
    End Property

    Public Property SelectionLength As Integer
      Get
        Return meBox.SelectionLength
      End Get
      Set(ByVal value As Integer)
        meBox.SelectionLength = value
      End Set
    End Property

    Public Property SelectionStart As Integer
      Get
        Return meBox.SelectionStart
      End Get
      Set(ByVal value As Integer)
        meBox.SelectionStart = value
      End Set
    End Property

    ''' <summary>
    ''' While the designer sets properties between BeginInit and EndInit, layout is suspended. Each
    ''' BeginInit needs its EndInit to resume it.
    ''' </summary>
    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
      SuspendLayout()
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
      ResumeLayout()
    End Sub
  End Class
End Namespace
