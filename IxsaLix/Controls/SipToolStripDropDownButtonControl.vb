Namespace Controls
''' <summary>
''' SipDropDownButton for tool bars: while IsForToolStrip it is flat like SipToolStripButtonControl,
''' BackGroundStyle Nothing paints no background at all, and menu items are at least ItemHeight
''' high.
''' </summary>
Public Class SipToolStripDropDownButtonControl
    Inherits SipDropDownButton

    ''' <summary>
    ''' Of these styles, only [Nothing] changes painting in this class: DrawBackground then skips
    ''' the base background entirely.
    ''' </summary>
    Public Enum SipToolButtonBGStyle
        normal
        flat
        Light
        Row
        NetOffice
        [Nothing]
        DropArrowStandardColorStraigt
    End Enum

    Private meBackGroundStyle As SipToolButtonBGStyle = SipToolButtonBGStyle.normal
    Private meIsForToolStrip As Boolean = True
    ''' <summary>
    ''' 0 leaves menu items at their own height; a positive value is the minimum height applied to
    ''' items each time the menu opens.
    ''' </summary>
    Private meItemHeight As Integer = 0

    Public Property BackGroundStyle() As SipToolButtonBGStyle
        Get
            Return meBackGroundStyle
        End Get
        Set(ByVal value As SipToolButtonBGStyle)
            meBackGroundStyle = value
            Invalidate()
        End Set
    End Property

    Public Property IsForToolStrip() As Boolean
        Get
            Return meIsForToolStrip
        End Get
        Set(ByVal value As Boolean)
            meIsForToolStrip = value
            Invalidate()
        End Set
    End Property

    Public Property ItemHeight() As Integer
        Get
            Return meItemHeight
        End Get
        Set(ByVal value As Integer)
            ' There is no Invalidate here, unlike the other setters, because the value only
            ' matters at the next menu Opening, not when the button paints.
            meItemHeight = value
        End Set
    End Property

    ''' <summary>
    ''' Sets Checked; CheckedChanged is raised only with raiseEvent_ and a real change.
    ''' </summary>
    Public Sub SetChecked(ByVal isChecked As Boolean, ByVal raiseEvent_ As Boolean)
        If meChecked = isChecked Then Exit Sub
        meChecked = isChecked
        Invalidate()
        ' The event comes after the new state is stored, so handlers already see the new Checked
        ' value.
        If raiseEvent_ Then OnCheckedChanged(isChecked)
    End Sub

    Protected Overrides Function IsFlat() As Boolean
        ' True whenever IsForToolStrip is set; when it is False, the base class decides whether
        ' the button is flat.
        Return meIsForToolStrip OrElse MyBase.IsFlat()
    End Function

    Protected Overrides Sub DrawBackground(ByVal g As Graphics, ByVal r As Rectangle, ByVal st As Constants.MouseState)
        If meBackGroundStyle <> SipToolButtonBGStyle.Nothing Then MyBase.DrawBackground(g, r, st)
    End Sub

    Private Sub meMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles meMenu.Opening
        For Each item As ToolStripItem In meMenu.Items
            ' Separators keep their height, and so do items that are already high enough; with
            ' ItemHeight 24, a 22-pixel item becomes 24 and a 30-pixel item stays 30.
            If meItemHeight > 0 AndAlso Not TypeOf item Is ToolStripSeparator AndAlso item.Height < meItemHeight Then
                ' AutoSize has to be off first, or the item would size itself again and drop the
                ' forced height.
                item.AutoSize = False
                ' The width stays the item's preferred width; only the height is raised.
                item.Size = New Size(item.GetPreferredSize(Size.Empty).Width, meItemHeight)
            End If
        Next
    End Sub

End Class
End Namespace
