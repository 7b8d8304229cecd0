Imports System.Text.RegularExpressions

Namespace SearchArea
''' <summary>
''' Finds operators of other query languages that the full-text search does not know.
''' </summary>
Public Class FullTextOperatorChecker

    ''' <summary>
    ''' False when, outside quotes, a token is made of the signs &amp; | ! + ~ ^ or is xor or adj;
    ''' opString is that token, errLine its first and errPos its end position (0-based).
    ''' </summary>
    Public Shared Function CheckOperator(ByVal text As String, ByRef opString As String, ByRef errLine As Integer, ByRef errPos As Integer) As Boolean
        For Each m As Match In Regex.Matches(If(text, ""), """[^""]*""?|[^\s()"",]+")
            If Regex.IsMatch(m.Value, "^([&|!+~^]+|xor|adj)$", RegexOptions.IgnoreCase) Then
                opString = m.Value
                errLine = m.Index
                errPos = m.Index + m.Length
                Return False
            End If
        Next
        Return True
    End Function

End Class
End Namespace
