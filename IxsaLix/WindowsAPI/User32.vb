Namespace WindowsAPI
''' <summary>
''' Window calls done in managed code through the control behind the handle.
''' </summary>
Public Class User32

    ''' <summary>
    ''' bar 0 is the horizontal, 1 the vertical scroll bar. A scrollable control gives its scroll
    ''' value; a tree view gives the number of visible nodes above its top node (vertical only).
    ''' Anything else gives 0.
    ''' </summary>
    Public Shared Function GetScrollPos(ByVal hWnd As IntPtr, ByVal bar As Integer) As Integer
        Dim ctrl As Control = Control.FromHandle(hWnd)
        If TypeOf ctrl Is ScrollableControl Then
            Dim sc As ScrollableControl = DirectCast(ctrl, ScrollableControl)
            Return If(bar = 1, sc.VerticalScroll.Value, sc.HorizontalScroll.Value)
        End If
        Dim pos As Integer = 0
        If TypeOf ctrl Is TreeView AndAlso bar = 1 Then
            Dim node As TreeNode = DirectCast(ctrl, TreeView).TopNode
            Do While node IsNot Nothing AndAlso node.PrevVisibleNode IsNot Nothing
                pos += 1
                node = node.PrevVisibleNode
            Loop
        End If
        Return pos
    End Function

End Class
End Namespace
