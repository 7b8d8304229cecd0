Namespace Types.Search
''' <summary>
''' The fields of a search, keyed by their position.
''' </summary>
Public Class FieldList
    Inherits Hashtable

    ''' <summary>
    ''' The fields in ascending pos order.
    ''' </summary>
    Public Function GetSortedList() As Field()
        Return Values.Cast(Of Field).OrderBy(Function(f) f.pos).ToArray
    End Function

End Class
End Namespace
