Namespace SipUserServer
''' <summary>
''' The local object the WCF client is handed for intern-server routing
''' (SimpleInterface.SetInternServerObject, called from DownloadArea.Itf.InitInternServerOptions).
''' The client keeps it beside the intern server options; no member of it is called.
''' </summary>
Public Class Itf
End Class
End Namespace
