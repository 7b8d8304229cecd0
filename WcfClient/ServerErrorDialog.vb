''' <summary>
''' Shows a server error and asks whether the request shall be sent again.
''' </summary>
Public Class ServerErrorDialog

    Private meParent As System.Windows.Forms.IWin32Window

    Public Sub New(parent As System.Windows.Forms.IWin32Window)
        meParent = parent
    End Sub

    ' True when the user chooses to retry.
    Public Function ShowErrorDialog(msg As String) As Boolean
        Return MessageBox.Show(meParent, msg, "Server", MessageBoxButtons.RetryCancel, MessageBoxIcon.Error) = DialogResult.Retry
    End Function

End Class
