' Stand-in for the patent server: hosts the contract of WcfClient (WcfClient.Itf) with the binding WcfManager uses.
Imports System.IO
Imports System.ServiceModel
Imports System.Threading

''' <summary>
''' Starts the stand-in: loads SampleData.sql, opens the service at 127.0.0.1 and the port config.ini names
''' ([Client] WcfPort; config.ini beside the program or the path given as first argument), prints
''' "LISTENING port" and runs until it is killed or, when a process id follows as second argument, until
''' that process has ended.
''' </summary>
Public Module Program

    Public Sub Main(args() As String)
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        Dim cfg As String = If(args.Length > 0, Path.GetFullPath(args(0)), Path.Combine(dir, "config.ini"))
        Dim port As Integer = CInt(New WcfClient.Tools().GetIniVal(Path.GetFileName(cfg), "Client", "WcfPort", "0", Path.GetDirectoryName(cfg)))
        If port <= 0 Then
            Console.Error.WriteLine("No WcfPort in section [Client] of " & cfg)
            Environment.Exit(1)
        End If
        Db.Load(Path.Combine(dir, "SampleData.sql"))
        Dim host As New ServiceHost(New Service(), New Uri("http://127.0.0.1:" & port & "/"))
        host.AddServiceEndpoint(GetType(WcfClient.Itf), CreateBinding(), "MsgCompWCFSvc")
        ' Opened on a throwaway thread: Mono leaves an ambient transaction on the thread that opens the host.
        Dim t As New Thread(Sub() host.Open())
        t.Start() : t.Join()
        Do
            Try
                Using c As New Net.Sockets.TcpClient("127.0.0.1", port)
                End Using
                Exit Do
            Catch ex As Net.Sockets.SocketException
                Thread.Sleep(100)
            End Try
        Loop
        Console.WriteLine("LISTENING " & port)
        If args.Length < 2 Then Thread.Sleep(Timeout.Infinite)
        Try
            Do
                Process.GetProcessById(CInt(args(1))).Dispose()
                Thread.Sleep(1000)
            Loop
        Catch ex As ArgumentException
        End Try
        Environment.Exit(0)
    End Sub

    ''' <summary>
    ''' The binding of WcfManager.CreateProxyObject.
    ''' </summary>
    Private Function CreateBinding() As WSHttpBinding
        Dim b As New WSHttpBinding()
        b.TransactionFlow = False
        b.Security.Transport.ClientCredentialType = HttpClientCredentialType.Windows
        b.Security.Mode = SecurityMode.None
        b.ReaderQuotas.MaxStringContentLength = Int32.MaxValue
        b.MaxReceivedMessageSize = Int32.MaxValue
        b.OpenTimeout = TimeSpan.MaxValue
        b.ReceiveTimeout = TimeSpan.MaxValue
        b.SendTimeout = TimeSpan.FromMinutes(5)
        Return b
    End Function

End Module

''' <summary>
''' The service: every call goes to the dispatcher.
''' </summary>
<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single, ConcurrencyMode:=ConcurrencyMode.Multiple)>
Public Class Service
    Implements WcfClient.Itf

    Public Function ExecuteRequest(objName As String, procNo As Long, inXml As String, firstReq As Boolean, ByRef retId As Long) As String Implements WcfClient.Itf.ExecuteRequest
        Return Dispatcher.Run(procNo, inXml, retId)
    End Function

End Class
