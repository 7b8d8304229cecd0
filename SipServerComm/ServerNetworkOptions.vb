''' <summary>
''' The options stored for the user's network, kept by the server object SBONetworkOptions in the
''' same request format as the user's options.
''' </summary>
Public Class ServerNetworkOptions
    Inherits ServerOptions

    Public Sub New(ByVal usrId As Long, ByVal simpleItf As SimpleInterface)
        MyBase.New(usrId, simpleItf, ServerObject.Type.SBONetworkOptions)
    End Sub

End Class
