Imports IxsaLix.Data.XML
Imports SipServerComm
Imports Xunit

''' <summary>
''' 007_SipServerComm and 003_ServerRequestManager against TestServer, which answers from the
''' request it gets and keeps what is written to it.
''' </summary>
Public Class SipServerCommTests
    Implements IClassFixture(Of TestServer)

    Private Shared meStore As New Dictionary(Of String, String)

    Public Sub New(ByVal server As TestServer)
        TestServer.Answer = AddressOf Answer
        TestServer.Requests.Clear()
        meStore.Clear()
        Dim svr As New SimpleInterface()
        svr.ShowErrorWindow = False
    End Sub

    ''' <summary>
    ''' The server side: echoes the process, runs batches, lists a segment's members, and keeps
    ''' options, member status and family comments per process and user.
    ''' </summary>
    Private Shared Function Answer(ByVal procNo As Long, ByVal xml As String, ByRef retId As Long) As String
        Dim q As New Manager(xml)
        Dim a As New Manager()
        q.SetTable("info")
        Dim usr As Long = q.ValNum("usrid")
        Select Case CType(procNo, ServerObject.Type)
            Case ServerObject.Type.Process_ExecuteRequests
                q.SetTable("RequestList")
                a.AddTable("ResponseList") : a.AddField("key") : a.AddField("retId") : a.AddField("response")
                While Not q.EOF
                    a.AddNew()
                    a.ValNum("key") = q.ValNum("key")
                    a.ValStr("response") = q.ValNum("id") & ":" & q.ValNum("procNo") & ":" & q.Value("xmlReq")
                    q.MoveNext()
                End While
            Case ServerObject.Type.InGetPatLstFromSgt
                Dim sgt As Long = q.ValNum("sgtid")
                a.AddTable("Result")
                For Each f As String In {"famId", "memId", "CC", "DocNo", "KD", "muTitle", "muFiled", "muVSN"}
                    a.AddField(f)
                Next
                For Each m As Long In {sgt + 1, sgt + 1, sgt + 2}
                    a.AddNew()
                    a.ValNum("famId") = sgt : a.ValNum("memId") = m : a.ValStr("CC") = "EP" : a.ValStr("DocNo") = m.ToString : a.ValStr("KD") = "B1"
                    a.ValStr("muTitle") = "Pump &amp; valve " & m : a.ValStr("muFiled") = "2019031" & (m - sgt) : a.ValStr("muVSN") = "20240102"
                Next
                a.AddTable("occurence") : a.AddField("memid") : a.AddField("txt")
                a.AddNew() : a.ValNum("memid") = sgt + 2 : a.ValStr("txt") = "a <b>pump</b> here"
                a.AddNew() : a.ValNum("memid") = sgt + 9 : a.ValStr("txt") = "not listed"
            Case ServerObject.Type.SBOUserOptions, ServerObject.Type.SBONetworkOptions
                q.SetTable("optionList")
                a.AddTable("optionList") : a.AddField("name") : a.AddField("type") : a.AddField("value")
                While Not q.EOF
                    Dim key As String = procNo & "/" & usr & "/" & q.ValStr("name")
                    If q.ValNum("type") > 0 Then
                        meStore(key) = q.ValNum("type") & "|" & q.Value("value")
                    ElseIf meStore.ContainsKey(key) Then
                        a.AddNew() : a.ValStr("name") = q.ValStr("name")
                        a.ValStr("type") = meStore(key).Split("|"c)(0) : a.ValStr("value") = meStore(key).Split("|"c)(1)
                    End If
                    q.MoveNext()
                End While
            Case ServerObject.Type.SBOMemStat
                Dim action As Long = q.ValNum("action")
                q.SetTable(If(action = 2, "statList", "memlist"))
                a.AddTable("statList") : a.AddField("memid") : a.AddField("stat")
                While Not q.EOF
                    If action = 2 Then
                        meStore("stat/" & q.ValNum("memid")) = q.ValNum("stat").ToString
                    ElseIf meStore.ContainsKey("stat/" & q.ValNum("mid")) Then
                        a.AddNew() : a.ValNum("memid") = q.ValNum("mid") : a.ValStr("stat") = meStore("stat/" & q.ValNum("mid"))
                    End If
                    q.MoveNext()
                End While
            Case ServerObject.Type.SBOFamComment
                Dim famId As Long = q.ValNum("famid")
                a.AddTable("famcmt") : a.AddField("famid") : a.AddField("cmt") : a.AddField("lmod") : a.AddField("lmodusrid") : a.AddField("lmodusrnme")
                If q.SetTable("famcmt") Then
                    While Not q.EOF
                        meStore("cmt/" & q.ValNum("famid")) = usr & "|" & q.Value("cmt")
                        q.MoveNext()
                    End While
                End If
                If meStore.ContainsKey("cmt/" & famId) Then
                    a.AddNew() : a.ValNum("famid") = famId : a.ValStr("cmt") = meStore("cmt/" & famId).Split("|"c)(1)
                    a.ValStr("lmod") = "20240315120000" : a.ValStr("lmodusrid") = meStore("cmt/" & famId).Split("|"c)(0) : a.ValStr("lmodusrnme") = "user"
                End If
            Case ServerObject.Type.inDocComment
                a.AddTable("DocCmtStatList") : a.AddField("id") : a.AddField("name") : a.AddField("val") : a.AddField("color")
                For Each st As String In {"1|open|10|#FF0000", "2|done|20|#00FF00", "1|again|30|#0000FF"}
                    a.AddNew() : a.ValStr("id") = st.Split("|"c)(0) : a.ValStr("name") = st.Split("|"c)(1) : a.ValStr("val") = st.Split("|"c)(2) : a.ValStr("color") = st.Split("|"c)(3)
                Next
                q.SetTable("doclst")
                a.AddTable("DocCommentList") : a.AddField("memId") : a.AddField("statId")
                While Not q.EOF
                    a.AddNew() : a.ValNum("memId") = q.ValNum("docid") + 1000 : a.ValNum("statId") = q.ValNum("docid") Mod 2 + 1
                    q.MoveNext()
                End While
            Case ServerObject.Type.SBOFullText
                a.AddTable("fulltext")
                For Each f As String In {"title", "titlelng", "abst", "abstlng", "clm", "clmlng", "dsc", "dsclng"}
                    a.AddField(f)
                Next
                a.AddNew()
                For Each f As String In {"title", "abst", "clm", "dsc"}
                    a.ValStr(f) = f & " of " & q.ValNum("docid") : a.ValStr(f & "lng") = If(f = "clm", "de", "en")
                Next
            Case Else
                If usr <= 0 Then
                    retId = 5
                    Return "unknown user " & usr
                End If
                a.AddTable("echo") : a.AddField("procno") : a.AddField("usrid") : a.AddNew()
                a.ValNum("procno") = procNo : a.ValNum("usrid") = usr
        End Select
        Return a.Source
    End Function

    Private Shared Function Info(ByVal usrId As Long) As String
        Dim x As New Manager()
        x.AddTable("info") : x.AddField("usrid") : x.AddNew() : x.ValNum("usrid") = usrId
        Return x.Source
    End Function

    Private Shared Function Sent(ByVal procNo As ServerObject.Type) As Integer
        Return TestServer.Requests.FindAll(Function(r) r.Key = procNo).Count
    End Function

    <Fact>
    Public Sub SimpleInterfaceSendsRequestByProcessType()
        Dim svr As New SimpleInterface()
        Dim res As String = ""
        Dim retId As Long = 0
        Assert.True(svr.ExecuteProcess(ServerObject.Type.UserAss, Info(42), res, retId))
        Dim x As New Manager(res)
        x.SetTable("echo")
        Assert.Equal(CLng(ServerObject.Type.UserAss), x.ValNum("procno"))
        Assert.Equal(42L, x.ValNum("usrid"))
        Assert.Equal(Info(42), TestServer.Requests(0).Value)
        ' A refusal gives False with the server's return id and message.
        Assert.False(svr.ExecuteProcess(ServerObject.Type.UserAss, Info(0), res, retId))
        Assert.Equal(5L, retId)
        Assert.Equal("unknown user 0", res)
    End Sub

    <Fact>
    Public Sub ServerRequestManagerSendsBatchAndReturnsAnswersByKey()
        Dim batch As New ServerRequestManager.Itf()
        batch.Init(42, New SimpleInterface())
        batch.AddRequest(ServerObject.Type.InGetAdminInfo, "<a>1</a>", 70)
        batch.AddRequest(ServerObject.Type.UserAss, "<b>2</b>", 30)
        Dim answers As Collection = Nothing
        Assert.True(batch.GetResponse(answers))
        Assert.Equal(2, answers.Count)
        Assert.Equal("1:" & CLng(ServerObject.Type.InGetAdminInfo) & ":<a>1</a>", CType(answers("70"), ServerRequestManager.ServerResponse).xml)
        Assert.Equal("2:" & CLng(ServerObject.Type.UserAss) & ":<b>2</b>", CType(answers("30"), ServerRequestManager.ServerResponse).xml)
        Assert.Equal(1, Sent(ServerObject.Type.Process_ExecuteRequests))
    End Sub

    <Fact>
    Public Sub SearchAnswerIsParsedIntoPatentMembers()
        Dim mems As Dictionary(Of Long, SipPatentMember) = New SipServerTreeAssign(New SimpleInterface()).GetSegmentPatents(42, 100000000)
        Assert.Equal({100000001L, 100000002L}, mems.Keys.ToArray())
        Dim m As SipPatentMember = mems(100000002)
        ' The repeated row keeps the first and still counts for the rank.
        Assert.Equal(3L, m.Rank)
        Assert.Equal("EP 100000002 B1", m.FullName)
        Assert.Equal("Pump & valve 100000002", m.Title)
        Assert.Equal(New Date(2019, 3, 12), m.Filed)
        Assert.Equal(New Date(2024, 1, 2), m.ServerVersion)
        Assert.Equal("a pump here", m.Clipping)
        Assert.Null(mems(100000001).Clipping)
    End Sub

    <Theory>
    <InlineData(LSType.Published, "Orange", "veröffentlicht", "published")>
    <InlineData(LSType.Granted, "Green", "erteilt", "granted")>
    <InlineData(LSType.Dead, "DarkRed", "erloschen", "dead")>
    <InlineData(LSType.Utility, "Blue", "Gebrauchsmuster", "utility model")>
    <InlineData(LSType.NotSpecified, "Gray", "nicht angegeben", "not specified")>
    <InlineData(LSType.NotSet, "Gray", "nicht angegeben", "not specified")>
    Public Sub PatentMemberGivesLegalStatusNameAndColour(ByVal ls As LSType, ByVal color As String, ByVal nameDE As String, ByVal nameEN As String)
        Dim m As New SipPatentMember(11, 12, "EP", "1234567", "B1")
        m.LegalStatus = ls
        Assert.Equal(color, m.LegalStatusColor.Name)
        Dim dir As String = NewUserDataFolder()
        Try
            Dim db As String = IO.Path.Combine(dir, "Lng.db")
            Using cn As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & db)
                cn.Open()
                Dim cmd = cn.CreateCommand
                cmd.CommandText = IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Language.sql"))
                cmd.ExecuteNonQuery()
            End Using
            Dim opt As New INavOptions.SimpleInterface
            opt.OptionText("LanguageDbPath") = db
            opt.OptionText("Language") = "DE"
            Assert.Equal(nameDE, m.LegalStatusName)
            opt.OptionText("Language") = "EN"
            Assert.Equal(nameEN, m.LegalStatusName)
        Finally
            DropUserDataFolder(dir)
        End Try
    End Sub

    <Fact>
    Public Sub OptionsAndOptionListsAreKeptOnTheServer()
        Dim opts As New ServerUserOptions(42, New SimpleInterface())
        Dim lst As New ServerOptionList(opts, "ColumnWidthList")
        lst.AddOption(3, 120)
        lst.AddOption(5, 80)
        lst.AddOption(3, 90)
        opts.Upload()
        Assert.Same(opts, ServerUserOptions.UserOptions)
        Dim read() As ServerOptionList.SvrOpt = New ServerOptionList(New ServerUserOptions(42, New SimpleInterface()), "ColumnWidthList").GetOptionList()
        Assert.Equal({"5:80", "3:90"}, Array.ConvertAll(read, Function(o) o.Val1 & ":" & o.Val2))
        ' Network options live in their own store.
        Assert.Equal("", New ServerNetworkOptions(42, New SimpleInterface()).ValStr("ColumnWidthList"))
        Assert.Equal("", opts.InternServerOption)
    End Sub

    <Fact>
    Public Sub ReadStatusIsUploadedAndDownloaded()
        Dim svr As New SimpleInterface()
        Dim stat As New ServerMemStat(42, svr)
        stat(11) += 8
        stat.Add(12, 16, True)
        stat.Subtract(11, 4)
        stat.Upload()
        stat.Upload()
        Assert.Equal(1, Sent(ServerObject.Type.SBOMemStat))
        Dim other As New ServerMemStat(42, svr)
        other.Download(New Long() {11, 12})
        Assert.Equal(8L, other(11))
        Assert.False(other.ContainsKey(12))
        other.Subtract(11, 8)
        Assert.Equal(0L, other(11))
    End Sub

    <Fact>
    Public Sub FamilyCommentIsUploadedAndReadBackAsHistory()
        Dim svr As New SimpleInterface()
        Dim cmt As New ServerFamCmtList(42, svr)
        cmt(11) = "check claims"
        cmt.SetFamMemId(11, 7)
        cmt.Upload()
        Assert.Equal("", cmt(11))
        Dim hist As FamCommentList = New ExtendedInterface(42, svr).GetCommentHistory(11, 7, 42)
        Assert.Equal(1, hist.Count)
        Assert.Equal("check claims", hist(0).Comment)
        Assert.Equal(7L, hist(0).FamId)
        Assert.Equal(42L, hist(0).LastModUser.Id)
        Assert.Equal(New Date(2024, 3, 15, 12, 0, 0), hist(0).LastModified)
    End Sub

    <Fact>
    Public Sub DocumentCommentStatusesComeFromTheServer()
        Dim cmt As New ServerDocComment(New SimpleInterface())
        Dim x As New Manager(cmt.GetCmtStatForResultList(New Long() {5, 6}, 42))
        Dim lst As DocCmtStatusList = ServerDocComment.CreateCmtStatusListFromXML(x)
        ' A repeated status id keeps the first row.
        Assert.Equal({1L, 2L}, lst.Keys.ToArray())
        Assert.Equal(10L, lst(1).Value)
        Assert.True(lst(2).IconOK)
        Assert.Equal(Color.FromArgb(0, 255, 0).ToArgb, CType(lst(2).Icon, Bitmap).GetPixel(8, 8).ToArgb)
        Assert.False(New DocCmtStatus(-99, "", Long.MinValue, Color.Black).IconOK)
        x.SetTable("DocCommentList")
        Assert.Equal(1005L, x.ValNum("memId"))
        Assert.Equal(2L, x.ValNum("statId"))
    End Sub

    <Fact>
    Public Sub FullTextLoaderReadsTheTextsOfADocument()
        Dim ft As New FullTextLoader()
        Assert.Equal("", ft.Title)
        ft.LoadFulltext(5)
        Assert.Equal({"title of 5", "en", "abst of 5", "clm of 5", "de", "dsc of 5"}, {ft.Title, ft.TitleLng, ft.Abstract, ft.Claim, ft.ClaimLng, ft.Description})
    End Sub

End Class
