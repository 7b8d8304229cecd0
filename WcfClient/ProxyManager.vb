''' <summary>
''' Sets up the web proxy that the WCF channel uses and tells whether a connection is possible.
''' </summary>
Public Class ProxyManager

    Public Function SetProxy(setupProxy As Boolean) As Boolean
        If setupProxy Then
            Net.WebRequest.DefaultWebProxy = Net.WebRequest.GetSystemWebProxy()
        End If
        Return Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable() OrElse Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces().Length > 0
    End Function

End Class
