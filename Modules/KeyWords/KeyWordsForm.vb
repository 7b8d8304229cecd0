Namespace KeyWords
''' <summary>
''' Shows word statistics in a list (word, count, score); in paste mode above it a box for own text
''' that the Analyse button counts.
''' </summary>
Public Class KeyWordsForm
    Inherits Form

    Private meGrid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Private meText As New TextBox With {.Name = "txtOwnText", .Multiline = True, .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Top, .Height = 160}
    ''' <summary>
    ''' Declared WithEvents so that meAnalyse_Click can use Handles. It is only added to the form in
    ''' paste mode.
    ''' </summary>
    Private WithEvents meAnalyse As New Button With {.Name = "btnAnalyse", .Text = "Analyse", .Dock = DockStyle.Top}

    Public Sub New(ByVal pasteMode As Boolean)
        Text = If(pasteMode, "Key words of own text", "Key words")
        Size = New Size(420, 520)
        meGrid.Columns.Add("clmWord", "Word")
        meGrid.Columns.Add("clmCount", "Count")
        meGrid.Columns.Add("clmScore", "Score")
        Controls.Add(meGrid)
        ' Docking follows reverse z-order, so the Top-docked controls added after the Fill grid
        ' claim their space first. meText, added last, ends up topmost, with the button below it.
        If pasteMode Then
            Controls.Add(meAnalyse)
            Controls.Add(meText)
        End If
    End Sub

    ''' <summary>
    ''' Clears the rows first, so each call replaces the list.
    ''' </summary>
    Public Sub ShowWords(ByVal words As List(Of WordStatistics.Word))
        meGrid.Rows.Clear()
        For Each w As WordStatistics.Word In words
            meGrid.Rows.Add(w.Text, w.Count, w.Score)
        Next
    End Sub

    Private Sub meAnalyse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles meAnalyse.Click
        Dim s As New WordStatistics
        ' With weight 1, the score of pasted text equals its count.
        s.Add(meText.Text, 1)
        ShowWords(s.Top())
    End Sub

End Class
End Namespace
