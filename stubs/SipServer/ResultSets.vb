' Stand-in for the patent server: result tables - combining two, their member ids, and sharing them with other users.

''' <summary>
''' A table is read by its owner and by the users it is shared with (rtabpub, pms 2 write, 1 read, -1 none).
''' </summary>
Public Module ResultSets

    ''' <summary>
    ''' The table each user last opened for sharing (getUsrThatHasPublication): ADD_RST_USER names none.
    ''' </summary>
    Private ReadOnly meSharing As New Dictionary(Of Long, Long)

    ''' <summary>
    ''' The members of a table in rank order; refused unless the user may read it.
    ''' </summary>
    Public Function TabMembers(u As Row, tabId As Long) As List(Of Long)
        If Db.Num("SELECT count(*) FROM rtab WHERE id=? AND (usrid=? OR id IN (SELECT tabid FROM rtabpub WHERE usrid=? AND pms>0))", tabId, u("id"), u("id")) = 0 Then
            Throw New Refusal("Unknown result table " & tabId & ".")
        End If
        Return Db.Ids("SELECT memid FROM rtabmem WHERE tabid=? ORDER BY pos", tabId)
    End Function

    ''' <summary>
    ''' All members of the families of the given members, in family order.
    ''' </summary>
    Public Function Families(memIds As IEnumerable(Of Long)) As List(Of Long)
        Dim fams As New HashSet(Of Long)(memIds.Select(Function(m) Db.Num("SELECT famid FROM mem WHERE id=?", m)))
        Return Db.Rows("SELECT id, famid FROM mem ORDER BY famid, id").Where(Function(x) fams.Contains(x.Num("famid"))).Select(Function(x) x.Num("id")).ToList()
    End Function

    ''' <summary>
    ''' The size of the first page: the first par.cnt of the request (the search block's), else 50.
    ''' </summary>
    Public Function FirstCnt(r As Request) As Long
        Dim p = r.Rows("par").FirstOrDefault(Function(x) x.Str("cnt") <> "")
        Return If(p Is Nothing, 50, p.Num("cnt"))
    End Function

    ''' <summary>
    ''' The tables of answer b behind those of answer a.
    ''' </summary>
    Public Function Merge(a As String, b As String) As String
        Return a.Substring(0, a.LastIndexOf("</SipRoot>")) & b.Substring(b.IndexOf(">"c) + 1)
    End Function

    ''' <summary>
    ''' compResLst, compareSets: info{usrId, svrtab1, svrtab2, compare = AandB | AorB | AnotB}; a new table of
    ''' the members in both, in either, or in the first only (order of the first, then of the second).
    ''' compareSets names no user: the owner of svrtab1 stands for it.
    ''' </summary>
    <Proc(ServerObject.Type.compResLst), Proc(ServerObject.Type.compareSets)>
    Public Function Combine(r As Request) As String
        Dim i = r.Item("info")
        Dim u As Row = If(i.Str("usrid") <> "", r.User(), Db.First("SELECT * FROM usr WHERE id=(SELECT usrid FROM rtab WHERE id=?)", i.Num("svrtab1")))
        If u Is Nothing Then Throw New Refusal("Unknown result table " & i.Num("svrtab1") & ".")
        Dim a = TabMembers(u, i.Num("svrtab1")), b = TabMembers(u, i.Num("svrtab2"))
        Dim res As IEnumerable(Of Long)
        Select Case i.Str("compare").ToLower()
            Case "aandb" : res = a.Intersect(b)
            Case "aorb" : res = a.Union(b)
            Case "anotb" : res = a.Except(b)
            Case Else : Throw New Refusal("Unknown comparison " & i.Str("compare") & ".")
        End Select
        Return Results.Page(u, Results.NewTable(u.Num("id"), res), 0, FirstCnt(r), False)
    End Function

    ''' <summary>
    ''' getMemIdsFromResSets: par{svrtabid, usrid}; result{midlst} with the members joined by commas.
    ''' </summary>
    <Proc(ServerObject.Type.getMemIdsFromResSets)>
    Public Function MemberIds(r As Request) As String
        Return New Answer().Table("result").Add("midlst", String.Join(",", TabMembers(r.User(), r.Item("par").Num("svrtabid")))).ToString()
    End Function

    ''' <summary>
    ''' getUsrIdsFromNames: rstusrnme[usrnme]; result[usrid, usrnme, prenme, nme, cmpnme, email] of the
    ''' names that are users.
    ''' </summary>
    <Proc(ServerObject.Type.getUsrIdsFromNames)>
    Public Function UsersByName(r As Request) As String
        Dim a As Answer = New Answer().Table("result")
        For Each n In r.Rows("rstusrnme")
            Dim x = Db.First("SELECT id usrid, nme usrnme, prenme, lnme nme, cmpnme, email FROM usr WHERE nme=? COLLATE NOCASE", n.Str("usrnme").Trim())
            If x IsNot Nothing Then a.AddRow(x)
        Next
        Return a.ToString()
    End Function

    ''' <summary>
    ''' getUsrThatHasPublication: info{rstId, usrId}; who may use the table: assUsr[usrid, pms] (the owner
    ''' with 0 = full) and pubusr[usrnme, usrid, prenme, nme, cmpnme, email]. Remembers the table for
    ''' ADD_RST_USER of this user.
    ''' </summary>
    <Proc(ServerObject.Type.getUsrThatHasPublication)>
    Public Function Publication(r As Request) As String
        Dim u = r.User(), tab As Long = r.Item("info").Num("rstid")
        Const USERS As String = "SELECT usrid, 0 pms FROM rtab WHERE id=? UNION ALL SELECT usrid, pms FROM rtabpub WHERE tabid=?"
        If Db.Num("SELECT count(*) FROM (" & USERS & ") WHERE usrid=?", tab, tab, u("id")) = 0 Then Throw New Refusal("Unknown result table " & tab & ".")
        meSharing(u.Num("id")) = tab
        Return New Answer().Query("assUsr", USERS, tab, tab) _
            .Query("pubusr", "SELECT nme usrnme, id usrid, prenme, lnme nme, cmpnme, email FROM usr WHERE id IN (SELECT usrid FROM (" & USERS & ")) ORDER BY id", tab, tab).ToString()
    End Function

    ''' <summary>
    ''' CHANGE_RST_PMS: rstpub{rstid, usrid, prm} sets what a user other than the owner may do with the
    ''' table (2 write, 1 read, -1 none).
    ''' </summary>
    <Proc(ServerObject.Type.CHANGE_RST_PMS)>
    Public Function SetPermission(r As Request) As String
        Dim p = r.Item("rstpub"), tab As Long = p.Num("rstid"), usr As Long = p.Num("usrid")
        If Not {-1L, 1L, 2L}.Contains(p.Num("prm")) Then Throw New Refusal("Unknown permission " & p.Str("prm") & ".")
        If Db.Num("SELECT count(*) FROM rtab WHERE id=? AND usrid<>?", tab, usr) = 0 OrElse Db.Num("SELECT count(*) FROM usr WHERE id=?", usr) = 0 Then
            Throw New Refusal("Cannot change the permission of user " & usr & " on result table " & tab & ".")
        End If
        Db.Exec("DELETE FROM rtabpub WHERE tabid=? AND usrid=?", tab, usr)
        Db.Exec("INSERT INTO rtabpub VALUES (?, ?, ?)", tab, usr, p.Num("prm"))
        Return New Answer().ToString()
    End Function

    ''' <summary>
    ''' ADD_RST_USER: rstpub{srcusrid, tarusrid} gives tarusrid access "none" to the table srcusrid last
    ''' opened for sharing; srcusrid must own it or may write it.
    ''' </summary>
    <Proc(ServerObject.Type.ADD_RST_USER)>
    Public Function AddReader(r As Request) As String
        Dim p = r.Item("rstpub"), src As Long = p.Num("srcusrid"), tar As Long = p.Num("tarusrid"), tab As Long = 0
        If Not meSharing.TryGetValue(src, tab) Then Throw New Refusal("No result table is open for sharing.")
        If Db.Num("SELECT count(*) FROM rtab WHERE id=? AND usrid=?", tab, src) + Db.Num("SELECT count(*) FROM rtabpub WHERE tabid=? AND usrid=? AND pms=2", tab, src) = 0 Then
            Throw New Refusal("No permission to share result table " & tab & ".")
        End If
        If Db.Num("SELECT count(*) FROM usr WHERE id=?", tar) = 0 Then Throw New Refusal("Unknown user " & tar & ".")
        Db.Exec("INSERT INTO rtabpub SELECT ?, ?, -1 WHERE ? NOT IN (SELECT usrid FROM rtab WHERE id=? UNION SELECT usrid FROM rtabpub WHERE tabid=?)", tab, tar, tar, tab, tab)
        Return New Answer().ToString()
    End Function

End Module
