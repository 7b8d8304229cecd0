' Stand-in for the patent server: the public segment tree - listing, members, add/move/delete, assignment, notification, details.

Public Module Segments

    ''' <summary>
    ''' The user's rights on a segment of the user's network (bits 1 read, 2 assign, 4 write, 8 admin): 31
    ''' for a super admin, 15 in the user's own folder and below it, else the highest entry of the user or
    ''' the user's groups on the segment or, when it has none, on its parent.
    ''' </summary>
    Public Function Rights(u As Row, sgtId As Long) As Long
        Dim s = Db.First("SELECT parid, owner FROM sgt WHERE id=? AND treeid=?", sgtId, u("treeid"))
        If s Is Nothing Then Return 0
        If u.Num("superadmin") = 1 Then Return 31
        If s.Num("owner") = u.Num("id") Then Return 15
        Dim p = Db.First("SELECT max(pms) pms FROM sgtpms WHERE sgtid=? AND (usrid=? OR grpid IN (SELECT grpid FROM grpusr WHERE usrid=?))", sgtId, u("id"), u("id"))
        If p.Str("pms") <> "" Then Return p.Num("pms")
        Return Rights(u, s.Num("parid"))
    End Function

    ''' <summary>
    ''' Refuses unless the segment is in the user's network and the user has the rights bits (0: none).
    ''' </summary>
    Private Sub Need(u As Row, sgtId As Long, bits As Long, what As String)
        If Db.Num("SELECT count(*) FROM sgt WHERE id=? AND treeid=?", sgtId, u("treeid")) = 0 Then Throw New Refusal("Unknown segment " & sgtId & ".")
        If (Rights(u, sgtId) And bits) <> bits Then Throw New Refusal("No permission to " & what & " segment " & sgtId & ".")
    End Sub

    Private Sub Touch(u As Row, sgtId As Long)
        Db.Exec("UPDATE sgt SET lmoduid=?, lmodtme=? WHERE id=?", u("id"), Db.Now14(), sgtId)
    End Sub

    ''' <summary>
    ''' The number of families in segments, as sgt[id, famcnt].
    ''' </summary>
    Private Function Counts(ids As IEnumerable(Of Long)) As String
        Dim a As Answer = New Answer().Table("sgt")
        For Each id In ids.Distinct()
            a.Add("id", id, "famcnt", Db.Num("SELECT count(DISTINCT famid) FROM famsgt WHERE sgtid=?", id))
        Next
        Return a.ToString()
    End Function

    ''' <summary>
    ''' InGetSgtTree: info{usrid, fstsgtid, lvlcnt, misspar, ignorepms}. The segments from fstsgtid down
    ''' lvlcnt levels (0/0: the whole tree) that the user may read (all with ignorepms) in sgt, pms -101
    ''' for the user's own folder; with misspar, their parents the user may not read in missSgt (pms -1001).
    ''' </summary>
    <Proc(ServerObject.Type.InGetSgtTree)>
    Public Function Tree(r As Request) As String
        Dim u = r.User(), i = r.Item("info")
        Dim segs As New Dictionary(Of Long, Row)
        For Each s In Db.Rows("SELECT id, parid, 0 pms, txt, dsc, (SELECT count(DISTINCT famid) FROM famsgt WHERE sgtid=s.id) famcnt, lmoduid, lmodtme, cmt, srchid srchId, fltid FilterId, " &
                              "(SELECT count(*) FROM sgtsel WHERE sgtid=s.id AND usrid=?) isObs, owner FROM sgt s WHERE treeid=? ORDER BY id", u("id"), u("treeid"))
            segs.Add(s.Num("id"), s)
        Next
        Dim shown As New List(Of Row), miss As New List(Of Row)
        For Each s In segs.Values
            If Not Below(segs, s.Num("id"), i.Num("fstsgtid"), i.Num("lvlcnt")) Then Continue For
            Dim pms As Long = Rights(u, s.Num("id"))
            If pms = 0 AndAlso Not i.Bool("ignorepms") Then Continue For
            s("pms") = If(s.Num("owner") = u.Num("id"), -101, pms)
            shown.Add(s)
        Next
        For Each s In If(i.Bool("misspar"), shown.ToArray(), New Row() {})
            Dim p As Long = s.Num("parid")
            While segs.ContainsKey(p) AndAlso Not shown.Contains(segs(p)) AndAlso Not miss.Contains(segs(p))
                segs(p)("pms") = -1001
                miss.Add(segs(p))
                p = segs(p).Num("parid")
            End While
        Next
        Dim a As New Answer()
        a.Table("info").Add("issuperadmin", u.Num("superadmin") = 1, "notRelId", Db.Num("SELECT id FROM sgt WHERE treeid=? AND notrel=1", u("treeid")))
        For Each part In {("sgt", shown), ("missSgt", miss)}
            a.Table(part.Item1)
            For Each s In part.Item2
                s.Remove("owner")
                a.AddRow(s)
            Next
        Next
        Return a.ToString()
    End Function

    ''' <summary>
    ''' Whether a segment is first or lies at most lvl levels below it (lvl 0: any depth; first 0: always).
    ''' </summary>
    Private Function Below(segs As Dictionary(Of Long, Row), id As Long, first As Long, lvl As Long) As Boolean
        If first <= 0 Then Return True
        Dim n As Long = 0
        While segs.ContainsKey(id)
            If id = first Then Return lvl <= 0 OrElse n <= lvl
            id = segs(id).Num("parid")
            n += 1
        End While
        Return False
    End Function

    ''' <summary>
    ''' InGetPatLstFromSgt: info{usrid, sgtid, ignorepms}. The members assigned to the segment as a standard
    ''' search answer (a new result table).
    ''' </summary>
    <Proc(ServerObject.Type.InGetPatLstFromSgt)>
    Public Function Members(r As Request) As String
        Dim u = r.User(), i = r.Item("info")
        Need(u, i.Num("sgtid"), If(i.Bool("ignorepms"), 0, 1), "read")
        Dim id As Long = Results.NewTable(u.Num("id"), Db.Ids("SELECT memid FROM famsgt WHERE sgtid=? ORDER BY lmod, rowid", i.Num("sgtid")))
        Return Results.Page(u, id, 0, -1, False)
    End Function

    ''' <summary>
    ''' Raw 51: famsgt[s, m] assigns members (and with them their families) to segments; needs the assign right.
    ''' </summary>
    <Proc(ServerObject.Type.assignMemsToSegment)>
    Public Function Assign(r As Request) As String
        Dim u = r.User(), rows = r.Rows("famsgt")
        For Each x In rows
            Need(u, x.Num("s"), 2, "assign to")
            If Db.Num("SELECT count(*) FROM mem WHERE id=?", x.Num("m")) = 0 Then Throw New Refusal("Unknown member " & x.Num("m") & ".")
        Next
        For Each x In rows
            Db.Exec("INSERT INTO famsgt SELECT ?, famid, id, ?, ? FROM mem WHERE id=? AND id NOT IN (SELECT memid FROM famsgt WHERE sgtid=?)", x.Num("s"), u("id"), Db.Now14(), x.Num("m"), x.Num("s"))
            Touch(u, x.Num("s"))
        Next
        Return Counts(rows.ConvertAll(Function(x) x.Num("s")))
    End Function

    ''' <summary>
    ''' Raw 63: info{usrid, sgtid} + famidlst[fid] removes families from a segment; needs the assign right.
    ''' </summary>
    <Proc(ServerObject.Type.removeFamsFromSegment)>
    Public Function Remove(r As Request) As String
        Dim u = r.User(), id As Long = r.Item("info").Num("sgtid")
        Need(u, id, 2, "remove from")
        For Each x In r.Rows("famidlst")
            Db.Exec("DELETE FROM famsgt WHERE sgtid=? AND famid=?", id, x.Num("fid"))
        Next
        Touch(u, id)
        Return Counts({id})
    End Function

    ''' <summary>
    ''' InAddSgtTree: newsgt{parid, id, txt, dsc, cmt}. An id of the network moves and renames that segment,
    ''' any other id creates one; both need the write right on the parent (top level: super admin only).
    ''' Answers newsgt{newid, newparid}.
    ''' </summary>
    <Proc(ServerObject.Type.InAddSgtTree)>
    Public Function AddOrMove(r As Request) As String
        Dim u = r.User(), n = r.Item("newsgt")
        Dim id As Long = n.Num("id"), parId As Long = n.Num("parid")
        If parId > 0 Then
            Need(u, parId, 4, "add to")
        ElseIf u.Num("superadmin") <> 1 Then
            Throw New Refusal("Only an administrator may add top-level segments.")
        End If
        If Db.Num("SELECT count(*) FROM sgt WHERE id=? AND treeid=?", id, u("treeid")) > 0 Then
            Need(u, id, 4, "move")
            Dim p As Long = parId
            While p > 0
                If p = id Then Throw New Refusal("A segment cannot be moved below itself.")
                p = Db.Num("SELECT parid FROM sgt WHERE id=?", p)
            End While
            Db.Exec("UPDATE sgt SET parid=?, txt=?, dsc=?, cmt=? WHERE id=?", parId, n.Str("txt"), n.Str("dsc"), n.Str("cmt"), id)
        Else
            id = Math.Max(Db.Num("SELECT max(id) FROM sgt"), 100000000) + 1
            Db.Exec("INSERT INTO sgt(id, parid, treeid, txt, dsc, cmt, cruid, crtme) VALUES (?, ?, ?, ?, ?, ?, ?, ?)", id, parId, u("treeid"), n.Str("txt"), n.Str("dsc"), n.Str("cmt"), u("id"), Db.Now14())
        End If
        Touch(u, id)
        Return New Answer().Table("newsgt").Add("newid", id, "newparid", parId).ToString()
    End Function

    ''' <summary>
    ''' InDelSgtTree: info{usrid, sgtid} deletes a segment and everything below it; needs the write right.
    ''' Answers sgt[id] of the deleted segments.
    ''' </summary>
    <Proc(ServerObject.Type.InDelSgtTree)>
    Public Function Delete(r As Request) As String
        Dim u = r.User(), ids As New List(Of Long) From {r.Item("info").Num("sgtid")}
        Need(u, ids(0), 4, "delete")
        Dim a As Answer = New Answer().Table("sgt")
        Dim n As Integer = 0
        While n < ids.Count
            ids.AddRange(Db.Ids("SELECT id FROM sgt WHERE parid=?", ids(n)))
            For Each t In {"famsgt", "sgtpms", "sgtsel", "sgtntfy"}
                Db.Exec("DELETE FROM " & t & " WHERE sgtid=?", ids(n))
            Next
            Db.Exec("DELETE FROM sgt WHERE id=?", ids(n))
            a.Add("id", ids(n))
            n += 1
        End While
        Return a.ToString()
    End Function

    ''' <summary>
    ''' InNtfyOnSgtAss: info{usrid, sgtid, ntfyproc, ntfy, prd}; "set" stores the user's e-mail notification
    ''' for the segment. Both answer result{ntfy, prd}.
    ''' </summary>
    <Proc(ServerObject.Type.InNtfyOnSgtAss)>
    Public Function Notify(r As Request) As String
        Dim u = r.User(), i = r.Item("info"), id As Long = i.Num("sgtid")
        Need(u, id, 1, "read")
        If i.Str("ntfyproc") = "set" Then
            Db.Exec("DELETE FROM sgtntfy WHERE sgtid=? AND usrid=?", id, u("id"))
            Db.Exec("INSERT INTO sgtntfy VALUES (?, ?, ?, ?)", id, u("id"), If(i.Bool("ntfy"), 1, 0), i.Num("prd"))
        End If
        Dim n As Row = If(Db.First("SELECT ntfy, prd FROM sgtntfy WHERE sgtid=? AND usrid=?", id, u("id")), New Row())
        Return New Answer().Table("result").Add("ntfy", n.Num("ntfy") = 1, "prd", n.Num("prd")).ToString()
    End Function

    ''' <summary>
    ''' InSgtDetail: info{usrid, pw, sgtid, procid}. procid 1 answers the users who may read the segment
    ''' (usr), its observers (selusr), the network's filters (fltnet) and its standard filter (sgt). procid 2
    ''' applies sgt{dtlchg: title, cmt, dsc; stdfltchg: stdfltid; srchchg: srchid} (changes need the write
    ''' right) and, with usrchg, sgtsel{issel, usrid, emailflag, fltid} (another user's needs admin);
    ''' answers result{return=ok}.
    ''' </summary>
    <Proc(ServerObject.Type.InSgtDetail)>
    Public Function Detail(r As Request) As String
        Dim u = r.User(), id As Long = r.Item("info").Num("sgtid")
        Need(u, id, 1, "read")
        Dim a As New Answer()
        If r.Item("info").Num("procid") = 2 Then
            Dim s = r.Item("sgt"), sel = r.Item("sgtsel")
            Dim c = Db.First("SELECT txt, cmt, dsc, fltid, srchid FROM sgt WHERE id=?", id)
            If s.Num("dtlchg") = 1 Then
                c("txt") = s.Str("title") : c("cmt") = s.Str("cmt") : c("dsc") = s.Str("dsc")
            End If
            If s.Num("stdfltchg") = 1 Then c("fltid") = Math.Max(s.Num("stdfltid"), 0)
            If s.Num("srchchg") = 1 Then c("srchid") = s.Num("srchid")
            Dim v() As Object = {c("txt"), c("cmt"), c("dsc"), c("fltid"), c("srchid"), id}
            If Db.Num("SELECT count(*) FROM sgt WHERE txt=? AND cmt=? AND dsc=? AND fltid=? AND srchid=? AND id=?", v) = 0 Then
                Need(u, id, 4, "change")
                Db.Exec("UPDATE sgt SET txt=?, cmt=?, dsc=?, fltid=?, srchid=? WHERE id=?", v)
                Touch(u, id)
            End If
            If s.Num("usrchg") = 1 AndAlso sel.Num("chg") = 1 Then
                If sel.Num("usrid") <> u.Num("id") Then Need(u, id, 8, "set the observers of")
                Db.Exec("DELETE FROM sgtsel WHERE sgtid=? AND usrid=?", id, sel.Num("usrid"))
                If sel.Num("issel") = 1 Then Db.Exec("INSERT INTO sgtsel VALUES (?, ?, ?, ?)", id, sel.Num("usrid"), sel.Num("emailflag"), sel.Num("fltid"))
            End If
            Return a.Table("result").Add("return", "ok").ToString()
        End If
        a.Table("usr")
        For Each x In Db.Rows("SELECT * FROM usr WHERE treeid=? ORDER BY id", u("treeid"))
            If Rights(x, id) > 0 Then a.Add("usrId", x("id"), "usrNme", x("nme"), "email", x("email"), "nme", x("lnme"), "preNme", x("prenme"))
        Next
        Return a.Query("selusr", "SELECT usrid, emailflag FROM sgtsel WHERE sgtid=? ORDER BY usrid", id) _
            .Query("fltnet", "SELECT id filterid, name FROM flt WHERE treeid=? ORDER BY id", u("treeid")) _
            .Query("sgt", "SELECT fltid stdfltid FROM sgt WHERE id=?", id).ToString()
    End Function

End Module
