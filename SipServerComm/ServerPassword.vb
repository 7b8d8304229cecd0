' Sends a password change for one user and turns an unsuccessful reply into an exception. Change
' builds a single info row with username, old and new password, calls ExecuteProcessF with
' SBOChangePw, and reads the result table only when the call reports failure.
Imports IxsaLix
Imports IxsaLix.Data.XML

Public Class ServerPassword

    Private svr As SimpleInterface = Nothing

    Public Sub New()
        svr = New SimpleInterface
    End Sub

    Public Sub Change(username As String, oldpassword As String, newpassword As String)
        Dim xml As String = GetXml(username, oldpassword, newpassword)
        Dim res = ""
        Dim mark As Long = 0
        Dim success As Boolean = False


        ' An exception from the call is caught here, leaving success False and res empty, so it
        ' takes the failure path below.
        Try
            success = svr.ExecuteProcessF(ServerObject.Type.SBOChangePw, xml, res, mark, False)
        Catch ex As Exception

        End Try

        Dim xRes = New Manager()
        xRes.Source = res
        xRes.SetTable("result")
        ' On failure the server's reason becomes the message unless pwchange is exactly "TRUE", a
        ' case-sensitive comparison, in which case a fixed message is thrown.
        If (Not success) Then
            If (xRes.Value("pwchange") <> "TRUE") Then
                Throw New Exception(xRes.Value("reason"))
            Else
                Throw New Exception("Changing Password failed.")
            End If
        End If
    End Sub

    Private Function GetXml(username As String, oldpassword As String, newpassword As String) As String
        Dim xInfo = New Manager
        xInfo.AddTable("info")

        xInfo.AddField("usrnme")
        xInfo.AddField("oldpw")
        xInfo.AddField("newpw")

        xInfo.AddNew()

        xInfo.ValStr("usrnme") = username
        xInfo.ValStr("oldpw") = oldpassword
        xInfo.ValStr("newpw") = newpassword

        Return xInfo.Source
    End Function

End Class
