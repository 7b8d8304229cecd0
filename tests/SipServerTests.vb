Imports System.IO
Imports System.Xml.Linq
Imports Xunit
Imports P = SipServer.ServerObject.Type

''' <summary>
''' The classes that talk to the SipServer stand-in join this collection: it starts the stand-in
''' (stubs/SipServer, copied beside the tests) once per test run.
''' </summary>
<CollectionDefinition("SipServer")>
Public Class SipServerCollection
    Implements ICollectionFixture(Of SipServerFixture)
End Class

''' <summary>
''' Installs the program's databases (InstallConstDbs), starts the stand-in on a free port, writes that
''' port into config.ini in the test folder and makes the WCF client, which keeps one proxy for the
''' whole run, take a new one from it. A test against another server puts config.ini and the proxy
''' back when it ends (WcfHostFixture). The stand-in runs until the test host ends (its owner), not
''' only to the end of the collection: the download area's list threads that a test leaves waiting go
''' on in later tests, and against no server they ask "Try again?" in a box no one answers, whose
''' message loop on that thread takes X events from under the later tests (under Mono a tree's Expand
''' then waits for ever for the NoExpose of its scroll).
''' Sample users: 42 asmith and 43 bjones (group Engineering), 44 ckaya, 45 dadmin (super admin) in
''' network 1; 50 enovak in network 2; the password of each is "secret" and the id.
''' </summary>
Public Class SipServerFixture

    Private ReadOnly meServer As Process

    Public Sub New()
        InstallConstDbs()
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        File.WriteAllText(Path.Combine(dir, "config.ini"), "[Client]" & vbLf & "Hostname=127.0.0.1" & vbLf & "WcfPort=" & port & vbLf)
        meServer = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(dir, "SipServer.exe") & """ """ & Path.Combine(dir, "config.ini") & """ " & Process.GetCurrentProcess().Id) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Assert.Equal("LISTENING " & port, meServer.StandardOutput.ReadLine())
        Call New WcfClient.WcfManager().GetProxyObj(True)
        ' The transport object is shared by every SipServerComm.SimpleInterface: no error dialogs.
        Dim svr As New SipServerComm.SimpleInterface()
        svr.ShowErrorWindow = False
    End Sub

End Class

''' <summary>
''' The processes the result list of DownloadArea sends, with requests shaped as its code builds
''' them (IxsaLix XML.Manager layout); those of SipServerComm and ServerRequestManager are tested through their classes in
''' SipServerCommTests.
''' </summary>
<Collection("SipServer")>
Public Class SipServerTests

    Private Function Ask(procNo As Long, xml As String, Optional ByRef retId As Long = 0) As String
        Dim res As String = ""
        Dim svr As New WcfClient.SimpleInterface() With {.ShowErrorWindow = False}
        svr.ExecuteProcessInQueue(procNo, xml, res, retId)
        Return res
    End Function

    ''' <summary>
    ''' A request as XML.Manager writes it: Req(T("info", R("usrid", 42)), ...).
    ''' </summary>
    Private Shared Function Req(ParamArray tables() As String) As String
        Return "<SipRoot SipVersion=""1"">" & String.Concat(tables) & "</SipRoot>"
    End Function

    Private Shared Function T(name As String, ParamArray rows() As String) As String
        Return "<" & name & " TabVersion=""1"">" & String.Concat(rows) & "</" & name & ">"
    End Function

    Private Shared Function R(ParamArray nameVal() As Object) As String
        Dim s As String = "<Row>"
        For i As Integer = 0 To nameVal.Length - 2 Step 2
            Dim v As String = If(TypeOf nameVal(i + 1) Is Boolean, CStr(nameVal(i + 1)).ToLower(), CStr(nameVal(i + 1)))
            s &= "<" & CStr(nameVal(i)).ToLower() & ">" & Security.SecurityElement.Escape(v) & "</" & CStr(nameVal(i)).ToLower() & ">"
        Next
        Return s & "</Row>"
    End Function

    Private Shared Function Col(xml As String, table As String, field As String) As String()
        Return XElement.Parse(xml).Elements(table).Elements("Row").Select(Function(rw) CStr(rw.Element(field))).ToArray()
    End Function

    <Fact>
    Public Sub ResultList_UploadsFromSvrCreateAndPagesWithSearchMore()
        ' uploadMemListFormSvrCreateXML with the search block: a new table, its first par.cnt rows
        Dim up = Ask(P.uploadMemListFormSvrCreateXML, Req(T("memlist", R("mid", 1301), R("mid", 1021), R("mid", 1302)), T("info", R("usrid", 42, "pw", "secret42")), T("par", R("cnt", 1))))
        Assert.Equal({"1301"}, Col(up, "Result", "memId"))
        Assert.Equal({"3"}, Col(up, "info", "max"))
        ' searchMore as the result list sends it (two-row par, search block); another user's table is refused
        Dim more = Function(usr As Integer, pw As String) Req(T("par", R("min", 1, "cnt", 500, "svrtabid", Col(up, "info", "svrTabId")(0), "content", True, "image", "", "rtf", False, "abst", "", "language", "de", "usrid", usr, "svrcreateuser", 0), R("cnt", 50)),
                                                             T("info", R("nsts", False, "usrid", usr, "pw", pw, "lic", 16)), T("par"))
        Dim retId As Long = -1
        Assert.Equal({"1021", "1302"}, Col(Ask(P.searchMore, more(42, "secret42"), retId), "Result", "memId"))
        Assert.Equal(0L, retId)
        Assert.StartsWith("Unknown result table", Ask(P.searchMore, more(44, "secret44"), retId))
        Assert.Equal("Wrong user name or password.", Ask(P.searchMore, more(42, "wrong"), retId))
        Assert.NotEqual(0L, retId)
    End Sub

End Class
