''' <summary>
''' Family (network) comments on the server.
''' </summary>
Public Class ServerFamComment

    Private meSvr As SimpleInterface

    Public Sub New(ByVal simpleItf As SimpleInterface)
        meSvr = simpleItf
    End Sub

    ''' <summary>
    ''' Request (NetCmt): info{usrid, cond}; the answer lists the matching members in memids[mid].
    ''' </summary>
    Public Function ExecuteFamCmtSearch(ByVal xmlCond As String, ByVal usrId As Long) As String
        Return meSvr.GetServerResponse(ServerObject.Type.NetCmt, ServerDocComment.CreateSearchXml(xmlCond, usrId))
    End Function

End Class
