' A dialog that changes a user's password on the server. It validates the typed passwords locally,
' then sends them through SipServerComm.ServerPassword.Change. The caller sets usrNme and oldPwd
' before showing the form, and reads newPwd after the form hides. The form is hidden rather than
' closed, so its fields stay readable afterwards.
Imports LngSelect

Public Class FormChangePw

    Public usrNme As String
    ''' <summary>
    ''' Copied into the old-password box on load; when empty, focus starts there instead of on the
    ''' new password.
    ''' </summary>
    Public oldPwd As String
    ''' <summary>
    ''' Set to the new password after a server change succeeds, and emptied after it fails. Cancel
    ''' and failed local checks leave it as it was.
    ''' </summary>
    Public newPwd As String

    Private Sub FormChangePw_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Me.Text = LngSelect.LocalisationDb.GetLng(26)

        btnCancel.Text = LocalisationDb.GetLng(24)
        btnOk.Text = LocalisationDb.GetLng(122)
        lblOldPw.Text = LngSelect.LocalisationDb.GetLng(126)
        lblNewPw.Text = LngSelect.LocalisationDb.GetLng(127)
        lblConfirmPw.Text = LngSelect.LocalisationDb.GetLng(128)

        txtOldPw.Text = oldPwd

        If oldPwd = "" Then
            txtOldPw.Select()
        Else
            txtNewPw.Select()
        End If

    End Sub

    ''' <summary>
    ''' The checks run in order. The first one that fails shows its message, focuses the offending
    ''' box and returns.
    ''' </summary>
    Private Sub btnOk_Click(sender As System.Object, e As EventArgs) Handles btnOk.Click
        Try
            If txtOldPw.Text = "" Then
                MsgBox((LocalisationDb.GetLng(315)))
                txtOldPw.Focus()
                Exit Sub
            End If
            ' The minimum is six characters: five is rejected, six passes on to the confirmation
            ' check.
            If txtNewPw.Text.Length < 6 Then
                MsgBox((LocalisationDb.GetLng(316)))
                txtNewPw.Focus()
                Exit Sub
            End If
            If txtNewPw.Text <> txtPwConfirm.Text Then
                MsgBox((LocalisationDb.GetLng(317)))
                txtPwConfirm.Focus()
                Exit Sub
            End If

            ' ChangePw shows its own error, so the failure branch only clears newPwd.
            If ChangePw() Then
                MsgBox((LocalisationDb.GetLng(311)))
                newPwd = txtNewPw.Text
                btnOk.Focus()
                Me.Hide()
            Else
                newPwd = ""
            End If
        Catch ex As Exception
            IxsaLix.Diagnostics.ErrorReporting.ReportError(ex)
            MsgBox(LngSelect.LocalisationDb.GetLng(318) & vbNewLine & ex.Message)
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As EventArgs) Handles btnCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Returns True whenever Change returns without an exception. Any exception is reported and
    ''' shown, and gives False.
    ''' </summary>
    Private Function ChangePw() As Boolean

        Dim user As String = usrNme
        Dim oldpw As String = txtOldPw.Text
        Dim newpw As String = txtNewPw.Text

        Dim pwServer As New SipServerComm.ServerPassword

        Try
            pwServer.Change(user, oldpw, newpw)
        Catch ex As Exception
            IxsaLix.Diagnostics.ErrorReporting.ReportError(ex)
            MsgBox(ex.Message)
            Return False
        End Try
        Return True

    End Function
End Class
