Namespace Controls
''' <summary>
''' A SipSimpleButton that opens a menu of Items. Normal and List are split buttons: the arrow part
''' opens the menu, the rest clicks the button (and with ShowCheck toggles Checked); the other styles
''' click and open the menu anywhere. A clicked item becomes SelectedItem/SelectedKey (its text
''' shows on the button unless FixedText), has its check mark changed by its check style while
''' ShowCheck is on, and is raised as the sender of CheckClicked.
''' </summary>
Public Class SipDropDownButton
    Inherits SipSimpleButton

    Public Enum SipDropDownButtonStyle
        Normal
        List
        DropDown
        DropDownButton
        DropDownContextMenu
        onlydropdown
        Button
        ItemPrefDim
        JustArrow
    End Enum

    Public Event CheckClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs)

    Private Const ARROW_WIDTH As Integer = 12
    Protected WithEvents meMenu As New SipContextMenu
    Private meSpecificItemCheckStyle As New Dictionary(Of ToolStripItem, SipContextMenu.CheckType)
    Private meDropDownStyle As SipDropDownButtonStyle = SipDropDownButtonStyle.Normal
    Private meCheckStyle As SipContextMenu.CheckType = SipContextMenu.CheckType.CheckBox
    Private meSelectedItem As String = ""
    Private meSelectedKey As String = ""
    Private meFixedText As Boolean = True
    Private meShowArrow As Boolean = True
    Private meShowCheck As Boolean = False
    Private meDownOnArrow As Boolean = False

    Public Sub New()
        meMenu.ShowCheckMargin = meShowCheck
        meMenu.ShowImageMargin = False
    End Sub

    Public ReadOnly Property Items() As ToolStripItemCollection
        Get
            Return meMenu.Items
        End Get
    End Property

    ''' <summary>
    ''' Check styles of single items, overriding CheckStyle; sub menu items are looked up here too.
    ''' </summary>
    Public ReadOnly Property SpecificItemCheckStyle() As Dictionary(Of ToolStripItem, SipContextMenu.CheckType)
        Get
            Return meSpecificItemCheckStyle
        End Get
    End Property

    Public Property DropDownStyle() As SipDropDownButtonStyle
        Get
            Return meDropDownStyle
        End Get
        Set(ByVal value As SipDropDownButtonStyle)
            meDropDownStyle = value
            Invalidate()
        End Set
    End Property

    Public Property CheckStyle() As SipContextMenu.CheckType
        Get
            Return meCheckStyle
        End Get
        Set(ByVal value As SipContextMenu.CheckType)
            meCheckStyle = value
        End Set
    End Property

    ''' <summary>
    ''' Text of the chosen item.
    ''' </summary>
    Public Property SelectedItem() As String
        Get
            Return meSelectedItem
        End Get
        Set(ByVal value As String)
            meSelectedItem = value
            If Not meFixedText Then MyBase.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Name of the chosen item; setting it chooses the item of that name, if there is one.
    ''' </summary>
    Public Property SelectedKey() As String
        Get
            Return meSelectedKey
        End Get
        Set(ByVal value As String)
            meSelectedKey = value
            If meMenu.Items.ContainsKey(value) Then SelectedItem = meMenu.Items(value).Text
        End Set
    End Property

    ''' <summary>
    ''' True keeps the button's own text when an item is chosen.
    ''' </summary>
    Public Property FixedText() As Boolean
        Get
            Return meFixedText
        End Get
        Set(ByVal value As Boolean)
            meFixedText = value
        End Set
    End Property

    Public Property ShowArrow() As Boolean
        Get
            Return meShowArrow
        End Get
        Set(ByVal value As Boolean)
            meShowArrow = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Items get a check margin and clicks change their marks.
    ''' </summary>
    Public Property ShowCheck() As Boolean
        Get
            Return meShowCheck
        End Get
        Set(ByVal value As Boolean)
            meShowCheck = value
            meMenu.ShowCheckMargin = value
        End Set
    End Property

    Public Property ShowImage() As Boolean
        Get
            Return meMenu.ShowImageMargin
        End Get
        Set(ByVal value As Boolean)
            meMenu.ShowImageMargin = value
        End Set
    End Property

    Private Function IsSplit() As Boolean
        Return meDropDownStyle = SipDropDownButtonStyle.Normal OrElse meDropDownStyle = SipDropDownButtonStyle.List
    End Function

    Public Sub ShowDropDown()
        If meMenu.Items.Count > 0 Then meMenu.Show(Me, New Point(0, Height))
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        meDownOnArrow = e.X >= Width - ARROW_WIDTH
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        Dim onArrow As Boolean = meDownOnArrow
        meDownOnArrow = False
        If IsSplit() AndAlso onArrow Then
            ShowDropDown()
        ElseIf IsSplit() Then
            If meShowCheck Then Checked = Not Checked
            MyBase.OnClick(e)
        Else
            MyBase.OnClick(e)
            ShowDropDown()
        End If
    End Sub

    ''' <summary>
    ''' Items with a sub menu pass on the clicks in it, so CheckClicked also names sub items.
    ''' </summary>
    Private Sub meMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles meMenu.Opening
        For Each item As ToolStripItem In meMenu.Items
            If TypeOf item Is ToolStripDropDownItem Then
                RemoveHandler CType(item, ToolStripDropDownItem).DropDownItemClicked, AddressOf Item_Clicked
                AddHandler CType(item, ToolStripDropDownItem).DropDownItemClicked, AddressOf Item_Clicked
            End If
        Next
    End Sub

    Private Sub meMenu_ItemClicked(ByVal sender As Object, ByVal srcCtrl As Control, ByVal e As ToolStripItemClickedEventArgs) Handles meMenu.ItemClicked
        Item_Clicked(sender, e)
    End Sub

    Private Sub Item_Clicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs)
        Dim item As ToolStripItem = e.ClickedItem
        Dim style As SipContextMenu.CheckType = meCheckStyle
        If meSpecificItemCheckStyle.ContainsKey(item) Then style = meSpecificItemCheckStyle(item)
        If style <> SipContextMenu.CheckType.SubMenu AndAlso meMenu.Items.Contains(item) Then
            meSelectedKey = item.Name
            SelectedItem = item.Text
        End If
        If meShowCheck Then SetCheck(item, style)
        RaiseEvent CheckClicked(item, e)
    End Sub

    ''' <summary>
    ''' Changes the item's check mark as the check style says (see SipContextMenu.CheckType).
    ''' </summary>
    Private Sub SetCheck(ByVal item As ToolStripItem, ByVal style As SipContextMenu.CheckType)
        Dim mi As ToolStripMenuItem = TryCast(item, ToolStripMenuItem)
        If mi Is Nothing OrElse style = SipContextMenu.CheckType.SubMenu OrElse style = SipContextMenu.CheckType.FixedText OrElse style = SipContextMenu.CheckType.Show Then Exit Sub
        ' A radio item that is clicked stays ticked; the other styles toggle.
        mi.Checked = (style = SipContextMenu.CheckType.RadioButton) OrElse Not mi.Checked
        If mi.Checked AndAlso (style = SipContextMenu.CheckType.RadioButton OrElse style = SipContextMenu.CheckType.Single) Then
            For Each other As ToolStripItem In mi.Owner.Items
                If Not other Is mi AndAlso TypeOf other Is ToolStripMenuItem Then CType(other, ToolStripMenuItem).Checked = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' Draws the drop-down arrow unless the button style already brings one.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        If Not meShowArrow OrElse HasStyle(SipSimpleButtonStyle.ShowArrow Or SipSimpleButtonStyle.DropDown Or SipSimpleButtonStyle.DropDownContextMenu Or SipSimpleButtonStyle.separator) Then Exit Sub
        Dim x As Integer = Width - ARROW_WIDTH \ 2 - 2
        Dim y As Integer = Height \ 2
        Using b As New SolidBrush(If(Enabled, ForeColor, SystemColors.GrayText)), p As New Pen(Color.FromArgb(120, ForeColor))
            If IsSplit() Then e.Graphics.DrawLine(p, Width - ARROW_WIDTH - 1, 3, Width - ARROW_WIDTH - 1, Height - 4)
            e.Graphics.FillPolygon(b, New Point() {New Point(x - 3, y - 1), New Point(x + 3, y - 1), New Point(x, y + 2)})
        End Using
    End Sub

End Class
End Namespace
