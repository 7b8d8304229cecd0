''' <summary>
''' The comments of one family in the order the server gives them.
''' </summary>
Public Class FamCommentList
    Inherits List(Of FamilyComment)
End Class
