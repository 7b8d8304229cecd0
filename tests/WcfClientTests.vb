Imports System.IO
Imports System.Net
Imports System.ServiceModel
Imports Xunit

''' <summary>
''' Opens a service on 127.0.0.1 at a free port and writes that address into config.ini in the
''' program folder, where WcfClient reads it; the client's shared proxy is made anew for it and, at
''' the end, for the server config.ini named before (the SipServer stand-in).
''' </summary>
Public Class WcfHostFixture
    Implements IDisposable

    Public ReadOnly Host As ServiceHost
    Private ReadOnly meCfg As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "config.ini")
    ''' <summary>
    ''' Field initializers run before the constructor overwrites config.ini, so this holds the
    ''' earlier content; Nothing means there was no file and Dispose restores nothing.
    ''' </summary>
    Private ReadOnly meOldCfg As String = If(File.Exists(meCfg), File.ReadAllText(meCfg), Nothing)

    Public Sub New()
        ' Port 0 lets the system pick a free port; the listener is stopped at once so the service
        ' host can bind that port.
        Dim l As New Sockets.TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        File.WriteAllText(meCfg, "[Client]" & vbLf & "Hostname=127.0.0.1" & vbLf & "WcfPort=" & port & vbLf)
        ' The binding WcfManager.CreateProxyObject uses.
        Dim b As New WSHttpBinding
        b.TransactionFlow = False
        b.Security.Transport.ClientCredentialType = HttpClientCredentialType.Windows
        b.Security.Mode = SecurityMode.None
        ' Both limits at Int32.MaxValue keep large answers from being rejected by the default
        ' quotas.
        b.ReaderQuotas.MaxStringContentLength = Int32.MaxValue
        b.MaxReceivedMessageSize = Int32.MaxValue
        Host = New ServiceHost(GetType(EchoService), New Uri("http://127.0.0.1:" & port & "/"))
        ' The endpoint's relative address "MsgCompWCFSvc" is appended to the base address with the
        ' port read above.
        Host.AddServiceEndpoint(GetType(WcfClient.Itf), b, "MsgCompWCFSvc")
        ' Mono leaves a transaction scope on the thread that opens or closes a host.
        OnOtherThread(AddressOf Host.Open)
        ' Polls for up to 20 seconds until a TCP connect succeeds, sleeping 100 ms between tries;
        ' past the deadline the filter no longer matches and the SocketException leaves the
        ' constructor.
        Dim until As Date = Date.Now.AddSeconds(20)
        Do
            Try
                Using c As New Sockets.TcpClient("127.0.0.1", port)
                End Using
                Exit Do
            Catch ex As Sockets.SocketException When Date.Now < until
                Threading.Thread.Sleep(100)
            End Try
        Loop
        ' Rebuilds the client's shared proxy so it picks up the address just written rather than
        ' one made earlier.
        Call New WcfClient.WcfManager().GetProxyObj(True)
    End Sub

    ''' <summary>
    ''' Starts a on a new thread and waits for it, so anything it leaves on its thread stays off the
    ''' caller's.
    ''' </summary>
    Private Shared Sub OnOtherThread(ByVal a As Threading.ThreadStart)
        Dim t As New Threading.Thread(a)
        t.Start()
        t.Join()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        OnOtherThread(AddressOf Host.Close)
        ' The old config goes back before the proxy is rebuilt, so later tests reach the earlier
        ' server again.
        If meOldCfg IsNot Nothing Then File.WriteAllText(meCfg, meOldCfg)
        Call New WcfClient.WcfManager().GetProxyObj(True)
    End Sub
End Class

''' <summary>
''' Answers from the request: process 13 is refused with a message, every other one echoed.
''' </summary>
<ServiceBehavior(ConcurrencyMode:=ConcurrencyMode.Multiple)>
Public Class EchoService
    Implements WcfClient.Itf

    ''' <summary>
    ''' Shared across service instances and raised with Interlocked, since Multiple concurrency lets
    ''' requests overlap.
    ''' </summary>
    Public Shared Calls As Integer = 0

    Public Function ExecuteRequest(objName As String, procNo As Long, inXml As String, firstReq As Boolean, ByRef retId As Long) As String Implements WcfClient.Itf.ExecuteRequest
        Threading.Interlocked.Increment(Calls)
        If procNo = 13 Then
            ' A non-zero retId with a message marks the refusal; the client turns it into False
            ' and returns the message as the result.
            retId = 7
            Return "process " & procNo & " refused"
        End If
        retId = 0
        ' inXml goes back verbatim, so any change to the request text on the way shows up in the
        ' echoed answer.
        Return "<answer obj=""" & objName & """ proc=""" & procNo & """>" & inXml & "</answer>"
    End Function
End Class

Public Class WcfClientTests
    Implements IClassFixture(Of WcfHostFixture)

    Private ReadOnly meSi As New WcfClient.SimpleInterface With {.ShowErrorWindow = False}

    <Fact>
    Public Sub SimpleInterfaceGetsTheAnswer()
        Dim res As String = Nothing
        Dim retId As Long = -1
        ' The umlaut and the entity must come back unchanged, and the answer names object
        ' "SrchObj" though the call passes no object name.
        Assert.True(meSi.ExecuteProcess(5, "<q a=""1"">ä &amp;</q>", res, retId))
        Assert.Equal("<answer obj=""SrchObj"" proc=""5""><q a=""1"">ä &amp;</q></answer>", res)
        Assert.Equal(0L, retId)
        Assert.Equal("<answer obj=""SrchObj"" proc=""6"">x</answer>", meSi.GetServerResponse(6, "x"))
    End Sub

    <Fact>
    Public Sub RefusedProcessGivesFalseAndTheMessage()
        Dim res As String = Nothing
        Dim retId As Long = 0
        Assert.False(meSi.ExecuteProcess(13, "<q/>", res, retId))
        Assert.Equal("process 13 refused", res)
        Assert.Equal(7L, retId)
    End Sub

    <Fact>
    Public Sub MessageProcessIsAnsweredOnceForTheSameRequest()
        Dim res As String = Nothing
        ' A new Guid makes the request unique, so no earlier answer can match it.
        Dim xml As String = "<msg id=""" & Guid.NewGuid.ToString & """/>"
        Dim before As Integer = EchoService.Calls
        Assert.True(meSi.ExecuteProcess(119, xml, res))
        Assert.True(meSi.ExecuteProcess(119, xml, res))
        Assert.Equal("<answer obj=""SrchObj"" proc=""119"">" & xml & "</answer>", res)
        ' The second identical process-119 request is answered without reaching the server, so
        ' Calls rose by only one.
        Assert.Equal(before + 1, EchoService.Calls)
        ' With the last argument True the same request reaches the server again, raising Calls to
        ' two above the start.
        Assert.True(meSi.ExecuteProcess(119, xml, res, 0, 0, True))
        Assert.Equal(before + 2, EchoService.Calls)
    End Sub
End Class
