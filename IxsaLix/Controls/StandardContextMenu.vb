Namespace Controls
''' <summary>
''' Cut, copy, paste and select all for the text box the menu is opened on. The items are named by
''' their ItemType; further items can be inserted between them.
''' </summary>
Public Class StandardContextMenu
    Inherits SipContextMenu

    Public Enum ItemType
        cut
        copy
        paste
        selectAll
    End Enum

    Public Sub New()
        Dim texts() As String = {"Cut", "Copy", "Paste", "Select all"}
        For Each t As ItemType In [Enum].GetValues(GetType(ItemType))
            Items.Add(texts(t)).Name = t.ToString
        Next
    End Sub

    ''' <summary>
    ''' -1 if the item was removed.
    ''' </summary>
    Public Function GetItemIndex(ByVal t As ItemType) As Integer
        Return Items.IndexOfKey(t.ToString)
    End Function

    ''' <summary>
    ''' Inserts an item named id at index; its clicks reach ItemClicked only.
    ''' </summary>
    Public Sub InsertItem(ByVal text As String, ByVal id As Integer, ByVal index As Integer)
        Dim item As New ToolStripMenuItem(text)
        item.Name = id.ToString
        Items.Insert(index, item)
    End Sub

    Private Function Target() As TextBoxBase
        Return TryCast(SourceControl, TextBoxBase)
    End Function

    ''' <summary>
    ''' Cut and paste are offered only for editable text boxes.
    ''' </summary>
    Protected Overrides Sub OnOpening(ByVal e As System.ComponentModel.CancelEventArgs)
        Dim tb As TextBoxBase = Target()
        Dim editable As Boolean = Not tb Is Nothing AndAlso Not tb.ReadOnly
        If Items.ContainsKey("cut") Then Items("cut").Enabled = editable
        If Items.ContainsKey("paste") Then Items("paste").Enabled = editable
        MyBase.OnOpening(e)
    End Sub

    Protected Overrides Sub OnItemClicked(ByVal e As ToolStripItemClickedEventArgs)
        Dim tb As TextBoxBase = Target()
        If Not tb Is Nothing Then
            Select Case e.ClickedItem.Name
                Case "cut" : tb.Cut()
                Case "copy" : tb.Copy()
                Case "paste" : tb.Paste()
                Case "selectAll" : tb.SelectAll()
            End Select
        End If
        MyBase.OnItemClicked(e)
    End Sub

End Class
End Namespace
