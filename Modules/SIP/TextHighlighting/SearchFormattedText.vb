Namespace SIP.TextHighlighting
''' <summary>
''' A text with the words of the default scheme marked, as RTF: each occurrence gets the
''' background colour of its group.
''' </summary>
Public Class SearchFormattedText

    Private meHits As New List(Of KeyValuePair(Of KeyValuePair(Of Integer, Integer), Color))

    Public Property Text As String = ""

    ''' <summary>
    ''' The words are searched again at the next GetRtf.
    ''' </summary>
    Public Property NeedResearch As Boolean = True

    ''' <summary>
    ''' Forgets the occurrences found; with research they are searched again at the next GetRtf.
    ''' </summary>
    Public Sub ClearResults(ByVal research As Boolean)
        meHits.Clear()
        If research Then NeedResearch = True
    End Sub

    Private Sub Search()
        meHits.Clear()
        Dim taken As New List(Of KeyValuePair(Of Integer, Integer))
        For Each g As SynonymGroup In Schema.Default.Groups
            For Each h In TextWCSearcher.Find(Text, g.Words)
                If Not taken.Exists(Function(t) h.Key < t.Key + t.Value AndAlso t.Key < h.Key + h.Value) Then
                    taken.Add(h)
                    meHits.Add(New KeyValuePair(Of KeyValuePair(Of Integer, Integer), Color)(h, g.Color))
                End If
            Next
        Next
        meHits.Sort(Function(a, b) a.Key.Key.CompareTo(b.Key.Key))
        NeedResearch = False
    End Sub

    Public ReadOnly Property GetRtf As String
        Get
            If NeedResearch Then Search()
            Dim colors As List(Of Color) = meHits.Select(Function(h) h.Value).Distinct().ToList()
            Dim sb As New System.Text.StringBuilder("{\rtf1\ansi\deff0{\fonttbl{\f0 Microsoft Sans Serif;}}{\colortbl ;")
            For Each c As Color In colors
                sb.Append("\red" & c.R & "\green" & c.G & "\blue" & c.B & ";")
            Next
            sb.Append("}\f0\fs17 ")
            Dim pos As Integer = 0
            For Each h In meHits
                sb.Append(Escape(Text.Substring(pos, h.Key.Key - pos)))
                sb.Append("\highlight" & (colors.IndexOf(h.Value) + 1) & " " & Escape(Text.Substring(h.Key.Key, h.Key.Value)) & "\highlight0 ")
                pos = h.Key.Key + h.Key.Value
            Next
            sb.Append(Escape(Text.Substring(pos)) & "}")
            Return sb.ToString()
        End Get
    End Property

    ''' <summary>
    ''' RTF for plain text: control characters escaped, line breaks as \par, other characters than
    ''' ASCII as \u.
    ''' </summary>
    Friend Shared Function Escape(ByVal s As String) As String
        Dim sb As New System.Text.StringBuilder
        For Each ch As Char In s.Replace(vbCrLf, vbLf)
            Select Case ch
                Case "\"c, "{"c, "}"c : sb.Append("\" & ch)
                Case ControlChars.Lf : sb.Append("\par ")
                Case ChrW(0) To ChrW(127) : sb.Append(ch)
                Case Else : sb.Append("\u" & AscW(ch) & "?")
            End Select
        Next
        Return sb.ToString()
    End Function

End Class
End Namespace
