Imports IxsaLix.Data.XML
Imports IxsaLix.Types
Imports Mono.Data.Sqlite
Imports SipServerComm
Imports Xunit

''' <summary>
''' The modules (Modules project) against the SipServer stand-in, through the members
''' DownloadArea calls: the search dialog and the saved searches, the segment tree, the patent
''' view, the comment window, the saved result sets and what they rest on.
''' </summary>
<Collection("SipServer")>
Public Class ModulesTests

    ''' <summary>
    ''' The shared user of every test: its id 42 and the secret42/16 values are the same ones Run
    ''' sends in its info row, and the test data is read through this user.
    ''' </summary>
    Private Shared ReadOnly meUser As New User(42, "asmith") With {.PW = "secret42", .License = 16, .TreeId = 1}

    ''' <summary>
    ''' Each call gives a new path in the temp folder, so no two tests share a database; the files
    ''' are left behind afterwards.
    ''' </summary>
    Private Shared Function TempFile() As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), "m9_" & Guid.NewGuid.ToString("N") & ".db")
    End Function

    ''' <summary>
    ''' The search as ConditionMaker.CreateStdCondition sends it (fields in pos order, each after its
    ''' operator) run by execSearch; the member ids found.
    ''' </summary>
    Private Shared Function Run(ByVal s As Search.Object) As Long()
        ' Builds the cnd body: the first field's condition stands alone and each later one follows
        ' an op element with that field's operator. For example, fields with ops "", "and", "and"
        ' give cond1, op and, cond2, op and, cond3, so the first field's own op is never sent.
        Dim cnd As String = ""
        For Each f As Search.Field In s.fields.GetSortedList()
            cnd &= If(cnd = "", "", "<op val='" & f.op & "' idx='0' pos='0' cmp='0' />") & f.xmlCond
        Next
        ' ExecuteProcess fills res with the answer, and on failure Assert.True shows res as its
        ' message; the par row asks for at most 50 results.
        Dim res As String = ""
        Assert.True(New SimpleInterface().ExecuteProcess(ServerObject.Type.execSearch, "<Search><cnd>" & cnd & "</cnd><info><Row usrid=""42"" pw=""secret42"" lic=""16"" /></info><par><Row cnt=""50"" /></par></Search>", res), res)
        ' An answer with no Result table leaves the list empty, so an empty array stands both for
        ' no hits and for no table.
        Dim x As New Manager(res), ids As New List(Of Long)
        If x.SetTable("Result") Then
            While Not x.EOF
                ids.Add(x.ValNum("memId"))
                x.MoveNext()
            End While
        End If
        Return ids.ToArray
    End Function

    <Fact>
    Public Sub SearchDialog_BuildsTheSearchTheServerRuns()
        Dim area As New SearchArea.Itf
        ' No portfolio path is given here; the database path is the one the area is given for its
        ' saved searches.
        area.Init(False, meUser, TempFile(), "")
        Dim f = area.Form
        f.txtFullText.Text = "magnetic coupling"
        f.chkClaims.Checked = True
        f.txtApplicant.Text = "Nordtal Pumpen"
        f.dtFrom.Value = New Date(2011, 1, 1)
        f.dtFrom.Checked = True
        Dim s As Search.Object = area.SearchObject
        ' The full text with claims, the applicant and the checked from-date become three fields
        ' in pos order; the first has no operator because nothing comes before it.
        Assert.Equal({"", "and", "and"}, s.fields.GetSortedList().Select(Function(x) x.op))
        Assert.True(area.CheckSearch(s))
        ' The words of the full text field come back joined by commas.
        Assert.Equal("magnetic,coupling", area.FullTextTerms)
        Assert.Equal({1011L, 1012L}, Run(s))

        ' Given to the dialog, the search shows on the advanced page; criteria added there follow with and.
        area.SearchObject = s
        ' The search was given back to the area first, so the advanced page starts from its three
        ' fields and the two added below become fields 4 and 5.
        area.SelectAdvSearch()
        area.AddInvSearch(New Dictionary(Of Long, String) From {{1, "Jonas Keller"}})
        area.AddAppSearch(New Dictionary(Of Integer, String) From {{2, "Fabrikam Fluid Systems Inc."}}, SearchArea.SBApplicant.AppSearchType.applicantSearchId)
        Dim s2 As Search.Object = area.SearchObject
        Assert.Equal(5, s2.fields.Count)
        ' Field 5 is the applicant added by id, so its condition carries id 2 in asslst rather
        ' than the name.
        Assert.Contains("asslst=""2""", s2.fields(5L).xmlCond)
        ' Both added criteria are joined with and, and no member meets all five.
        Assert.Equal(Of Long)({}, Run(s2))

        Dim nos As ArrayList = Nothing
        ' The handler keeps the parsed list; nos stays Nothing if the event is never raised.
        AddHandler area.SearchPatNo, Sub(l, o) nos = l
        ' Entries are split at ";" and line breaks. Each is read as country code, number and kind
        ' code: "EP 3103517 A1" gives EP, 3103517 and A1, a bare number keeps cc and kd empty, and
        ' "DE102011104231" has no kind code.
        area.StartPatNoSearch("EP 3103517 A1; 1022" & vbCrLf & "DE102011104231")
        Assert.Equal({"EP|3103517|A1", "|1022|", "DE|102011104231|"}, nos.Cast(Of Object).Select(Function(p) p.cc & "|" & p.docno & "|" & p.kd))
    End Sub

    <Fact>
    Public Sub SavedSearch_IsListedAgainForItsUserAndPortfolio()
        Dim db As String = TempFile()
        Dim area As New SearchArea.Itf
        area.Init(False, meUser, db, "C:\p1.db")
        area.Form.txtInventor.Text = "Anna Berger; Jonas Keller"
        Dim s As Search.Object = area.SearchObject
        s.name = "Inventors"
        ' distrib is the location the search is saved under and listed from.
        s.type = Search.Location.distrib
        area.SaveSearch(s)
        ' The list is a Hashtable keyed by search id, so the id SaveSearch gave s finds it again.
        Dim lst As Hashtable = area.GetSearchList(meUser, db)
        Dim back As Search.Object = CType(lst(s.id), Search.Object)
        Assert.Equal("Inventors", back.name)
        Assert.Equal(s.fields(1L).xmlCond, back.fields(1L).xmlCond)
        ' Asked for the shared public segment location, the list is empty, because the search was
        ' saved as distrib.
        Assert.Empty(area.GetSearchList(meUser, db, CLng(Search.Location.Shared_PublicSegment)))
        Dim other As New SearchArea.Itf
        other.Init(False, meUser, db, "C:\p2.db")
        Assert.Empty(other.GetSearchList(meUser, db))
        ' The same database and portfolio read as user 43 list nothing, so the list is also per
        ' user.
        Assert.Empty(area.GetSearchList(New User(43, "bjones"), db))

        ' Renaming (history) saves the search again under its id; the explorer lists it.
        Assert.True(area.SaveXMLSearch(New InGlobSearch.Itf().SearchObjectToXml(back), "Our inventors"))
        ' The area is set up again with the first portfolio before the explorer reads the saved
        ' searches.
        area.Init(False, meUser, db, "C:\p1.db")
        Dim explorer As New SearchArea.FormOpenSaveSearch
        explorer.Init(SearchArea.FormOpenSaveSearch.ShowType.selSearch, Search.Location.distrib)
        ' One row, not two, shows that the rename replaced the entry.
        Assert.Equal(1, explorer.lstSearch.Rows.Count)
        Assert.Equal("Our inventors", explorer.lstSearch.Rows(0).Cells(0).Value)
    End Sub

    <Fact>
    Public Sub SegmentTree_IsFilledFromTheServerAndAssigns()
        Dim pool As New SipServerTree.Itf(meUser, Nothing, Nothing, Nothing)
        ' Builds tree 2 in assign mode; tree 1 is never built, so pool.Tree(1) is Nothing.
        pool.CreateTree(True, 2)
        Dim t As SipServerTree.FormServerTreeView = pool.Tree(2)
        Assert.Null(pool.Tree(1))
        Assert.True(t.IsAssign)
        Dim tops = t.tvSegments.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray
        ' Top-level nodes show the title with a count in parentheses, in the order shown.
        Assert.Equal({"Alice's folder (1)", "Energy storage (0)", "Not relevant (1)", "Pumps (0)"}, tops)
        ' Index 3 is the Pumps node; its children carry their own counts.
        Assert.Equal({"Centrifugal pumps (2)", "Positive displacement pumps (4)"}, t.tvSegments.Nodes(3).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        ' A segment below the top level can still be looked up by its id.
        Assert.Equal("Batteries", pool.GetSegmentTitle(100000005))
        ' -1 means no segment is selected.
        Assert.Equal(-1, pool.GetSelectedSegmentId)

        t.SelectSegment(100000006)
        Assert.Equal(100000006, pool.GetSelectedSegmentId)
        ' Two members are assigned to the selected segment and its family count becomes 2, so the
        ' count is of families.
        t.AssignMemIds({1021, 1022})
        Assert.Equal(2, pool.GetSegment(100000006).FamilyCount)
        t.DeAssignFamIds({2})
        ' Taking family 2 off the segment brings the selected node's text back to (1), so the
        ' node's text follows the assignments.
        Assert.Equal("Alice's folder (1)", t.tvSegments.SelectedNode.Text)

        pool.SetSegmentSelection({100000002})
        ' SetSegmentSelection marks the given segments with a bold font, so among the Pumps
        ' children only the centrifugal node is bold.
        Assert.Equal({"Centrifugal pumps (2)"}, t.tvSegments.Nodes(3).Nodes.Cast(Of TreeNode).Where(Function(n) n.NodeFont IsNot Nothing AndAlso n.NodeFont.Bold).Select(Function(n) n.Text))
    End Sub

    <Fact>
    Public Sub PatentView_ShowsTheMembersData()
        Dim view As New SipPatentView.Itf
        view.Init(meUser, Nothing, Nothing)
        Dim changed As SipPatentMember = Nothing, clicks As New List(Of String)
        AddHandler view.PatentChange, Sub(p) changed = p
        AddHandler view.ButtonClick, Sub(b, p) clicks.Add(b.ToString & ":" & p.MemId & "/" & p.FamId)
        ' Shows member 1011 (document 10111); the view loads the rest from the server and raises
        ' PatentChange with the member, whose family is 1.
        view.ShowPatent(1011, 10111, "Centrifugal pump with magnetic coupling", "", "Nordtal Pumpen GmbH", "Anna Berger", #6/10/2010#, "DE", "102011104231", "A1", Nothing)
        Dim f = CType(view.Form, SipPatentView.FormPatentView)
        Assert.Equal(1, changed.FamId)
        ' The family grid lists both members of family 1, in the order shown.
        Assert.Equal({1011L, 1012L}, f.Family.Select(Function(m) m.MemId))
        Assert.Contains("magnetic coupling that transmits", f.txtClaims.Text)
        ' The network comment box shows the first entry of the comment history for member 1011,
        ' family 1 and user 42.
        Assert.Equal(New ExtendedInterface(42, New SimpleInterface()).GetCommentHistory(1011, 1, 42)(0).Comment, f.txtNetCmt.Text)
        ' colAdd1 shows the same REF-0001 value that the local copy of publication fields holds
        ' for document 10111.
        Assert.Equal("REF-0001", f.grdFamily.Rows(0).Cells("colAdd1").Value)
        ' The member comes in as read and as not marked not relevant.
        Assert.True(f.chkRead.Checked)
        Assert.False(f.chkNotRel.Checked)

        ' Not relevant implies read; clearing read clears both.
        f.chkNotRel.Checked = True
        f.chkRead.Checked = False
        ' Checking not relevant while read is already set raises only setStatusNotRel. Clearing
        ' read raises only resetStatusRead, yet it also unchecks not relevant, as the next line
        ' shows.
        Assert.Equal({"setStatusNotRel:1011/1", "resetStatusRead:1011/1"}, clicks)
        Assert.False(f.chkNotRel.Checked)

        ' Member 0 with a text in the kind code place shows that text as the title and leaves the
        ' family empty.
        view.ShowPatent(0, 0, "", "", "", "", #1/1/1899#, "", "", "Nothing selected", Nothing)
        Assert.Equal("Nothing selected", f.lblTitle.Text)
        Assert.Empty(f.Family)
    End Sub

    <Fact>
    Public Sub ResultSet_IsSavedAppendedRenamedAndRemoved()
        Dim up As New SipUploadMember(New SimpleInterface)
        ' Two server tables of member ids for user 42, {1011, 1021} and {1021, 1031}; their ids
        ' identify result sets from here on.
        Dim tab1 As Integer = CInt(up.GetServerTab(42, {1011, 1021}).Id), tab2 As Long = up.GetServerTab(42, {1021, 1031}).Id
        Dim rl As New ResultList.Itf
        Dim tId As Integer = tab1, key As Long = 0, modified As String = "", cnt As Integer
        ' With key 0 a new set is saved over table tab1; tId and key come back unchanged, and the
        ' set is then listed under "k" & tab1.
        Assert.True(rl.Save(tId, key, 42, "Pumps", 2, modified))
        Assert.Equal(tab1, tId)
        Assert.Equal(0, key)
        Dim items As New Collection
        rl.Init(items, 42, "")
        Dim it As ResultList.ResultSetItem = items("k" & tab1)
        ' Name, count, permission 0 and the owner's user name, as Init lists them.
        Assert.Equal({"Pumps", "2", "0", "asmith"}, {it.resColNme, CStr(it.resColCnt), CStr(it.resColPerm), it.resColOwner})

        Assert.True(rl.Append(tId, tab2, 42, "", 2, cnt, modified))
        ' Appending tab2 gives 3 and not 4: member 1021 is in both tables and is counted once.
        Assert.Equal(3, cnt)
        Assert.True(rl.Rename("Pumps and batteries", tId))
        ' Saved over: the set keeps its key and takes the other table's members.
        Dim t2 As Integer = CInt(tab2)
        key = tab1
        ' Saving table t2 with key tab1 writes over that set: the key stays tab1 and the count
        ' becomes 2, the size of tab2.
        Assert.True(rl.Save(t2, key, 42, "Pumps and batteries", 2, modified))
        Assert.Equal(tab1, key)
        items = New Collection
        rl.Init(items, 42, "")
        Assert.Equal("Pumps and batteries", items("k" & tab1).resColNme)
        Assert.Equal(2, items("k" & tab1).resColCnt)

        ' Removing as user 43 is refused; only the owner, 42, removes the set.
        Assert.False(rl.Remove(tab1, 43))
        Assert.True(rl.Remove(tab1, 42))
        items = New Collection
        rl.Init(items, 42, "")
        Assert.False(items.Contains("k" & tab1))
    End Sub

    <Theory>
    <InlineData("pump and (valve or seal)", True, 0)>
    <InlineData("near(pump, valve) not ""shaft seal""", True, 0)>
    <InlineData("(pump", False, 0)>
    <InlineData("pump)", False, 4)>
    <InlineData("or pump", False, 0)>
    <InlineData("pump and", False, 5)>
    <InlineData("pump and or valve", False, 9)>
    <InlineData("pump ()", False, 6)>
    <InlineData("""shaft seal", False, 0)>
    <InlineData("pump near valve", False, 10)>
    Public Sub QueryParser_FindsTheFirstFault(ByVal q As String, ByVal ok As Boolean, ByVal pos As Long)
        ' at starts at -1, so a 0 for a valid query shows that CheckSyntax wrote it.
        Dim at As Long = -1, msg As String = ""
        ' The expected positions are zero-based offsets of the first fault. For example, in "pump
        ' and or valve" 9 is where "or" starts, in "pump ()" 6 is the ")" of the empty
        ' parentheses, and in "pump near valve" 10 is the word after a near without parentheses.
        Assert.Equal(ok, SearchArea.SipQueryParser.CheckSyntax(q, at, msg))
        Assert.Equal(pos, at)
        ' The message is empty exactly when the query is valid.
        Assert.Equal(ok, msg = "")
    End Sub

    <Fact>
    Public Sub OperatorChecker_And_CheckSearch_RefuseForeignOperators()
        Dim op As String = "", a As Integer, b As Integer
        ' An & inside quotes is part of the searched phrase, not an operator.
        Assert.True(SearchArea.FullTextOperatorChecker.CheckOperator("pump and ""a & b""", op, a, b))
        Assert.False(SearchArea.FullTextOperatorChecker.CheckOperator("pump && valve", op, a, b))
        ' op is the refused operator; 5 and 7 bracket it, with "&&" at offsets 5 and 6 and 7 one
        ' past its end.
        Assert.Equal({"&&", "5", "7"}, {op, CStr(a), CStr(b)})
        Dim area As New SearchArea.Itf
        Dim s As New Search.Object
        ' A single full text field over ntitle whose query uses "|", which CheckSearch refuses.
        s.fields.Add(1L, New Search.Field With {.pos = 1, .xmlCond = SearchArea.ContFinal.GetFieldXML(SearchArea.SBFullText.CreateXml("pump | valve", {"ntitle"}, 0))})
        Assert.False(area.CheckSearch(s))
        ' A search with no fields is refused as well.
        Assert.False(area.CheckSearch(New Search.Object))
    End Sub

    <Fact>
    Public Sub SearchObject_IsMadeValidAndKeptAsXml()
        Dim area As New SearchArea.Itf
        Dim subS As New Search.Object
        ' Sub search with one country field whose operator is "OR".
        subS.fields.Add(1L, New Search.Field With {.pos = 1, .op = "OR", .xmlCond = SearchArea.ContFinal.GetFieldXML(SearchArea.SBCountry.CreateXml(0, "ep, de", 0))})
        Dim s As New Search.Object With {.name = "n", .citOptions = "1:x", .includeWholeFam = True}
        s.fields.Add(5L, New Search.Field With {.pos = 5, .op = "Or", .isSubSearch = True, .subSearchObj = subS})
        s.fields.Add(2L, New Search.Field With {.pos = 2, .op = "and", .xmlCond = SearchArea.ContFinal.GetFieldXML(SearchArea.SBPeriod.CreateXml("pubdat", SearchArea.xmlSearch.compareType.xsBetween, #1/1/2011#, Nothing, 0))})
        ' A field with an empty condition, which SetSObjValid drops.
        s.fields.Add(3L, New Search.Field With {.pos = 3, .op = "xor", .xmlCond = ""})
        area.SetSObjValid(s)
        ' After SetSObjValid only fields 2 and 5 are left: the first in order loses its operator
        ' and "Or" becomes "or". The sub search is linked to its parent, and its first field loses
        ' "OR" too.
        Assert.Equal({"", "or"}, s.fields.GetSortedList().Select(Function(f) f.op))
        Assert.Same(s, subS.ParentSearch)
        Assert.Equal("", subS.fields(1L).op)
        ' A round trip through XML keeps the name, the citation options, the whole family flag and
        ' the parent links.
        Dim back As Search.Object = New InGlobSearch.Itf().XmlToSearchObject(New InGlobSearch.Itf().SearchObjectToXml(s))
        Assert.Equal({"n", "1:x", "True"}, {back.name, back.citOptions, CStr(back.includeWholeFam)})
        Assert.Same(back, back.fields(5L).subSearchObj.ParentSearch)
        Assert.Equal(s.fields(2L).xmlCond, back.fields(2L).xmlCond)
        ' The start is written as eight digits in year, month, day order, and the missing end as
        ' 0.
        Assert.Contains("d1=""20110101"" d2=""0""", back.fields(2L).xmlCond)
        ' "ep, de" is kept upper-cased, with the space gone.
        Assert.Contains("cclst=""EP,DE""", back.fields(5L).subSearchObj.fields(1L).xmlCond)
        ' XML with no search in it gives Nothing.
        Assert.Null(New InGlobSearch.Itf().XmlToSearchObject("<cnd/>"))
        Dim report As String = area.CreateSearchReport(s)
        ' The report puts a sub search in parentheses after its operator and indents its lines by
        ' two spaces.
        Assert.Contains("OR" & vbCrLf & "(" & vbCrLf & "  ", report)
        Assert.Contains("EP,DE", report)
    End Sub

    <Fact>
    Public Sub CommentWindow_WritesCommentsAndReportsThem()
        Dim cmt As New CommentHistory.Itf With {.User = meUser}
        Dim events As New List(Of String)
        ' Each status event is recorded as family/member/document, the status value and the
        ' deletion flag.
        AddHandler cmt.DocCmtStatChanged, Sub(fam, mem, doc, id, st, del) events.Add(fam & "/" & mem & "/" & doc & ":" & st.Value & ":" & del)
        AddHandler cmt.FamCommentChanged, Sub(fam, mem, c) events.Add(fam & ":" & c)
        Dim f As New CommentHistory.FormCommentHistory(cmt)
        ' Document 10111 of member 1011 in family 1.
        f.SetDocument(10111, 1011, 1, "DE", "102011104231", "A1", "", True)
        Assert.Contains("Centrifugal pump", f.lblDoc.Text)
        Assert.Equal(3, f.StatusNames.Count)
        Dim famCmts As Integer = f.grdFamCmt.Rows.Count
        Assert.True(famCmts >= 1)
        ' Index 1 of the three statuses is status value 2, as the recorded events show.
        f.cboStatus.SelectedIndex = 1
        f.txtDocCmt.Text = "Check the seal"
        ' Adding raises DocCmtStatChanged with deletion False; deleting it below raises it again
        ' with True.
        f.AddDocComment()
        Assert.Equal("Check the seal", f.grdDocCmt.Rows(0).Cells(3).Value)
        f.grdDocCmt.Rows(0).Selected = True
        f.DeleteDocComment()
        Assert.Equal(0, f.grdDocCmt.Rows.Count)
        f.txtFamCmt.Text = "Second look"
        ' Saving adds one row to the family comment grid and raises FamCommentChanged with the new
        ' text.
        f.SaveFamComment()
        Assert.Equal(famCmts + 1, f.grdFamCmt.Rows.Count)
        Assert.Equal({"1/1011/10111:2:False", "1/1011/10111:2:True", "1:Second look"}, events)
    End Sub

    <Fact>
    Public Sub LocalCopies_OfCommentsAndFieldsAndTheLinkList()
        Dim db As String = TempFile()
        Using cn As New SqliteConnection("Data Source=" & db), c As SqliteCommand = cn.CreateCommand()
            cn.Open()
            ' A stale comment for family 1, so the test sees the download replace it rather than
            ' add to it.
            c.CommandText = "CREATE TABLE NetCmt (FamId INTEGER, NetCmt TEXT, NetCmtLMod DATETIME); INSERT INTO NetCmt VALUES (1, 'old', '2020-01-01 00:00:00')"
            c.ExecuteNonQuery()
        End Using
        ' Comments of the members' families for user 42 are written into the database.
        Call New InCmt.Itf().GetMemIdCmt(42, db, New Collection From {1011L, 1012L, 1021L})
        Dim pub As New InPubField.Itf
        pub.Init(42)
        pub.DownloadForDocList(db, {10111L, 10211L})
        Using cn As New SqliteConnection("Data Source=" & db), c As SqliteCommand = cn.CreateCommand()
            cn.Open()
            c.CommandText = "SELECT group_concat(FamId || ':' || NetCmt) FROM NetCmt"
            Assert.StartsWith("1:", CStr(c.ExecuteScalar()))
            Assert.DoesNotContain("old", CStr(c.ExecuteScalar()))
            c.CommandText = "SELECT group_concat(DocId || ':' || Value, ' ') FROM (SELECT * FROM PubFldVal ORDER BY FldId)"
            ' Only document 10111 has publication field values, two of them, in FldId order.
            Assert.Equal("10111:REF-0001 10111:Aqua", c.ExecuteScalar())
        End Using
        ' The link browser for user 42 lists the links of the document it is shown.
        Dim links = DocumentLinkBrowser.FormDocumentLinkBrowser.GetInstance(42)
        links.ShowLinks(10111)
        Assert.Equal("Product page", links.grdLinks.Rows(0).Cells(0).Value)
    End Sub

End Class
