Imports IxsaLix.Data.XML
Imports IxsaLix.Exceptions

''' <summary>
''' Base of the classes that talk to one server object for one user.
''' </summary>
Public Class ServerCommClass

    Protected m_svr As SimpleInterface
    Protected m_userId As Long

    ''' <summary>
    ''' A zero or negative id throws before any request is built.
    ''' </summary>
    Protected Sub CheckUsrId()
        If m_userId <= 0 Then
            Throw New InvalidOperationException("Invalid UserId " & m_userId.ToString & " (UserId not set?)")
        End If
    End Sub

    ''' <summary>
    ''' Reads the "status" field of the row the caller's table is on and throws when it is not the
    ''' expected word (compared without case).
    ''' </summary>
    Protected Sub CheckStatus(ByVal response As Manager, ByVal expected As String)
        Dim status As String = ""
        If Not response.EOF Then status = response.ValStr("status")
        If String.Compare(status, expected, True) <> 0 Then
            Throw New SipInvalidDataException("Server status '" & status & "', expected '" & expected & "'")
        End If
    End Sub

End Class
