Imports IxsaLix.Types
Imports SipServerComm

Namespace CommentHistory
''' <summary>
''' The comment window of one document (FormCommentHistory): the family's corporate comment with
''' its history, the document comments with their status, and the additional field values.
''' Changes are reported through the events.
''' </summary>
Public Class Itf

    Public Event FamCommentChanged(ByVal famId As Long, ByVal memId As Long, ByVal newCmt As String)
    Public Event DocCmtStatChanged(ByVal famId As Long, ByVal memId As Long, ByVal docId As Long, ByVal cmtId As Long, ByVal s As DocCmtStatus, ByVal isDelete As Boolean)
    Public Event AddFldChanged(ByVal famId As Long, ByVal memId As Long, ByVal docId As Long, ByVal chngAddFldData As AdditionalFieldDataList)

    Private meForm As FormCommentHistory
    Friend User As New User

    Public Function IsVisible() As Boolean
        Return meForm IsNot Nothing AndAlso meForm.Visible
    End Function

    ''' <summary>
    ''' Opens the window for the user on the document.
    ''' </summary>
    Public Sub OpenCmtHistory(ByVal owner As Form, ByVal cc As String, ByVal docNo As String, ByVal kd As String, ByVal title As String,
                              ByVal docId As Long, ByVal memId As Long, ByVal famId As Long, ByVal usr As User)
        User = usr
        If meForm Is Nothing OrElse meForm.IsDisposed Then meForm = New FormCommentHistory(Me)
        meForm.SetDocument(docId, memId, famId, cc, docNo, kd, title, True)
        meForm.ShowForm(owner, True)
    End Sub

    ''' <summary>
    ''' Shows another document in the open window; its comments are read when reload is set or the
    ''' document is another one.
    ''' </summary>
    Public Sub SetDocument(ByVal docId As Long, ByVal memId As Long, ByVal famId As Long, ByVal cc As String, ByVal docNo As String, ByVal kd As String, ByVal title As String, ByVal reload As Boolean)
        If meForm IsNot Nothing Then meForm.SetDocument(docId, memId, famId, cc, docNo, kd, title, reload)
    End Sub

    Friend Sub OnFamComment(ByVal famId As Long, ByVal memId As Long, ByVal cmt As String)
        RaiseEvent FamCommentChanged(famId, memId, cmt)
    End Sub

    Friend Sub OnDocComment(ByVal famId As Long, ByVal memId As Long, ByVal docId As Long, ByVal cmtId As Long, ByVal s As DocCmtStatus, ByVal isDelete As Boolean)
        RaiseEvent DocCmtStatChanged(famId, memId, docId, cmtId, s, isDelete)
    End Sub

    Friend Sub OnFields(ByVal famId As Long, ByVal memId As Long, ByVal docId As Long, ByVal lst As AdditionalFieldDataList)
        RaiseEvent AddFldChanged(famId, memId, docId, lst)
    End Sub

End Class
End Namespace
