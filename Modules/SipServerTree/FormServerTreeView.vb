Imports SipServerComm

Namespace SipServerTree
''' <summary>
''' One segment tree window. Clicks on a segment raise SegmentSelect; patents dropped onto a
''' segment (memIdList) are assigned to it (removed with Ctrl, local segments only); a segment
''' dragged out carries its id as publicSegment. Segments of the patent shown are bold.
''' </summary>
Public Class FormServerTreeView
    Inherits IxsaLix.Forms.SipSimpleForm

    Public Event SegmentSelect(ByVal sender As FormServerTreeView, ByVal sgt As SipServerSegment, ByVal mButton As MouseButtons, ByVal ctrlPressed As Boolean)
    Public Event AfterNodeDragDrop(ByVal sender As FormServerTreeView, ByVal sgt As SipServerSegment, ByVal mIds() As Long)
    Public Event BeforeNodeDragDrop(ByVal sender As FormServerTreeView, ByVal sgt As SipServerSegment, ByVal ids() As Long, ByVal isAssign As Boolean, ByRef retSuccess As Boolean)

    Private ReadOnly mePool As Itf
    Private ReadOnly meIsAssign As Boolean
    Friend ReadOnly tvSegments As New TreeView With {.Dock = DockStyle.Fill, .AllowDrop = True, .HideSelection = False}
    Private ReadOnly meNodes As New Dictionary(Of Long, TreeNode)

    Friend Sub New(ByVal pool As Itf, ByVal isAssign As Boolean)
        mePool = pool
        meIsAssign = isAssign
        DoNotUnloadOnClose = Not isAssign
        ClientSize = New Size(300, 460)
        Dim mnu As New ContextMenuStrip
        mnu.Items.Add(LngSelect.LocalisationDb.GetLng(305), Nothing, Sub() If tvSegments.SelectedNode IsNot Nothing AndAlso mePool.Search IsNot Nothing Then mePool.Search.AddSegmentSearch(Segment(tvSegments.SelectedNode)))
        tvSegments.ContextMenuStrip = mnu
        AddHandler tvSegments.NodeMouseClick, AddressOf Node_Click
        AddHandler tvSegments.ItemDrag, Sub(s, e) tvSegments.DoDragDrop(New DataObject("publicSegment", Segment(CType(e.Item, TreeNode)).Id), DragDropEffects.Copy)
        AddHandler tvSegments.DragOver, Sub(s, e) e.Effect = If(e.Data.GetDataPresent("memIdList"), DragDropEffects.Move, DragDropEffects.None)
        AddHandler tvSegments.DragDrop, AddressOf Tree_DragDrop
        Controls.Add(tvSegments)
    End Sub

    Public ReadOnly Property IsAssign As Boolean
        Get
            Return meIsAssign
        End Get
    End Property

    Private Shared Function Segment(ByVal n As TreeNode) As SipServerSegment
        Return CType(n.Tag, SipServerSegment)
    End Function

    ''' <summary>
    ''' The segment selected in the tree; 0 when none is.
    ''' </summary>
    Public ReadOnly Property SelectedId As Long
        Get
            Return If(tvSegments.SelectedNode Is Nothing, 0, Segment(tvSegments.SelectedNode).Id)
        End Get
    End Property

    Public Sub SelectSegment(ByVal sgtId As Long)
        If meNodes.ContainsKey(sgtId) Then
            tvSegments.SelectedNode = meNodes(sgtId)
            meNodes(sgtId).EnsureVisible()
        End If
    End Sub

    ''' <summary>
    ''' Builds the tree from the pool's segments: under their parent, at the top when the parent
    ''' is not among them, in name order.
    ''' </summary>
    Friend Sub Fill()
        Dim sel As Long = SelectedId
        tvSegments.BeginUpdate()
        tvSegments.Nodes.Clear()
        meNodes.Clear()
        Dim sgts = mePool.Segments.Values.OrderBy(Function(s) s.Name).ToList
        For Each s As SipServerSegment In sgts
            meNodes(s.Id) = New TreeNode With {.Tag = s}
            UpdateNode(s)
        Next
        For Each s As SipServerSegment In sgts
            If meNodes.ContainsKey(s.ParId) AndAlso s.ParId <> s.Id Then meNodes(s.ParId).Nodes.Add(meNodes(s.Id)) Else tvSegments.Nodes.Add(meNodes(s.Id))
        Next
        tvSegments.EndUpdate()
        SelectSegment(sel)
        ShowMarks()
    End Sub

    ''' <summary>
    ''' Shows the segment's name and family count.
    ''' </summary>
    Friend Sub UpdateNode(ByVal s As SipServerSegment)
        If Not meNodes.ContainsKey(s.Id) Then Return
        meNodes(s.Id).Tag = s
        meNodes(s.Id).Text = s.Name & " (" & s.FamilyCount & ")"
    End Sub

    ''' <summary>
    ''' Shows the pool's marked segments bold; from another thread through the window's thread.
    ''' </summary>
    Friend Sub ShowMarks()
        If InvokeRequired Then
            BeginInvoke(New MethodInvoker(AddressOf ShowMarks))
            Return
        End If
        SyncLock mePool.Marked
            For Each kv As KeyValuePair(Of Long, TreeNode) In meNodes
                kv.Value.NodeFont = If(mePool.Marked.Contains(kv.Key), New Font(tvSegments.Font, FontStyle.Bold), Nothing)
            Next
        End SyncLock
    End Sub

    Private Sub Node_Click(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs)
        If mePool.Locked Then Return
        tvSegments.SelectedNode = e.Node
        RaiseEvent SegmentSelect(Me, Segment(e.Node), e.Button, (ModifierKeys And Keys.Control) = Keys.Control)
    End Sub

    ''' <summary>
    ''' Assigns the members to the selected segment on the server and reads its count again.
    ''' </summary>
    Public Sub AssignMemIds(ByVal memIds As Long())
        If SelectedId > 0 Then AssignTo(SelectedId, memIds)
    End Sub

    Private Function AssignTo(ByVal sgtId As Long, ByVal memIds As Long()) As Boolean
        Dim pairs(memIds.Length - 1, 1) As Long
        For i As Integer = 0 To memIds.Length - 1
            pairs(i, 0) = sgtId
            pairs(i, 1) = memIds(i)
        Next
        Dim ok As Boolean = memIds.Length > 0 AndAlso New SipServerTreeAssign(New SimpleInterface).AssignMemIds(mePool.User.Id, pairs)
        mePool.UpdateSegment(sgtId)
        Return ok
    End Function

    ''' <summary>
    ''' Removes the families from the selected segment on the server and reads its count again.
    ''' </summary>
    Public Sub DeAssignFamIds(ByVal famIds As Long())
        If SelectedId <= 0 Then Return
        Dim sgtId As Long = SelectedId
        Call New SipServerTreeAssign(New SimpleInterface).DeAssignMemIds(mePool.User.Id, sgtId, famIds)
        mePool.UpdateSegment(sgtId)
    End Sub

    ''' <summary>
    ''' Dropped patents: BeforeNodeDragDrop lets the owner write a local segment; a server segment
    ''' gets them assigned here (a removal, with Ctrl, is not possible there by member). On success
    ''' AfterNodeDragDrop follows.
    ''' </summary>
    Private Sub Tree_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs)
        Dim n As TreeNode = tvSegments.GetNodeAt(tvSegments.PointToClient(New Point(e.X, e.Y)))
        If n Is Nothing OrElse Not e.Data.GetDataPresent("memIdList") Then Return
        Dim sgt As SipServerSegment = Segment(n)
        Dim ids() As Long = CType(e.Data.GetData("memIdList"), Long())
        Dim isAssign As Boolean = (e.KeyState And 8) = 0
        Dim ok As Boolean = True
        RaiseEvent BeforeNodeDragDrop(Me, sgt, ids, isAssign, ok)
        If sgt.Id >= 100000000 Then
            ok = ok AndAlso isAssign AndAlso AssignTo(sgt.Id, ids)
        ElseIf ok Then
            mePool.UpdateSegment(sgt.Id)
        End If
        If ok Then RaiseEvent AfterNodeDragDrop(Me, sgt, ids)
    End Sub

End Class
End Namespace
