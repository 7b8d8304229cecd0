Imports SIPGraphicalAnalyse
Imports SipServerComm

Namespace ApplicantClass
''' <summary>
''' Classifies the applicants of a result table: lists them with their family counts and puts the
''' checked ones (by their name variant) into one of the user's applicant groups.
''' </summary>
Public Class ApplicantClassDialog
    Inherits Form

    ''' <summary>
    ''' Lists the applicants of a result table and puts the checked ones into one of the user's
    ''' applicant groups. The constructor loads the groups through UserAss and runs an "app"
    ''' Analysis for the table, both for Glob.UserId, so Glob.SetUserId has to be called before the
    ''' dialog is created. Each list row keeps its item key in Tag, and meAdd_Click sends those keys
    ''' as at ids to the chosen group.
    ''' </summary>
    Private meList As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .CheckBoxes = True, .FullRowSelect = True}
    Private meGroups As New ComboBox With {.Dock = DockStyle.Fill, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private WithEvents meAdd As New Button With {.Text = "Add to group", .Dock = DockStyle.Right, .Width = 110}
    Private meAss As UserAss

    ''' <summary>
    ''' agid: the group chosen at first; -1 for none.
    ''' </summary>
    Public Sub New(ByVal svrTabId As Long, ByVal agid As Long)
        Text = "Applicant classification"
        Size = New Size(460, 480)
        meList.Columns.Add("Applicant", 320)
        meList.Columns.Add("Families", 80, HorizontalAlignment.Right)
        Dim bar As New Panel With {.Dock = DockStyle.Bottom, .Height = 28}
        bar.Controls.Add(meGroups)
        bar.Controls.Add(meAdd)
        Controls.Add(meList)
        Controls.Add(bar)
        meAss = New UserAss(New SimpleInterface, CInt(Glob.UserId))
        For Each g As UserAss.UserAssGroup In meAss.GetAll()
            meGroups.Items.Add(New KeyValuePair(Of Long, String)(g.ID, g.Name))
            ' With agid -1, or any id no group has, nothing is selected, and the Add button then
            ' does nothing until the user picks a group.
            If g.ID = agid Then meGroups.SelectedIndex = meGroups.Items.Count - 1
        Next
        meGroups.DisplayMember = "Value"
        Dim a As New Analysis With {.Kind = "app", .SvrTabId = svrTabId}
        Dim items As List(Of Analysis.Item) = a.Run(New IxsaLix.Types.User(Glob.UserId, ""))
        ' A refused analysis gives Nothing and is shown as an empty list.
        If items Is Nothing Then items = New List(Of Analysis.Item)
        For Each it As Analysis.Item In items
            meList.Items.Add(New ListViewItem({it.Name, it.Count.ToString}) With {.Tag = it.Key})
        Next
    End Sub

    Private Sub meAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles meAdd.Click
        If meGroups.SelectedItem Is Nothing Then Return
        Dim atIds As Long() = meList.CheckedItems.Cast(Of ListViewItem).Select(Function(i) CLng(i.Tag)).ToArray()
        ' With nothing checked, no request is sent at all.
        If atIds.Length > 0 Then meAss.AddAtToGrp(CType(meGroups.SelectedItem, KeyValuePair(Of Long, String)).Key, atIds)
    End Sub

End Class
End Namespace
