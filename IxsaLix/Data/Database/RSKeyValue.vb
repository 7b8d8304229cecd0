Namespace Data.Database
''' <summary>
''' One column value of a row for RecordSet.ArrayInsert; Key names the column.
''' </summary>
Public Class RSKeyValue

    Public ReadOnly Property Key As String
    Public ReadOnly Property Value As Object

    Public Sub New(ByVal inKey As String, ByVal inValue As Object)
        Key = inKey
        Value = inValue
    End Sub

End Class
End Namespace
