Imports System.IO
Imports IxsaLix.Data.Database
Imports IxsaLix.Data.XML
Imports Xunit
Imports T = SipServerComm.ServerObject.Type

''' <summary>
''' The host's start of the download area, as example/Program.vb does it: a user data folder with the
''' databases an installer leaves, then InitUser (42 asmith), InitLicense and Init. Legal status and
''' abstracts are switched on for downloads.
''' </summary>
Public Class DownloadAreaHost
    Implements IDisposable

    ''' <summary>
    ''' Folder that NewUserDataFolder creates when the fixture is built; Dispose hands the same path
    ''' to DropUserDataFolder, so everything the host writes under it lives only as long as the
    ''' fixture.
    ''' </summary>
    Private ReadOnly meDir As String = NewUserDataFolder()
    ''' <summary>
    ''' Path of the main local database, under the app data path;
    ''' DownloadBibliographicDataAndFullTexts reads claims, descriptions and abstracts back from
    ''' this file with DbRows after DownloadClmDsc has written them.
    ''' </summary>
    Public ReadOnly MainDb As String
    ''' <summary>
    ''' The single DownloadArea.Itf the whole test class shares; SetUser, InitLicense and Init all
    ''' act on this one instance.
    ''' </summary>
    Public ReadOnly Itf As New DownloadArea.Itf

    ''' <summary>
    ''' The steps run in the order the class summary gives: constant databases, then the three
    ''' script-built databases, then options, user, licence and finally Init, which receives the
    ''' main database path built just above.
    ''' </summary>
    Public Sub New()
        Dim opt As INavOptions.ExtendedInterface = INavOptions.ExtendedInterface.Default
        Dim appData As String = (New INavOptions.Registry).GetAppDataPath
        MainDb = Path.Combine(appData, "Patents.db")
        InstallConstDbs()
        ' Each tuple pairs a target file with the SQL script that builds it. The directory is
        ' created first because NewDb starts with File.WriteAllBytes, which throws when the folder
        ' does not exist yet.
        For Each db In {(MainDb, "MainDb.sql"), (Path.Combine(appData, "Tmp.db"), "TmpDb.sql"), (opt.SearchDbPath, "SearchDb.sql")}
            Directory.CreateDirectory(Path.GetDirectoryName(db.Item1))
            DownloadAreaServerTests.NewDb(db.Item2, db.Item1)
        Next
        Dim o As New INavOptions.SimpleInterface
        o.OptionBool("LegStatActive") = True
        o.OptionBool("AbstractActive") = True
        ' Sets the user before InitLicense and Init; the password given here matches the one
        ' passed to CreateUserObject below and the one SB builds for user 42.
        SetUser("secret42")
        ' All three licence dates lie one year after today, so the licence cannot run out during a
        ' test run.
        Itf.InitLicense(True, True, True, Date.Today.AddYears(1), Date.Today.AddYears(1), Date.Today.AddYears(1))
        Itf.Init(Itf.CreateUserObject(42, "asmith", "Alice", "Smith", "alice.smith@fabrikam.example", "secret42", 1, 0, 16), MainDb, "", New SipImageDownload.Itf, True)
    End Sub

    ''' <summary>
    ''' Re-runs InitUser with everything fixed except the password.
    ''' ErrorPaths_EmptyFieldRefusedRequestUnknownTable uses it to hand over a wrong password and
    ''' then to put the right one back.
    ''' </summary>
    Public Sub SetUser(pw As String)
        Itf.InitUser(42, "asmith", "Alice", "Smith", "alice.smith@fabrikam.example", pw, 1, 0, 16)
    End Sub

    ''' <summary>
    ''' xUnit disposes a class fixture once, after the last test of the class, so the folder stays
    ''' for every test in between.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        DropUserDataFolder(meDir)
    End Sub

End Class

''' <summary>
''' The jobs of DownloadArea that search, download and keep result sets and history, against the SipServer stand-in: through
''' DownloadArea's own ServerCommunicator, ConditionMaker, PatentNumberParser, WordListParser, DownloadServerRequest,
''' DownloadBibData and DownloadClmDsc where they run without the main window; paging, citations, the
''' query in members, sharing a result set and the search history through SipServerComm.SimpleInterface with
''' requests built as DownloadArea's ServerCommunicator, FormSemantikSearch, FormPublishResultSet and
''' SearchHistoryManager build them (users see SipServerFixture).
''' </summary>
<Collection("SipServer")>
Public Class DownloadAreaServerTests
    Implements IClassFixture(Of DownloadAreaHost)

    ''' <summary>
    ''' The one host xUnit builds for all tests of the class; it is shared, so a test that changes
    ''' the user must restore it.
    ''' </summary>
    Private ReadOnly meHost As DownloadAreaHost
    ''' <summary>
    ''' xUnit builds a new instance of the test class for each test, so every test gets its own
    ''' ServerCommunicator.
    ''' </summary>
    Private ReadOnly meSvr As DownloadArea.ServerCommunicator

    Public Sub New(host As DownloadAreaHost)
        meHost = host
        meSvr = New DownloadArea.ServerCommunicator()
    End Sub

#Region "helpers"
    ''' <summary>
    ''' Sends one raw request through a fresh SimpleInterface. With ShowErrorWindow off, a failure
    ''' comes back as text in res instead of a window, and retId receives the server's return code.
    ''' </summary>
    Private Function Ask(procNo As T, xml As String, ByRef retId As Long) As String
        Dim res As String = ""
        Dim svr As New SipServerComm.SimpleInterface() With {.ShowErrorWindow = False}
        svr.ExecuteProcess(procNo, xml, res, retId)
        Return res
    End Function

    ''' <summary>
    ''' retId starts at -1, so a call that never sets it still fails the check. The reply is passed
    ''' as the assert message, so a failure shows the server's text, and the reply must also parse
    ''' as valid XML.
    ''' </summary>
    Private Function Ok(procNo As T, xml As String) As Manager
        Dim retId As Long = -1
        Dim res As String = Ask(procNo, xml, retId)
        Assert.True(retId = 0, res)
        Dim x As New Manager(res)
        Assert.True(x.IsValid, res)
        Return x
    End Function

    ''' <summary>
    ''' retId starts at 0, so only a non-zero code the server actually sets counts as a refusal. The
    ''' message text is returned for Contains and Equal checks.
    ''' </summary>
    Private Function Refused(procNo As T, xml As String) As String
        Dim retId As Long = 0
        Dim res As String = Ask(procNo, xml, retId)
        Assert.NotEqual(0L, retId)
        Return res
    End Function

    ''' <summary>
    ''' Collects one field from every row of a table, in row order. A missing table gives an empty
    ''' list, which is what Assert.Empty checks rely on. raw reads Value instead of ValStr; the
    ''' search history test uses it for fields that hold nested XML.
    ''' </summary>
    Private Shared Function Col(x As Manager, tab As String, fld As String, Optional raw As Boolean = False) As List(Of String)
        Dim l As New List(Of String)
        If x.SetTable(tab) Then
            While Not x.EOF
                l.Add(If(raw, x.Value(fld), x.ValStr(fld)))
                x.MoveNext()
            End While
        End If
        Return l
    End Function

    ''' <summary>
    ''' A request of one table and one row, as DownloadArea writes it: Req("info", "usrId", 42, ...).
    ''' </summary>
    Private Shared Function Req(tab As String, ParamArray nameVal() As Object) As String
        Dim x As New Manager()
        x.AddTable(tab)
        ' Names sit at even positions and values at the odd ones after them; the bound Length - 2
        ' drops a trailing name that has no value. Example: Req("info", "usrId", 42, "action", 1)
        ' gives fields usrId and action with a single row 42, 1.
        For n As Integer = 0 To nameVal.Length - 2 Step 2
            x.AddField(CStr(nameVal(n)))
        Next
        x.AddNew()
        For n As Integer = 0 To nameVal.Length - 2 Step 2
            ' CStr(True) gives "True", so Boolean values are lowered to "true" or "false"; every
            ' other value goes through CStr unchanged.
            x.Value(CStr(nameVal(n))) = If(TypeOf nameVal(n + 1) Is Boolean, CStr(nameVal(n + 1)).ToLower(), CStr(nameVal(n + 1)))
        Next
        Return x.Source
    End Function

    ''' <summary>
    ''' Adds a table of one field with a row per value, as DownloadArea writes its id lists.
    ''' </summary>
    Private Shared Function AddList(xml As String, tab As String, fld As String, vals As IEnumerable(Of Object)) As String
        ' Parses the XML built so far and appends a one-field table with one row per value. An
        ' empty sequence leaves the table with its field and no rows.
        Dim x As New Manager(xml)
        x.AddTable(tab)
        x.AddField(fld)
        For Each v In vals
            x.AddNew()
            x.Value(fld) = CStr(v)
        Next
        Return x.Source
    End Function

    ''' <summary>
    ''' ServerCommunicator.AddInfoValues of user 42: info, select and par{cnt=50} appended.
    ''' </summary>
    Private Shared Function SB(inStr As String, Optional usr As Long = 42, Optional pw As String = Nothing) As String
        Dim q As New Manager()
        q.Source = inStr
        ' An empty or unparsable input (SB("") in the error test) falls back to an empty Manager,
        ' so only the info, select and par blocks go out.
        If q.IsValid = False Then q = New Manager()
        q.AddTable("info")
        For Each f In {"nsts", "usrid", "pw", "lic", "content", "extrst", "image", "abst", "rtf", "staticresult", "language", "isSubSearch", "citoptions"}
            q.AddField(f)
        Next
        q.AddNew()
        ' The password defaults to a value built from the user id, so More(..., 43) authenticates
        ' as user 43 without passing a password.
        q.ValNum("usrid") = usr : q.ValStr("pw") = If(pw, "secret" & usr) : q.ValNum("lic") = 16
        q.ValBool("nsts") = False : q.ValBool("extrst") = True : q.ValBool("content") = True : q.ValBool("image") = False : q.ValBool("abst") = False
        q.ValBool("rtf") = False : q.ValBool("staticresult") = True : q.ValBool("isSubSearch") = False : q.ValStr("citoptions") = "" : q.Value("language") = "de"
        q.AddTable("select")
        q.AddField("val")
        ' One row per requested result column; the tests read memId, famId and the other columns
        ' the server returns for these.
        For Each v In {"famid", "memid", "cc", "docno", "mufiled", "muvsn", "mutitle", "muass", "muinv"}
            q.AddNew() : q.Value("val") = v
        Next
        q.AddTable("par")
        q.AddField("cnt")
        q.AddNew()
        ' Page size of the first reply: a search with 87 hits answers with max 87 and actrows 50.
        q.Value("cnt") = "50"
        Return q.Source
    End Function

    ''' <summary>
    ''' SBFullText: one col per text column with the query as typed in d1 (cmp 11).
    ''' </summary>
    Private Shared Function Ft(query As String, ParamArray cols() As String) As String
        ' Every column gets its own col element carrying the query, joined by or operators inside
        ' one ft bracket; Ft("pump*", "ntitle") gives a single col and no op.
        ' SecurityElement.Escape turns quotes and angle brackets in the query into entities, so
        ' the attribute stays valid XML.
        Return "<brk val=""ft"" idx=""1"" pos=""0"" cmp=""0"">" & String.Join("<op val=""or"" idx=""0"" pos=""0"" cmp=""0"" />", cols.Select(Function(c) "<col val=""" & c & """ idx=""2"" pos=""0"" cmp=""11"" d1=""" & Security.SecurityElement.Escape(query) & """ />")) & "</brk>"
    End Function

    ''' <summary>
    ''' A search of criteria (SearchArea fragments) joined by and, as ConditionMaker builds it and
    ''' ServerCommunicator.ExecuteSearch sends it.
    ''' </summary>
    Private Function Search(ParamArray fields() As String) As Manager
        Dim res As String = ""
        ' The reply is passed as the assert message, so a refused search shows the server's text.
        Assert.True(meSvr.ExecuteSearch(DownloadArea.ConditionMaker.CreateStdCondition(SObj(fields)), res, False, ""), res)
        Return New Manager(res)
    End Function

    Private Shared Function SObj(ParamArray fields() As String) As IxsaLix.Types.Search.Object
        Dim s As New IxsaLix.Types.Search.Object
        For n As Integer = 0 To fields.Length - 1
            ' Each fragment becomes a field keyed by its index, with op "and"; ConditionMaker
            ' joins the fields with those operators.
            s.fields.Add(n, New IxsaLix.Types.Search.Field With {.pos = n, .op = "and", .xmlCond = fields(n)})
        Next
        Return s
    End Function

    Private Function PatNoTab(text As String) As String
        Dim res As String = ""
        ' Parses the free text into a number list, searches it with option 0 and returns the
        ' server result table id from info.svrTabId, which later calls such as CSV export and
        ' citations start from.
        Assert.True(meSvr.ExecutePatNoSearch(DownloadArea.ConditionMaker.CreatePatNoCondition(DownloadArea.PatentNumberParser.GetPatNoList(text), 0), 0, res), res)
        Return Col(New Manager(res), "info", "svrTabId")(0)
    End Function

    Private Shared Function Fams(x As Manager) As String
        ' Members of the same family collapse into one id, and LINQ Distinct keeps the first-seen
        ' order. Rows with families 1, 1, 8 give "1,8".
        Return String.Join(",", Col(x, "Result", "famId").Distinct())
    End Function

    ''' <summary>
    ''' ServerCommunicator.SearchMore: par{min, cnt, svrtabid, ...} + the search block.
    ''' </summary>
    Private Shared Function More(tab As String, min As Long, cnt As Long, Optional usr As Long = 42) As String
        Dim rq As New Manager()
        rq.AddTable("par")
        For Each f In {"min", "cnt", "svrtabid", "content", "image", "rtf", "abst", "language", "usrid", "svrCreateUser"}
            rq.AddField(f)
        Next
        rq.AddNew()
        ' min is the zero-based start row and cnt the page size. With 87 hits, min 50 and cnt 50
        ' return startpos 50 and 37 rows, and min 87 is refused as everything read.
        rq.Value("min") = CStr(min) : rq.Value("cnt") = CStr(cnt) : rq.Value("svrtabid") = tab : rq.Value("usrid") = CStr(usr) : rq.Value("svrCreateUser") = "0" : rq.Value("language") = "de"
        rq.ValBool("content") = True : rq.ValBool("rtf") = False
        ' The par block goes through SB, so the same user id is set both in par and in the info
        ' block.
        Return SB(rq.Source, usr)
    End Function

    ''' <summary>
    ''' A database made from a shipped SQL script (at path, else a new temporary file).
    ''' </summary>
    Friend Shared Function NewDb(script As String, Optional path As String = Nothing) As String
        ' A GUID name keeps temporary databases apart. An empty file is written first, then
        ' connected to. The script is read from the test output directory, so it has to be copied
        ' there.
        If path Is Nothing Then path = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".db")
        Dim db As New Connector
        File.WriteAllBytes(path, {})
        Assert.True(db.Connect(path))
        Assert.True(db.Execute(File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, script))))
        db.Close()
        Return path
    End Function

    Private Shared Function DbRows(path As String, sql As String) As String()
        Dim db As New Connector, l As New List(Of String)
        db.Connect(path)
        Dim rs As RecordSet = db.GetRecordSet(sql)
        While rs.ReadNext()
            ' Each row becomes its column values joined by "|", in column order. Rows come in
            ' query order, which is why the queries that expect several rows sort them.
            l.Add(String.Join("|", rs.Columns.Cast(Of DataColumn).Select(Function(c) rs.ValStr(c.ColumnName))))
        End While
        db.Close()
        Return l.ToArray()
    End Function
#End Region

    <Fact>
    Public Sub Search_FirstPageThenMoreToTheEnd()
        Dim all = Search("<brk val=""pubdat"" idx=""1"" pos=""0"" cmp=""0""><col val=""pubdat"" idx=""2"" pos=""0"" cmp=""6"" d1=""20000101"" d2=""0"" /></brk>")
        Dim tab = Col(all, "info", "svrTabId")(0)
        ' 87 hits in total, of which the first page holds 50, the par cnt set in SB.
        Assert.Equal({"87", "50"}, {Col(all, "info", "max")(0), Col(all, "info", "actrows")(0)})
        Assert.Equal("1011", Col(all, "Result", "memId")(0))
        ' The second page starts at row 50 and holds the remaining 87 - 50 = 37 rows; its last
        ' member is the last hit.
        Dim p2 = Ok(T.searchMore, More(tab, 50, 50))
        Assert.Equal({"50", "37"}, {Col(p2, "info", "startpos")(0), Col(p2, "info", "actrows")(0)})
        Assert.Equal("1304", Col(p2, "Result", "memId").Last())
        ' Starting at row 87, which equals max, leaves nothing to read, and the server refuses
        ' with this text.
        Assert.Equal("all data's read", Refused(T.searchMore, More(tab, 87, 50)))
        ' the full-text terms come back for highlighting
        Assert.Equal("pump*", Col(Search(Ft("pump*", "ntitle")), "info", "srchwords")(0))
    End Sub

    <Theory>
    <InlineData("<brk val='ft'><col val='ntitle' cmp='11' d1='pump* not vacuum' /></brk>", "1,8,20,25,26")>
    <InlineData("<brk val='ft'><col val='nabst' cmp='11' d1='""magnetic coupling"" or (viscous and gea?)' /></brk>", "1,8")>
    <InlineData("<brk val='ass'><col val='ass' cmp='7'><val val='nordtal' cmp='7' /><op val='or' /><val val='contoso automation' cmp='7' /></col></brk>", "1,6,8,13,15,16,20,23,26,30")>
    <InlineData("<brk val='inv'><col val='inv' cmp='7'><val val='keller' cmp='7' /></col></brk>", "1,16,24")>
    <InlineData("<brk val='cc'><col val='cc' cmp='8' cclst='EP' /></brk><op val='and' /><brk val='ipc'><col val='ipc' cmp='7'><val val='F04*' cmp='7' /></col></brk>", "20")>
    <InlineData("<brk val='filed'><col val='filed' cmp='6' d1='20150101' d2='20151231' /></brk>", "11,12,13,14,15,16")>
    <InlineData("<brk val='ls'><col val='ls' cmp='7'><val val='granted' cmp='7' /></col></brk><op val='and' /><brk val='cc'><col val='cc' cmp='8' cclst='DE' /></brk>", "5,7,14,16,19,26,27,28")>
    <InlineData("<brk val='sgt'><col val='insgt' cmp='8' sgtlst='100000003' sgtnamelist='100000003#Positive displacement pumps##' /></brk>", "8,20,26,30")>
    <InlineData("<brk val='memlst'><col val='memlst' cmp='8' memlst='1011,1021' wholefam='1' /></brk>", "1,2")>
    <InlineData("<brk val='addfldpub'><col val='addfldpub' cmp='7'><val val='aqua' cmp='7' /></col></brk>", "1")>
    <InlineData("<brk val='ft'><col val='nclm' cmp='7'><fct val='near'><brk><val val='impeller' /><op val=',' /><val val='coupling' /></brk></fct></col></brk>", "1")>
    Public Sub Search_FieldsOperatorsAndTerms(field As String, fams As String)
        ' Splitting on the and operator turns a compound criterion into separate fields; SObj
        ' gives each field op "and" again. The families found are then compared as one
        ' comma-joined string.
        Assert.Equal(fams, DownloadAreaServerTests.Fams(Search(field.Split({"<op val='and' />"}, StringSplitOptions.None))))
    End Sub

    <Fact>
    Public Sub PatentNumberSearch_NotFoundComeBackApart()
        ' PatentNumberParser and ConditionMaker build the list, ServerCommunicator sends it
        Dim find = Function(text As String, opt As Integer)
                       Dim res As String = ""
                       Assert.True(meSvr.ExecutePatNoSearch(DownloadArea.ConditionMaker.CreatePatNoCondition(DownloadArea.PatentNumberParser.GetPatNoList(text), opt), opt, res), res)
                       Return New Manager(res)
                   End Function
        ' Three numbers in one text, one per line. The two found come back as Result rows in the
        ' order shown, and the unknown one comes back in the Miss table with country and number
        ' apart.
        Dim x = find("EP3103517A1" & vbCrLf & "102011104231" & vbCrLf & "US99999", 0)
        Assert.Equal({"1022", "1011"}, Col(x, "Result", "memId"))
        Assert.Equal({"US:99999"}, Col(x, "Miss", "CC").Zip(Col(x, "Miss", "dno"), Function(a, b) a & ":" & b))
        ' The same EP number without a kind code, searched with option 1, yields two members.
        Assert.Equal({"1021", "1022"}, Col(find("EP3103517", 1), "Result", "memId"))
    End Sub

    <Fact>
    Public Sub CombineTwoResults_AndOrNot()
        Dim tabA = Col(Search(Ft("pump* not vacuum", "ntitle")), "info", "svrTabId")(0)
        Dim tabB = Col(Search("<brk val='ass'><col val='ass' cmp='7'><val val='nordtal' cmp='7' /></col></brk>"), "info", "svrTabId")(0)
        ' ConditionMaker.CreateCompareRstCondition as SearchManager.CompareResultSet sends it (compResLst)
        Dim comp = Function(op As String)
                       Dim res As String = ""
                       Assert.True(meSvr.ExecuteProcess(SipServerComm.ServerObject.Type.compResLst, DownloadArea.ConditionMaker.CreateCompareRstCondition(New DownloadArea.TypeResult(CLng(tabA), ""), New DownloadArea.TypeResult(CLng(tabB), ""), op), res), res)
                       Return Fams(New Manager(res))
                   End Function
        ' Family sets of the two tables: A is 1,8,20,25,26, and B, by the and and or results, is
        ' 1,8,20,26,30. So A and B is 1,8,20,26, A or B is 1,8,20,25,26,30, and A not B is 25.
        Assert.Equal("1,8,20,26", comp("and"))
        Assert.Equal("1,8,20,25,26,30", comp("or"))
        Assert.Equal("25", comp("not"))
        ' The reverse order, B not A, leaves 30; this goes through
        ' ServerCommunicator.CompareResultSet instead of the raw compResLst request.
        Assert.Equal("30", Fams(New Manager(meSvr.CompareResultSet(tabB, tabA, "not"))))
        Assert.Equal("1011,1012,1081,1082", String.Join(",", Col(New Manager(meSvr.GetResultSetMemIds(CLng(tabB))), "result", "midlst")(0).Split(","c).Take(4)))
        ' The same comparison asked by user 50 instead of the owner must be refused.
        Refused(T.compResLst, Req("info", "usrId", 50, "svrtab1", tabA, "svrtab2", tabB, "compare", "AandB"))
    End Sub

    <Fact>
    Public Sub CitationSearch_CitedAndCitingBySource()
        Dim cit = Function(svrTab As String, cited As Boolean, citing As Boolean, fam As Boolean, mask As Long, sel As Long())
                      Dim rq As New Manager()
                      rq.AddTable("par")
                      For Each f In {"citcnt", "svrtabid", "extrst", "cition", "cited", "ordrCitation", "ordrCited", "fam", "sel", "selmask", "staticresult", "usrid"}
                          rq.AddField(f)
                      Next
                      rq.AddNew()
                      rq.ValNum("usrid") = 42 : rq.ValNum("citcnt") = 1 : rq.ValStr("svrtabid") = svrTab : rq.ValBool("extrst") = True : rq.ValNum("ordrCitation") = 1 : rq.ValNum("ordrCited") = 1
                      ' sel is true only when member ids are given; those ids go into the selMemId
                      ' table that AddList appends before SB wraps the request.
                      rq.ValNum("selmask") = mask : rq.ValBool("staticresult") = True : rq.ValBool("cition") = citing : rq.ValBool("cited") = cited : rq.ValBool("fam") = fam : rq.ValBool("sel") = sel.Length > 0
                      Return Ok(T.supCitResults, SB(AddList(rq.Source, "selMemId", "m", sel.Cast(Of Object))))
                  End Function
        Dim tab = PatNoTab("DE102012112693U1")
        ' Members cited by the documents in the patent number table; selmask 1 on the same table
        ' gives max 0.
        Assert.Equal({"1011", "1021"}, Col(cit(tab, True, False, False, 0, {}), "Result", "memId"))
        Assert.Equal("0", Col(cit(tab, True, False, False, 1, {}), "info", "max")(0))
        Assert.Equal({"1034", "1073", "1283"}, Col(cit("", False, True, False, 2, {1011}), "Result", "memId"))
        ' The same citing search with fam on reports families 3, 7 and 28 for the three members
        ' above.
        Assert.Equal("3,7,28", Fams(cit("", False, True, True, 2, {1011})))
    End Sub

    <Fact>
    Public Sub WordListAndQueryInSelectedMembers()
        ' ServerCommunicator.GetWordListFromSvr, read as FormSearchWordList reads it
        Dim words = Function(w As String) DownloadArea.WordListParser.GetWordlist(Col(New Manager(meSvr.GetWordListFromSvr(w, 250000)), "WordList", "wordResult")(0))
        Assert.Equal({"pump", "pumped", "pumps"}, words("Pump*"))
        Assert.Equal({"impeller"}, words("imp?ller"))
        ' FormSemantikSearch.serverFunct: par{svrtabid, usrid, searchStr} + memLstCnt + memIds
        Dim q = Req("par", "svrtabid", "", "usrid", "42", "searchStr", """magnetic coupling"" or viscous")
        ' memLstCnt carries the count 3 of the ids listed in memIds; the query is run only inside
        ' these three members, and two of them match.
        q = AddList(AddList(q, "memLstCnt", "memCnt", {3}), "memIds", "id", {1011, 1081, 1021})
        Assert.Equal({"1011", "1081"}, Col(Ok(T.SearchString, q), "Result", "memId"))
    End Sub

    <Fact>
    Public Sub CsvExport_TableAndSelection()
        Dim tab = PatNoTab("DE102011104231A1, EP3103517A1")
        Dim all = meSvr.DownloadCSV(CLng(tab), True, False, ";", False, "HYPERLINK")
        ' Each exported record ends with LF; RemoveEmptyEntries drops the empty piece after the
        ' last one, so two numbers give two lines.
        Dim lines = all.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal("""Internal reference"";""Product line""§||||§""DE 102011104231 B4"";""2014-12-27"";""Centrifugal pump with magnetic coupling"";""Nordtal Pumpen GmbH"";""Anna Berger; Jonas Keller"";""REF-0001"";""Aqua"";""http://www.docviewer.example/13_Data/PatentViewer.aspx?typ=1&ff=&m=1011""", lines(0))
        Assert.Equal(2, lines.Length)
        ' Export of a selection by member id; the expected text shows this call's separator and
        ' hyperlink form, with the trailing LF kept.
        Dim sel = meSvr.DownloadCSV({1022L}, False, True, ",", True, "HYPERLINK")
        Assert.Equal("10222,""EP 3103517 B1"",""2014-04-22"",""Check valve for low-pressure water lines"",""Rotmann Hydraulik GmbH"",""Peter Vogt"",""=HYPERLINK(""""http://www.docviewer.example/13_Data/PatentViewer.aspx?typ=1&ff=&m=1022"""")""" & vbLf, sel)
    End Sub

    <Fact>
    Public Sub DownloadBibliographicDataAndFullTexts()
        ' DownloadServerRequest: what a download of three members brings (orderfampre)
        Dim mems As New DownloadArea.DownloadMemberList()
        mems.AddRange({1011L, 1012L, 1031L}.Select(Function(m) New DownloadArea.DownloadMember(m)))
        Dim plan As DownloadArea.DownloadServerResponse = Nothing, plan2 As DownloadArea.DownloadServerResponse = Nothing
        ' Works out what a download of the three members would fetch and returns it in plan; plan2
        ' is required by the call but not checked here.
        Call New DownloadArea.DownloadServerRequest().DetermineDataToDownload(mems, New DownloadArea.DownloadMemberList(), False, plan, plan2)
        Assert.Equal({1011L, 1012L, 1031L}, plan.MemList)
        ' Three members spread over two families.
        Assert.Equal({2, 3}, {plan.FamCount, plan.MemCount})
        ' DownloadBibData: the staging file (documentdetail), imported as QuickXml does it and read back
        Dim files As List(Of DownloadArea.TypeDownloadEntry) = Nothing
        Assert.True(New DownloadArea.DownloadBibData().Download(mems, files))
        Dim staging = NewDb("QuickXmlEmpty.sql"), xmlFile As String = staging & ".xml"
        File.Copy(files.Single().path, xmlFile)
        ' Imports the downloaded XML into a database built from the empty QuickXml script, so the
        ' checks below can read the result with plain SQL.
        Assert.True(New QuickXml.Itf().SetSource(xmlFile, , staging, True))
        Assert.Equal({"1|1011", "1|1012", "3|1031"}, DbRows(staging, "select frfid, frmid from frel order by frmid"))
        Assert.Equal({"10111|1011|DE|102011104231|A1", "10112|1011|DE|102011104231|B4"}, DbRows(staging, "select * from docrel where drmid = 1011 order by drdid"))
        Assert.Equal({"Battery cell housing with cooling channels"}, DbRows(staging, "select distinct tt from title where tdid in (10311)"))
        Assert.Equal({"Nordtal Pumpen GmbH"}, DbRows(staging, "select auname from assuni where auaid in (select asaid from ass where asdid = 10111)"))
        Assert.Equal({"F04D13/02|1", "F04D29/42|0"}, DbRows(staging, "select t.ittxt, i.ict from ipc i join ipcTerm t on t.itid = i.ici where i.icd = 10111 order by 1"))
        Assert.Equal(4, DbRows(staging, "select * from fmRelAll where frafid = 3").Length)
        Assert.Equal({"1011|5"}, DbRows(staging, "select rsmid, rsorg from rs where rsmid = 1011"))
        Assert.Equal({"1"}, DbRows(staging, "select icmfid from incmt"))
        File.Delete(staging) : File.Delete(xmlFile)
        ' up to date: only memmiss, and no credit spent
        Dim current As New DownloadArea.DownloadMemberList()
        ' The dates far in the future mark both members as current, so the download sends them
        ' back in memmiss and brings no family data.
        current.AddRange({1011L, 1012L}.Select(Function(m) New DownloadArea.DownloadMember(m, New DownloadArea.DownloadMember.MemDate(New Date(2099, 1, 1)))))
        Assert.True(New DownloadArea.DownloadBibData().Download(current, files))
        Dim again As New Manager(File.ReadAllText(files.Single().path))
        Assert.Equal({"1011", "1012"}, Col(again, "memmiss", "mid"))
        Assert.Empty(Col(again, "frel", "frfid"))
        ' Balance is saved before plan is overwritten by the call below. It drops by 3, the three
        ' members downloaded above, while MemCount is 0 because nothing is left to fetch.
        Dim balance As Integer = plan.Balance
        Call New DownloadArea.DownloadServerRequest().DetermineDataToDownload(current, New DownloadArea.DownloadMemberList(), False, plan, plan2)
        Assert.Equal({0, balance - 3}, {plan.MemCount, plan.Balance})
        ' DownloadClmDsc: claims, description and abstract of two documents into the local database
        Assert.True(New DownloadArea.DownloadClmDsc().Download({10111L, 10311L}, True, True, True))
        Assert.Equal({"10111|en|1. A centrifuga", "10311|en|1. A battery ho"}, DbRows(meHost.MainDb, "select DocId, Lg, substr(Clm, 1, 15) from clmsum order by DocId"))
        Assert.Equal({"10111|Shaft seals", "10311|Battery cel"}, DbRows(meHost.MainDb, "select DocId, substr(Dsc, 1, 11) from dsc order by DocId"))
        Assert.Equal({"10311|A housing for prismatic"}, DbRows(meHost.MainDb, "select DocId, substr(Abst, 1, 23) from abst where DocId = 10311"))
    End Sub

    <Fact>
    Public Sub PublishResultSet_ToAnotherUser()
        Dim tab = Col(Search(Ft("valve*", "ntitle")), "info", "svrTabId")(0)
        ' Looks up two user names; only the known one comes back, with its id, first name, last
        ' name and company.
        Dim found = Ok(T.getUsrIdsFromNames, AddList(New Manager().Source, "rstusrnme", "usrnme", {"BJones", "nobody"}))
        Assert.Equal({"43|Ben|Jones|Fabrikam"}, {String.Join("|", {"usrid", "prenme", "nme", "cmpnme"}.Select(Function(f) Col(found, "result", f)(0)))})
        Dim pub = Function(usr As Long) Ok(T.getUsrThatHasPublication, Req("info", "rstId", tab, "usrId", usr))
        ' Before publishing, only the owner is assigned to the table, with pms 0.
        Assert.Equal({"42:0"}, Col(pub(42), "assUsr", "usrid").Zip(Col(pub(42), "assUsr", "pms"), Function(a, b) a & ":" & b))
        Ok(T.ADD_RST_USER, Req("rstpub", "srcusrid", 42, "tarusrid", 43))
        Assert.Equal({"42", "43"}, Col(pub(42), "pubusr", "usrid"))
        ' After the publish request user 43 is listed but still cannot page through the table;
        ' only after CHANGE_RST_PMS sets prm 1 does the same request succeed.
        Refused(T.searchMore, More(tab, 0, 50, 43))
        Ok(T.CHANGE_RST_PMS, Req("rstpub", "rstid", tab, "usrid", 43, "prm", 1))
        Ok(T.searchMore, More(tab, 0, 50, 43))
        Assert.Equal({"42:0", "43:1"}, Col(pub(43), "assUsr", "usrid").Zip(Col(pub(43), "assUsr", "pms"), Function(a, b) a & ":" & b))
        ' User 43 may not pass the table on, and the owner's own permission cannot be changed.
        Refused(T.ADD_RST_USER, Req("rstpub", "srcusrid", 43, "tarusrid", 44))
        Refused(T.CHANGE_RST_PMS, Req("rstpub", "rstid", tab, "usrid", 42, "prm", 1))
    End Sub

    <Fact>
    Public Sub PublicSegments_ListDetailsTableAndAssign()
        ' ServerCommunicator's segment calls, as PublicSegmentList and FormMainOverView make them
        Dim lst = New Manager(meSvr.GetPublicSegmentList())
        Assert.Equal({"100000001", "100000002", "100000003", "100000005", "100000006", "100000007"}, Col(lst, "sgt", "id"))
        Assert.Equal("4", Col(lst, "sgt", "famcnt")(2))
        Assert.Equal({"1", "2"}, Col(New Manager(meSvr.GetPublicSegmentDetails(100000003)), "fltnet", "filterid"))
        ' Renames the segment and checks the list shows the new name; the next call puts the
        ' original name back, this time with a description.
        meSvr.SetPublicSegmentDetails(100000003, False, True, False, False, "Displacement pumps", "", "", 1, 0)
        Assert.Contains("Displacement pumps", Col(New Manager(meSvr.GetPublicSegmentList()), "sgt", "txt"))
        meSvr.SetPublicSegmentDetails(100000003, False, True, False, False, "Positive displacement pumps", "", "Gear, diaphragm, peristaltic and vane pumps", 1, 0)
        ' assign, then the segment as a result table, whole families or not
        Assert.True(meSvr.SetMemIdToPublicSegment(100000006, {1022L}))
        ' Without whole families the segment table holds the members assigned to it, including the
        ' one just added: 2 rows, both unread. With whole families it grows to 6.
        Dim seg = New Manager(meSvr.GetSvrTabFromSgt(100000006, False))
        Assert.Equal({"1131", "1022"}, Col(seg, "Result", "memId"))
        Assert.Equal({"2", "2"}, {Col(seg, "info", "max")(0), Col(seg, "info", "unread")(0)})
        Assert.Equal(6, Col(New Manager(meSvr.GetSvrTabFromSgt(100000006, True)), "Result", "memId").Count)
        Assert.True(New SipServerComm.SipServerTreeAssign(New SipServerComm.SimpleInterface()).DeAssignMemIds(42, 100000006, {2}))
        Dim add As New Manager(Req("info", "parid", 100000006, "usrid", 42))
        add.AddTable("newsgt") : add.AddField("parid") : add.AddField("id") : add.AddField("txt")
        add.AddNew() : add.ValNum("parid") = 100000006 : add.ValNum("id") = 1234 : add.ValStr("txt") = "Empty"
        ' Adds a sub-segment; the server returns its new id in newsgt.newid. An empty segment
        ' gives the end-of-data text instead of a table, and the segment is then deleted again.
        Dim sgt As String = Col(Ok(T.InAddSgtTree, add.Source), "newsgt", "newid")(0)
        Assert.Equal("all data's read", meSvr.GetSvrTabFromSgt(CLng(sgt), False))
        Ok(T.InDelSgtTree, Req("info", "usrid", 42, "pw", "", "sgtid", sgt))
        ' Segment 100000004 is absent from the public list, and asking for it gives an empty
        ' string.
        Assert.Equal("", meSvr.GetSvrTabFromSgt(100000004, False))
    End Sub

    ''' <summary>
    ''' A searchHistory request of user 44 as SearchHistoryManager writes it.
    ''' </summary>
    Private Function Sh(act As Integer, ParamArray more() As Object) As Manager
        ' Prepends user 44 and the action number to the given pairs. The tests call it as sh,
        ' which VB resolves to this method because names are case-insensitive.
        Return Ok(T.searchHistory, Req("info", New Object() {"usrId", 44, "action", act}.Concat(more).ToArray()))
    End Function

    <Fact>
    Public Sub SearchHistory_SessionsAndEntries()
        Dim entry = Function(name As String) Req("shEntry", "key", 7, "searchQuery", "<Search><cnd /></Search>", "displayName", name, "type", 2, "svrTabId", 5)
        ' Serverid 0 creates an entry and returns its id; sending that id again with a new entry
        ' updates it in place and returns the same id.
        Dim id = Col(sh(6, "shCond", entry("Search"), "svrTabid", 5, "serverId", 0), "Info", "id")(0)
        Assert.Equal(id, Col(sh(8, "shCond", entry("Search 2"), "svrTabid", 6, "serverId", id), "Info", "id")(0))
        Dim lst = sh(1, "INAVVSN", 600003)
        ' The current session has not been named yet, so it is still temporary.
        Assert.Equal({"true"}, Col(lst, "SHIndex", "isTemp"))
        ' The cond field holds nested XML, so it is read raw and parsed again. After the update
        ' its displayName is "Search 2" and its searchQuery comes back empty, while fetching the
        ' entry by server id returns the query.
        Dim cond As New Manager(Col(lst, "SHEntries", "cond", True)(0))
        Assert.Equal({"Search 2|"}, {String.Join("|", Col(cond, "shEntry", "displayName")(0), Col(cond, "shEntry", "searchQuery")(0))})
        Assert.Equal({"6"}, Col(lst, "SHEntriesC", "svrtabid"))
        Assert.Equal("<Search><cnd /></Search>", Col(New Manager(Col(Sh(9, "serverId", id), "shEntries", "cond", True)(0)), "shEntry", "searchQuery")(0))
        ' save, close, open again; a new unnamed session is dropped on close
        sh(3, "shName", "Pumps")
        sh(2)
        Dim shid = Col(sh(1, "INAVVSN", 0), "SHIndex", "shid")(0)
        Assert.Equal({"false"}, Col(sh(1, "INAVVSN", 0), "SHIndex", "isTemp"))
        sh(6, "shCond", entry("Other"), "svrTabid", 9, "serverId", 0)
        ' The new unnamed session appears beside the saved one; opening the saved one drops it
        ' again, leaving a single shid.
        Assert.Equal(2, Col(sh(1, "INAVVSN", 0), "SHIndex", "shid").Count)
        Assert.Equal({id}, Col(sh(5, "shId", shid), "SHEntries", "id"))
        Assert.Equal({shid}, Col(sh(1, "INAVVSN", 0), "SHIndex", "shid"))
        sh(7, "shId", shid, "shName", "Pump search")
        ' Removes entries by server id; afterwards the listing has no entries left, and deleting
        ' the session leaves no index row.
        Ok(T.searchHistory, AddList(Req("info", "usrId", 44, "action", 10, "serverId", 0), "shServerIds", "id", {id}))
        Assert.Empty(Col(sh(1, "INAVVSN", 0), "SHEntries", "id"))
        sh(4, "shId", shid)
        Assert.Empty(Col(sh(1, "INAVVSN", 0), "SHIndex", "shid"))
        ' Another user asking for this user's entry is refused.
        Refused(T.searchHistory, Req("info", "usrId", 42, "action", 9, "serverId", id))
    End Sub

    <Fact>
    Public Sub ErrorPaths_EmptyFieldRefusedRequestUnknownTable()
        Dim fails = Function(field As String)
                        Dim res As String = ""
                        ' Each of these searches must fail; ServerCommunicator reports the reason
                        ' in res, which the asserts below match by part of the text.
                        Assert.False(meSvr.ExecuteSearch(DownloadArea.ConditionMaker.CreateStdCondition(SObj(field)), res, False, ""))
                        Return res
                    End Function
        Assert.Contains("empty", fails(Ft("", "ntitle")))
        Assert.Contains("brackets", fails(Ft("(pump", "ntitle")))
        Assert.Contains("empty", Refused(T.execSearch, SB("")))
        ' A search with no hits is not an error: it succeeds with max 0.
        Assert.Equal({"0"}, Col(Search(Ft("nosuchword", "ntitle")), "info", "max"))
        Assert.Contains("Unknown result table", Refused(T.searchMore, More("999999", 0, 50)))
        ' the host hands over a wrong password
        meHost.SetUser("wrong")
        ' Finally puts the right password back even when the assert fails, so later tests in the
        ' shared host still authenticate.
        Try
            Assert.Contains("password", fails(Ft("pump", "ntitle")))
        Finally
            meHost.SetUser("secret42")
        End Try
    End Sub

End Class
