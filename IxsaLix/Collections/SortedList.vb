Namespace Collections
''' <summary>
''' A sorted copy of a collection, walked with a cursor. The items are ordered ascending by the
''' field or property named attributeName (read late-bound); equal values keep their order.
''' The cursor starts before the first item, so Next first returns the first item, and a move
''' past either end returns Nothing.
''' </summary>
Public Class SortedList

    ''' <summary>
    ''' prop compares the values as they are; every other type compares numeric values as
    ''' numbers, so Integer and Long keys mix, and other values as they are.
    ''' </summary>
    Public Enum AttributeType
        Auto
        Number
        prop
        aInteger
        [Integer]
        RowData
    End Enum

    Private meItems As New List(Of Object)
    Private meIdx As Integer = -1

    Public Sub New(ByVal items As Object, ByVal attributeName As String, ByVal type As AttributeType)
        Dim keyed As New List(Of KeyValuePair(Of Object, Object))
        For Each itm As Object In CType(items, IEnumerable)
            Dim val As Object = CallByName(itm, attributeName, CallType.Get)
            If type <> AttributeType.prop AndAlso IsNumeric(val) Then val = CDbl(val)
            keyed.Add(New KeyValuePair(Of Object, Object)(val, itm))
        Next
        meItems = keyed.OrderBy(Function(p) p.Key, Comparer(Of Object).Default).Select(Function(p) p.Value).ToList
    End Sub

    Public Function First() As Object
        Return MoveTo(0)
    End Function

    Public Function [Next]() As Object
        Return MoveTo(meIdx + 1)
    End Function

    Public Function Last() As Object
        Return MoveTo(meItems.Count - 1)
    End Function

    Public Function Previous() As Object
        Return MoveTo(meIdx - 1)
    End Function

    ''' <summary>
    ''' The cursor stays within one step outside the list, so a move back in finds the end item.
    ''' </summary>
    Private Function MoveTo(ByVal idx As Integer) As Object
        meIdx = Math.Max(-1, Math.Min(meItems.Count, idx))
        If meIdx < 0 OrElse meIdx >= meItems.Count Then Return Nothing
        Return meItems(meIdx)
    End Function

End Class
End Namespace
