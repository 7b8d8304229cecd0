Imports System.IO
Imports System.Xml.Linq
Imports Xunit
Imports P = SipServer.ServerObject.Type

''' <summary>
''' Starts the SipServer stand-in (stubs/SipServer, copied beside the tests) once per test run on a free port;
''' it stops when the test process ends. The WCF client keeps one proxy for the whole run, made from
''' config.ini in the test folder, so Use points config.ini and a new proxy at the stand-in and Point puts
''' back what another test's server had.
''' </summary>
Public Module SipServerHost

    Private meCfg As String

    ''' <summary>
    ''' Returns the config.ini text it replaced ("" when there was none).
    ''' </summary>
    Public Function Use() As String
        SyncLock GetType(SipServerHost)
            If meCfg Is Nothing Then
                Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
                l.Start()
                Dim port As Integer = CType(l.LocalEndpoint, Net.IPEndPoint).Port
                l.Stop()
                Dim cfg As String = "[Client]" & vbLf & "Hostname=127.0.0.1" & vbLf & "WcfPort=" & port & vbLf
                Dim file As String = Path.GetTempFileName()
                IO.File.WriteAllText(file, cfg)
                Dim p As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SipServer.exe") & """ """ & file & """ " & Process.GetCurrentProcess().Id) With {.UseShellExecute = False, .RedirectStandardOutput = True})
                Assert.Equal("LISTENING " & port, p.StandardOutput.ReadLine())
                IO.File.Delete(file)
                meCfg = cfg
            End If
            Dim old As String = If(File.Exists(CfgPath()), File.ReadAllText(CfgPath()), "")
            Point(meCfg)
            Return old
        End SyncLock
    End Function

    ''' <summary>
    ''' Writes config.ini and makes the client take a new proxy from it.
    ''' </summary>
    Public Sub Point(cfg As String)
        File.WriteAllText(CfgPath(), cfg)
        Call New WcfClient.WcfManager().GetProxyObj(True)
    End Sub

    Private Function CfgPath() As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "config.ini")
    End Function

End Module

''' <summary>
''' The processes 007_SipServerComm and 003_ServerRequestManager send, against the stand-in through
''' WcfClient.SimpleInterface, with requests shaped as their code builds them (006 XML.Manager layout).
''' Sample users: 42 asmith and 43 bjones (group Engineering), 44 ckaya, 45 dadmin (super admin) in network
''' 1; 50 enovak in network 2.
''' </summary>
Public Class SipServerTests
    Implements IDisposable

    Private ReadOnly meOldCfg As String = SipServerHost.Use()

    Public Sub Dispose() Implements IDisposable.Dispose
        If meOldCfg <> "" Then SipServerHost.Point(meOldCfg)
    End Sub

#Region "helpers"
    ''' <summary>
    ''' One call; returns the answer and sets retId.
    ''' </summary>
    Private Function Ask(procNo As Long, xml As String, Optional ByRef retId As Long = 0) As String
        Dim res As String = ""
        Dim svr As New WcfClient.SimpleInterface() With {.ShowErrorWindow = False}
        svr.ExecuteProcessInQueue(procNo, xml, res, retId)
        Return res
    End Function

    ''' <summary>
    ''' A call that must succeed.
    ''' </summary>
    Private Function Ok(procNo As Long, xml As String) As XElement
        Dim retId As Long = -1
        Dim res As String = Ask(procNo, xml, retId)
        Assert.True(retId = 0, res)
        Assert.DoesNotContain("<?xml", res)
        Return XElement.Parse(res)
    End Function

    ''' <summary>
    ''' A call that must be refused; returns the message.
    ''' </summary>
    Private Function Refused(procNo As Long, xml As String) As String
        Dim retId As Long = 0
        Dim res As String = Ask(procNo, xml, retId)
        Assert.NotEqual(0L, retId)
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

    Private Shared Function Rows(x As XElement, table As String) As List(Of XElement)
        Return x.Elements(table).Elements("Row").ToList()
    End Function

    ''' <summary>
    ''' A field of the rows of a table, e.g. Col(x, "sgt", "id").
    ''' </summary>
    Private Shared Function Col(x As XElement, table As String, field As String) As List(Of String)
        Return Rows(x, table).Select(Function(rw) CStr(rw.Element(field))).ToList()
    End Function
#End Region

    <Fact>
    Public Sub ChangePassword_AcceptedAndRefused()
        Dim chg = Function(oldPw As String, newPw As String) Req(T("info", R("usrnme", "BJones", "oldpw", oldPw, "newpw", newPw)))
        Ok(P.SBOChangePw, chg("secret43", "newsecret43"))
        For Each bad In {chg("secret43", "another43"), chg("newsecret43", "short")}
            Dim msg = XElement.Parse(Refused(P.SBOChangePw, bad))
            Assert.Equal("FALSE", Col(msg, "result", "pwchange")(0))
            Assert.NotEqual("", Col(msg, "result", "reason")(0))
        Next
        Ok(P.SBOChangePw, chg("newsecret43", "secret43"))
    End Sub

    <Fact>
    Public Sub UploadMembers_ThenPageToTheEnd()
        ' SBOUploadPatents without content: info{svrtabid, max}; the unknown id 999 and the repeated 1011 are left out
        Dim up = Ok(P.SBOUploadPatents, Req(T("info", R("usrId", 42, "staticresult", True, "gettabcontent", False)), T("memlist", R("mid", 1011), R("mid", 1021), R("mid", 999), R("mid", 1031), R("mid", 1011), R("mid", 1041))))
        Dim tab = Col(up, "info", "svrTabId")(0)
        Assert.Equal("4", Col(up, "info", "max")(0))
        Assert.Empty(Rows(up, "Result"))
        ' SBODbSearchMore, two rows a page
        Dim page = Function(min As Integer) Req(T("info", R("usrId", 42, "staticresult", True)), T("par", R("min", min, "cnt", 2, "svrtabid", tab, "content", True, "image", "", "abst", "", "usrid", 42)))
        Dim p1 = Ok(P.SBODbSearchMore, page(0)), p2 = Ok(P.SBODbSearchMore, page(2))
        Assert.Equal({"1011", "1021"}, Col(p1, "Result", "memId"))
        Assert.Equal({"1031", "1041"}, Col(p2, "Result", "memId"))
        Assert.Equal("2", Col(p2, "info", "startpos")(0))
        Assert.Equal("Centrifugal pump with magnetic coupling", Col(p1, "Result", "muTitle")(0))
        Assert.Equal({"1011:8"}, Rows(p1, "statList").Select(Function(x) x.Element("memId").Value & ":" & x.Element("stat").Value))
        Assert.Matches("^\d{8}$", Col(p1, "Result", "muFiled")(0))
        Assert.Equal("all data's read", Refused(P.SBODbSearchMore, page(4)))
        ' searchMore as the result list sends it (two-row par, search block); another user's table is refused
        Dim more = Function(usr As Integer, pw As String) Req(T("par", R("min", 1, "cnt", 500, "svrtabid", tab, "content", True, "image", "", "rtf", False, "abst", "", "language", "de", "usrid", usr, "svrcreateuser", 0), R("cnt", 50)),
                                                             T("info", R("nsts", False, "usrid", usr, "pw", pw, "lic", 16)), T("par"))
        Assert.Equal({"1021", "1031", "1041"}, Col(Ok(P.searchMore, more(42, "secret42")), "Result", "memId"))
        Refused(P.searchMore, more(44, "secret44"))
        Refused(P.searchMore, more(42, "wrong"))
        ' uploadMemListFormSvrCreateXML with the search block: the first par.cnt rows
        Dim sr = Ok(P.uploadMemListFormSvrCreateXML, Req(T("memlist", R("mid", 1301), R("mid", 1302)), T("info", R("usrid", 42, "pw", "secret42")), T("par", R("cnt", 1))))
        Assert.Equal({"1301"}, Col(sr, "Result", "memId"))
        Assert.Equal("2", Col(sr, "info", "max")(0))
    End Sub

    <Fact>
    Public Sub SegmentTree_ReadAddMoveDelete()
        Dim tree = Function(usr As Integer, first As Long) Ok(P.InGetSgtTree, Req(T("info", R("usrId", usr, "lvlcnt", If(first > 0, 1, 0), "misspar", True, "ignorepms", False, "fstsgtid", first))))
        Dim t42 = tree(42, 0)
        Assert.Equal("false", Col(t42, "info", "issuperadmin")(0))
        Assert.Equal("100000007", Col(t42, "info", "notRelId")(0))
        Assert.Equal({"100000001", "100000002", "100000003", "100000005", "100000006", "100000007"}, Col(t42, "sgt", "id"))
        Assert.Equal("-101", Rows(t42, "sgt").First(Function(s) CStr(s.Element("id")) = "100000006").Element("pms").Value)
        Assert.Equal({"100000004"}, Col(t42, "missSgt", "id"))
        Assert.Equal({"100000001", "100000002", "100000003"}, Col(tree(42, 100000001), "sgt", "id"))
        Assert.Equal("true", Col(tree(45, 0), "info", "issuperadmin")(0))
        ' add (the client sends id 1234), move, delete
        Dim add = Function(id As Long, parId As Long, txt As String) Req(T("info", R("parid", parId, "usrid", 42)), T("newsgt", R("parid", parId, "id", id, "txt", txt, "dsc", "d", "cmt", "c", "lmodtme", "20240101120000", "cruid", 42, "crtme", "20240101120000")))
        Dim newId = Col(Ok(P.InAddSgtTree, add(1234, 100000002, "Magnetic drives")), "newsgt", "newid")(0)
        Ok(P.InAddSgtTree, add(CLng(newId), 100000003, "Magnetic drives 2"))
        Dim moved = Rows(tree(42, 0), "sgt").First(Function(s) CStr(s.Element("id")) = newId)
        Assert.Equal("100000003", moved.Element("parid").Value)
        Assert.Equal("Magnetic drives 2", moved.Element("txt").Value)
        Refused(P.InAddSgtTree, add(1234, 0, "top level"))
        Refused(P.InAddSgtTree, add(1234, 100000005, "read only"))
        Refused(P.InAddSgtTree, add(100000001, 100000002, "below itself"))
        Ok(P.InDelSgtTree, Req(T("info", R("usrid", 42, "pw", "", "sgtid", newId))))
        Assert.DoesNotContain(newId, Col(tree(42, 0), "sgt", "id"))
    End Sub

    <Fact>
    Public Sub AssignAndRemoveFamilies()
        Dim members = Function(sgt As Long) Col(Ok(P.InGetPatLstFromSgt, Req(T("info", R("usrId", 42, "lvlcnt", "", "misspar", True, "ignorepms", False, "sgtid", sgt)))), "Result", "memId")
        Ok(P.assignMemsToSegment, Req(T("info", R("usrid", 42)), T("famsgt", R("s", 100000002, "m", 1201), R("s", 100000002, "m", 1202))))
        Assert.Equal({"1011", "1181", "1201", "1202"}, members(100000002))
        Ok(P.removeFamsFromSegment, Req(T("info", R("usrid", 42, "sgtid", 100000002)), T("famidlst", R("fid", 20))))
        Assert.Equal({"1011", "1181"}, members(100000002))
        Refused(P.assignMemsToSegment, Req(T("info", R("usrid", 42)), T("famsgt", R("s", 100000005, "m", 1201))))
        Refused(P.InGetPatLstFromSgt, Req(T("info", R("usrId", 42, "lvlcnt", "", "misspar", True, "ignorepms", False, "sgtid", 100000004))))
    End Sub

    <Fact>
    Public Sub SegmentUsersFiltersAndNotification()
        Dim detail = Function(usr As Integer, sgt As Long) Ok(P.InSgtDetail, Req(T("info", R("usrid", usr, "pw", "secret" & usr, "sgtid", sgt, "procid", 1))))
        Dim d = detail(42, 100000003)
        Assert.Equal({"42", "43", "44", "45"}, Col(d, "usr", "usrId"))
        Assert.Equal({"43"}, Col(d, "selusr", "usrid"))
        Assert.Equal({"1", "2"}, Col(d, "fltnet", "filterid"))
        Assert.Equal("1", Col(d, "sgt", "stdfltid")(0))
        ' set as SetSegmentDetails sends it: observe as user 42 with mail (famObs), then change the title and filter
        Dim setXml = Function(usr As Integer, sgt As Long, title As String, dsc As String, flt As Long, issel As Integer) Req(T("info", R("usrid", usr, "pw", "", "sgtid", sgt, "procid", 2)),
            T("sgt", R("dtlchg", 1, "usrchg", 1, "sgtid", sgt, "title", title, "cmt", "", "dsc", dsc, "stdfltchg", 1, "stdfltid", flt, "srchchg", 0, "srchid", 0)),
            T("sgtsel", R("chg", 1, "issel", issel, "usrid", usr, "emailflag", 1, "fltid", flt)))
        Assert.Equal("ok", Col(Ok(P.InSgtDetail, setXml(42, 100000005, "Batteries", "Cells, housings, management", 0, 1)), "result", "return")(0))
        Assert.Equal({"42"}, Col(detail(42, 100000005), "selusr", "usrid"))
        Refused(P.InSgtDetail, setXml(42, 100000005, "Cells", "", 0, 1))
        Ok(P.InSgtDetail, setXml(42, 100000003, "Displacement pumps", "", 2, 0))
        d = detail(42, 100000003)
        Assert.Equal({"43"}, Col(d, "selusr", "usrid"))
        Assert.Equal("2", Col(d, "sgt", "stdfltid")(0))
        ' notification
        Ok(P.InNtfyOnSgtAss, Req(T("info", R("usrid", 43, "sgtid", 100000003, "ntfyproc", "set", "ntfy", True, "prd", 4))))
        Dim n = Ok(P.InNtfyOnSgtAss, Req(T("info", R("usrid", 43, "sgtid", 100000003, "ntfyproc", "get"))))
        Assert.Equal({"true", "4"}, {Col(n, "result", "ntfy")(0), Col(n, "result", "prd")(0)})
    End Sub

    <Fact>
    Public Sub NetworkGroupsAndLogo()
        Dim g = Ok(P.InGetAdminInfo, Req(T("info", R("usrid", 42))))
        Assert.Equal({"Engineering", "Patent department"}, Col(g, "inusrgrp", "grpTerm"))
        Assert.Equal({"1:42", "1:43", "2:44", "2:45"}, Rows(g, "inUsrGrpRel").Select(Function(x) x.Element("usrGrpId").Value & ":" & x.Element("usrId").Value))
        Assert.Equal({"3"}, Col(Ok(P.InGetAdminInfo, Req(T("info", R("usrid", 50)))), "inusrgrp", "usrGrpId"))
        ' logo: network 1 has a PNG, network 2 none until one is set
        Dim logo = Function(tree As Integer) Col(Ok(P.networkLogo, Req(T("info", R("action", 1, "treeid", tree)))), "logo", "logo")
        Assert.Equal(&H89, Convert.FromBase64String(logo(1)(0))(0))
        Assert.Empty(logo(2))
        Dim png = logo(1)(0)
        Ok(P.networkLogo, Req(T("info", R("action", 2, "treeid", 2, "logo", png))))
        Assert.Equal({png}, logo(2))
        Refused(P.networkLogo, Req(T("info", R("action", 1, "treeid", 9))))
    End Sub

    ''' <summary>
    ''' A document-link request of user 43 as DocumentLinkEditor.CreateXML writes it (all values as text).
    ''' </summary>
    Private Function Link(act As Integer, ParamArray more() As Object) As XElement
        Return Ok(P.SBODocumentLink, Req(T("info", R(New Object() {"usrid", "43", "action", act.ToString()}.Concat(more).ToArray()))))
    End Function

    <Fact>
    Public Sub DocumentLinks_CreateReadUpdateDelete()
        Dim made = Link(3, "docid", "10211", "title", "Datasheet", "href", "https://example.org/d.pdf")
        Assert.Single(Rows(made, "DocumentLink"))
        Dim id = Col(made, "DocumentLink", "id")(0)
        Assert.Equal({"Datasheet"}, Col(Link(2, "docid", "10211"), "DocumentLink", "title"))
        Assert.Equal({"Datasheet v2"}, Col(Link(4, "title", "Datasheet v2", "href", "https://example.org/d2.pdf", "linkid", id), "DocumentLink", "title"))
        Assert.Contains("https://example.org/d2.pdf", Col(Link(1), "DocumentLink", "dest"))
        Dim det = Link(0)
        Assert.Contains("DE 102012108462 A1", Rows(det, "docIdinfo").Select(Function(x) x.Element("cc").Value & " " & x.Element("docno").Value & " " & x.Element("kd").Value))
        Assert.Equal({"42", "43"}, Col(det, "user", "usrid"))
        Assert.Empty(Rows(Link(5, "linkid", id), "DocumentLink"))
        Refused(P.SBODocumentLink, Req(T("info", R("usrid", "43", "action", "5", "linkid", id))))
    End Sub

    <Fact>
    Public Sub Options_ReadAndWritten()
        Dim read = Function(all As Boolean, names As String()) Ok(P.SBOUserOptions, Req(T("info", If(all, R("action", 16, "usrid", 42, "allOptions", True), R("action", 16, "usrid", 42))), T("optionList", names.Select(Function(n) R("name", n)).ToArray())))
        Dim o = read(False, {"overallviewshowsetting", "nosuchoption"})
        Assert.Equal({"overallviewshowsetting:2:1525"}, Rows(o, "optionList").Select(Function(x) x.Element("name").Value & ":" & x.Element("type").Value & ":" & x.Element("value").Value))
        Ok(P.SBOUserOptions, Req(T("info", R("action", 15, "usrid", 42)), T("optionList", R("name", "columnwidthlist", "type", 4, "typeName", "STRING", "value", "80;120"), R("name", "overallviewshowsetting", "type", 2, "typeName", "NUMBER", "value", 7))))
        Assert.Equal({"80;120", "7"}, Col(read(False, {"columnwidthlist", "overallviewshowsetting"}), "optionList", "value"))
        Assert.Contains("g_lnk_legstatinfo", Col(read(True, {}), "optionList", "name"))
        Assert.Empty(Rows(Ok(P.SBOUserOptions, Req(T("info", R("action", 16, "usrid", 43)), T("optionList", R("name", "columnwidthlist")))), "optionList"))
    End Sub

    <Fact>
    Public Sub ApplicantGroups_CreateFillRenameDelete()
        Dim ua = Function(usr As Integer, act As Integer, more As String) Ok(P.UserAss, Req(T("info", R("usrid", usr, "action", act)), more))
        Dim ag = Function(act As Integer, g As Long, more As String) Ok(P.UserAss, Req(T("info", R("usrid", 43, "action", act, "agid", g)), more))
        Assert.Equal({"1", "2"}, Col(ua(43, 1, ""), "userassgrp", "id"))
        Dim c = Ok(P.UserAss, Req(T("info", R("usrid", 43, "action", 3, "grpNme", "Rivals", "netpms", 0))))
        Assert.Equal("CREATED", Col(c, "assgroup", "status")(0))
        Dim agid = CLng(Col(c, "assgroup", "id")(0))
        Assert.Equal("OK", Col(ag(6, agid, T("assrel", R("auid", 3))), "status", "status")(0))
        Assert.Equal("OK", Col(ag(7, agid, T("assterm", R("atid", 8))), "status", "status")(0))
        Assert.Equal({"Kestrel Energy AG", "HANAMI SEIKI KK"}, Col(ag(2, agid, ""), "assGrps", "ass"))
        Assert.Equal("REMOVED", Col(ag(9, agid, T("assterm", R("atid", 8))), "status", "status")(0))
        Assert.Equal({"3"}, Col(ag(2, agid, ""), "assGrps", "auid"))
        Assert.Equal("RENAMED", Col(ua(43, 10, T("RenameG", R("agid", agid, "newName", "Main rivals", "netwPms", 1))), "status", "status")(0))
        Assert.Contains("Main rivals", Col(ua(42, 1, ""), "userassgrp", "name"))
        Refused(P.UserAss, Req(T("info", R("usrid", 43, "action", 6, "agid", 1)), T("assrel", R("auid", 3))))
        Refused(P.UserAss, Req(T("info", R("usrid", 42, "action", 4)), T("assgroup", R("id", agid))))
        Assert.Equal("DELETED", Col(ua(43, 4, T("assgroup", R("id", agid))), "assgroup", "status")(0))
        Assert.DoesNotContain(agid.ToString(), Col(ua(43, 1, ""), "userassgrp", "id"))
    End Sub

    <Fact>
    Public Sub AdditionalFields_ListSetGetSearch()
        Dim fld = Function(act As Integer, more As String) Ok(P.InAddFldNew, Req(T("info", R("usrid", 42, "action", act)), more))
        Dim setVal = Function(fieldId As Integer, val As String) Req(T("info", R("usrId", 42, "action", "3", "docId", "10311", "fieldId", fieldId, "fieldVal", val)))
        Assert.Equal({"Internal reference", "Product line"}, Col(fld(17, ""), "FieldList", "name"))
        Ok(P.InAddFldNew, setVal(1, "REF-0042"))
        Dim v = fld(1, T("memlst", R("memid", 1031)))
        Assert.Equal(2, Rows(v, "FieldList").Count)
        Assert.Equal({"1|REF-0042|10311|1031|asmith"}, Rows(v, "FieldValues").Select(Function(x) String.Join("|", {"id", "value", "docId", "memId", "lModUserName"}.Select(Function(f) x.Element(f).Value))))
        Assert.Contains("REF-0042", Col(fld(18, ""), "FieldDistinctVal", "val"))
        Assert.Equal({"1031"}, Col(Ok(P.InAddFldNew, Req(T("info", R("usrid", 42, "cond", "<col val=""addfldpub""><val val=""ref-0042"" /></col>", "action", 100)))), "memids", "mid"))
        Dim csv = Ask(P.InAddFldNew, Req(T("info", R("usrid", 42, "action", 19, "csv", "10311;x" & vbLf, "sep", ";"))))
        Assert.Equal("Internal reference;Product line§||||§10311;x;""REF-0042"";""""" & vbLf, csv)
        Ok(P.InAddFldNew, setVal(1, ""))
        Assert.Empty(Rows(fld(1, T("doclst", R("docid", 10311))), "FieldValues"))
        Refused(P.InAddFldNew, setVal(3, "x"))
    End Sub

    <Fact>
    Public Sub Evaluations_CreateEditAssignDelete()
        Dim ev = Function(usr As Integer, act As Integer, data As Object()) Ok(P.InEvaluation2, Req(T("info", R("usrid", usr, "action", act)), T("data", If(data.Length > 0, R(data), ""))))
        Dim all = ev(44, 0, {})
        Assert.Equal({"1", "2"}, Col(all, "evgroups", "id"))
        Assert.Equal({"1:1", "1:2", "2:1"}, Rows(all, "evtogrp").Select(Function(x) x.Element("grpid").Value & ":" & x.Element("evid").Value))
        Assert.Equal({"high", "medium", "low", "none", "possible"}, Col(all, "val", "name"))
        Dim g = ev(43, 2, {"parid", -1, "name", "Valves", "dsc", ""})
        Assert.Equal({"Valves", "CREATED", "15"}, {Col(g, "evgroups", "name")(0), Col(g, "evgroups", "status")(0), Col(g, "evgroups", "pms")(0)})
        Dim gid = Col(g, "evgroups", "id")(0)
        Dim eid = Col(ev(43, 102, {"name", "Quality", "dsc", "", "cancmt", True}), "evevals", "id")(0)
        Assert.Equal({"good"}, Col(ev(43, 102, {"rid", 1, "evid", eid, "parent", 0, "pos", 0, "str", "good", "dsc", "", "requirecmt", False}), "evvalues", "name"))
        Assert.Equal("UPDATED", Col(ev(43, 104, {"rid", 1, "id", eid, "grpid", gid, "pos", 0}), "evevals", "status")(0))
        Assert.Equal("UPDATED", Col(ev(43, 3, {"id", gid, "parid", 1, "name", "Valves 2", "dsc", ""}), "evgroups", "status")(0))
        Assert.Equal("UPDATED", Col(ev(43, 103, {"id", eid, "name", "Quality 2", "dsc", "", "cancmt", False}), "eveval", "status")(0))
        all = ev(43, 0, {})
        Assert.Contains(gid & ":" & eid, Rows(all, "evtogrp").Select(Function(x) x.Element("grpid").Value & ":" & x.Element("evid").Value))
        Assert.Equal("1", Rows(all, "evgroups").First(Function(x) x.Element("id").Value = "1").Element("pms").Value)
        Refused(P.InEvaluation2, Req(T("info", R("usrid", 43, "action", 5)), T("data", R("id", 1))))
        Assert.Equal("DELETED", Col(ev(43, 105, {"id", eid}), "evevals", "status")(0))
        Assert.Equal("DELETED", Col(ev(43, 5, {"id", gid}), "evgroups", "status")(0))
        Assert.Equal({"1", "2"}, Col(ev(43, 1, {}), "evgroups", "id"))
    End Sub

    <Fact>
    Public Sub ReadStatusAndFamilyComments_StoredAndRead()
        Ok(P.SBOMemStat, Req(T("info", R("usrid", 43, "action", 2)), T("statList", R("memid", 1021, "stat", 8), R("memid", 999, "stat", 8))))
        Dim s = Ok(P.SBOMemStat, Req(T("info", R("usrid", 43, "action", 1)), T("memlist", R("mid", 1021), R("mid", 1011))))
        Assert.Equal({"1021:8"}, Rows(s, "statList").Select(Function(x) x.Element("memid").Value & ":" & x.Element("stat").Value))
        ' a comment sent without famid is stored for the member's family, as the newest version
        Ok(P.SBOFamComment, Req(T("info", R("usrid", 43, "action", 2)), T("famcmt", R("famid", "", "memid", 1012, "cmt", "Check claim 3."))))
        Dim h = Ok(P.SBOFamComment, Req(T("info", R("usrid", 43, "action", 1, "famid", 1, "memid", 1011))))
        Assert.Equal({"Check claim 3.:bjones:ckaya", "Close to our MC100 series.:ckaya:ckaya"}, Rows(h, "famcmt").Select(Function(x) x.Element("cmt").Value & ":" & x.Element("lmodusrnme").Value & ":" & x.Element("crusrnme").Value))
        Assert.Empty(Rows(Ok(P.SBOFamComment, Req(T("info", R("usrid", 50, "action", 1, "famid", 1)))), "famcmt"))
    End Sub

    <Fact>
    Public Sub Batch_RunsEachRequest()
        Dim b = Ok(P.Process_ExecuteRequests, Req(T("Info", R("usrId", 42)), T("RequestList",
            R("id", 1, "key", 7, "xmlReq", Req(T("info", R("usrid", 42))), "procNo", P.InGetAdminInfo),
            R("id", 2, "key", 3, "xmlReq", Req(T("info", R("action", 1, "treeid", 9))), "procNo", P.networkLogo))))
        Assert.Equal({"7:0", "3:1"}, Rows(b, "ResponseList").Select(Function(x) x.Element("key").Value & ":" & x.Element("retId").Value))
        Assert.Equal({"1", "2"}, Col(XElement.Parse(Col(b, "ResponseList", "response")(0)), "inusrgrp", "usrGrpId"))
    End Sub

End Class
