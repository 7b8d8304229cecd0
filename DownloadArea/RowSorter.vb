' Keeps the columns a user sorts by and each column's direction, for use by RowComparer. mColOrder
' holds distinct column keys with the most recently chosen at the end, which RowComparer treats as
' the primary key; directions are stored separately and default to Ascending.
Imports System.Windows.Forms
Public Class RowSorter
#Region "Declarations"
  Private mColOrder As New List(Of Int64)
  Private mSortOrder As New Dictionary(Of Int64, SortOrder)
#End Region
#Region "Properties"
  Public Function GetColOrder() As Int64()
    ' Returns a copy, so callers cannot change the order through it.
    Return mColOrder.ToArray
  End Function
  Public Sub AddSortCol2(ByVal colKey As Int64)
    If mColOrder.Contains(colKey) Then
      mColOrder.Remove(colKey)
    End If
    mColOrder.Add(colKey)
  End Sub
  ''' <summary>
  ''' e.g. with [3,5,7], AddSortCol(5) gives [3,7,5] and returns False; calling it again returns
  ''' True and changes nothing.
  ''' </summary>
  Public Function AddSortCol(ByVal colKey As Int64) As Boolean
    If mColOrder.Count > 0 Then
      If mColOrder(mColOrder.Count - 1) = colKey Then Return True
    End If
    If mColOrder.Contains(colKey) Then
      mColOrder.Remove(colKey)
    End If
    mColOrder.Add(colKey)
    Return False
  End Function
  Public Function GetSortOrder(ByVal colKey As Int32) As SortOrder
    If mSortOrder.ContainsKey(colKey) Then
      Return mSortOrder(colKey)
    End If
    Return SortOrder.Ascending
  End Function
  Public Sub SwitchSortDirection(ByVal colKey As Int32)
    ' A column with no stored direction starts from the GetSortOrder default, Ascending, so its
    ' first switch gives Descending.
    Dim newDir As SortOrder = SortOrder.Ascending
    If mSortOrder.ContainsKey(colKey) Then
      newDir = mSortOrder(colKey)
    End If
    If newDir = SortOrder.Ascending Then
      newDir = SortOrder.Descending
    Else
      newDir = SortOrder.Ascending
    End If
    If mSortOrder.ContainsKey(colKey) Then
      mSortOrder(colKey) = newDir
    Else
      mSortOrder.Add(colKey, newDir)
    End If
  End Sub
  ''' <summary>
  ''' Adds the key on first use, otherwise replaces the stored direction.
  ''' </summary>
  Public Sub SetSortDirection(ByVal colKey As Int32, ByVal sortDir As SortOrder)
    If mSortOrder.ContainsKey(colKey) Then
      mSortOrder(colKey) = sortDir
    Else
      mSortOrder.Add(colKey, sortDir)
    End If
  End Sub
#End Region
End Class
