''' <summary>
''' List of SortFields with linear lookups that return the first field matching a column index or
''' key, or Nothing. GetSortedList sorts a new array, leaving the list itself unchanged, by Pos
''' descending and then Key descending, because ColOrderSorter compares y to x; e.g. (Pos 2, Key 1),
''' (5, 3), (5, 8) come out as (5, 8), (5, 3), (2, 1).
''' </summary>
Public Class SortFieldCollection
  Inherits List(Of SortField)
  Public Function FromColIdx(ByVal colIdx As Int32) As SortField
    With Me
      For Each s As SortField In Me
        If s.Idx = colIdx Then
          Return s
        End If
      Next
    End With
    Return Nothing
  End Function
  Public Function FromColKey(ByVal colKey As Int32) As SortField
    With Me
      For Each s As SortField In Me
        If s.Key = colKey Then
          Return s
        End If
      Next
    End With
    Return Nothing
  End Function
  Private Class ColOrderSorter
    Inherits Comparer(Of SortField)
    Public Overrides Function Compare(ByVal x As SortField, ByVal y As SortField) As Int32
      Dim res As Int32 = y.Pos.CompareTo(x.Pos)
      If res = 0 Then
        res = y.Key.CompareTo(x.Key)
      End If
      Return res
    End Function
  End Class
  Public Function GetSortedList() As SortField()
    Dim colSorter As New ColOrderSorter
    Dim a() As SortField = Array.ConvertAll(Of SortField, SortField)(ToArray, Function(i As SortField) i)
    Array.Sort(Of SortField)(a, colSorter)
    Return a
  End Function
End Class
