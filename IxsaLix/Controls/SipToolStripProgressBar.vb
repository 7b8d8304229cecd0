Namespace Controls
  ''' <summary>
  ''' A status label whose background shows green, red and gray shares of its width, in percent,
  ''' under the text.
  ''' </summary>
  Public Class SipToolStripProgressBar
    Inherits ToolStripStatusLabel

    ''' <summary>
    ''' The three shares are stored exactly as they are set and are passed in this order (green,
    ''' red, gray) to PaintShares.
    ''' </summary>
    Private meGreen As Integer
    Private meRed As Integer
    Private meGray As Integer

    Public Property GreenPercent As Integer
      Get
        Return meGreen
      End Get
      Set(ByVal value As Integer)
        meGreen = value
        Invalidate()
      End Set
    End Property

    Public Property RedPercent As Integer
      Get
        Return meRed
      End Get
      Set(ByVal value As Integer)
        meRed = value
        Invalidate()
      End Set
    End Property

    Public Property GrayPercent As Integer
      Get
        Return meGray
      End Get
      Set(ByVal value As Integer)
        meGray = value
        Invalidate()
      End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
      ' The item paints in its own coordinates, so the rectangle starts at its top-left corner;
      ' the shares are drawn before MyBase.OnPaint, so the label text ends up on top of them.
      SipProgressBar.PaintShares(e.Graphics, New Rectangle(Point.Empty, Size), {meGreen, meRed, meGray},
                                 {System.Drawing.Color.PaleGreen, System.Drawing.Color.LightSalmon, System.Drawing.Color.LightGray})
      MyBase.OnPaint(e)
    End Sub
  End Class
End Namespace
