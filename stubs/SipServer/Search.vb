' Stand-in for the patent server: searching - search conditions (execSearch), patent numbers, a query inside chosen members (SearchString), citations and the index word list.
Imports System.Security
Imports System.Text.RegularExpressions
Imports System.Xml

''' <summary>
''' A condition (search area grammar, DownloadArea xmlSearch / Modules SearchArea) is a sequence of nodes joined by
''' op nodes (and, or, not, ","; none between two nodes means and), evaluated from left to right:
''' brk (a bracket, or a field group when val names a field), col (a column with its terms, or with lists
''' and dates as attributes), val (a term: words, a phrase when it has several, * and ? or _ as wildcards)
''' and fct near. Every search answer is a new result table of the members found, in family order.
''' </summary>
Public Module Searching

    Private Const MEM_SQL As String = "SELECT m.id, m.famid, m.cc, m.appno, m.filed, f.title ntitle, f.abst nabst, f.clm nclm, f.dsc ndsc, r.murs ls, " &
        "(SELECT group_concat(kd, ' ') FROM doc WHERE memid=m.id) kd, (SELECT group_concat(m.cc || docno || ' ' || docno, ' ') FROM doc WHERE memid=m.id) docno, " &
        "(SELECT group_concat(pubdat, ' ') FROM doc WHERE memid=m.id) pubdat, (SELECT group_concat(assid, ' ') FROM famass WHERE famid=m.famid) assid, " &
        "(SELECT group_concat(a.name || ' | ' || coalesce((SELECT group_concat(term, ' | ') FROM assterm WHERE assid=a.id), ''), ' | ') FROM famass x JOIN ass a ON a.id=x.assid WHERE x.famid=m.famid) ass, " &
        "(SELECT group_concat(i.name, ' | ') FROM faminv x JOIN inv i ON i.id=x.invid WHERE x.famid=m.famid) inv, " &
        "(SELECT group_concat(code, ' ') FROM cls WHERE famid=m.famid AND typ='IPC') ipc, (SELECT group_concat(code, ' ') FROM cls WHERE famid=m.famid AND typ='CPC') cpc, " &
        "(SELECT min(dat) FROM prio WHERE famid=m.famid) priodat, (SELECT min(d.pubdat) FROM doc d JOIN mem y ON y.id=d.memid WHERE y.famid=m.famid) first, " &
        "(SELECT min(x.dat) FROM ls x JOIN mem y ON y.id=x.memid WHERE y.famid=m.famid AND x.rsorg IN (3, 4)) fstgrantdat, " &
        "(SELECT cmt FROM famcmt WHERE famid=m.famid AND treeid=? ORDER BY rowid DESC LIMIT 1) netcmt, " &
        "(SELECT group_concat(v.value, ' | ') FROM addfldval v JOIN addfld a ON a.id=v.fldid JOIN doc d ON d.id=v.docid WHERE d.memid=m.id AND a.treeid=?) addfldpub " &
        "FROM mem m JOIN fam f ON f.id=m.famid JOIN memrow r ON r.memId=m.id ORDER BY m.famid, m.id"

    Private ReadOnly meDates() As String = {"pubdat", "filed", "priodat", "first", "fstgrantdat"}

    ''' <summary>
    ''' One evaluation: the user, every member with what a condition can test (MEM_SQL; the network's
    ''' comments and additional-field values are the user's), and the full-text terms met (srchwords).
    ''' </summary>
    Private Class Ctx
        Public ReadOnly U As Row, Mems As List(Of Row)
        Public Words As New List(Of String)

        Public Sub New(u As Row)
            Me.U = u
            Mems = Db.Rows(MEM_SQL, u("treeid"), u("treeid"))
        End Sub

        Public Function Pick(test As Func(Of Row, Boolean)) As HashSet(Of Long)
            Return New HashSet(Of Long)(Mems.Where(test).Select(Function(m) m.Num("id")))
        End Function

        ''' <summary>
        ''' A new result table of the members found, in family order; answers its first cnt rows.
        ''' </summary>
        Public Function Reply(hits As HashSet(Of Long), cnt As Long) As String
            Dim id As Long = Results.NewTable(U.Num("id"), Mems.Select(Function(m) m.Num("id")).Where(AddressOf hits.Contains))
            Return Results.Page(U, id, 0, cnt, False, String.Join(",", Words.Distinct()))
        End Function
    End Class

    ''' <summary>
    ''' The member columns a field type or column name looks at; Nothing for a name the stand-in does not know.
    ''' </summary>
    Private Function Cols(name As String) As String()
        Select Case name.ToLower()
            Case "ft", "" : Return {"ntitle", "nabst", "nclm", "ndsc"}
            Case "ass", "assstd", "assepo", "assorg" : Return {"ass"}
            Case "pn" : Return {"docno"}
            Case "ntitle", "nabst", "nclm", "ndsc", "inv", "cc", "kd", "ipc", "cpc", "ls", "docno", "appno", "assid", "netcmt", "addfldpub", "pubdat", "filed", "priodat", "first", "fstgrantdat"
                Return {name.ToLower()}
        End Select
        Return Nothing
    End Function

    Private Function Attr(n As XmlNode, name As String) As String
        Dim a As XmlNode = n.Attributes?.GetNamedItem(name)
        Return If(a Is Nothing, "", a.Value)
    End Function

    Private Function Nums(list As String) As List(Of Long)
        Return list.Split(","c).Where(Function(s) s.Trim() <> "").Select(Function(s) Row.ToNum(s.Trim())).ToList()
    End Function

    Private Function Need(s As HashSet(Of Long), name As String) As HashSet(Of Long)
        If s Is Nothing Then Throw New Refusal("The search field " & name & " is empty.")
        Return s
    End Function

    ''' <summary>
    ''' Evaluates nodes joined by op nodes from left to right; Nothing when there is no operand.
    ''' </summary>
    Private Function Seq(c As Ctx, nodes As XmlNodeList, fld As String) As HashSet(Of Long)
        Dim res As HashSet(Of Long) = Nothing, op As String = "and"
        For Each n As XmlNode In nodes
            If n.NodeType <> XmlNodeType.Element Then Continue For
            If n.Name = "op" Then
                op = Attr(n, "val").ToLower()
                Continue For
            End If
            Dim s As HashSet(Of Long) = Item(c, n, fld)
            If res Is Nothing Then
                res = s
                If op = "not" Then res = c.Pick(Function(m) Not s.Contains(m.Num("id")))
            ElseIf op = "or" OrElse op = "," Then
                res.UnionWith(s)
            ElseIf op = "not" Then
                res.ExceptWith(s)
            Else
                res.IntersectWith(s)
            End If
            op = "and"
        Next
        Return res
    End Function

    Private Function Item(c As Ctx, n As XmlNode, fld As String) As HashSet(Of Long)
        Dim v As String = Attr(n, "val")
        Select Case n.Name
            Case "brk"
                If v <> "" AndAlso Cols(v) IsNot Nothing Then fld = v
                Return Need(Seq(c, n.ChildNodes, fld), If(v <> "", v, If(fld <> "", fld, "()")))
            Case "val"
                Return c.Pick(Test(c, fld, v, CInt(Row.ToNum(Attr(n, "cmp")))))
            Case "fct"
                Dim terms = n.SelectNodes(".//val").Cast(Of XmlNode).Select(Function(x) Attr(x, "val")).ToList()
                c.Words.AddRange(terms)
                Return c.Pick(Function(m) Cols(fld).Any(Function(col) Near(m.Str(col), terms)))
            Case "col"
                Return Column(c, n, v.ToLower(), fld)
        End Select
        Throw New Refusal("Unknown condition node " & n.Name & ".")
    End Function

    ''' <summary>
    ''' A col: member lists (memlst), result tables (resultset, resultcomp, nsts), segments (insgt), applicant
    ''' ids (assid + asslst), class ids (ipcid + ipclst), countries (cclst, with ccid as country ids), dates (d1, d2), a query as typed
    ''' (d1 of a text column) or its own terms.
    ''' </summary>
    Private Function Column(c As Ctx, n As XmlNode, col As String, fld As String) As HashSet(Of Long)
        Dim ids As List(Of Long) = Nothing
        Select Case col
            Case "memlst"
                ids = Nums(Attr(n, "memlst"))
            Case "resultset", "resultcomp", "nsts"
                ids = New List(Of Long)
                For Each t In Nums(Attr(n, "rstsetlst") & "," & Attr(n, "rstset") & "," & Attr(n, "nstslst"))
                    ids.AddRange(ResultSets.TabMembers(c.U, t))
                Next
            Case "insgt"
                ids = New List(Of Long)
                For Each s In Nums(Attr(n, "sgtlst"))
                    If (Segments.Rights(c.U, s) And 1) = 0 Then Throw New Refusal("No permission to read segment " & s & ".")
                    ids.AddRange(Db.Ids("SELECT memid FROM famsgt WHERE sgtid=?", s))
                Next
            Case "ipcid"
                Dim codes = Nums(Attr(n, "ipclst")).Select(Function(i) Db.First("SELECT code FROM ipcterm WHERE id=?", i)).Where(Function(x) x IsNot Nothing).Select(Function(x) Code(x.Str("code"), True)).ToList()
                Dim schemes = {"ipc", "cpc"}.Where(Function(s) Attr(n, s) = "1" OrElse (s = "ipc" AndAlso Attr(n, "cpc") <> "1")).ToList()
                Return c.Pick(Function(m) schemes.Any(Function(s) m.Str(s).Split(" "c).Any(Function(x) codes.Any(Function(re) re.IsMatch(Norm(x))))))
        End Select
        If ids IsNot Nothing Then
            Dim fams = If(Attr(n, "wholefam") = "1" OrElse Attr(n, "rstsetfamlst") = "1", c.Mems.Where(Function(m) ids.Contains(m.Num("id"))).Select(Function(m) m.Num("famid")).ToList(), New List(Of Long))
            Return c.Pick(Function(m) ids.Contains(m.Num("id")) OrElse fams.Contains(m.Num("famid")))
        End If
        Dim cf As String = If(Cols(col) IsNot Nothing AndAlso col <> "", col, fld)
        If cf = "" Then Throw New Refusal("Unknown search field " & col & ".")
        If col = "assid" AndAlso Attr(n, "asslst") <> "" Then
            Dim l = Nums(Attr(n, "asslst"))
            Return c.Pick(Function(m) m.Str("assid").Split(" "c).Any(Function(x) l.Contains(Row.ToNum(x))))
        End If
        If n.SelectNodes("*").Count > 0 Then Return Need(Seq(c, n.ChildNodes, cf), col)
        If Attr(n, "cclst") <> "" Then
            Dim l = Attr(n, "cclst").ToUpper().Split(","c).Select(Function(x) x.Trim()).ToList()
            If col = "ccid" Then l = l.Select(Function(x) Db.First("SELECT cc FROM country WHERE id=?", Row.ToNum(x))?.Str("cc")).ToList()
            Return c.Pick(Function(m) l.Contains(m.Str("cc").ToUpper()))
        End If
        If meDates.Contains(cf) AndAlso (Attr(n, "d1") & Attr(n, "d2")) <> "" Then
            Return c.Pick(Function(m) InPeriod(m.Str(cf), Row.ToNum(Attr(n, "cmp")), Attr(n, "d1"), Attr(n, "d2")))
        End If
        If Attr(n, "d1").Trim() <> "" Then Return Need(Seq(c, Parsed(Attr(n, "d1")).ChildNodes, cf), col)
        Throw New Refusal("The search field " & col & " is empty.")
    End Function

    ''' <summary>
    ''' What a term asks of a member in a field: dates compared by cmp, classes by code prefix, numbers and
    ''' applicant ids whole, legal status by its bits or names, everything else as words or a phrase.
    ''' </summary>
    Private Function Test(c As Ctx, fld As String, term As String, cmp As Integer) As Func(Of Row, Boolean)
        Dim cs() As String = Cols(fld)
        If cs Is Nothing Then Throw New Refusal("Unknown search field " & fld & ".")
        If term.Trim() = "" Then Throw New Refusal("The search field " & fld & " is empty.")
        If meDates.Contains(cs(0)) Then Return Function(m) InPeriod(m.Str(cs(0)), cmp, term, term)
        If cs(0) = "ls" Then
            Dim k As Integer = Array.FindIndex({"not specified", "published", "granted", "dead", "utility"}, Function(s) term.ToLower().StartsWith(s))
            Dim bits As Long = If(k >= 0, 1L << k, Row.ToNum(term))
            Return Function(m) (m.Num("ls") And bits) <> 0
        End If
        If {"ipc", "cpc", "docno", "appno", "assid"}.Contains(cs(0)) Then
            Dim re As Regex = Code(term, cs(0).EndsWith("pc"))
            Return Function(m) m.Str(cs(0)).Split(" "c).Any(Function(x) re.IsMatch(Norm(x)))
        End If
        If cs(0).StartsWith("n") Then c.Words.Add(term)
        Dim words = WordPatterns(term)
        If words.Count = 0 Then Throw New Refusal("The search field " & fld & " is empty.")
        Dim phrase As New Regex("(?<![\p{L}\p{N}])" & String.Join("[^\p{L}\p{N}]+", words) & "(?![\p{L}\p{N}])", RegexOptions.IgnoreCase)
        Return Function(m) cs.Any(Function(col) phrase.IsMatch(m.Str(col)))
    End Function

    ''' <summary>
    ''' The words of a term as patterns: * any letters, ? and _ one letter.
    ''' </summary>
    Private Function WordPatterns(term As String) As List(Of String)
        Return Regex.Matches(term.ToLower(), "[\p{L}\p{N}*?_]+").Cast(Of Match).Select(Function(w) Regex.Escape(w.Value).Replace("\*", "[\p{L}\p{N}]*").Replace("\?", "[\p{L}\p{N}]").Replace("_", "[\p{L}\p{N}]")).ToList()
    End Function

    Private Function Norm(s As String) As String
        Return Regex.Replace(s.ToUpper(), "[^A-Z0-9*?_]", "")
    End Function

    ''' <summary>
    ''' A code or number without blanks and punctuation, * ? _ as wildcards; a prefix for classes.
    ''' </summary>
    Private Function Code(term As String, prefix As Boolean) As Regex
        Return New Regex("^" & Regex.Escape(Norm(term)).Replace("\*", ".*").Replace("\?", ".").Replace("_", ".") & If(prefix, "", "$"))
    End Function

    ''' <summary>
    ''' Whether one of the dates (yyyyMMdd, blank separated) meets cmp (1 eq, 2 lt, 3 gt, 4 le, 5 ge, else
    ''' between) against d1 and d2; a bound of 0 is open.
    ''' </summary>
    Private Function InPeriod(dates As String, cmp As Long, d1 As String, d2 As String) As Boolean
        Dim day8 = Function(s As String) If(Regex.Replace(s, "\D", "").Length >= 8, Regex.Replace(s, "\D", "").Substring(0, 8), "")
        d1 = day8(d1) : d2 = day8(d2)
        For Each v In dates.Split(" "c).Select(day8).Where(Function(x) x <> "")
            Dim ok As Boolean
            Select Case cmp
                Case 1 : ok = v = d1
                Case 2 : ok = v < d1
                Case 3 : ok = v > d1
                Case 4 : ok = v <= d1
                Case 5 : ok = v >= d1
                Case Else : ok = (d1 = "" OrElse v >= d1) AndAlso (d2 = "" OrElse v <= d2)
            End Select
            If ok Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Whether every term occurs within 10 words of an occurrence of the first.
    ''' </summary>
    Private Function Near(text As String, terms As List(Of String)) As Boolean
        Dim words = Regex.Matches(text.ToLower(), "[\p{L}\p{N}]+").Cast(Of Match).Select(Function(w) w.Value).ToList()
        Dim pos = terms.Select(Function(t) New Regex("^" & String.Join("", WordPatterns(t).Take(1)) & "$")).Select(Function(re) Enumerable.Range(0, words.Count).Where(Function(i) re.IsMatch(words(i))).ToList()).ToList()
        Return terms.Count > 0 AndAlso pos(0).Any(Function(i) pos.All(Function(p) p.Any(Function(j) Math.Abs(i - j) <= 10)))
    End Function

    ''' <summary>
    ''' A query as the user typed it (words, "phrases", and/or/not, brackets) as condition nodes.
    ''' </summary>
    Private Function Parsed(q As String) As XmlElement
        Dim sb As New StringBuilder("<q>")
        For Each t As Match In Regex.Matches(q, """[^""]*""|[()]|[^\s()""]+")
            Dim s As String = t.Value.ToLower()
            If s = "(" OrElse s = ")" Then
                sb.Append(If(s = "(", "<brk>", "</brk>"))
            ElseIf s = "and" OrElse s = "or" OrElse s = "not" Then
                sb.Append("<op val=""" & s & """/>")
            Else
                sb.Append("<val val=""" & SecurityElement.Escape(s.Trim(""""c)) & """/>")
            End If
        Next
        Dim d As New XmlDocument()
        Try
            d.LoadXml(sb.Append("</q>").ToString())
        Catch ex As XmlException
            Throw New Refusal("The brackets of """ & q & """ do not match.")
        End Try
        Return d.DocumentElement
    End Function

    ''' <summary>
    ''' execSearch: &lt;Search&gt;&lt;cnd&gt;condition&lt;/cnd&gt; + the search block; answers the first par.cnt rows.
    ''' </summary>
    <Proc(ServerObject.Type.execSearch)>
    Public Function Find(r As Request) As String
        Dim c As New Ctx(r.User())
        Dim cnd As XmlNode = r.Root?.SelectSingleNode("cnd")
        If cnd Is Nothing OrElse cnd.SelectNodes("*").Count = 0 Then Throw New Refusal("The search condition is empty.")
        Return c.Reply(Need(Seq(c, cnd.ChildNodes, ""), "condition"), ResultSets.FirstCnt(r))
    End Function

    ''' <summary>
    ''' execPatNoSearch, execPatNoSearchOptExt: patlist[cc, dn, kd] (kd may be empty, dn may carry the
    ''' country); the members of the documents found in the order asked, all members of their families when
    ''' patSearchinfo.searchoptions is not 0; the numbers not found in Miss[CC, dno].
    ''' </summary>
    <Proc(ServerObject.Type.execPatNoSearch), Proc(ServerObject.Type.execPatNoSearchOptExt)>
    Public Function Numbers(r As Request) As String
        Dim u = r.User(), ids As New List(Of Long), miss As Answer = New Answer().Table("Miss")
        For Each p In r.Rows("patlist")
            Dim cc As String = p.Str("cc").Trim().ToUpper(), dn As String = Norm(p.Str("dn")), kd As String = p.Str("kd").Trim().ToUpper()
            Dim split As Match = Regex.Match(dn, "^([A-Z]{2})(\d.*)$")
            If cc = "" AndAlso split.Success Then cc = split.Groups(1).Value : dn = split.Groups(2).Value
            Dim found = Db.Ids("SELECT d.memid FROM doc d JOIN mem m ON m.id=d.memid WHERE (?='' OR m.cc=?) AND upper(d.docno)=? AND (?='' OR upper(d.kd)=?) ORDER BY d.memid", cc, cc, dn, kd, kd)
            If found.Count = 0 Then miss.Add("CC", p.Str("cc"), "dno", p.Str("dn"))
            ids.AddRange(found)
        Next
        If r.Item("patSearchinfo").Num("searchoptions") <> 0 Then ids = ResultSets.Families(ids)
        Dim tab As Long = Results.NewTable(u.Num("id"), ids)
        Return ResultSets.Merge(Results.Page(u, tab, 0, ResultSets.FirstCnt(r), False), miss.ToString())
    End Function

    ''' <summary>
    ''' SearchString: par.searchStr (a query as typed) in the full texts of the members memIds[id]; answers
    ''' all rows.
    ''' </summary>
    <Proc(ServerObject.Type.SearchString)>
    Public Function InMembers(r As Request) As String
        Dim c As New Ctx(r.User())
        Dim sel = r.Rows("memIds").ConvertAll(Function(x) x.Num("id"))
        Dim hits = Need(Seq(c, Parsed(r.Item("par").Str("searchStr")).ChildNodes, "ft"), "searchStr")
        hits.IntersectWith(sel)
        Return c.Reply(hits, -1)
    End Function

    ''' <summary>
    ''' supCitResults: par{svrtabid (or, with sel, the members selMemId[m]), cition (the documents citing them),
    ''' ordrCitation, cited (the documents they cite), ordrCited, fam, selmask} + the search block. A
    ''' level n follows the citations n steps; selmask picks the sources (bits 1 search report, 2 applicant,
    ''' 4 examination, 8 opposition, 16 third party; 0 all). The members of the citations found, without
    ''' the starting documents; whole families with fam.
    ''' </summary>
    <Proc(ServerObject.Type.supCitResults)>
    Public Function Citations(r As Request) As String
        Dim c As New Ctx(r.User()), p = r.Item("par"), mask As Long = p.Num("selmask")
        Dim start = If(p.Bool("sel"), r.Rows("selMemId").ConvertAll(Function(x) x.Num("m")), ResultSets.TabMembers(c.U, p.Num("svrtabid")))
        Dim docs As New HashSet(Of Long)(start.SelectMany(Function(m) Db.Ids("SELECT id FROM doc WHERE memid=?", m)))
        Dim found As New HashSet(Of Long)
        For Each way In {(p.Bool("cition"), p.Num("ordrCitation"), "docid FROM cit WHERE citdocid"), (p.Bool("cited"), p.Num("ordrCited"), "citdocid FROM cit WHERE docid")}
            Dim lvl As HashSet(Of Long) = docs
            For n As Long = 1 To If(way.Item1, Math.Max(1, way.Item2), 0)
                lvl = New HashSet(Of Long)(lvl.SelectMany(Function(d) Db.Ids("SELECT " & way.Item3 & "=? AND (?=0 OR src & ? <> 0)", d, mask, mask)))
                found.UnionWith(lvl)
            Next
        Next
        found.ExceptWith(docs)
        Dim mems As New HashSet(Of Long)(found.Select(Function(d) Db.Num("SELECT memid FROM doc WHERE id=?", d)))
        If p.Bool("fam") Then mems.UnionWith(ResultSets.Families(mems))
        Return c.Reply(mems, ResultSets.FirstCnt(r))
    End Function

    ''' <summary>
    ''' getWordListFromSearchField: WordListParams{srchword, limit}. The words of the full texts that match
    ''' srchword (* ? _ wildcards; without one, the words it begins), sorted, at most limit, as
    ''' WordList{wordResult = "n###" + per word its length in two digits and the word}.
    ''' </summary>
    <Proc(ServerObject.Type.getWordListFromSearchField)>
    Public Function Words(r As Request) As String
        r.User()
        Dim w = r.Item("WordListParams"), pat As String = w.Str("srchword").Trim().ToLower()
        If pat = "" Then Throw New Refusal("The search field is empty.")
        If pat.IndexOfAny("*?_".ToCharArray()) < 0 Then pat &= "*"
        Dim re As New Regex("^" & String.Join("", WordPatterns(pat)) & "$")
        Dim found As New SortedSet(Of String)(StringComparer.Ordinal)
        For Each f In Db.Rows("SELECT title || ' ' || abst || ' ' || clm || ' ' || dsc t FROM fam")
            For Each m As Match In Regex.Matches(f.Str("t").ToLower(), "(?<![\p{L}\p{N}])[\p{L}\p{N}]{1,99}(?![\p{L}\p{N}])")
                If re.IsMatch(m.Value) Then found.Add(m.Value)
            Next
        Next
        Dim lst = found.Take(CInt(Math.Min(If(w.Num("limit") > 0, w.Num("limit"), Integer.MaxValue), Integer.MaxValue))).ToList()
        Dim sb As New StringBuilder(lst.Count & "###")
        lst.ForEach(Sub(x) sb.Append(x.Length.ToString("00") & x))
        Return New Answer().Table("WordList").Add("wordResult", sb.ToString()).ToString()
    End Function

End Module
