Imports System.ServiceModel
Imports System.Threading

''' <summary>
''' A small patent-server stand-in for tests, used as a class fixture: it hosts the client's
''' contract WcfClient.Itf on 127.0.0.1 at a free port, writes that port into config.ini in the
''' test folder, makes the client take a new proxy from it, and answers each request through Answer,
''' which the test class sets. Requests keeps what arrived.
''' </summary>
Public Class TestServer
    Implements IDisposable

    Public Delegate Function AnswerHandler(ByVal procNo As Long, ByVal xml As String, ByRef retId As Long) As String

    Public Shared Answer As AnswerHandler
    Public Shared ReadOnly Requests As New List(Of KeyValuePair(Of Long, String))

    Private ReadOnly meHost As ServiceHost

    <ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single, ConcurrencyMode:=ConcurrencyMode.Multiple)>
    Public Class Service
        Implements WcfClient.Itf

        Public Function ExecuteRequest(objName As String, procNo As Long, inXml As String, firstReq As Boolean, ByRef retId As Long) As String Implements WcfClient.Itf.ExecuteRequest
            SyncLock Requests
                Requests.Add(New KeyValuePair(Of Long, String)(procNo, inXml))
            End SyncLock
            retId = 0
            Return Answer(procNo, inXml, retId)
        End Function
    End Class

    ''' <summary>
    ''' Opens the host on a throwaway thread (Mono leaves a transaction scope on the thread that
    ''' opens or closes it) and waits until the port takes connections.
    ''' </summary>
    Public Sub New()
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        IO.File.WriteAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "config.ini"),
                             "[Client]" & vbLf & "Hostname=127.0.0.1" & vbLf & "WcfPort=" & port & vbLf)
        Dim b As New WSHttpBinding(SecurityMode.None)
        b.MaxReceivedMessageSize = Int32.MaxValue
        b.ReaderQuotas.MaxStringContentLength = Int32.MaxValue
        meHost = New ServiceHost(New Service(), New Uri("http://127.0.0.1:" & port & "/"))
        meHost.AddServiceEndpoint(GetType(WcfClient.Itf), b, "MsgCompWCFSvc")
        OnOtherThread(AddressOf meHost.Open)
        For i As Integer = 1 To 200
            Try
                Using c As New Net.Sockets.TcpClient("127.0.0.1", port)
                End Using
                Exit For
            Catch ex As Net.Sockets.SocketException
                Thread.Sleep(100)
            End Try
        Next
        Call New WcfClient.WcfManager().GetProxyObj(True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        OnOtherThread(AddressOf meHost.Close)
    End Sub

    Private Shared Sub OnOtherThread(ByVal a As ThreadStart)
        Dim t As New Thread(a)
        t.Start()
        t.Join()
    End Sub

End Class
