Imports System.Text.RegularExpressions

Namespace SearchArea
''' <summary>
''' Checks a full-text query: words, "quoted phrases", and/or/not between them, parentheses and
''' near(...). Words without an operator between them are joined by and.
''' </summary>
Public Class SipQueryParser

    Private Shared ReadOnly meBinary() As String = {"and", "or"}

    ''' <summary>
    ''' False with errMsg and, in retVar, the position (0-based) of the first fault: an unclosed quote
    ''' or parenthesis, a stray or empty one, an operator at the start or end or after another
    ''' (only not may follow and/or), near without its bracket, or no word at all.
    ''' </summary>
    Public Shared Function CheckSyntax(ByVal text As String, ByRef retVar As Long, ByRef errMsg As String) As Boolean
        Dim open As New Stack(Of Integer)
        Dim prev As String = ""
        Dim words As Integer = 0
        For Each m As Match In Regex.Matches(If(text, ""), """[^""]*""?|[(),]|[^\s(),""]+")
            Dim t As String = m.Value.ToLower
            retVar = m.Index
            If prev = "near" AndAlso t <> "(" Then
                errMsg = "near needs its terms in parentheses: near(a, b)."
                Return False
            ElseIf t.StartsWith("""") AndAlso (t.Length = 1 OrElse Not t.EndsWith("""")) Then
                errMsg = "The quote is not closed."
                Return False
            ElseIf t = "(" Then
                open.Push(m.Index)
            ElseIf t = ")" Then
                If open.Count = 0 Then
                    errMsg = "There is no opening parenthesis for this one."
                    Return False
                ElseIf prev = "(" Then
                    errMsg = "The parentheses are empty."
                    Return False
                ElseIf IsOp(prev) Then
                    errMsg = "An operator must not stand before a closing parenthesis."
                    Return False
                End If
                open.Pop()
            ElseIf IsOp(t) Then
                If prev = "" OrElse prev = "(" OrElse IsOp(prev) AndAlso Not (t = "not" AndAlso meBinary.Contains(prev)) Then
                    errMsg = "The operator '" & t & "' is not allowed here."
                    Return False
                End If
            ElseIf t <> "near" Then
                words += 1
            End If
            prev = t
        Next
        If open.Count > 0 Then
            retVar = open.Peek
            errMsg = "The parenthesis is not closed."
            Return False
        ElseIf IsOp(prev) OrElse prev = "near" Then
            errMsg = "The query must not end with an operator."
            Return False
        ElseIf words = 0 Then
            retVar = 0
            errMsg = "Please enter a search word."
            Return False
        End If
        retVar = 0
        errMsg = ""
        Return True
    End Function

    Private Shared Function IsOp(ByVal t As String) As Boolean
        Return t = "and" OrElse t = "or" OrElse t = "not" OrElse t = ","
    End Function

End Class
End Namespace
