Namespace SIP.TextHighlighting
''' <summary>
''' Words marked in one colour; FromSearch for the words of the last search.
''' </summary>
Public Class SynonymGroup

    Public Words As New List(Of String)
    Public Color As System.Drawing.Color
    Public FromSearch As Boolean

    Public Overrides Function ToString() As String
        Return String.Join(", ", Words)
    End Function

End Class
End Namespace
