Namespace Controls
''' <summary>
''' A context menu whose ItemClicked also names the control the menu was opened on.
''' </summary>
Public Class SipContextMenu
    Inherits ContextMenuStrip

    ''' <summary>
    ''' How a clicked item of a SipDropDownButton changes its check mark: CheckBox, CheckButton,
    ''' Buttons, ByImage and RadioCheck toggle it; RadioButton and Single toggle it and clear all other
    ''' marks; SubMenu, FixedText and Show leave it alone.
    ''' </summary>
    Public Enum CheckType
        CheckBox
        CheckButton
        Buttons
        ByImage
        RadioCheck
        RadioButton
        [Single]
        SubMenu
        FixedText
        Show
    End Enum

    Public Shadows Event ItemClicked(ByVal sender As Object, ByVal srcCtrl As Control, ByVal e As ToolStripItemClickedEventArgs)

    Protected Overrides Sub OnItemClicked(ByVal e As ToolStripItemClickedEventArgs)
        MyBase.OnItemClicked(e)
        RaiseEvent ItemClicked(Me, SourceControl, e)
    End Sub

End Class
End Namespace
