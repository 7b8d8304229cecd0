Namespace Types.Special
''' <summary>
''' The result sets as the search area lists them: a copy (key -> result) of the given result-set
''' table, which keeps itself in step with the server.
''' </summary>
Public Class ResultSetList
    Inherits Hashtable

    Private meSource As IDictionary

    Public Sub New(ByVal resultSet As Object)
        meSource = CType(resultSet, IDictionary)
        Init()
    End Sub

    ''' <summary>
    ''' Copies the source table again, so removed sets drop out and new ones appear.
    ''' </summary>
    Public Sub Init()
        Clear()
        For Each entry As DictionaryEntry In meSource
            Add(entry.Key, entry.Value)
        Next
    End Sub

End Class
End Namespace
