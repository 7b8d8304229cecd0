Namespace Controls.Constants
    ''' <summary>
    ''' Gradient colours of the controls: each style has a top and a bottom colour, tinted by the
    ''' mouse state.
    ''' </summary>
    Public Class Colors
        Public Enum ColorStyle
            ''' <summary>Transparent at rest; hover and pressed use Standard.</summary>
            NoneStyle = 0
            Standard = 1
            Normal = 1
            StandardColor = 1
            Blue = 2
            COLORSTYLE_OFFICE2007_BLUE = 2
            PatBlue = 3
            Light = 4
            Simplified_Grey = 5
            red = 6
            BrightPink = 7
            Accent = 8
            Tools = 9
            ''' <summary>Follows the system colours of the application.</summary>
            Custom = 10
            AppSpecific = 10
        End Enum

        ''' <summary>
        ''' Start and end colour of one gradient.
        ''' </summary>
        Public Class ColorPair
            Public Color1 As Color
            Public Color2 As Color
            Public Sub New(ByVal c1 As Color, ByVal c2 As Color)
                Color1 = c1
                Color2 = c2
            End Sub
        End Class

        ''' <summary>
        ''' Top to bottom colours for a style in a state. glossy gives the lighter pair of the upper
        ''' half, ending where the lower pair starts.
        ''' </summary>
        Public Shared Function GetColor(ByVal style As ColorStyle, ByVal state As MouseState, ByVal glossy As Boolean) As ColorPair
            If style = ColorStyle.NoneStyle Then
                If state <= MouseState.normal Then Return New ColorPair(Color.Transparent, Color.Transparent)
                style = ColorStyle.Standard
            End If
            Dim top, bottom As Color
            Select Case style
                Case ColorStyle.Blue : top = Color.FromArgb(227, 239, 255) : bottom = Color.FromArgb(175, 210, 255)
                Case ColorStyle.PatBlue : top = Color.FromArgb(200, 220, 240) : bottom = Color.FromArgb(120, 160, 210)
                Case ColorStyle.Light : top = Color.White : bottom = Color.FromArgb(240, 240, 240)
                Case ColorStyle.Simplified_Grey : top = Color.FromArgb(235, 235, 235) : bottom = Color.FromArgb(200, 200, 200)
                Case ColorStyle.red : top = Color.FromArgb(255, 200, 200) : bottom = Color.FromArgb(220, 80, 80)
                Case ColorStyle.BrightPink : top = Color.FromArgb(255, 220, 240) : bottom = Color.FromArgb(255, 130, 200)
                Case ColorStyle.Accent : top = Color.FromArgb(255, 235, 200) : bottom = Color.FromArgb(255, 190, 90)
                Case ColorStyle.Tools : top = Color.FromArgb(240, 244, 250) : bottom = Color.FromArgb(210, 220, 235)
                Case ColorStyle.Custom : top = SystemColors.ControlLightLight : bottom = SystemColors.Control
                Case Else : top = Color.FromArgb(250, 250, 250) : bottom = Color.FromArgb(225, 225, 225)
            End Select
            If state = MouseState.hover Then
                top = Mix(top, Color.FromArgb(255, 220, 120), 0.35)
                bottom = Mix(bottom, Color.FromArgb(255, 220, 120), 0.35)
            ElseIf state = MouseState.FixedDown Then
                top = Mix(top, Color.Black, 0.15)
                bottom = Mix(bottom, Color.Black, 0.15)
            End If
            If glossy Then Return New ColorPair(Mix(top, Color.White, 0.6), top)
            Return New ColorPair(top, bottom)
        End Function

        ''' <summary>
        ''' a moved the fraction f towards b.
        ''' </summary>
        Private Shared Function Mix(ByVal a As Color, ByVal b As Color, ByVal f As Double) As Color
            Return Color.FromArgb(a.A, CInt(a.R + (CInt(b.R) - a.R) * f), CInt(a.G + (CInt(b.G) - a.G) * f), CInt(a.B + (CInt(b.B) - a.B) * f))
        End Function
    End Class
End Namespace
