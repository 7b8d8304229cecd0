''' <summary>
''' Document comments of one member.
''' </summary>
Public Class DocCommentList
    Inherits List(Of DocumentComment)
End Class
