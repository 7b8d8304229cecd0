Imports System.Drawing

Namespace Tools
''' <summary>
''' Text measuring.
''' </summary>
Public Class Text

    ''' <summary>
    ''' The size the text takes when drawn in one line with the font.
    ''' </summary>
    Public Shared Function GetTextSize(ByVal text As String, ByVal font As Font) As Size
        Return TextRenderer.MeasureText(text, font)
    End Function

End Class
End Namespace
