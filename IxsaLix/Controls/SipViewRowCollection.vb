Namespace Controls
''' <summary>
''' The rows of a SipExtendedView looked up by their Long key; by index they are the grid's own rows
''' in display order. Rows that leave the grid any way drop out of the key lookup.
''' </summary>
Public Class SipViewRowCollection
    Implements IEnumerable

    Private meView As SipExtendedView
    Private meKeys As New Dictionary(Of Long, SipViewRow)
    Private meRowType As Type = GetType(SipViewRow)
    Private meSubTextType As Type = GetType(RichTextBox)

    Friend Sub New(ByVal view As SipExtendedView)
        meView = view
    End Sub

    ''' <summary>
    ''' Nothing when no row of the grid has this key.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal key As Long) As SipViewRow
        Get
            Dim r As SipViewRow = Nothing
            If meKeys.TryGetValue(key, r) AndAlso r.Key = key AndAlso r.DataGridView Is meView Then Return r
            meKeys.Remove(key)
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Nothing for an index outside 0..Count-1.
    ''' </summary>
    Public Function ItemByIndex(ByVal index As Integer) As SipViewRow
        If index < 0 OrElse index >= meView.RowsOrg.Count Then Return Nothing
        Return TryCast(meView.RowsOrg(index), SipViewRow)
    End Function

    Public Function ContainsKey(ByVal key As Long) As Boolean
        Return Not Item(key) Is Nothing
    End Function

    Public ReadOnly Property Count() As Integer
        Get
            Return meView.RowsOrg.Count
        End Get
    End Property

    Friend ReadOnly Property SubTextControlType() As Type
        Get
            Return meSubTextType
        End Get
    End Property

    Friend Property RowType() As Type
        Get
            Return meRowType
        End Get
        Set(ByVal value As Type)
            meRowType = value
        End Set
    End Property

    ''' <summary>
    ''' The control type for sub texts of rows created from now on.
    ''' </summary>
    Public Sub SetSubTextControlType(ByVal controlType As Type)
        meSubTextType = controlType
    End Sub

    Friend Sub Register(ByVal r As SipViewRow)
        If Not r Is Nothing Then meKeys(r.Key) = r
    End Sub

    ''' <summary>
    ''' Adds a row at the end under the key. values is either a ready row, or the cell values (one
    ''' array, optionally followed by the sub text), or the cell values one by one. A new row has
    ''' the grid's row type and RowHeight; with ShowSubText its sub text control is made at once.
    ''' </summary>
    Public Sub Add(ByVal key As Long, ByVal ParamArray values() As Object)
        Dim r As SipViewRow
        If values.Length > 0 AndAlso TypeOf values(0) Is SipViewRow Then
            r = CType(values(0), SipViewRow)
        Else
            Dim cells() As Object = values
            r = CType(Activator.CreateInstance(meRowType), SipViewRow)
            If values.Length > 0 AndAlso TypeOf values(0) Is Object() Then
                cells = CType(values(0), Object())
                If values.Length > 1 Then r.SubText = CStr(values(1))
            End If
            r.CreateCells(meView, cells)
            If meView.ShowSubText Then r.CreateSubText(meView)
        End If
        r.Key = key
        If meView.RowHeight > 0 Then r.Height = meView.RowHeight
        meView.RowsOrg.Add(r)
        Register(r)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal row As DataGridViewRow)
        meView.RowsOrg.Insert(index, row)
        Register(TryCast(row, SipViewRow))
    End Sub

    Public Sub Remove(ByVal row As DataGridViewRow)
        meView.RowsOrg.Remove(row)
        If TypeOf row Is SipViewRow Then CType(row, SipViewRow).HideSubText()
    End Sub

    Public Sub Remove(ByVal key As Long)
        Dim r As SipViewRow = Item(key)
        If Not r Is Nothing Then Remove(r)
    End Sub

    Public Sub Clear()
        Dim lst As List(Of SipViewRow) = ToList()
        meView.RowsOrg.Clear()
        meKeys.Clear()
        For Each r As SipViewRow In lst
            r.HideSubText()
        Next
    End Sub

    Private Function ToList() As List(Of SipViewRow)
        Dim lst As New List(Of SipViewRow)
        For i As Integer = 0 To Count - 1
            lst.Add(ItemByIndex(i))
        Next
        Return lst
    End Function

    ''' <summary>
    ''' Walks a snapshot of the rows in display order, so the loop body may add or remove rows.
    ''' </summary>
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return ToList().GetEnumerator()
    End Function

End Class
End Namespace
