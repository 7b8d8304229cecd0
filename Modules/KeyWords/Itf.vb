Imports SipServerComm

Namespace KeyWords
''' <summary>
''' The key words of documents or of own text in one window.
''' </summary>
Public Class Itf

    Private Shared meForm As KeyWordsForm

    Public Shared ReadOnly Property Visible As Boolean
        Get
            Return meForm IsNot Nothing AndAlso Not meForm.IsDisposed AndAlso meForm.Visible
        End Get
    End Property

    Private Shared Function GetForm(ByVal pasteMode As Boolean) As KeyWordsForm
        If meForm Is Nothing OrElse meForm.IsDisposed Then meForm = New KeyWordsForm(pasteMode)
        Return meForm
    End Function

    ''' <summary>
    ''' Shows the window with the key words of the documents set last.
    ''' </summary>
    Public Shared Sub ShowDialog()
        GetForm(False).Show()
    End Sub

    ''' <summary>
    ''' Shows a window that counts the words of pasted text.
    ''' </summary>
    Public Shared Sub OpenPasteDialog()
        If meForm IsNot Nothing AndAlso Not meForm.IsDisposed Then meForm.Close()
        GetForm(True).Show()
    End Sub

    ''' <summary>
    ''' Puts the key words of the documents, read through the loader, into the window.
    ''' </summary>
    Public Shared Sub SetKeyWordsDocIds(ByVal docIds As Integer(), ByVal loader As FullTextLoader)
        Dim s As New WordStatistics
        s.AddDocuments(docIds, loader)
        GetForm(False).ShowWords(s.Top())
    End Sub

    ''' <summary>
    ''' Appends the key words of the documents to wordLst with their counts in cntLst and scores in
    ''' scoreLst, highest score first.
    ''' </summary>
    Public Shared Sub getWordLst(ByVal docIds As Integer(), ByVal loader As FullTextLoader, ByVal wordLst As List(Of String), ByVal cntLst As List(Of Long), ByVal scoreLst As List(Of Long))
        Dim s As New WordStatistics
        s.AddDocuments(docIds, loader)
        For Each w As WordStatistics.Word In s.Top()
            wordLst.Add(w.Text)
            cntLst.Add(w.Count)
            scoreLst.Add(w.Score)
        Next
    End Sub

End Class
End Namespace
