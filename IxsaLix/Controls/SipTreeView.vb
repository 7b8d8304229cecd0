' Replaces TreeView's own click handling with hit tests against the geometry that SipTreeNode
' records while painting. A left press inside a node's expand box notes whether the node should
' expand or collapse. The release acts only when it lands on the same node with the same button:
' it toggles the node if the release is still in the box and otherwise selects it, then raises
' NodeMouseClick. The selection is kept in a field of its own, apart from the base control's
' selection.
Namespace Controls
  Public Class SipTreeView
    Inherits TreeView

    Public Event NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs)

    ''' <summary>
    ''' Read by SipTreeNode.IsSelected to decide highlight and icon.
    ''' </summary>
    Private meSelectedNode As SipTreeNode = Nothing




#Region " Mouse "
    ''' <summary>
    ''' Intent recorded at the press; on release the toggle happens only if the node is still in the
    ''' state seen then.
    ''' </summary>
    Private mNodeAct As NodeAction = NodeAction.None
    Private mDownNode As SipTreeNode = Nothing
    Private mDownButton As MouseButtons = MouseButtons.None
    Private Enum NodeAction
      None = 0
      Expand = 1
      Collapse = 2
    End Enum

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
      With Me
        Dim fndNde As SipTreeNode = Me.GetNodeAt(New System.Drawing.Point(e.X, e.Y))

        If Not fndNde Is Nothing Then

          If e.Button = Windows.Forms.MouseButtons.Left Then
            'For Plus sign, and since a clic on the button does not invoke OnSelectNode()
            If fndNde.IsPlusMinusClick(Me.GetTreeNodeMouseClickEventArgs(fndNde, e)) Then
              If fndNde.IsExpanded Then
                mNodeAct = NodeAction.Collapse
              Else
                mNodeAct = NodeAction.Expand
              End If
            End If
          End If

        End If
      End With

      MyBase.OnMouseDown(e)

      ' Recorded after the base handler runs, using the same custom hit test as above.
      Me.mDownNode = Me.GetNodeAt(New System.Drawing.Point(e.X, e.Y))

      Me.mDownButton = e.Button
    End Sub
    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
      MyBase.OnMouseUp(e)

      Dim fndNde As SipTreeNode = Me.GetNodeAt(New System.Drawing.Point(e.X, e.Y))
      If Not fndNde Is Nothing Then
        ' Press and release must hit the same node with the same button; buttons other than left
        ' only raise the event.
        If fndNde Is Me.mDownNode And e.Button = Me.mDownButton Then

          If e.Button = Windows.Forms.MouseButtons.Left Then
            'For Plus sign, and since a clic on the button does not invoke OnSelectNode()
            If fndNde.IsPlusMinusClick(Me.GetTreeNodeMouseClickEventArgs(fndNde, e)) Then
              If Me.mNodeAct = NodeAction.Expand And fndNde.IsExpanded = False Then
                fndNde.Expand()
              ElseIf Me.mNodeAct = NodeAction.Collapse And fndNde.IsExpanded = True Then
                fndNde.Collapse()
              End If
            Else
              Me.OnSelectNode(fndNde)
            End If
          End If

          Me.RaiseNodeMouseClick(fndNde, e)
        End If
      End If
    End Sub
    Protected Overridable Sub OnSelectNode(ByVal nde As SipTreeNode)
      Dim prevNde As SipTreeNode = Me.SelectedNode
      Me.SelectedNode = nde
      If Not prevNde Is Nothing Then
        ' Refreshes the previous node so its highlight is cleared.
        prevNde.Refresh()
      End If
    End Sub
#End Region

    Public Shadows Property SelectedNode() As SipTreeNode
      Get
        Return meSelectedNode
      End Get
      Set(ByVal value As SipTreeNode)
        meSelectedNode = value
      End Set
    End Property

#Region " Click "
    Private Sub RaiseNodeMouseClick(ByVal nde As SipTreeNode, ByVal inEventArgs As System.Windows.Forms.MouseEventArgs)
      RaiseEvent NodeMouseClick(Me, Me.GetTreeNodeMouseClickEventArgs(nde, inEventArgs))
    End Sub

    Private Function GetTreeNodeMouseClickEventArgs(ByVal nde As SipTreeNode, ByVal inEventArgs As System.Windows.Forms.MouseEventArgs) As System.Windows.Forms.TreeNodeMouseClickEventArgs
      Return New System.Windows.Forms.TreeNodeMouseClickEventArgs(nde, inEventArgs.Button, inEventArgs.Clicks, inEventArgs.X, inEventArgs.Y)
    End Function
#End Region

    Public Function GetNodeAt(ByVal p As System.Drawing.Point) As SipTreeNode
      Dim fndNde As SipTreeNode = Nothing

      fndNde = Me.GetNode(Me.Nodes, p)

      Return fndNde
    End Function
    Private Function GetNode(ByVal ndeCol As TreeNodeCollection, ByVal p As System.Drawing.Point) As SipTreeNode
      Dim fndNde As SipTreeNode = Nothing

      ' Searches depth-first in tree order, looking at a node's children only when the node itself
      ' misses. Each node is cast to SipTreeNode, and a hit on a node that is not visible ends
      ' this collection's search with Nothing.
      For Each nde As SipTreeNode In ndeCol
        If nde.ContainsPoint(p) Then
          If nde.IsVisible Then
            fndNde = nde
          Else
            Exit For
          End If
          Exit For
        End If

        fndNde = Me.GetNode(nde.Nodes, p)
        If Not fndNde Is Nothing Then
          Exit For
        End If
      Next

      Return fndNde
    End Function

  End Class
End Namespace
