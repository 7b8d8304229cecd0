Imports IxsaLix.Data.XML
Imports IxsaLix.Exceptions
Imports IxsaLix.Types
Imports SipServerComm
Imports Xunit

''' <summary>
''' The jobs of SipServerComm and ServerRequestManager through their own classes, against the
''' SipServer stand-in and its sample data (users see SipServerFixture).
''' </summary>
<Collection("SipServer")>
Public Class SipServerCommTests

    ''' <summary>
    ''' xUnit makes a new instance of the class for each test, so every test sends through its own
    ''' SimpleInterface.
    ''' </summary>
    Private ReadOnly meSvr As New SimpleInterface()

    ''' <summary>
    ''' Builds the XML of a one-row "info" table with usrid and one text field per name/value pair
    ''' in more. For Info(42, "action", 1, "treeid", 9) the row holds usrid 42, action "1" and
    ''' treeid "9". Every field is declared before AddNew creates the row, and the values go in on a
    ''' second pass.
    ''' </summary>
    Private Shared Function Info(ByVal usrId As Long, ParamArray more() As Object) As String
        Dim x As New Manager()
        x.AddTable("info") : x.AddField("usrid")
        ' Stepping by 2 up to Length - 2 visits only names that have a value after them. An empty
        ' more runs no pass, and a trailing name without a value is skipped.
        For i As Integer = 0 To more.Length - 2 Step 2
            x.AddField(more(i))
        Next
        x.AddNew() : x.ValNum("usrid") = usrId
        For i As Integer = 0 To more.Length - 2 Step 2
            ' Values are written as text through ToString, whatever their type; only usrid goes in
            ' as a number.
            x.ValStr(more(i)) = more(i + 1).ToString()
        Next
        ' Source is the finished XML text, which ExecuteProcess and AddRequest take as the
        ' request.
        Return x.Source
    End Function

    <Fact>
    Public Sub SimpleInterfaceSendsRequestByProcessType()
        Dim res As String = ""
        Dim retId As Long = -1
        ' On success the call returns True, sets retId to 0 and puts the answer XML in res. A
        ' single value is then read from res by table and field name.
        Assert.True(meSvr.ExecuteProcess(ServerObject.Type.InGetAdminInfo, Info(50), res, retId))
        Assert.Equal(0L, retId)
        Assert.Equal("Research", Manager.GetValueFromTab(res, "inusrgrp", "grpTerm"))
        ' A refusal gives False with the server's return id and message.
        Assert.False(meSvr.ExecuteProcess(ServerObject.Type.InGetAdminInfo, Info(99), res, retId))
        ' On refusal res holds the server's plain message instead of XML, so the return value must
        ' be checked before res is parsed.
        Assert.NotEqual(0L, retId)
        Assert.Equal("Unknown user.", res)
    End Sub

    <Fact>
    Public Sub ServerRequestManagerSendsBatchAndReturnsAnswersByKey()
        Dim batch As New ServerRequestManager.Itf()
        ' Init ties the batch to user 42 and to the interface it sends through; both requests
        ' below go out in one GetResponse call.
        batch.Init(42, meSvr)
        ' The last argument is the caller's key for this request; its answer comes back under that
        ' key.
        batch.AddRequest(ServerObject.Type.InGetAdminInfo, Info(50), 70)
        batch.AddRequest(ServerObject.Type.networkLogo, Info(42, "action", 1, "treeid", 9), 30)
        Dim answers As Collection = Nothing
        Assert.True(batch.GetResponse(answers))
        ' The answers are a VB Collection, whose keys are strings, so the keys 70 and 30 are
        ' looked up as "70" and "30".
        Dim a70 As ServerRequestManager.ServerResponse = answers("70"), a30 As ServerRequestManager.ServerResponse = answers("30")
        ' One failed request in the batch (retId 1) does not make GetResponse return False. Each
        ' answer carries its own retId and, on failure, the message in xml.
        Assert.Equal({0L, 1L}, {a70.retId, a30.retId})
        Assert.Equal("Research", Manager.GetValueFromTab(a70.xml, "inusrgrp", "grpTerm"))
        Assert.Equal("Unknown network 9.", a30.xml)
    End Sub

    <Fact>
    Public Sub ChangePassword_AcceptedAndRefused()
        Dim pw As New ServerPassword()
        ' The user name is matched without regard to case: the change is made as "BJones" and the
        ' later calls log in as "bjones".
        pw.Change("BJones", "secret43", "newsecret43")
        Try
            ' This is refused because the old password no longer matches after the change above.
            ' Assert.Throws also requires the exception to be exactly Exception, not a derived
            ' type.
            Assert.Equal("Wrong user name or password.", Assert.Throws(Of Exception)(Sub() pw.Change("bjones", "secret43", "another43")).Message)
            ' Logging in with the new password succeeds, so this refusal comes from the length
            ' rule alone; "short" has 5 characters.
            Assert.Equal("The new password must have at least 6 characters.", Assert.Throws(Of Exception)(Sub() pw.Change("bjones", "newsecret43", "short")).Message)
        Finally
            ' The password is put back in Finally, so the original password still works for later
            ' runs even when an assertion above fails.
            pw.Change("bjones", "newsecret43", "secret43")
        End Try
    End Sub

    <Fact>
    Public Sub UploadMembers_AndPageTheTableToItsEnd()
        ' The unknown id 999 and the repeated 1011 are left out.
        Dim rs As SipResultSet = New SipUploadMember(meSvr).GetServerTab(42, {1011, 1021, 999, 1031, 1011, 1041})
        ' Six ids go in and four rows come out: 999 is dropped and the second 1011 adds nothing.
        Assert.Equal(4L, rs.Count)
        Dim loader As New SipResultSetLoader(meSvr)
        ' LoadPatents takes a start offset and a count: offset 0 with count 3 gives the first
        ' three rows, in upload order.
        Assert.Equal({1011L, 1021L, 1031L}, ServerResultParser.Parse(loader.LoadPatents(42, rs, 0, 3)).Keys)
        ' From offset 3 only one of the four rows is left, so a count of 3 returns just 1041.
        Assert.Equal({1041L}, ServerResultParser.Parse(loader.LoadPatents(42, rs, 3, 3)).Keys)
        ' An offset equal to the row count gives this fixed text instead of XML, which marks the
        ' end for a pager.
        Assert.Equal("all data's read", loader.LoadPatents(42, rs, 4, 3))
        Assert.Equal(4, ServerResultParser.Parse(loader.Load(42, rs)).Count)
        ' Another user's table is refused; a refused upload gives the placeholder set.
        Assert.Empty(ServerResultParser.Parse(loader.Load(44, rs)))
        ' The server refuses the upload for user 99, yet a set is still returned, with -99 as its
        ' Id.
        Assert.Equal(-99L, New SipUploadMember(meSvr).GetServerTab(99, {1011}).Id)
    End Sub

    <Fact>
    Public Sub SearchAnswerIsParsedIntoPatentMembers()
        ' The keys come back in the order the ids were sent, 1021 before 1011, not sorted.
        Dim mems As Dictionary(Of Long, SipPatentMember) = ServerResultParser.Parse(New ExtendedInterface(42, meSvr).UploadMember({1021, 1011}))
        Assert.Equal({1021L, 1011L}, mems.Keys)
        Dim m As SipPatentMember = mems(1011)
        ' Rank is the position of the row in the answer, so 1011, sent second, has rank 2.
        Assert.Equal({2L, 1L}, {m.Rank, m.FamId})
        Assert.Equal("DE 102011104231 B4", m.FullName)
        Assert.Equal("Centrifugal pump with magnetic coupling", m.Title)
        Assert.Equal("Nordtal Pumpen GmbH", m.Applicant)
        Assert.Equal({New Date(2010, 6, 10), New Date(2016, 12, 15)}, {m.Filed, m.ServerVersion})
        ' A repeated member keeps its first row and still counts for the rank; snippets become the clipping.
        mems = ServerResultParser.Parse("<SipRoot SipVersion=""1""><Result TabVersion=""1""><Row><memId>7</memId><muTitle>A &amp;amp; B</muTitle></Row><Row><memId>7</memId></Row><Row><memId>8</memId></Row></Result>" &
                                        "<occurence TabVersion=""1""><Row><memid>8</memid><txt>a &lt;b&gt;pump&lt;/b&gt;</txt></Row><Row><memid>9</memid><txt>x</txt></Row></occurence></SipRoot>")
        ' The title is escaped twice in the source: XML parsing leaves "A &amp; B", and the parser
        ' decodes that once more to "A & B". Member 7 has no occurence row, so its Clipping stays
        ' Nothing.
        Assert.Equal({"A & B", Nothing}, {mems(7).Title, mems(7).Clipping})
        ' Rows 7, 7 and 8 get ranks 1, 2 and 3, so the dropped duplicate still moves 8 to rank 3.
        ' The snippet "a <b>pump</b>" loses its tags and becomes "a pump".
        Assert.Equal({"3", "a pump"}, {mems(8).Rank.ToString(), mems(8).Clipping})
    End Sub

    <Theory>
    <InlineData(LSType.Published, "Orange", "veröffentlicht", "published")>
    <InlineData(LSType.Granted, "Green", "erteilt", "granted")>
    <InlineData(LSType.Dead, "DarkRed", "erloschen", "dead")>
    <InlineData(LSType.Utility, "Blue", "Gebrauchsmuster", "utility model")>
    <InlineData(LSType.NotSpecified, "Gray", "nicht angegeben", "not specified")>
    <InlineData(LSType.NotSet, "Gray", "nicht angegeben", "not specified")>
    Public Sub PatentMemberGivesLegalStatusNameAndColour(ByVal ls As LSType, ByVal color As String, ByVal nameDE As String, ByVal nameEN As String)
        ' Only LegalStatus changes between cases; the rest of the member is the same for every
        ' InlineData row.
        Dim m As New SipPatentMember(11, 12, "EP", "1234567", "B1")
        m.LegalStatus = ls
        ' The colour is compared by Name, so it must be a named colour such as Orange; a colour
        ' built from ARGB values would give a hex name.
        Assert.Equal(color, m.LegalStatusColor.Name)
        ' The folder holds the language database for this test only and is removed in Finally,
        ' whatever the outcome.
        Dim dir As String = NewUserDataFolder()
        Try
            Dim db As String = IO.Path.Combine(dir, "Lng.db")
            Using cn As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & db)
                cn.Open()
                Dim cmd = cn.CreateCommand
                ' The whole Language.sql script, read from the test binaries' folder, runs as one
                ' command to create and fill Lng.db.
                cmd.CommandText = IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Language.sql"))
                cmd.ExecuteNonQuery()
            End Using
            ' The member reads options set through this separate instance without being handed it.
            Dim opt As New INavOptions.SimpleInterface
            opt.OptionText("LanguageDbPath") = db
            opt.OptionText("Language") = "DE"
            ' The same member gives the German name and, after the switch, the English one, so
            ' LegalStatusName looks the text up on each read.
            Assert.Equal(nameDE, m.LegalStatusName)
            opt.OptionText("Language") = "EN"
            Assert.Equal(nameEN, m.LegalStatusName)
        Finally
            DropUserDataFolder(dir)
        End Try
    End Sub

    <Fact>
    Public Sub SegmentTree_ReadAddMoveDelete()
        Dim tree As New SipServerTreeSegment(meSvr)
        Dim segs As Dictionary(Of Long, SipServerSegment) = tree.GetSegmentList(42)
        ' GetSegmentList returns the segments the user sees, keyed by segment id.
        Assert.Equal({"Pumps", "Centrifugal pumps"}, {segs(100000001).Name, segs(100000002).Name})
        Assert.Equal({True, 4L}, {segs(100000006).IsMyFolder, segs(100000006).Pms})
        Assert.True(segs(100000007).IsGarbageCollector)
        ' A parent the user may not read comes as missing; other networks' segments not at all.
        Assert.Equal(-1001L, segs(100000004).Pms)
        Assert.False(segs.ContainsKey(100000010))
        ' For user 45 the same segment carries 1024 in Pms, so the value depends on the user
        ' asking.
        Assert.Equal(1024L, tree.GetSegmentList(45)(100000004).Pms)
        Dim sgt As SipServerSegment = Nothing
        ' The new segment comes back through the ByRef argument sgt, with the given parent as its
        ' ParId.
        Assert.True(tree.AddSegment(42, 100000002, "Magnetic drives", "d", "c", sgt))
        Assert.Equal({"100000002", "Magnetic drives"}, {sgt.ParId.ToString(), sgt.Name})
        ' MoveSegment changes the parent and the name in one call.
        Assert.True(tree.MoveSegment(42, sgt.Id, 100000003, "Magnetic drives 2", "", ""))
        ' The segment is read back from the server, so the check covers what was stored, not just
        ' the object sgt.
        Dim moved As SipServerSegment = tree.GetSingleSegment(42, sgt.Id, False)
        Assert.Equal({"100000003", "Magnetic drives 2"}, {moved.ParId.ToString(), moved.Name})
        ' Refused: a top-level segment, a read-only parent, a segment below itself.
        Assert.False(tree.AddSegment(42, 0, "top level", "", "", Nothing))
        Assert.False(tree.AddSegment(42, 100000005, "read only", "", "", Nothing))
        Assert.False(tree.MoveSegment(42, 100000001, sgt.Id, "Pumps", "", ""))
        ' Deleting the segment made above leaves the tree as the other tests expect it.
        Assert.True(tree.DeleteServerSegemnt(42, sgt.Id))
        Assert.False(tree.GetSegmentList(42).ContainsKey(sgt.Id))
    End Sub

    <Fact>
    Public Sub AssignAndRemoveFamilies()
        Dim asg As New SipServerTreeAssign(meSvr)
        ' Each row of the two-dimensional array is one pair of segment id and member id, so
        ' several assignments go in one call.
        Assert.True(asg.AssignMemIds(42, New Long(,) {{100000002, 1201}, {100000002, 1202}}))
        ' The keys come back here in ascending order, with the two new members after those already
        ' in the segment.
        Assert.Equal({1011L, 1181L, 1201L, 1202L}, asg.GetSegmentPatents(42, 100000002).Keys)
        ' The single value 20 removes both 1201 and 1202, so DeAssignMemIds works on ids of
        ' another kind than the member ids given to AssignMemIds.
        Assert.True(asg.DeAssignMemIds(42, 100000002, {20}))
        Assert.Equal({1011L, 1181L}, asg.GetSegmentPatents(42, 100000002).Keys)
        ' No assign right on 100000005, no read right on 100000004.
        Assert.False(asg.AssignMemIds(42, New Long(,) {{100000005, 1201}}))
        ' A segment the user can't read gives an empty result rather than an exception.
        Assert.Empty(asg.GetSegmentPatents(42, 100000004))
    End Sub

    <Fact>
    Public Sub SegmentUsersFiltersAndNotification()
        Dim detail As New ServerSegmentDetail(meSvr)
        Dim tree As New SipServerTreeSegment(meSvr)
        Dim filters As Hashtable = Nothing
        Dim flt As Long = 0
        ' filters and flt are ByRef outputs: the filters offered for the segment, and the one set
        ' as standard.
        Dim users As User() = detail.GetAllUsrAndFilter(42, "secret42", 100000003, filters, flt)
        ' Every user of the network comes back, ordered by id, each with their observation
        ' settings for this segment.
        Assert.Equal({42L, 43L, 44L, 45L}, users.Select(Function(u) u.Id))
        Assert.Equal({False, True, True}, {users(0).FamObsActive, users(1).FamObsActive, users(1).FamObsMailActive})
        ' The Hashtable is keyed by filter number; -1 is the entry for no filter.
        Assert.Equal({"Granted only", "Europe", "none"}, {filters(1), filters(2), filters(-1)})
        Assert.Equal(1L, flt)
        ' The standard filter (write right), then back.
        Assert.True(tree.SetSegmentDetails(100000003, 42, False, False, True, False, False, False, "", "", "", 2, 0, 42))
        ' filters may be Nothing when only the standard filter is wanted.
        detail.GetAllUsrAndFilter(42, "", 100000003, Nothing, flt)
        Assert.Equal(2L, flt)
        Assert.True(tree.SetSegmentDetails(100000003, 42, False, False, True, False, False, False, "", "", "", 1, 0, 42))
        ' Observing a read-only segment with mail, and stopping; its title can't be changed.
        Assert.True(tree.SetSegmentDetails(100000005, 42, False, False, False, False, True, True, "Batteries", "", "Cells, housings, management", 0, 0, 42))
        Assert.True(detail.GetAllUsrAndFilter(42, "", 100000005, Nothing, flt).First(Function(u) u.Id = 42).FamObsMailActive)
        Dim err As String = ""
        ' The optional last argument receives the server's message when the call returns False.
        Assert.False(tree.SetSegmentDetails(100000005, 42, False, True, False, False, False, False, "Cells", "", "", 0, 0, 42, err))
        Assert.Equal("No permission to change segment 100000005.", err)
        ' The first flag ends the observation set above.
        Assert.True(tree.SetSegmentDetails(100000005, 42, True, False, False, False, False, False, "", "", "", 0, 0, 42))
        Assert.False(detail.GetAllUsrAndFilter(42, "", 100000005, Nothing, flt).First(Function(u) u.Id = 42).FamObsActive)
        ' E-mail notification
        Dim enabled As Boolean = False
        ' Notification settings are kept per user and segment.
        tree.SetSegmentNotify(43, 100000003, True, NotifyInterval.Month)
        Assert.Equal(NotifyInterval.Month, tree.GetSegmentNotify(43, 100000003, enabled))
        Assert.True(enabled)
        ' User 44 has set nothing, so NotSet comes back, and enabled, reused from the call before,
        ' is overwritten with False.
        Assert.Equal(NotifyInterval.NotSet, tree.GetSegmentNotify(44, 100000003, enabled))
        Assert.False(enabled)
    End Sub

    <Fact>
    Public Sub NetworkGroupsAndLogo()
        Dim groups As NetworkGroupList = New SipNetworkGroup(meSvr).GetGroupList(42)
        ' Groups are keyed by group id, as groups(2) shows, and their Values come in this order.
        Assert.Equal({"Engineering", "Patent department"}, groups.Values.Select(Function(g) g.Name))
        Assert.Equal({44L, 45L}, groups(2).UserList.Keys)
        ' User 50 is in network 2 and sees only that network's group 3.
        Assert.Equal({3L}, New SipNetworkGroup(meSvr).GetGroupList(50).Keys)
        ' The logo of the user's network is stored beside the program; network 2 has none.
        Dim file As String = IO.Path.Combine(Application.StartupPath, "logo.png")
        Try
            SipNetworkLogo.Logo.Init(New User(42, "asmith") With {.TreeId = 1})
            ' Image.FromFile keeps the file open until the image is disposed, so the Using block
            ' must end before the file can be deleted.
            Using img As Image = Image.FromFile(file)
                Assert.Equal(8, img.Width)
            End Using
            SipNetworkLogo.Logo.Init(New User(50, "enovak") With {.TreeId = 2})
            ' For a network without a logo, Init leaves no file behind, even though a logo was
            ' written for the previous user.
            Assert.False(IO.File.Exists(file))
        Finally
            ' File.Delete does nothing when the file is missing, so the Finally block works
            ' whether or not a logo was written.
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub DocumentLinks_CreateReadUpdateDelete()
        ' The editor acts for user 43, who becomes the creator of each link it makes.
        Dim ed As New DocumentLinkEditor(meSvr, 43)
        Dim lnk As DocumentLink = ed.CreateDocumentLink(10211, "Datasheet", "https://example.org/d.pdf")
        Assert.Equal({"Datasheet"}, ed.GetDocumentLinks(10211).Select(Function(l) l.Title))
        Assert.Equal("DE 102012108462 A1", lnk.GetCCDocnoKD())
        Assert.Equal("bjones", lnk.GetCreatorUser().UserName)
        lnk.Title = "Datasheet v2"
        lnk.Link = "https://example.org/d2.pdf"
        ' Title and Link change only on the object until Update sends them.
        lnk.Update()
        ' Without an argument, GetDocumentLinks returns the links of all documents, so the link is
        ' found by its LinkId.
        Assert.Contains(ed.GetDocumentLinks(), Function(l) l.LinkId = lnk.LinkId AndAlso l.Title = "Datasheet v2" AndAlso l.Link = "https://example.org/d2.pdf")
        lnk.Delete()
        ' After Delete the object still answers and reports IsDeleted.
        Assert.True(lnk.IsDeleted)
        Assert.Empty(ed.GetDocumentLinks(10211))
        ' The server refuses a link on an unknown document.
        Assert.Throws(Of Exception)(Function() ed.CreateDocumentLink(99, "x", "https://example.org"))
    End Sub

    <Fact>
    Public Sub Options_ReadAndWritten()
        Dim opts As New ServerUserOptions(42, meSvr)
        ' ValNum reads a number and the default property reads a Boolean, both from the options
        ' the constructor loaded for user 42.
        Assert.Equal(1525, opts.ValNum("OverallViewShowSetting"))
        Assert.True(opts("DownAreaMarkSrchWords"))
        Dim lst As New ServerOptionList(opts, "ColumnWidthList")
        lst.AddOption(3, 120)
        lst.AddOption(5, 80)
        ' A second entry for 3 replaces the first and moves to the end, so the stored list reads
        ' 5:80, 3:90.
        lst.AddOption(3, 90)
        ' The list writes into opts, and nothing reaches the server until Upload.
        opts.Upload()
        Dim read As New ServerUserOptions(42, meSvr)
        ' A fresh object reads the stored values back. An option name the server doesn't know is
        ' accepted and later reads as 0.
        read.InitOptions({"ColumnWidthList", "NoSuchOption"})
        Assert.Equal({"5:80", "3:90"}, New ServerOptionList(read, "ColumnWidthList").GetOptionList().Select(Function(o) o.Val1 & ":" & o.Val2))
        Assert.Equal(0, read.ValNum("NoSuchOption"))
        ' InitAllOptions loads options that InitOptions did not ask for.
        read.InitAllOptions()
        Assert.Equal("https://register.example/{LG}/{memid}", read.ValStr("g_lnk_legstatinfo"))
        ' Other users and the network keep their own options.
        Assert.Equal("", New ServerUserOptions(43, meSvr).ValStr("ColumnWidthList"))
        Assert.Equal("", New ServerNetworkOptions(42, meSvr).ValStr("ColumnWidthList"))
    End Sub

    <Fact>
    Public Sub ApplicantGroups_CreateFillRenameDelete()
        Dim ua As New UserAss(meSvr, 43)
        Assert.Contains(ua.GetAll(), Function(g) g.ID = 1 AndAlso g.IsPublic AndAlso g.Name = "Competitors")
        ' Creating with 0 makes a private group whose first member id is 3.
        Dim agid As Long = ua.CreateNew("Rivals", 0, New List(Of Long) From {3})
        ua.AddAtToGrp(agid, {8L})
        Dim grp As UserAss.UserAssGroup = ua.GetAll().Single(Function(g) g.ID = agid)
        Assert.Equal({"Rivals", "False"}, {grp.Name, grp.IsPublic.ToString()})
        ' GetAss lists member names in the order they were added.
        Assert.Equal({"Kestrel Energy AG", "HANAMI SEIKI KK"}, grp.GetAss().Select(Function(a) a.a))
        ua.RemoveAtFromGrp(agid, {8L})
        Assert.Equal({3L}, ua.GetDetails(agid).Select(Function(a) a.AuId))
        ' Renaming with 1 also makes the group public, which is why user 42 sees it below.
        ua.RenameGroup(agid, "Main rivals", 1)
        Dim other As New UserAss(meSvr, 42)
        Assert.Contains(other.GetAll(), Function(g) g.ID = agid AndAlso g.IsPublic AndAlso g.Name = "Main rivals")
        ' Seeing a public group gives no right to delete it; the creator's UserAss can, as the
        ' next line shows.
        Assert.Throws(Of SipInvalidDataException)(Sub() other.DeleteAssGroup(agid))
        ua.DeleteAssGroup(agid)
        Assert.DoesNotContain(ua.GetAll(), Function(g) g.ID = agid)
    End Sub

    <Fact>
    Public Sub AdditionalFields_ListSetGetSearch()
        Dim af As New InAdditionalField(meSvr)
        Dim msg As String = ""
        Assert.Equal({"Internal reference", "Product line"}, af.GetFieldList(42).ToStringArray())
        ' The arguments are user, document 10311, field 1 and value; msg receives the server's
        ' message on failure.
        Assert.True(af.SetFieldValue(42, 10311, 1, "REF-0042", msg))
        Dim flds As AdditionalFieldList = Nothing
        ' Data are asked for by member id 1031, and the value set on document 10311 comes back
        ' with both ids. True also fills flds with the field definitions.
        Dim vals As AdditionalFieldDataList = af.GetFieldData(42, {1031L}, True, flds)
        Assert.Equal(2, flds.Count)
        Assert.Equal({"1|REF-0042|10311|1031|asmith"}, vals.Select(Function(v) String.Join("|", v.FldId, v.Value, v.DocId, v.MemId, v.LModUser.Name)))
        ' GetFldDistinctVal is keyed by field id and holds the values in use.
        Assert.Contains("REF-0042", af.GetFldDistinctVal(42)(1))
        ' The search is given in lower case and still finds REF-0042; the answer lists member ids.
        Assert.Equal("1031", Manager.GetValueFromTab(af.ExecuteAddFldSearch("<col val=""addfldpub""><val val=""ref-0042"" /></col>", 42), "memids", "mid"))
        ' The CSV gets a header of field names, and each row is extended with quoted values, using
        ' an empty quoted value for a field without data.
        Assert.Equal("Internal reference;Product line§||||§10311;x;""REF-0042"";""""" & vbLf, af.AppendAddFldToCSV("10311;x" & vbLf, ";", 42))
        ' Setting an empty value removes the field data.
        Assert.True(af.SetFieldValue(42, 10311, 1, "", msg))
        Assert.Empty(af.GetFieldData(42, {10311L}, False))
        ' A field of another network is refused with the server's message.
        Assert.False(af.SetFieldValue(42, 10311, 3, "x", msg))
        Assert.Equal("Unknown field 3.", msg)
    End Sub

    <Fact>
    Public Sub Evaluations_CreateEditAssignDelete()
        Dim ev As New InEval2(meSvr, 43)
        ' Group 1 belongs to another user; GetEvalGroupsComplete fills in its evals and their
        ' values.
        Dim tech As InEval2.EvalGroup = ev.GetEvalGroupsComplete().First(Function(g) g.Id = 1)
        Assert.Equal({"Relevance", "Infringement risk"}, tech.GetEvals().Select(Function(e) e.Name))
        Assert.Equal({"high", "medium", "low"}, tech.GetEvals()(0).GetValues().Select(Function(v) v.Name))
        ' Pms is 1 on the other user's group, against 15 on the user's own group below.
        Assert.Equal(1L, tech.Pms)
        Dim grp As InEval2.EvalGroup = ev.CreateEvalGroup("Valves", "")
        ' The eval stands alone until AssignEval links it to a group.
        Dim eval As InEval2.Eval = ev.CreateEval("Quality", "", True)
        ev.CreateEvalvalue(eval.ID, "good", "")
        grp.AssignEval(eval)
        grp.Name = "Valves 2"
        ' Name changes reach the server only through Update, for groups and evals alike.
        grp.Update()
        eval.Name = "Quality 2"
        eval.Update()
        ' The group is read back from the server, so each check covers what was stored.
        Dim mine As InEval2.EvalGroup = ev.GetEvalGroupsComplete().Single(Function(g) g.Id = grp.Id)
        Assert.Equal({"Valves 2", "15"}, {mine.Name, mine.Pms.ToString()})
        Assert.Equal({"Quality 2"}, mine.GetEvals().Select(Function(e) e.Name))
        Assert.Equal({"good"}, mine.GetEvals()(0).GetValues().Select(Function(v) v.Name))
        ' Only the creator may change a group.
        Assert.Throws(Of SipInvalidDataException)(Sub() tech.Delete())
        eval.Delete()
        grp.Delete()
        Assert.DoesNotContain(ev.GetEvalGroups(), Function(g) g.Name = "Valves 2")
        Assert.DoesNotContain(ev.GetEvals(), Function(e) e.Name = "Quality 2")
    End Sub

    <Fact>
    Public Sub ReadStatusIsUploadedAndDownloaded()
        Dim stat As New ServerMemStat(43, meSvr)
        stat(1021) = 8
        ' Unlike the value set through the indexer, the entry added with the flag True is not
        ' found after the download.
        stat.Add(1011, 16, True)
        stat.Upload()
        Dim other As New ServerMemStat(43, meSvr)
        ' A new object for the same user reads back only the members it lists.
        other.Download({1021, 1011})
        Assert.Equal(8L, other(1021))
        Assert.False(other.ContainsKey(1011))
    End Sub

    <Fact>
    Public Sub FamilyCommentIsUploadedAndReadBackAsHistory()
        Dim cmt As New ServerFamCmtList(43, meSvr)
        cmt(1012) = "Check claim 3."
        ' Upload sends the comment, and afterwards the local entry reads "".
        cmt.Upload()
        Assert.Equal("", cmt(1012))
        ' The history starts with the newly uploaded comment, followed by older ones.
        Dim hist As FamCommentList = New ExtendedInterface(43, meSvr).GetCommentHistory(1011, 1, 43)
        Assert.Equal({"Check claim 3.", "Close to our MC100 series."}, hist.Select(Function(c) c.Comment).Take(2))
        ' The first comment was created by user 44 and last changed by user 43 through the upload
        ' above.
        Assert.Equal({"bjones", "ckaya", "ckaya"}, {hist(0).LastModUser.Name, hist(0).CreationUser.Name, hist(1).LastModUser.Name})
        Assert.Equal(New Date(2023, 4, 12, 14, 20, 0), hist(1).LastModified)
        ' User 50, from network 2, gets no history for the same arguments.
        Assert.Empty(New ExtendedInterface(50, meSvr).GetCommentHistory(1011, 1, 50))
    End Sub

    <Fact>
    Public Sub DocumentCommentStatusesAreReadFromTheAnswer()
        Dim x As New Manager()
        x.AddTable("DocCmtStatList") : x.AddField("id") : x.AddField("name") : x.AddField("val") : x.AddField("color")
        ' Each string is one row split on "|"; id 1 appears twice.
        For Each st As String In {"1|open|10|#FF0000", "2|done|20|#00FF00", "1|again|30|#0000FF"}
            Dim v() As String = st.Split("|"c)
            x.AddNew() : x.ValStr("id") = v(0) : x.ValStr("name") = v(1) : x.ValStr("val") = v(2) : x.ValStr("color") = v(3)
        Next
        ' The Manager is parsed back from its XML text, as an answer would be.
        Dim lst As DocCmtStatusList = ServerDocComment.CreateCmtStatusListFromXML(New Manager(x.Source))
        ' A repeated status id keeps the first row.
        Assert.Equal({1L, 2L}, lst.Keys.ToArray())
        Assert.Equal(10L, lst(1).Value)
        Assert.True(lst(2).IconOK)
        ' The icon is filled with the parsed colour: the pixel at 8,8 is pure green, from
        ' "#00FF00".
        Assert.Equal(Color.FromArgb(0, 255, 0).ToArgb, CType(lst(2).Icon, Bitmap).GetPixel(8, 8).ToArgb)
        ' Built directly rather than from XML; with these values IconOK is False.
        Assert.False(New DocCmtStatus(-99, "", Long.MinValue, Color.Black).IconOK)
    End Sub

    <Fact>
    Public Sub FullTextLoaderReadsTheTextsOfADocument()
        Dim ft As New FullTextLoader()
        ' LoadFulltext fills the properties for document 10111.
        ft.LoadFulltext(10111)
        Assert.Equal({"Centrifugal pump with magnetic coupling", "en"}, {ft.Title, ft.TitleLng})
        Assert.StartsWith("1. A centrifugal pump", ft.Claim)
        Assert.StartsWith("Shaft seals", ft.Description)
        ' Loading an unknown document clears the texts of the previous one rather than keeping
        ' them.
        ft.LoadFulltext(99)
        Assert.Equal("", ft.Title)
    End Sub

End Class
