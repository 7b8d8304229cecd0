' Paints gradient backgrounds onto controls by hooking their Paint events. One instance can serve
' several controls through AddCtrl, and all of them share its style, color style and mouse state.
' The double style draws a lower gradient and then an upper glossy gradient. The linear style
' draws one gradient over the whole control. Colors come from Constants.Colors.GetColor, and its
' glossy flag picks the pair. Any exception raised while painting is swallowed, which leaves the
' control unpainted.
Imports IxsaLix.Controls.Constants.Colors
Namespace Controls
Public Class SipControlBackGround
    ''' <summary>
    ''' StandardColor has the same value as doubleGradient, and GreenAndWhite and GradientRectangle
    ''' have the same value as linear, so DrawBackGround treats each alias exactly like its base
    ''' style.
    ''' </summary>
    Public Enum SipControlGradientSyle
        linear = 1
        doubleGradient = 2
        StandardColor = doubleGradient
        GreenAndWhite = linear
        GradientRectangle = linear
    End Enum
    Private meStyle As SipControlGradientSyle = SipControlGradientSyle.doubleGradient
    Private meColorStyle As ColorStyle = ColorStyle.blue
    ''' <summary>
    ''' Together with meColorStyle, selects which color pair GetColor returns for both painting
    ''' styles.
    ''' </summary>
    Private meMState As Constants.MouseState = Constants.MouseState.normal

    Public Sub New(ByVal inCtrl As Windows.Forms.Control, Optional ByVal style As SipControlGradientSyle = SipControlGradientSyle.doubleGradient)
        AddCtrl(inCtrl)
        meStyle = style
    End Sub
    Public Sub AddCtrl(ByVal inCtrl As Windows.Forms.Control)
        ' The control keeps a delegate to this instance, so the instance stays alive as long as
        ' the control does.
        AddHandler inCtrl.Paint, AddressOf Me.orgCtrl_Paint
    End Sub
    Private Sub orgCtrl_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Uses the stored style rather than the parameter default. Sender is passed untyped, and
        ' its Width and Height are read late-bound.
        DrawBackGround(e.Graphics, sender, meStyle)
    End Sub

    Protected Overridable Sub DrawBackGround(ByVal g As System.Drawing.Graphics, ByVal sender As Object, Optional ByVal style As SipControlGradientSyle = SipControlGradientSyle.doubleGradient)
        Dim myBrush As Brush
        ' Inset for every rectangle. At 0, all the x terms drop out and the bands span the full
        ' control width.
        Dim x As Integer = 0
        Try
            If style = SipControlGradientSyle.doubleGradient Then
                ' Starts one row above the middle and reaches the bottom, matching RectangleFiller.
                ' For Height 22 that is rows 10 to 21.
                Dim lRect As New Rectangle(x, CInt(sender.Height / 2) - 1, sender.Width - x * 2, sender.Height - CInt(sender.Height / 2) + 1 + x)
                'FILL INNARSIDE
                Dim clr1 As Color = Constants.Colors.GetColor(meColorStyle, meMState, False).Color1
                Dim clr2 As Color = Constants.Colors.GetColor(meColorStyle, meMState, False).Color2
                ' An empty rectangle would make the brush constructor throw, so a zero-sized
                ' control skips this band instead.
                If lRect.Width > 0 AndAlso lRect.Height > 0 Then
                    myBrush = New Drawing2D.LinearGradientBrush(lRect, clr1, clr2, Drawing2D.LinearGradientMode.Vertical)
                    g.FillRectangle(myBrush, lRect)
                    myBrush.Dispose()
                End If
                'FILL GLOSSY areA
                lRect = New Rectangle(x, x, sender.Width - x * 2, CInt(sender.Height / 2) - x)
                ' The glossy band covers rows 0 to 10 for Height 22. It is drawn after the lower
                ' band, so the shared row 10 takes the glossy colors.
                clr1 = Constants.Colors.GetColor(meColorStyle, meMState, True).Color1
                clr2 = Constants.Colors.GetColor(meColorStyle, meMState, True).Color2
                If lRect.Width > 0 AndAlso lRect.Height > 0 Then
                    myBrush = New Drawing2D.LinearGradientBrush(lRect, clr1, clr2, Drawing2D.LinearGradientMode.Vertical)
                    g.FillRectangle(myBrush, lRect)
                    myBrush.Dispose()
                End If
            ElseIf style = SipControlGradientSyle.linear Then
                'FILL
                Dim lRect As New Rectangle(x, 0, sender.Width - x * 2, sender.Height)
                ' Blends from the glossy pair's first color to the plain pair's second color.
                ' There is no size guard here, so a zero-sized control throws and the Catch leaves
                ' it unpainted. Style values that match neither branch draw nothing.
                Dim clr1 As Color = Constants.Colors.GetColor(meColorStyle, meMState, True).Color1
                Dim clr2 As Color = Constants.Colors.GetColor(meColorStyle, meMState, False).Color2
                myBrush = New Drawing2D.LinearGradientBrush(lRect, clr1, clr2, Drawing2D.LinearGradientMode.Vertical)
                g.FillRectangle(myBrush, lRect)
                myBrush.Dispose()
            End If

        Catch ex As Exception

        End Try
    End Sub
End Class
End Namespace
