Imports System.Text.RegularExpressions

Namespace KeyWords
''' <summary>
''' Counts the words of texts: how often each occurs and a score that adds the weight of the text it
''' stands in for each occurrence. Words shorter than three letters and stop words are left out.
''' </summary>
Public Class WordStatistics

    Public Class Word
        Public Text As String
        Public Count As Long
        Public Score As Long
    End Class

    Public Const MAX_WORDS As Integer = 200

    Private Shared ReadOnly meStop As New HashSet(Of String)((
        "the and for with that this from are was were been has have had not but its which their there these those into onto upon than then such " &
        "each other more most can may any all one two wherein whereby said being also only through between within when where who whom what how " &
        "der die das und oder mit von für ein eine einer eines dem den des ist sind wird werden nicht auf aus bei durch nach über unter zum zur " &
        "sich als auch wie dass wobei welche welcher welches dieser diese dieses").Split(" "c))

    Private meWords As New Dictionary(Of String, Word)

    ''' <summary>
    ''' Counts the words of a text, each occurrence scoring weight.
    ''' </summary>
    Public Sub Add(ByVal text As String, ByVal weight As Integer)
        If String.IsNullOrEmpty(text) Then Return
        For Each m As Match In Regex.Matches(text.ToLower(), "\p{L}[\p{L}\p{Nd}-]*")
            If m.Length < 3 OrElse meStop.Contains(m.Value) Then Continue For
            Dim w As Word = Nothing
            If Not meWords.TryGetValue(m.Value, w) Then
                w = New Word With {.Text = m.Value}
                meWords.Add(m.Value, w)
            End If
            w.Count += 1
            w.Score += weight
        Next
    End Sub

    ''' <summary>
    ''' Title, abstract, claims and description of each document through the loader, weighted 4, 3,
    ''' 2 and 1.
    ''' </summary>
    Public Sub AddDocuments(ByVal docIds As Integer(), ByVal loader As SipServerComm.FullTextLoader)
        For Each id As Integer In docIds
            loader.LoadFulltext(id)
            Add(loader.Title, 4)
            Add(loader.Abstract, 3)
            Add(loader.Claim, 2)
            Add(loader.Description, 1)
        Next
    End Sub

    ''' <summary>
    ''' The MAX_WORDS words of highest score (then count, then alphabetical).
    ''' </summary>
    Public Function Top() As List(Of Word)
        Return meWords.Values.OrderByDescending(Function(w) w.Score).ThenByDescending(Function(w) w.Count).ThenBy(Function(w) w.Text).Take(MAX_WORDS).ToList()
    End Function

End Class
End Namespace
