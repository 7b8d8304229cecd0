Imports System.Text.RegularExpressions

Namespace SyntaxHighlighting
''' <summary>
''' Makes editors for search phrases that colour the query syntax as it is typed: operators blue
''' and bold, brackets red, quoted phrases green.
''' </summary>
Public Class Editor

    Private Shared ReadOnly meRules As KeyValuePair(Of String, Color)() = {
        New KeyValuePair(Of String, Color)("(?i)\b(and|or|not|near|adj|with|und|oder|nicht)\b|/\d+[wp]?\b", Color.Blue),
        New KeyValuePair(Of String, Color)("[()\[\]]", Color.Red),
        New KeyValuePair(Of String, Color)("""[^""]*""?", Color.Green)}

    Public Function GetNewEditor() As ScintillaNET.Scintilla
        Dim ed As New ScintillaNET.Scintilla With {.Dock = DockStyle.Fill, .Font = New Font(FontFamily.GenericMonospace, 10), .Multiline = True}
        AddHandler ed.TextChanged, Sub() Colour(ed)
        Return ed
    End Function

    Private Shared mePainting As Boolean

    ''' <summary>
    ''' Colours the editor's text anew, keeping the selection.
    ''' </summary>
    Private Shared Sub Colour(ByVal ed As ScintillaNET.Scintilla)
        If mePainting Then Return
        mePainting = True
        Dim selStart As Integer = ed.SelectionStart, selLen As Integer = ed.SelectionLength
        ed.SelectAll()
        ed.SelectionColor = ed.ForeColor
        ed.SelectionFont = ed.Font
        For Each r In meRules
            For Each m As Match In Regex.Matches(ed.Text, r.Key)
                ed.Select(m.Index, m.Length)
                ed.SelectionColor = r.Value
                If r.Value = Color.Blue Then ed.SelectionFont = New Font(ed.Font, FontStyle.Bold)
            Next
        Next
        ed.Select(selStart, selLen)
        mePainting = False
    End Sub

End Class
End Namespace
