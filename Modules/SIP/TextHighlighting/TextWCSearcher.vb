Imports System.Text.RegularExpressions

Namespace SIP.TextHighlighting
''' <summary>
''' Finds search words in texts as whole words, case ignored; * stands for any letters, ? for one.
''' With TryUseSipQParser a search word is read as a query: its operators and brackets are dropped
''' and its words and quoted phrases are searched.
''' </summary>
Public Class TextWCSearcher

    Public Shared Property TryUseSipQParser As Boolean

    Private Shared ReadOnly meOperators As New HashSet(Of String)({"and", "or", "not", "near", "adj", "with", "und", "oder", "nicht"}, StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' The terms a search word stands for.
    ''' </summary>
    Public Shared Function Terms(ByVal word As String) As List(Of String)
        If Not TryUseSipQParser Then Return New List(Of String)({word.Trim()})
        Return Regex.Matches(word, """([^""]+)""|[^\s()""]+").Cast(Of Match)() _
            .Select(Function(m) If(m.Groups(1).Success, m.Groups(1).Value, m.Value)) _
            .Where(Function(t) Not meOperators.Contains(t) AndAlso Not Regex.IsMatch(t, "^/?\d+[wp]?$", RegexOptions.IgnoreCase)).ToList()
    End Function

    ''' <summary>
    ''' Start and length of each occurrence of the words in the text, in text order, without overlaps.
    ''' </summary>
    Public Shared Function Find(ByVal text As String, ByVal words As IEnumerable(Of String)) As List(Of KeyValuePair(Of Integer, Integer))
        Dim hits As New List(Of KeyValuePair(Of Integer, Integer))
        For Each w As String In words
            For Each t As String In Terms(w)
                If t.Length = 0 Then Continue For
                Dim p As String = "(?<![\p{L}\p{Nd}])" & Regex.Escape(t).Replace("\*", "[\p{L}\p{Nd}]*").Replace("\?", "[\p{L}\p{Nd}]").Replace("\ ", "\s+") & "(?![\p{L}\p{Nd}])"
                For Each m As Match In Regex.Matches(text, p, RegexOptions.IgnoreCase)
                    If m.Length > 0 Then hits.Add(New KeyValuePair(Of Integer, Integer)(m.Index, m.Length))
                Next
            Next
        Next
        Dim res As New List(Of KeyValuePair(Of Integer, Integer)), [end] As Integer = 0
        For Each h In hits.OrderBy(Function(x) x.Key).ThenByDescending(Function(x) x.Value)
            If h.Key >= [end] Then res.Add(h) : [end] = h.Key + h.Value
        Next
        Return res
    End Function

End Class
End Namespace
