''' <summary>
''' Plain holder for three strings: an attribute name, a column name and a type.
''' </summary>
Public Class TypeAttribute
    Public atbName As String
    Public colName As String
    Public typ As String

End Class
