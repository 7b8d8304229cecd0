Imports SIPGraphicalAnalyse

Namespace TopIpcClasses
''' <summary>
''' A window listing counted names (classes, applicants) with their counts, most first; its context
''' menu puts the selected ones into the search.
''' </summary>
Public Class TopListForm
    Inherits Form

    Private meList As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .ContextMenuStrip = New ContextMenuStrip}

    Public Event AddToSearch(ByVal items As List(Of Analysis.Item))

    Public Sub New(ByVal nameHeader As String)
        Size = New Size(380, 440)
        meList.Columns.Add(nameHeader, 240)
        meList.Columns.Add("Count", 80, HorizontalAlignment.Right)
        Controls.Add(meList)
        meList.ContextMenuStrip.Items.Add("Add to search", Nothing, Sub() RaiseEvent AddToSearch(meList.SelectedItems.Cast(Of ListViewItem).Select(Function(i) CType(i.Tag, Analysis.Item)).ToList()))
    End Sub

    Public Sub SetItems(ByVal items As List(Of Analysis.Item))
        meList.BeginUpdate()
        meList.Items.Clear()
        For Each it As Analysis.Item In items
            meList.Items.Add(New ListViewItem({it.Name, it.Count.ToString}) With {.Tag = it})
        Next
        meList.EndUpdate()
    End Sub

End Class
End Namespace
