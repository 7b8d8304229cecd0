Namespace Controls
  ''' <summary>
  ''' A flat bar with a green and then a red share of its width, both in percent.
  ''' </summary>
  Public Class SipProgressBar
    Inherits Control

    Private meGreen As Integer
    Private meRed As Integer

    Sub New()
      SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
      BackColor = System.Drawing.Color.WhiteSmoke
    End Sub

    Protected Overrides ReadOnly Property DefaultSize As Size
      Get
        Return New Size(200, 20)
      End Get
    End Property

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

    ''' <summary>
    ''' Fills the shares one after the other from the left of rct, each cut at its right edge.
    ''' </summary>
    Friend Shared Sub PaintShares(ByVal g As Graphics, ByVal rct As Rectangle, ByVal shares() As Integer, ByVal colors() As System.Drawing.Color)
      Dim x As Integer = rct.Left
      For i As Integer = 0 To shares.Length - 1
        Dim w As Integer = Math.Min(CInt(rct.Width * Math.Max(shares(i), 0) / 100), rct.Right - x)
        Using b As New SolidBrush(colors(i))
          g.FillRectangle(b, x, rct.Top, w, rct.Height)
        End Using
        x += w
      Next
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
      MyBase.OnPaint(e)
      PaintShares(e.Graphics, ClientRectangle, {meGreen, meRed}, {System.Drawing.Color.LimeGreen, System.Drawing.Color.Red})
      ControlPaint.DrawBorder(e.Graphics, ClientRectangle, System.Drawing.Color.Gray, ButtonBorderStyle.Solid)
    End Sub
  End Class
End Namespace
