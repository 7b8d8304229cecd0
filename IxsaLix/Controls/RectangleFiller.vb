' Paints a rectangle as two stacked vertical gradients, a top half and a bottom half, using either
' four caller colors or a fixed set of greys. Both public overloads draw the bottom half first and
' the top half second. The bottom band starts one row above the midpoint, so the top half paints
' over that shared row.
Imports System.Drawing.Drawing2D

Namespace Controls
Public Class RectangleFiller
    Public Shared Sub FillRectangle(ByVal g As Graphics, ByVal rect As Rectangle, _
                                        ByVal c1 As Color, ByVal c2 As Color, _
                                        ByVal c3 As Color, ByVal c4 As Color)
        ' Order matters: the top half is painted last, so the row where both bands overlap takes
        ' the top gradient's last color.
        FillSecondHalf(g, rect, c3, c4)
        FillFirstHalf(g, rect, c1, c2)
    End Sub

    Public Shared Sub FillRectangle(ByVal g As Graphics, ByVal rect As Rectangle)
        ' Default greys: the top half runs from 242 to 235 and the bottom from 221 to 209, so the
        ' top is lighter.
        Dim FirstHalfFirstColor As Color = Color.FromArgb(255, 242, 242, 242)
        Dim FirstHalfSecondColor As Color = Color.FromArgb(255, 235, 235, 235)
        Dim SecondHalfFirstColor As Color = Color.FromArgb(255, 221, 221, 221)
        Dim SecondHalfSecondColor As Color = Color.FromArgb(255, 209, 209, 209)

        FillSecondHalf(g, rect, SecondHalfFirstColor, SecondHalfSecondColor)
        FillFirstHalf(g, rect, FirstHalfFirstColor, FirstHalfSecondColor)
    End Sub

    Private Shared Sub FillFirstHalf(ByVal g As Graphics, ByVal rect As Rectangle, _
                                    ByVal c1 As Color, ByVal c2 As Color)
        ' CInt rounds halves to even, so Height 5 gives a 2-row top half and Height 7 gives 4
        ' rows. A height that makes this zero, such as 1, makes the LinearGradientBrush
        ' constructor throw.
        Dim FirstHalfRectangle As New Rectangle(rect.X, rect.Y, _
                                        rect.Width, CInt(rect.Height / 2))
        Dim FirstHalfBrush As Brush = _
                    New LinearGradientBrush(FirstHalfRectangle, c1, c2, _
                                            LinearGradientMode.Vertical)
        g.FillRectangle(FirstHalfBrush, FirstHalfRectangle)
        ' Each call creates and disposes its own brush, so nothing is held between calls.
        FirstHalfBrush.Dispose()
    End Sub

    Private Shared Sub FillSecondHalf(ByVal g As Graphics, ByVal rect As Rectangle, _
                                        ByVal c1 As Color, ByVal c2 As Color)
        ' The band starts one row above the midpoint and always ends at the rectangle's bottom.
        ' For Height 22 it starts at Y+10 and is 12 rows high, covering Y+10 to Y+21.
        Dim SecondHalfRectangle As New Rectangle(rect.X, rect.Y + CInt(rect.Height / 2) - 1, _
                                        rect.Width, rect.Height - CInt(rect.Height / 2) + 1)
        Dim SecondHalfBrush As Brush = _
                    New LinearGradientBrush(SecondHalfRectangle, c1, c2, _
                                            LinearGradientMode.Vertical)
        g.FillRectangle(SecondHalfBrush, SecondHalfRectangle)
        SecondHalfBrush.Dispose()
    End Sub

End Class
End Namespace
