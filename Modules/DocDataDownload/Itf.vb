Namespace DocDataDownload
''' <summary>
''' Downloads document data through the server interface of the calling program.
''' </summary>
Public Class Itf

    Private meUsrId As Long
    Private meSvr As SipServerComm.SimpleInterface

    Public Sub Init(ByVal usrId As Long, ByVal simpleItf As SipServerComm.SimpleInterface)
        meUsrId = usrId
        meSvr = simpleItf
    End Sub

    Public Sub Download(ByVal docs As Document(), ByVal language As String)
        DataDownloader.Download(docs, meUsrId, language, meSvr)
    End Sub

End Class
End Namespace
