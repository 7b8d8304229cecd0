Imports System
Imports System.ServiceModel

Public Class WcfManager

    Private Shared proxy As Itf
    Private Shared proxyIntern As Itf

    ' Get a new proxy object of the interface class defined in Itf
    Public Function GetProxyObj(Optional forceNewProxyObj As Boolean = False, Optional getInternProxyObj As Boolean = False) As Object
        SyncLock Me
            Try
                Dim proxyMngr As ProxyManager

                'What should be done:
                'Create a new proxy object if we haven't got one yet or if we have got one but we know that the connection changed or is not available at the moment.
                'So we have to check if the connection to the server changed/is available and if that's the case we can try to create a new proxy object.

                'We have to check both, the getInternProxyObj and not getInternProxyObj, proxy objects!
                If getInternProxyObj Then
                    If proxyIntern Is Nothing OrElse forceNewProxyObj Then
                        ' No Intern-WCF proxyobject exists, or a new one is forced -> create one
                        Call Log.SvrLog.Wrte("getting intern wcf object!", False)
                        proxyIntern = GetNewProxyObj(True)
                        Return proxyIntern
                    Else
                        ' Intern-WCF proxyobject already exists
                        Return proxyIntern
                    End If
                End If

                proxyMngr = New ProxyManager()

                Dim setupProxy As Boolean
                If forceNewProxyObj Then
                    setupProxy = True
                Else
                    setupProxy = False
                End If

                'If there isn't a proxy object yet, get us one.
                If proxy Is Nothing Then
                    setupProxy = True
                End If

                'Check if connection is available, if not, return Nothing as proxyobj. 
                If Not proxyMngr.SetProxy(setupProxy) Then
                    Return Nothing
                End If

                'If forced, set proxy object to Nothing to get a new one.
                If forceNewProxyObj Then
                    proxy = Nothing
                End If

                'If there is a proxy object return it, if not create us a new one.
                If proxy IsNot Nothing Then
                    Return proxy
                Else
                    proxy = GetNewProxyObj(getInternProxyObj)
                    Return proxy
                End If
            Catch exp As System.Exception
                Call Log.SvrLog.Wrte("unable to get wcf object: " + exp.Message, False)
                Return Nothing
            End Try
        End SyncLock
    End Function

    Private Function GetNewProxyObj(intern As Boolean) As Object
        Dim defValues As IniDefaultValues

        defValues = New IniDefaultValues()

        Try
            Call Log.SvrLog.Wrte("-- using WCF --", False)
            Dim svrAdr As String
            If intern Then
                Call Log.SvrLog.Wrte("-- using intern Server --", False)
                svrAdr = GetSvrUri("HostnameIntern", "PortIntern", "", 443, intern)
            Else
                svrAdr = GetSvrUri("Hostname", "WcfPort", defValues.GetWCFSvrAdr(), defValues.GetWCFPortNmbr(), intern)
            End If

            Call Log.SvrLog.Wrte("connecting to: " + svrAdr, False)

            Return CreateProxyObject(svrAdr)
        Catch exp As System.Exception
            Call Log.SvrLog.Wrte("unable to get ProxyObject (wcf): " + exp.Message, False)
            Return Nothing
        End Try
    End Function

    Public Function CreateProxyObject(endPointAdrS As String) As Object
        'Create the proxy object for the endpoint at endPointAdrS.
        Try
            Dim uri As System.ServiceModel.EndpointAddress
            Dim ws2007HttpBinding As System.ServiceModel.WSHttpBinding

            ws2007HttpBinding = New WSHttpBinding

            With ws2007HttpBinding
                .TransactionFlow = False
                .Security.Transport.ClientCredentialType = HttpClientCredentialType.Windows
                .Security.Mode = SecurityMode.None
                .ReaderQuotas.MaxStringContentLength = Int32.MaxValue
                .MaxReceivedMessageSize = Int32.MaxValue
                .OpenTimeout = TimeSpan.MaxValue
                .ReceiveTimeout = TimeSpan.MaxValue
                .SendTimeout = TimeSpan.FromMinutes(5)
            End With

            uri = New EndpointAddress(endPointAdrS)

            ' Without the transaction flow element Mono leaves no ambient transaction on the calling
            ' thread, which would make its next SQLite connection fail; the wire format is the same.
            Dim cb As New Channels.CustomBinding(ws2007HttpBinding)
            cb.Elements.Remove(Of Channels.TransactionFlowBindingElement)()
            Return ChannelFactory(Of Itf).CreateChannel(cb, uri)
        Catch exp As System.Exception
            Return Nothing
        End Try
    End Function

    Private Function GetSvrUri(keyWordSvrAdr As String, keyWordPort As String, defValAdr As String, defValPort As String, intern As Boolean) As String
        Dim svraddress As String = ""
        Dim svrPort As Integer = 0
        Dim iniTools As Tools
        Dim cfgpath As String

        iniTools = New Tools()
        cfgpath = iniTools.GetConfigPath()

        svraddress = iniTools.GetIniVal("config.ini", "Client", keyWordSvrAdr, defValAdr, cfgpath)
        svrPort = iniTools.GetIniVal("config.ini", "Client", keyWordPort, defValPort, cfgpath)

        Return "http://" & svraddress & ":" & svrPort & "/" & "MsgCompWCFSvc"
    End Function

End Class
