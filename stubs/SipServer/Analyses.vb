' Stand-in for the patent server: analyses of a result table or a segment (SBOAnalyse) and the applicants behind applicant name variants (SBOApplicantTerms).

Public Module Analyses

    ''' <summary>
    ''' The year of a member's date by info.datetype (1 priority - also for 0 -, 2 application, 3 first
    ''' publication, 4 grant, 5 lapse).
    ''' </summary>
    Private ReadOnly meYear As String() = {"coalesce((SELECT min(dat) FROM prio WHERE famid=m.famid), m.filed)", "coalesce((SELECT min(dat) FROM prio WHERE famid=m.famid), m.filed)", "m.filed",
        "(SELECT min(pubdat) FROM doc WHERE memid=m.id)", "(SELECT min(dat) FROM ls WHERE memid=m.id AND rsorg IN (3, 4))", "(SELECT min(dat) FROM ls WHERE memid=m.id AND rsorg=5)"}

    ''' <summary>
    ''' SBOAnalyse: info{usrid, svrtabid, kind, bymem, datetype, from, to, sgtid, norm}. Counts the members
    ''' of memlist[mid]* (none: all of result table svrtabid), the families of famlist[fid, year]* or, for
    ''' kind sgt, the families in segment sgtid and its child segments. Answers ana[key, name, year, cnt]*,
    ''' most first: families (members with bymem) per ipc/cpc subclass (key: its ipcterm id), per app applicant (key: its first name
    ''' variant, named by it with norm), per cc member country, prio priority country, named country of
    ''' any family member, rs legal status (key: the status bit), sgt segment, ev evaluation value, per
    ''' year only in pat; fam lists the families (key) with their year. With from > 0 each count is per
    ''' year from .. to (0: no end) of the date by datetype, else year is 0.
    ''' </summary>
    <Proc(ServerObject.Type.SBOAnalyse)>
    Public Function Analyse(r As Request) As String
        Dim u = r.User(), i = r.Item("info")
        Dim kind As String = i.Str("kind").ToLower(), dt As Long = i.Num("datetype"), from As Long = i.Num("from"), [to] As Long = If(i.Num("to") > 0, i.Num("to"), 9999)
        Db.Exec("CREATE TEMP TABLE IF NOT EXISTS anaset(memid INT, famid INT, yr INT, grp INT)")
        Db.Exec("DELETE FROM anaset")
        Dim yr As String = "CAST(substr(" & meYear(If(dt >= 0 AndAlso dt < meYear.Length, CInt(dt), 0)) & ", 1, 4) AS INT)"
        If kind = "sgt" Then
            If Segments.Rights(u, i.Num("sgtid")) = 0 Then Throw New Refusal("Unknown segment " & i.Num("sgtid") & ".")
            Db.Exec("INSERT INTO anaset SELECT x.memid, x.famid, (SELECT " & yr & " FROM mem m WHERE m.id=x.memid), g.id FROM famsgt x JOIN sgt g ON g.id=x.sgtid WHERE g.treeid=? AND (g.id=? OR g.parid=?)", u("treeid"), i.Num("sgtid"), i.Num("sgtid"))
        ElseIf r.Rows("famlist").Count > 0 Then
            For Each f In r.Rows("famlist")
                Db.Exec("INSERT INTO anaset VALUES (0, ?, ?, 0)", f.Num("fid"), f.Num("year"))
            Next
        Else
            Dim ids As List(Of Long) = r.Rows("memlist").ConvertAll(Function(x) x.Num("mid"))
            If ids.Count = 0 Then
                Dim tab As Long = i.Num("svrtabid")
                If Db.Num("SELECT count(*) FROM rtab WHERE id=? AND (usrid=? OR id IN (SELECT tabid FROM rtabpub WHERE usrid=? AND pms>0))", tab, u("id"), u("id")) = 0 Then Throw New Refusal("Unknown result table " & tab & ".")
                ids = Db.Ids("SELECT memid FROM rtabmem WHERE tabid=?", tab)
            End If
            For Each id In ids
                Db.Exec("INSERT INTO anaset SELECT m.id, m.famid, " & yr & ", 0 FROM mem m WHERE m.id=?", id)
            Next
        End If
        Dim y As String = If(from > 0, "s.yr", "0"), c As String = If(i.Bool("bymem"), "s.memid", "s.famid")
        Dim sql As String
        Select Case kind
            Case "ipc", "cpc"
                sql = "SELECT (SELECT id FROM ipcterm WHERE code=substr(x.code, 1, 4)) key, substr(x.code, 1, 4) name, " & y & " year, count(DISTINCT " & c & ") cnt FROM anaset s JOIN cls x ON x.famid=s.famid AND x.typ='" & kind.ToUpper() & "'"
            Case "app"
                sql = "SELECT t.id key, " & If(i.Bool("norm"), "t.term", "a.name") & " name, " & y & " year, count(DISTINCT " & c & ") cnt FROM anaset s JOIN famass x ON x.famid=s.famid JOIN ass a ON a.id=x.assid " &
                      "JOIN assterm t ON t.id=(SELECT min(id) FROM assterm WHERE assid=a.id)"
            Case "cc"
                sql = "SELECT 0 key, m.cc name, " & y & " year, count(DISTINCT " & c & ") cnt FROM anaset s JOIN mem m ON m.id=s.memid"
            Case "prio"
                sql = "SELECT 0 key, p.cc name, " & y & " year, count(DISTINCT " & c & ") cnt FROM anaset s JOIN prio p ON p.famid=s.famid"
            Case "named"
                sql = "SELECT 0 key, m.cc name, " & y & " year, count(DISTINCT " & c & ") cnt FROM anaset s JOIN mem m ON m.famid=s.famid"
            Case "rs"
                sql = "SELECT x.murs key, CASE x.murs WHEN 2 THEN 'published' WHEN 4 THEN 'granted' WHEN 8 THEN 'dead' WHEN 16 THEN 'utility model' ELSE 'not specified' END name, " & y & " year, count(DISTINCT " & c & ") cnt FROM anaset s JOIN memrow x ON x.memId=s.memid"
            Case "sgt"
                sql = "SELECT s.grp key, (SELECT txt FROM sgt WHERE id=s.grp) name, " & y & " year, count(DISTINCT " & c & ") cnt FROM anaset s"
            Case "pat"
                sql = "SELECT 0 key, '' name, s.yr year, count(DISTINCT " & c & ") cnt FROM anaset s"
            Case "fam"
                sql = "SELECT s.famid key, '' name, min(s.yr) year, 1 cnt FROM anaset s" & If(from > 0, " WHERE s.yr BETWEEN " & from & " AND " & [to], "") & " GROUP BY s.famid ORDER BY s.famid"
                Return New Answer().Query("ana", sql).ToString()
            Case "ev"
                If Db.Num("SELECT count(*) FROM sqlite_master WHERE name='famev'") = 0 Then Throw New Refusal("No evaluations of families are stored.")
                sql = "SELECT v.id key, v.name name, " & y & " year, count(DISTINCT s.famid) cnt FROM anaset s JOIN famev x ON x.famid=s.famid JOIN evval v ON v.id=x.valid"
            Case Else
                Throw New Refusal("Unknown analysis " & kind & ".")
        End Select
        If from > 0 Then sql &= " WHERE s.yr BETWEEN " & from & " AND " & [to]
        Return New Answer().Query("ana", sql & " GROUP BY 1, 2, 3 ORDER BY 4 DESC, 2, 3").ToString()
    End Function

    ''' <summary>
    ''' SBOApplicantTerms (public data, for any caller): atlist[atid]*. Answers ass[atid, auid, name, terms]* for the known
    ''' name variants: the applicant they belong to and all its name variants joined with "; ".
    ''' </summary>
    <Proc(ServerObject.Type.SBOApplicantTerms)>
    Public Function Terms(r As Request) As String
        Dim a As Answer = New Answer().Table("ass")
        For Each x In r.Rows("atlist")
            Dim t = Db.First("SELECT t.id atid, a.id auid, a.name, (SELECT group_concat(term, '; ') FROM assterm WHERE assid=a.id) terms FROM assterm t JOIN ass a ON a.id=t.assid WHERE t.id=?", x.Num("atid"))
            If t IsNot Nothing Then a.AddRow(t)
        Next
        Return a.ToString()
    End Function

End Module
