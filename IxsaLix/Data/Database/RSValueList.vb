Namespace Data.Database
''' <summary>
''' One row for RecordSet.ArrayInsert, keyed by column name without regard to case; adding a key
''' twice throws.
''' </summary>
Public Class RSValueList
    Inherits Dictionary(Of String, RSKeyValue)

    Public Sub New()
        MyBase.New(StringComparer.OrdinalIgnoreCase)
    End Sub

End Class
End Namespace
