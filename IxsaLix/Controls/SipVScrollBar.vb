' Builds a vertical scroll bar from a panel: up and down buttons docked at the ends, a picture box
' filling the middle as the track, and a button inside it as the thumb. Every movement goes
' through PerformScroll, whether it comes from the arrow buttons, from dragging or from setting
' Maximum, Value or TrackProportion. PerformScroll clamps the thumb's Top to the track and
' repaints the strip it crossed. When the position changed, it raises ScrollPosChanged with Value
' recomputed from the thumb's pixel position. Markers are horizontal lines painted across the
' track at their key's Y.
Namespace Controls
  Public Class SipVScrollBar
    Inherits Panel
    Public Event ScrollPosChanged(ByVal newPos As Integer)

    Private WithEvents btnUp As New SipSimpleButton
    Private WithEvents btnDown As New SipSimpleButton
    Private WithEvents btnTrack As New SipSimpleButton
    Private WithEvents pnlTrack As New PictureBox

    Private meMaximun As Integer = 100
    Private meValue As Integer = 0
    Private meTrackProportion As Double = 0
    ''' <summary>
    ''' Key is the Y in track pixels and value the line colour. Changes do not repaint by
    ''' themselves; RefreshTrackBackground does.
    ''' </summary>
    Private meMarkerList As Dictionary(Of Integer, Drawing.Color) = New Dictionary(Of Integer, Drawing.Color)

    Sub New()
      InitGUI()
    End Sub

    Private Sub InitGUI()
      Me.BackColor = System.Drawing.Color.FromArgb(255, 230, 230, 230)

      btnUp.Size = New Drawing.Size(20, 20)
      btnUp.Text = ""
      btnUp.Dock = DockStyle.Top
      btnUp.ButtonStyle = SipSimpleButton.SipSimpleButtonStyle.arrowUp
      btnUp.BackgroundGradientStyle = Drawing2D.LinearGradientMode.Horizontal

      btnDown.Size = New Drawing.Size(20, 20)
      btnDown.Text = ""
      btnDown.Dock = DockStyle.Bottom
      btnDown.ButtonStyle = SipSimpleButton.SipSimpleButtonStyle.arrowDown
      btnDown.BackgroundGradientStyle = Drawing2D.LinearGradientMode.Horizontal

      btnTrack.Size = New Drawing.Size(20, 20)
      btnTrack.Text = ""
      btnTrack.ButtonStyle = SipSimpleButton.SipSimpleButtonStyle.normal
      btnTrack.BackgroundGradientStyle = Drawing2D.LinearGradientMode.Horizontal

      pnlTrack.Dock = DockStyle.Fill
      pnlTrack.Controls.Add(btnTrack)

      Me.Controls.Add(pnlTrack)
      Me.Controls.Add(btnUp)
      Me.Controls.Add(btnDown)

      ' Sizes the thumb and the arrow buttons once all controls are in place.
      SetTrackSettings()
    End Sub

    Private Sub pnlTrack_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles pnlTrack.Paint
      Dim rct As Rectangle = New Rectangle(0, 0, pnlTrack.Width - 1, pnlTrack.Height - 1)
      If completeRepaint Then
        rct = New Rectangle(0, 0, pnlTrack.Width - 1, pnlTrack.Height - 1)
      End If
      Using brsh As New SolidBrush(Me.BackColor)
        e.Graphics.FillRectangle(brsh, rct)
      End Using

      For Each KV As KeyValuePair(Of Integer, System.Drawing.Color) In meMarkerList
        ' Only keys from 0 to the track height − 1 are drawn, each from x 2 to 4 px short of the
        ' clip rectangle's width.
        If KV.Key >= rct.Top And KV.Key <= rct.Top + rct.Height Then
          Using pn As New System.Drawing.Pen(KV.Value)
            e.Graphics.DrawLine(pn, 2, KV.Key, e.ClipRectangle.Width - 4, KV.Key)
          End Using
        End If
      Next
    End Sub

#Region " Getters/Setters "

    Public Property MarkerList() As Dictionary(Of Integer, System.Drawing.Color)
      Get
        Return meMarkerList
      End Get
      Set(value As Dictionary(Of Integer, System.Drawing.Color))
        meMarkerList = value
      End Set
    End Property

    Public Property TrackProportion() As Double
      Get
        Return meTrackProportion
      End Get
      Set(ByVal value As Double)
        ' Clamped above at 1. Zero or a negative value leaves the thumb height as it is.
        If value > 1 Then meTrackProportion = 1 Else meTrackProportion = value
        SetTrackSettings()
      End Set
    End Property

    Public ReadOnly Property TrackPanelHeight() As Integer
      Get
        Return pnlTrack.Height
      End Get
    End Property

    Dim completeRepaint As Boolean = False
    Public Sub RefreshTrackBackground()
      completeRepaint = True
      pnlTrack.Refresh()
    End Sub
#End Region

    Private Sub btnUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUp.Click
      ' The arrow buttons move the thumb by 10 px, not by a value step.
      Me.PerformScroll(btnTrack.Top - 10)
    End Sub

    Private Sub btnDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDown.Click
      Me.PerformScroll(btnTrack.Top + 10)
    End Sub

    Private mDown As Boolean = False
    Private mDownY As Integer = 0
    Private Sub btnTrack_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnTrack.MouseDown
      mDown = True
      ' mDownY is where the thumb was grabbed, in thumb coordinates. Each move shifts the thumb by
      ' the pointer's offset from that point, keeping the grabbed point under the pointer.
      mDownY = e.Y
    End Sub

    Private Sub btnTrack_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnTrack.MouseUp
      mDown = False
    End Sub

    Private Sub btnTrack_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnTrack.MouseMove
      If mDown Then
        Me.PerformScroll(btnTrack.Top + (e.Y - mDownY))
      End If
    End Sub

    Private Sub pnlTrack_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlTrack.Resize
      SetTrackSettings()
    End Sub

    Private Sub PerformScroll(ByVal newPos As Integer)
      Dim lastPos As Integer = btnTrack.Top
      ' Limits the thumb's Top to the range 0 to track height − thumb height.
      If newPos < 0 Then newPos = 0
      If newPos > pnlTrack.Height - btnTrack.Height Then newPos = pnlTrack.Height - btnTrack.Height

      If lastPos <> newPos Then
        btnTrack.Top = newPos
        ' Invalidates from the higher of the two tops to the lower thumb bottom; moving from 40 to
        ' 50 with a 22-px thumb repaints 40–72.
        If lastPos > newPos Then
          Me.InvalidateTrackPanel(newPos, lastPos + btnTrack.Height)
        Else
          Me.InvalidateTrackPanel(lastPos, newPos + btnTrack.Height)
        End If
        Me.RaiseScrollEvent()
      End If
    End Sub

    Private Sub RaiseScrollEvent()
      ' Skipped when the thumb fills the track, which would divide by zero. Otherwise it maps Top
      ' to Value: with track 200 and thumb 22, Top 89 gives 89/178 × 100 = 50 for Maximum 100.
      If btnTrack.Height < pnlTrack.Height Then
        Dim drTrackPos As Double = btnTrack.Top / (pnlTrack.Height - btnTrack.Height)
        meValue = Me.Maximum * drTrackPos
        RaiseEvent ScrollPosChanged(meValue)
      End If
    End Sub

    Private Sub InvalidateTrackPanel(ByVal y1 As Integer, ByVal y2 As Integer)
      completeRepaint = False
      pnlTrack.Invalidate(New Region(New Rectangle(0, y1, pnlTrack.Width, y2 - y1)))
    End Sub

    Public Property Maximum() As Integer
      Get
        Return meMaximun
      End Get
      Set(ByVal value As Integer)
        meMaximun = value
        SetTrackSettings()
      End Set
    End Property

    Public Property Value() As Integer
      Get
        Return meValue
      End Get
      Set(ByVal value As Integer)
        ' Clamped to 0..Maximum, then SetTrackSettings moves the thumb. If the thumb moved, Value
        ' is recomputed from the pixel position: Maximum 1000, track 200, thumb 22 and Value 333
        ' give Top 59, and Value reads back as 331.
        meValue = value
        If meValue < 0 Then meValue = 0
        If meValue > Me.Maximum Then meValue = Me.Maximum
        SetTrackSettings()
      End Set
    End Property

    Private Sub SetTrackSettings()
      If meTrackProportion > 0 Then
        ' Thumb height is the track height times the proportion, at least 22 px; track 300 at 0.05
        ' gives 15, which is raised to 22.
        Dim trackHeight As Integer = pnlTrack.Height * meTrackProportion
        If trackHeight < 22 Then trackHeight = 22
        btnTrack.Height = trackHeight
      End If


      ' A Maximum of 0 or less leaves the thumb where it is. A Value above a shrunken Maximum is
      ' pinned at the bottom by PerformScroll, and Value then becomes Maximum.
      If Me.Maximum > 0 Then
        Dim posProportion As Double = Value / Me.Maximum
        Dim newPos As Double = (pnlTrack.Height - btnTrack.Height) * posProportion
        Me.PerformScroll(newPos)
      End If
      btnTrack.Width = pnlTrack.Width

      ' The arrow buttons are kept square to the track's width.
      btnUp.Height = pnlTrack.Width
      btnDown.Height = pnlTrack.Width
    End Sub

  End Class
End Namespace
