''' <summary>
''' Starts drag operations and labels the drag cursor with the kind of data being dragged. Every
''' overload stores a DragDropTypeOrder and sets a labelled cursor from its Normal type. While a
''' drag runs, GiveFeedback redraws the cursor only when ActDragType differs from the stored Normal
''' type, then records it, so the cursor is rebuilt once per change rather than on every feedback
''' event.
''' </summary>
Public Class DragDropManager
    Public Enum DragDropType
        NotSet
        ResultSet
        SearchObject
        PublicSegment
    End Enum
    ''' <summary>
    ''' Pairs the drag type for a plain drag with the one for a drag with Ctrl held.
    ''' </summary>
    Public Class DragDropTypeOrder
        Public Normal As DragDropType = DragDropType.SearchObject
        Public ControlDown As DragDropType = DragDropType.NotSet
        Public Sub New(ByVal inNormal As DragDropType, ByVal inControlDown As DragDropType)
            Normal = inNormal
            ControlDown = inControlDown
        End Sub
    End Class
    ''' <summary>
    ''' The type the cursor was last drawn for; GiveFeedback compares it with the stored Normal
    ''' type.
    ''' </summary>
    Public ActDragType As DragDropType = DragDropType.NotSet
    Private WithEvents meCursor As New IxsaLix.Tools.Cursor
    Private dragDropOrder As DragDropTypeOrder

    Public Sub DoDragDrop(ByVal inCtrl As Control, ByVal d As DataObject, ByVal tDragDrop As DragDropType)
        DoDragDrop(inCtrl, d, New DragDropTypeOrder(tDragDrop, DragDropType.NotSet))
    End Sub

    ''' <summary>
    ''' Overloads without a DataObject only store the order and set the cursor; they start no drag.
    ''' </summary>
    Public Sub DoDragDrop(ByVal inCtrl As Control, ByVal tDragDrop As DragDropType)
        DoDragDrop(inCtrl, New DragDropTypeOrder(tDragDrop, DragDropType.NotSet))
    End Sub

    Public Sub DoDragDrop(ByVal inCtrl As Control, ByVal d As DataObject, ByVal ddOrder As DragDropTypeOrder)
        dragDropOrder = ddOrder
        meCursor.SetDragCursor(inCtrl, GetDragDropText(dragDropOrder.Normal))
        ' The drag is started with every drop effect allowed.
        inCtrl.DoDragDrop(d, DragDropEffects.All)
    End Sub

    Public Sub DoDragDrop(ByVal inCtrl As Control, ByVal ddOrder As DragDropTypeOrder)
        dragDropOrder = ddOrder
        meCursor.SetDragCursor(inCtrl, GetDragDropText(dragDropOrder.Normal))
    End Sub

    Private Sub meCursor_GiveFeedback(ByVal sender As Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs) Handles meCursor.GiveFeedback
        If ActDragType <> dragDropOrder.Normal Then
            meCursor.SetDragCursor(CType(sender, Control), GetDragDropText(dragDropOrder.Normal))
            ActDragType = dragDropOrder.Normal
        End If
    End Sub

    ''' <summary>
    ''' NotSet and any other value give an empty cursor label.
    ''' </summary>
    Private Function GetDragDropText(ByVal tDragDrop As DragDropType) As String
        If tDragDrop = DragDropType.SearchObject Then
            Return "Search"
        ElseIf tDragDrop = DragDropType.ResultSet Then
            Return "Result Set"
        ElseIf tDragDrop = DragDropType.PublicSegment Then
            Return "Public Segment"
        Else
            Return ""
        End If
    End Function
End Class
