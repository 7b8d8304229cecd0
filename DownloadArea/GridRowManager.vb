''' <summary>
''' Holds the given DataGridViewRow objects in Rows, a Hashtable keyed by Long positions 0 to n-1 in
''' ascending row Index order. The constructor insertion-sorts them: InitPosList picks each row's
''' slot, and InsertIntoList or InsertInMiddle shift later keys up one to open it.
''' </summary>
Public Class GridRowManager
    Public Rows As Hashtable = New Hashtable
    Private orgRowCol As Object

    Public Sub New(ByVal rowCol As Object)
        orgRowCol = rowCol
        InitPosList()
    End Sub

    Private Sub InitPosList()
        Dim newList As Hashtable = New Hashtable
        Dim pos As Long
        Dim dRow As DataGridViewRow
        For Each dRow In orgRowCol
            pos = newList.Count
            If newList.Count = 0 Then
                pos = 0
            Else
                For p As Long = 0 To newList.Count - 1
                    ' The p < pos test makes pos the first slot holding a larger Index, so equal
                    ' Indexes keep arrival order; Indexes 5, 2, 7 end as 2, 5, 7.
                    If dRow.Index < CInt(newList(p).Index) AndAlso p < pos Then
                        pos = p
                    End If
                Next
            End If
            InsertIntoList(newList, dRow, pos)
        Next
        Rows = newList

    End Sub

    ''' <summary>
    ''' ByRef matters because the pos-0 branch replaces col with a new table.
    ''' </summary>
    Private Sub InsertIntoList(ByRef col As Hashtable, ByVal val As Object, ByVal pos As Long)
        If pos = 0 Then
            Dim tmpCol As Hashtable = New Hashtable
            tmpCol.Add(pos, val)
            Dim vEntry As DictionaryEntry
            For Each vEntry In col
                tmpCol.Add(CLng(vEntry.Key) + 1, vEntry.Value)
            Next
            col = tmpCol
        ElseIf pos > col.Count - 1 Then
            col.Add(pos, val)
        Else
            InsertInMiddle(col, val, pos)
        End If
    End Sub

    Private Sub InsertInMiddle(ByRef col As Hashtable, ByVal val As Object, ByVal pos As Long)
        Dim remCol As Hashtable = New Hashtable
        Dim vEntry As DictionaryEntry
        Dim vEntry2 As DictionaryEntry
        Dim vEntry3 As DictionaryEntry
        For Each vEntry In col
            ' Entries at pos or later move aside and return one key higher.
            If CLng(vEntry.Key) > (pos - 1) Then
                remCol.Add(vEntry.Key, vEntry.Value)
            End If
        Next
        For Each vEntry2 In remCol
            col.Remove(vEntry2.Key)
        Next
        col.Add(pos, val)
        For Each vEntry3 In remCol
            col.Add(CLng(vEntry3.Key) + 1, vEntry3.Value)
        Next
    End Sub
End Class
