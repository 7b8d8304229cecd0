' Stand-in for the patent server: downloads - what a download brings (orderfampre), bibliographic data in the staging format QuickXml imports (documentdetail), full texts (pattextClmDsc) and the CSV export (downloadCSV).
Imports System.Security
Imports System.Text.RegularExpressions

Public Module Download

    Private Const MEMS As String = " m.id IN (SELECT id FROM dlmem)"
    Private Const DOCS As String = " FROM doc d JOIN mem m ON m.id=d.memid JOIN fam f ON f.id=m.famid WHERE"
    Private Const IPCS As String = " FROM ipcterm t WHERE EXISTS (SELECT 1 FROM cls c JOIN mem m ON m.famid=c.famid WHERE c.typ='IPC' AND (c.code=t.code OR substr(c.code, 1, 4)=t.code) AND" & MEMS & ")"
    Private Const TEXTS As String = DOCS & " d.id IN (SELECT id FROM dldoc)"

    ''' <summary>
    ''' Per entity of the client's download mapping (QuickXml DownLd.sql) the query of its rows for the members in
    ''' dlmem (the documents in dldoc for the full texts), one column per attribute; the first column is the
    ''' entity's key and always goes along. incmt takes the network id.
    ''' </summary>
    Private ReadOnly meEntities As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
        {"frel", "SELECT famid frfid, id frmid FROM mem m WHERE" & MEMS},
        {"fmrelall", "SELECT y.famid frafid, y.id framid FROM mem y JOIN mem m ON m.famid=y.famid WHERE" & MEMS},
        {"docrel", "SELECT d.id drdid, m.id drmid, m.cc drcc, d.docno drdn, d.kd drkd" & DOCS & MEMS},
        {"bib", "SELECT d.id bdid, m.appno ban, m.filed bf" & DOCS & MEMS},
        {"title", "SELECT d.id tdid, d.lg tlg, f.title tt" & DOCS & MEMS},
        {"abst", "SELECT d.id adid, d.lg alg, f.abst abst" & DOCS & MEMS},
        {"mem", "SELECT id mmid, vsn mvsn FROM mem m WHERE" & MEMS},
        {"ipc", "SELECT d.id icd, t.id ici, CASE WHEN c.rowid=(SELECT min(rowid) FROM cls WHERE famid=m.famid AND typ='IPC') THEN 1 ELSE 0 END ict" &
            DOCS.Replace(" WHERE", " JOIN cls c ON c.famid=m.famid AND c.typ='IPC' JOIN ipcterm t ON t.code=c.code WHERE") & MEMS},
        {"ipcterm", "SELECT t.id itid, t.code ittxt" & IPCS},
        {"ipchry", "SELECT t.id ihid, coalesce((SELECT id FROM ipcterm WHERE code=substr(t.code, 1, 4) AND id<>t.id), 100000) ihpid" & IPCS},
        {"ass", "SELECT x.assid asaid, d.id asdid" & DOCS.Replace(" WHERE", " JOIN famass x ON x.famid=m.famid WHERE") & MEMS},
        {"inv", "SELECT x.invid ivid, d.id ivdid" & DOCS.Replace(" WHERE", " JOIN faminv x ON x.famid=m.famid WHERE") & MEMS},
        {"assuni", "SELECT id auaid, name auname FROM ass WHERE id IN (SELECT x.assid FROM famass x JOIN mem m ON m.famid=x.famid WHERE" & MEMS & ")"},
        {"invuni", "SELECT id iuid, name iuname FROM inv WHERE id IN (SELECT x.invid FROM faminv x JOIN mem m ON m.famid=x.famid WHERE" & MEMS & ")"},
        {"prio", "SELECT m.id pmid, p.cc pcc, p.no pno, p.dat pdte FROM prio p JOIN mem m ON m.famid=p.famid WHERE" & MEMS},
        {"prs", "SELECT memid psmid, code pscde, dat psdte FROM ls m WHERE memid IN (SELECT id FROM dlmem)"},
        {"rs", "SELECT id rsmid, (SELECT rsorg FROM ls WHERE memid=m.id ORDER BY dat DESC LIMIT 1) rsorg, filed rsf FROM mem m WHERE" & MEMS},
        {"incmt", "SELECT famid icmfid, cmt icmcmt, lmod icmlm FROM famcmt c WHERE treeid=? AND rowid=(SELECT max(rowid) FROM famcmt WHERE famid=c.famid AND treeid=c.treeid) " &
            "AND famid IN (SELECT famid FROM mem m WHERE" & MEMS & ")"},
        {"priodat", "SELECT famid pdfid, min(dat) pd FROM prio WHERE famid IN (SELECT famid FROM mem m WHERE" & MEMS & ") GROUP BY famid"},
        {"clm", "SELECT d.id cdid, d.lg lg, f.clm clm" & TEXTS},
        {"dsc", "SELECT d.id ddid, d.lg lg, f.dsc dsc" & TEXTS},
        {"abst2", "SELECT d.id a2did, d.lg lg, f.abst abst" & TEXTS}}

    Private Function Day8(s As String) As String
        Return s.Substring(0, Math.Min(8, s.Length))
    End Function

    ''' <summary>
    ''' Whether a country passes info's country filter (withccflt, ccflt: country codes in any separation).
    ''' </summary>
    Private Function CcOk(i As Row, cc As String) As Boolean
        Return Not i.Bool("withccflt") OrElse i.Str("ccflt").Trim() = "" OrElse Regex.Split(i.Str("ccflt").ToUpper(), "[^A-Z]+").Contains(cc.ToUpper())
    End Function

    ''' <summary>
    ''' The entities of SelectList[tab] with the attributes their tables [val] name, in the old staging layout
    ''' (&lt;entity&gt;&lt;Row attribute="value"/&gt;), repeated rows once; memmiss lists the ids given,
    ''' legal-status entities come only with info.legstat, abstracts only with info.withabst.
    ''' </summary>
    Private Function Staging(r As Request, u As Row, miss As List(Of Long)) As String
        Dim i = r.Item("info"), sb As New StringBuilder("<SipRoot>"), sql As String = Nothing
        For Each s In r.Rows("SelectList")
            Dim ety As String = s.Str("tab")
            If ety.ToLower() = "memmiss" AndAlso i.Bool("memmiss") Then
                sb.Append("<" & ety & ">" & String.Concat(miss.Select(Function(m) "<Row mid=""" & m & """/>")) & "</" & ety & ">")
            End If
            If Not meEntities.TryGetValue(ety, sql) OrElse ({"prs", "rs"}.Contains(ety.ToLower()) AndAlso Not i.Bool("legstat")) OrElse (ety.ToLower() = "abst" AndAlso Not i.Bool("withabst")) Then Continue For
            Dim want = r.Rows(ety).ConvertAll(Function(v) v.Str("val").ToLower())
            Dim seen As New HashSet(Of String)
            sb.Append("<" & ety & ">")
            For Each x In Db.Rows(sql, If(sql.Contains("?"), {u("treeid")}, {}))
                Dim row As String = "<Row" & String.Concat(x.Where(Function(kv, n) kv.Value IsNot Nothing AndAlso (n = 0 OrElse want.Contains(kv.Key.ToLower()))).Select(
                    Function(kv) " " & kv.Key & "=""" & SecurityElement.Escape(Convert.ToString(kv.Value, Globalization.CultureInfo.InvariantCulture)) & """")) & "/>"
                If seen.Add(row) Then sb.Append(row)
            Next
            sb.Append("</" & ety & ">")
        Next
        Return sb.Append("</SipRoot>").ToString()
    End Function

    ''' <summary>
    ''' orderfampre: memlist[mid, lmod] + info{isfamily, withccflt, ccflt}; memlst[fid, mid, lmod (server
    ''' version)] of the members to load (newer than lmod, or without one) or, with isfamily, of every member
    ''' of their families; result{balance (the user's download credit), famcnt}.
    ''' </summary>
    <Proc(ServerObject.Type.orderfampre)>
    Public Function Order(r As Request) As String
        Dim u = r.User(), i = r.Item("info"), a As Answer = New Answer().Table("memlst")
        Dim fams As New HashSet(Of Long), seen As New HashSet(Of Long)
        For Each x In r.Rows("memlist")
            Dim sql As String = If(i.Bool("isfamily"), "SELECT famid, id, vsn, cc FROM mem WHERE famid=(SELECT famid FROM mem WHERE id=?) ORDER BY id", "SELECT famid, id, vsn, cc FROM mem WHERE id=?")
            For Each m In Db.Rows(sql, x.Num("mid"))
                If Not CcOk(i, m.Str("cc")) OrElse Not (i.Bool("isfamily") OrElse x.Str("lmod") = "" OrElse m.Str("vsn") > Day8(x.Str("lmod"))) OrElse Not seen.Add(m.Num("id")) Then Continue For
                a.Add("fid", m("famid"), "mid", m("id"), "lmod", m("vsn"))
                fams.Add(m.Num("famid"))
            Next
        Next
        Return a.Table("result").Add("balance", u("balance"), "famcnt", fams.Count).ToString()
    End Function

    ''' <summary>
    ''' documentdetail: memlist[mid, lmod, freelsupd, lsdte] + info + SelectList and the attribute tables.
    ''' A member is loaded when it has no lmod or a newer version, or with freelsupd a legal-status event
    ''' after lsdte; the others and unknown ones go into memmiss. Every member loaded with new data costs one
    ''' unit of the user's download credit; the download is refused when the credit does not cover it.
    ''' </summary>
    <Proc(ServerObject.Type.documentdetail)>
    Public Function BibData(r As Request) As String
        Dim u = r.User(), i = r.Item("info"), miss As New List(Of Long), cost As Long = 0
        Db.Exec("CREATE TEMP TABLE IF NOT EXISTS dlmem(id INTEGER)")
        Db.Exec("DELETE FROM dlmem")
        For Each x In r.Rows("memlist")
            Dim m = Db.First("SELECT id, cc, vsn, (SELECT max(dat) FROM ls WHERE memid=mem.id) lsdat FROM mem WHERE id=?", x.Num("mid"))
            Dim newer As Boolean = m IsNot Nothing AndAlso (x.Str("lmod") = "" OrElse m.Str("vsn") > Day8(x.Str("lmod")))
            If m Is Nothing OrElse Not CcOk(i, m.Str("cc")) OrElse Not (newer OrElse (x.Bool("freelsupd") AndAlso m.Str("lsdat") > Day8(x.Str("lsdte")))) Then
                miss.Add(x.Num("mid"))
                Continue For
            End If
            If newer Then cost += 1
            Db.Exec("INSERT INTO dlmem VALUES (?)", m("id"))
        Next
        If cost > u.Num("balance") Then Throw New Refusal("Your download credit of " & u.Num("balance") & " members does not cover " & cost & " members.")
        Db.Exec("UPDATE usr SET balance=balance-? WHERE id=?", cost, u("id"))
        Return Staging(r, u, miss)
    End Function

    ''' <summary>
    ''' pattextClmDsc: doclist[did] + SelectList (clm, dsc, abst2) and their attribute tables; per document its
    ''' claims (cdid), description (ddid) and abstract (a2did) with the language lg.
    ''' </summary>
    <Proc(ServerObject.Type.pattextClmDsc)>
    Public Function FullText(r As Request) As String
        Dim u = r.User()
        Db.Exec("CREATE TEMP TABLE IF NOT EXISTS dldoc(id INTEGER)")
        Db.Exec("DELETE FROM dldoc")
        For Each x In r.Rows("doclist")
            Db.Exec("INSERT INTO dldoc VALUES (?)", x.Num("did"))
        Next
        Return Staging(r, u, Nothing)
    End Function

    ''' <summary>
    ''' downloadCSV: info{complRes (all of svrTabId, else memlist[mid]), separator, addfld, docid, excellink,
    ''' appendexcellink}. One line per member without a header: [document id], patent number, publication
    ''' date, title, applicants, inventors, [the network's additional fields], link to the document viewer
    ''' (as a formula excellink(...) with appendexcellink); with addfld the field names and §||||§ come first.
    ''' </summary>
    <Proc(ServerObject.Type.downloadCSV)>
    Public Function Csv(r As Request) As String
        Dim u = r.User(), i = r.Item("info"), sep As String = If(i.Str("separator") = "", ",", i.Str("separator"))
        Dim q = Function(s As String) """" & s.Replace("""", """""") & """"
        Dim ids = If(i.Bool("complRes"), ResultSets.TabMembers(u, i.Num("svrTabId")), r.Rows("memlist").ConvertAll(Function(x) x.Num("mid")))
        Dim flds = If(i.Bool("addfld"), Db.Rows("SELECT id, name FROM addfld WHERE treeid=? ORDER BY id", u("treeid")), New List(Of Row))
        Dim sb As New StringBuilder(If(flds.Count > 0, String.Join(sep, flds.ConvertAll(Function(f) q(f.Str("name")))) & "§||||§", ""))
        For Each id In ids
            Dim m = Db.First("SELECT r.docId, trim(r.CC || ' ' || r.DocNo || ' ' || coalesce(r.KD, '')) pn, d.pubdat, r.muTitle, r.muAss, r.muInv FROM memrow r JOIN doc d ON d.id=r.docId WHERE r.memId=?", id)
            If m Is Nothing Then Continue For
            Dim cells As New List(Of String)
            If i.Bool("docid") Then cells.Add(m.Str("docId"))
            cells.AddRange({q(m.Str("pn")), q(Regex.Replace(m.Str("pubdat"), "^(\d{4})(\d\d)(\d\d)$", "$1-$2-$3")), q(m.Str("muTitle")), q(m.Str("muAss")), q(m.Str("muInv"))})
            For Each f In flds
                Dim v = Db.First("SELECT value FROM addfldval WHERE fldid=? AND docid IN (SELECT id FROM doc WHERE memid=?) ORDER BY docid DESC", f("id"), id)
                cells.Add(q(If(v Is Nothing, "", v.Str("value"))))
            Next
            Dim url As String = "http://www.docviewer.example/13_Data/PatentViewer.aspx?typ=1&ff=&m=" & id
            cells.Add(q(If(i.Bool("appendexcellink"), "=" & If(i.Str("excellink") = "", "HYPERLINK", i.Str("excellink")) & "(""" & url & """)", url)))
            sb.Append(String.Join(sep, cells) & vbLf)
        Next
        Return sb.ToString()
    End Function

End Module
