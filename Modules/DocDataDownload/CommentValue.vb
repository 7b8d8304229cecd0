Namespace DocDataDownload
''' <summary>
''' The newest network comment on the document's family.
''' </summary>
Public Class CommentValue

    Private meComment As String

    Public Sub New(ByVal comment As String)
        meComment = comment
    End Sub

    Public ReadOnly Property Comment As String
        Get
            Return meComment
        End Get
    End Property

End Class
End Namespace
