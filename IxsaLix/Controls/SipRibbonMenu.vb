' Builds a two-row menu panel. The top row holds menu buttons, and the row below shows the items
' of the selected menu. AddMenu registers a button by name and hooks its Click. AddMenuItem files
' an item under a menu name, in a per-menu panel created with that menu's first item. Clicking a
' menu calls SelectMenu, which swaps that menu's panel into the item row and recolors the buttons.
' Clicking an item raises ItemClicked with the item control. The first menu added becomes the
' selected one.
Imports System.Windows.Forms.Control
Imports IxsaLix.Controls
Namespace Controls
Public Class SipRibbonMenu
    Inherits Panel
    Public Event ItemClicked(ByVal itm As Windows.Forms.Control)

    Private mItemMenuBG As SipControlBackGround
    Private mMenuList As New SipRibbonMenuList
    Private mItemList As New SipRibbonItemList
    ''' <summary>
    ''' One Fill-docked panel per menu name, built lazily in AddMenuItem and kept for reuse when the
    ''' selection changes.
    ''' </summary>
    Private mItemPanelList As New Dictionary(Of String, Panel)
    Private mMenuPanel As New Panel
    Private mItemPanel As New Panel
    ''' <summary>
    ''' Counter for generated control names, incremented before each use.
    ''' </summary>
    Private mCtrlNameIdx As Integer = -9999999
    ''' <summary>
    ''' Empty until the first menu is added, or until SelectMenu sets it.
    ''' </summary>
    Private mSecletedMenu As String = ""

    Public Sub New()
        CreatePanels()
    End Sub

    Private Sub CreatePanels()
        mMenuPanel.Height = 22
        mMenuPanel.Dock = DockStyle.Top
        mItemPanel.Height = 22
        mItemPanel.Dock = DockStyle.Top

        mMenuPanel.BackColor = Drawing.Color.FromArgb(255, 242, 242, 242)
        mItemPanel.BackColor = Drawing.Color.White

        ' mMenuPanel is added last, so it is docked first and sits above the item row.
        Me.Controls.Add(mItemPanel)
        Me.Controls.Add(mMenuPanel)
    End Sub

    Public Function AddMenu(ByVal inText As String, ByVal inName As String) As Control
        Return AddMenu(inText, inName, False)
    End Function
    Public Function AddMenu(ByVal inText As String, ByVal inName As String, ByVal highlighted As Boolean) As Control
        Return AddMenu(CreateStdMenuControl(inText, inName, highlighted))
    End Function

    Public Function AddMenu(ByVal ctrl As Control) As Control
        ' Must be read before the Add below, because afterwards the count is at least 1.
        Dim IsFirstMenu As Boolean = mMenuList.Count = 0
        CorrectCtrl(ctrl)

        ' Dictionary.Add throws on a duplicate name before the control is placed or hooked, so a
        ' rejected menu leaves no trace.
        mMenuList.Add(ctrl.Name, ctrl)

        mMenuPanel.Controls.Add(ctrl)
        ' Moving each new control to the front of the z-order makes it dock after earlier ones, so
        ' Left-docked menus appear left to right in the order they were added.
        mMenuPanel.Controls.SetChildIndex(ctrl, 0)
        If IsFirstMenu Then
            mSecletedMenu = ctrl.Name
            SetMenuSelected(ctrl.Name)
        End If
        AddHandler ctrl.Click, AddressOf Menu_Click
        Return ctrl
    End Function

    Private Function CreateStdMenuControl(ByVal inText As String, ByVal inName As String, ByVal highlighted As Boolean) As Windows.Forms.Control
        Dim ctrl As New SipToolStripDropDownButtonControl
        ctrl.Name = inName
        ctrl.Text = inText
        ctrl.BackColor = Drawing.Color.Transparent
        ctrl.BackGroundStyle = SipToolStripDropDownButtonControl.SipToolButtonBGStyle.flat
        ctrl.ButtonStyle = SipSimpleButton.SipSimpleButtonStyle.normal
        ctrl.Dock = DockStyle.Left
        ctrl.DropDownStyle = SipDropDownButton.SipDropDownButtonStyle.DropDownButton
        ctrl.FixedBackColor = Drawing.Color.Transparent
        ctrl.FixedText = True
        ctrl.IsForToolStrip = True
        ctrl.PaintBorder = True
        ' The width is the text width plus 20 pixels of padding, and the height of 22 matches the
        ' menu row.
        ctrl.Size = New Drawing.Size(IxsaLix.Tools.Text.GetTextSize(inText, ctrl.Font).Width + 20, 22)
        ctrl.TextAlign = SipSimpleButton.SipButtonTextAlign.center
        If highlighted Then ctrl.FixedMStat = Constants.MouseState.hover
        Return ctrl
    End Function

    Public Function AddMenuItemSeparator(ByVal inMenuName As String) As Control
        ' Passes an empty name, so CorrectCtrl gives each separator a generated one.
        Return AddMenuItem(inMenuName, CreateStdMenuItemControl("", "", True))
    End Function

    Public Function AddMenuItem(ByVal inMenuName As String, ByVal inItemText As String, ByVal inItemName As String) As Control
        Return AddMenuItem(inMenuName, CreateStdMenuItemControl(inItemText, inItemName, False))
    End Function

    Public Function AddMenuItem(ByVal inMenuName As String, ByVal ctrl As Control) As Control

        CorrectCtrl(ctrl)

        ' An item can be filed under a name that was never passed to AddMenu. Its panel is then
        ' shown only if SelectMenu is called with that name.
        If Not mItemList.ContainsKey(inMenuName) Then
            mItemList.Add(inMenuName, New Dictionary(Of String, Control))

            mItemPanelList.Add(inMenuName, New Panel)
            mItemPanelList(inMenuName).Dock = DockStyle.Fill
            mItemPanelList(inMenuName).BackColor = Drawing.Color.Transparent
        End If

        ' A duplicate item name throws here, after the menu's dictionary and panel may already
        ' exist.
        mItemList(inMenuName).Add(ctrl.Name, ctrl)

        AddHandler ctrl.Click, AddressOf MenuItem_Click

        mItemPanelList(inMenuName).Controls.Add(ctrl)
        mItemPanelList(inMenuName).Controls.SetChildIndex(ctrl, 0)
        ' Attaches the panel when its menu is already selected but the row is still empty, for
        ' example when the first menu was auto-selected before it had items. Later items join a
        ' panel that is already shown.
        If mSecletedMenu = inMenuName And mItemPanel.Controls.Count = 0 Then
            AddMenuItems(inMenuName)
        End If

        Return ctrl
    End Function

    Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Sender is passed on as the clicked item control through an implicit conversion.
        RaiseEvent ItemClicked(sender)
    End Sub

    Private Sub CorrectCtrl(ByVal ctrl As Control)
        ' Every menu and item is forced to Dock Left, overriding the caller's setting.
        ctrl.Dock = DockStyle.Left
        ' if name properties is not set - create a default name
        If ctrl.Name.Length = 0 Then
            ' The name is the counter followed by the current millisecond, e.g. -9999998 and 37
            ' give "-999999837".
            mCtrlNameIdx += 1
            ctrl.Name = mCtrlNameIdx.ToString & Date.Now.Millisecond.ToString
        End If
    End Sub

    Public Function CreateStdMenuItemControl(ByVal inText As String, ByVal inName As String, ByVal isSeparator As Boolean) As Windows.Forms.Control
        Dim ctrl As New SipToolStripButtonControl
        ctrl.Name = inName
        ctrl.Text = inText
        ctrl.Dock = DockStyle.Left
        ctrl.UseFixedBackColor = True
        ctrl.FixedBackColor = Drawing.Color.White
        If isSeparator Then
            ctrl.ButtonStyle = SipSimpleButton.SipSimpleButtonStyle.separator
            ' Separators are 5 pixels wide and disabled, so they raise no Click.
            ctrl.Size = New Drawing.Size(5, 22)
            ctrl.Enabled = False
        Else
            ctrl.Size = New Drawing.Size(IxsaLix.Tools.Text.GetTextSize(inText, ctrl.Font).Width + 20, 22)
        End If
        Return ctrl
    End Function

    Private Sub Menu_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Relies on each menu's Name matching its key in mMenuList, which AddMenu guarantees.
        SelectMenu(sender.Name)
    End Sub

    ''' <summary>
    ''' A menu that has no items yet shows an empty item row until its first item is added.
    ''' </summary>
    Public Sub SelectMenu(ByVal inMenuName As String)
        mSecletedMenu = inMenuName
        AddMenuItems(inMenuName)
        SetMenuSelected(inMenuName)
    End Sub

    Private Sub SetMenuSelected(ByVal inMenuName As String)
        ' Only SipToolStripDropDownButtonControl menus are recolored: the selected one turns white
        ' and the rest turn grey. Other control types passed to AddMenu keep their colors. An
        ' unknown name leaves every button grey.
        For Each ctrl As Control In mMenuList.Values
            If ctrl.Name = inMenuName Then
                If TypeOf ctrl Is SipToolStripDropDownButtonControl Then
                    CType(ctrl, SipToolStripDropDownButtonControl).FixedBackColor = Drawing.Color.White
                End If
            Else
                If TypeOf ctrl Is SipToolStripDropDownButtonControl Then
                    CType(ctrl, SipToolStripDropDownButtonControl).FixedBackColor = Drawing.Color.FromArgb(255, 242, 242, 242)
                End If
            End If
        Next
    End Sub

    Private Sub AddMenuItems(ByVal inMenuName As String)
        ' Clear detaches the current panel without disposing it, so it can be shown again later. A
        ' menu with no panel leaves the row empty.
        mItemPanel.Controls.Clear()

        If mItemPanelList.ContainsKey(inMenuName) Then mItemPanel.Controls.Add(mItemPanelList(inMenuName))
    End Sub

End Class

''' <summary>
''' Menu controls keyed by control name.
''' </summary>
Public Class SipRibbonMenuList
    Inherits Dictionary(Of String, Control)

End Class
''' <summary>
''' Item controls keyed first by menu name, then by item name.
''' </summary>
Public Class SipRibbonItemList
    Inherits Dictionary(Of String, Dictionary(Of String, Control))

End Class

End Namespace
