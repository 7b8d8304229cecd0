Imports SipServerComm
Imports L = LngSelect.LocalisedControls

Namespace InavOptionsUi
''' <summary>
''' The options of the portable version: which intern server answers the network's own data
''' (InternServerOption of the user's server options: "" none, "2 host" a user server, "3 file" a
''' local server file, only offered when portable) and the network's distributed-data options.
''' OK stores and uploads them.
''' </summary>
Public Class FormOptions
    Inherits Form

    ''' <summary>
    ''' Read in OnLoad and written in Ok_Click; when it is Nothing, the two checkboxes are left as
    ''' they are and nothing is uploaded for the network.
    ''' </summary>
    Public Property ServerNetworkOptions As ServerOptions
    ''' <summary>
    ''' When it is Nothing, "No intern server" stays selected and OK stores no intern server choice.
    ''' </summary>
    Public Property ServerUserOptions As ServerOptions
    Public Property IsPortable As Boolean

    ''' <summary>
    ''' optNone starts checked, so an empty or unrecognised InternServerOption shows as "none". All
    ''' three buttons sit in the same panel, so WinForms lets only one of them be checked.
    ''' </summary>
    Friend ReadOnly optNone As New RadioButton With {.Text = "No intern server", .AutoSize = True, .Checked = True},
        optUserServer As New RadioButton With {.Text = "User server", .AutoSize = True}, optLocal As New RadioButton With {.Text = "Local server file", .AutoSize = True}
    Friend ReadOnly txtHost As New TextBox With {.Width = 260}, txtFile As New TextBox With {.Width = 260}
    Friend ReadOnly chkForceNtw As New CheckBox With {.Text = "Always use the network's distributed data", .AutoSize = True},
        chkDownloadNtw As New CheckBox With {.Text = "Download the network's distributed data", .AutoSize = True}

    ''' <summary>
    ''' Keys into the ServerNetworkOptions indexer: index 0 is the force flag and index 1 the
    ''' download flag, in both OnLoad and Ok_Click.
    ''' </summary>
    Private Shared ReadOnly meNtwNames() As String = {"ForceUseNtwDistributedData", "DownloadNetworkDistributedData"}

    Public Sub New()
        Text = LngSelect.LocalisationDb.GetLng(8)
        FormBorderStyle = FormBorderStyle.FixedDialog
        ClientSize = New Size(420, 260)
        Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .Padding = New Padding(8)}
        Dim btnFile As New Button With {.Text = "...", .AutoSize = True}
        ' The picked path only fills txtFile. It does not select optLocal, so the path is stored
        ' only if the user also checks that option.
        AddHandler btnFile.Click, Sub()
                                      Dim dlg As New OpenFileDialog
                                      If dlg.ShowDialog(Me) = DialogResult.OK Then txtFile.Text = dlg.FileName
                                  End Sub
        pnl.Controls.AddRange(New Control() {optNone, optUserServer, txtHost, optLocal, txtFile, btnFile, chkForceNtw, chkDownloadNtw})
        ' Because the buttons carry a DialogResult, a modal dialog closes after the click.
        ' Ok_Click is attached to the same click and stores the values.
        Dim btnOk As New L.Button With {.LngId = 122, .DialogResult = DialogResult.OK, .AutoSize = True}, btnCancel As New L.Button With {.LngId = 24, .DialogResult = DialogResult.Cancel, .AutoSize = True}
        AddHandler btnOk.Click, AddressOf Ok_Click
        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True, .FlowDirection = FlowDirection.RightToLeft}
        bar.Controls.AddRange(New Control() {btnCancel, btnOk})
        AcceptButton = btnOk
        CancelButton = btnCancel
        Controls.Add(pnl)
        Controls.Add(bar)
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        ' The first character is the mode and the rest, trimmed, is the value. For example, "2
        ' srv01" selects User server with host "srv01", and "3 C:\a.db" selects Local server file
        ' with "C:\a.db".
        Dim opt As String = If(ServerUserOptions Is Nothing, "", ServerUserOptions.InternServerOption).Trim
        If opt.StartsWith("2") Then
            optUserServer.Checked = True
            txtHost.Text = opt.Substring(1).Trim
        ElseIf opt.StartsWith("3") Then
            optLocal.Checked = True
            txtFile.Text = opt.Substring(1).Trim
        End If
        ' Outside the portable version a stored local file option stays enabled, so the current
        ' setting is still shown and can be kept.
        optLocal.Enabled = IsPortable OrElse optLocal.Checked
        If ServerNetworkOptions IsNot Nothing Then
            chkForceNtw.Checked = ServerNetworkOptions(meNtwNames(0))
            chkDownloadNtw.Checked = ServerNetworkOptions(meNtwNames(1))
        End If
        ' The base is called last, so Load handlers already see the filled controls.
        MyBase.OnLoad(e)
    End Sub

    Private Sub Ok_Click(ByVal sender As Object, ByVal e As EventArgs)
        If ServerUserOptions IsNot Nothing Then
            ' This is the inverse of OnLoad. A chosen option with a blank box falls back to "".
            ' For example, Local server file with "C:\a.db" gives "3 C:\a.db".
            ServerUserOptions.InternServerOption = If(optUserServer.Checked AndAlso txtHost.Text.Trim <> "", "2 " & txtHost.Text.Trim,
                                                      If(optLocal.Checked AndAlso txtFile.Text.Trim <> "", "3 " & txtFile.Text.Trim, ""))
            ServerUserOptions.Upload()
        End If
        ' Each options object is written and uploaded on its own; one that is Nothing is skipped.
        If ServerNetworkOptions IsNot Nothing Then
            ServerNetworkOptions(meNtwNames(0)) = chkForceNtw.Checked
            ServerNetworkOptions(meNtwNames(1)) = chkDownloadNtw.Checked
            ServerNetworkOptions.Upload()
        End If
    End Sub

End Class
End Namespace
