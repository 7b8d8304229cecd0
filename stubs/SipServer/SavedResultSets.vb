' Stand-in for the patent server: saved result sets - result tables the user named (SBOResultSet, Modules ResultList).

''' <summary>
''' A saved set is a result table with an entry in rset (name, change times, observed); its key is the
''' table's id. Its owner sees it with pms 0, the users it is shared with (rtabpub) with theirs.
''' </summary>
Public Module SavedResultSets

    Sub New()
        Db.Exec("CREATE TABLE IF NOT EXISTS rset(tabid INTEGER PRIMARY KEY, name TEXT, lmod TEXT, lmodsvr TEXT, obs INT DEFAULT 0)")
    End Sub

    ''' <summary>
    ''' The user's right on a table: 0 owner, else its rtabpub pms, -1 none.
    ''' </summary>
    Private Function Pms(u As Row, tabId As Long) As Long
        If Db.Num("SELECT count(*) FROM rtab WHERE id=? AND usrid=?", tabId, u("id")) > 0 Then Return 0
        Dim p = Db.First("SELECT pms FROM rtabpub WHERE tabid=? AND usrid=?", tabId, u("id"))
        Return If(p Is Nothing, -1, p.Num("pms"))
    End Function

    Private Function Sets(u As Row, where As String, ParamArray args() As Object) As List(Of Row)
        Dim res = Db.Rows("SELECT r.tabid key, r.name, r.lmod, r.lmodsvr, o.nme owner, (SELECT count(*) FROM rtabmem WHERE tabid=r.tabid) cnt, " &
                          "(SELECT count(*) FROM rtabpub WHERE tabid=r.tabid AND pms>0) pubcnt, r.obs FROM rset r JOIN rtab t ON t.id=r.tabid JOIN usr o ON o.id=t.usrid WHERE " & where & " ORDER BY r.name", args)
        For Each x In res
            x("pms") = Pms(u, x.Num("key"))
            x("obs") = x.Num("obs") = 1
            x("haspub") = x.Num("pubcnt") > 0
        Next
        Return res
    End Function

    Private Function Reply(u As Row, tabId As Long) As String
        Dim a As Answer = New Answer().Table("resset")
        Sets(u, "r.tabid=?", tabId).ForEach(Sub(x) a.AddRow(x))
        Return a.ToString()
    End Function

    ''' <summary>
    ''' SBOResultSet: info{usrid, action, rstid, svrtabid, name, cnt}. 1 lists the sets the user owns or may
    ''' read; 2 saves table svrtabid - as a new set named name when rstid is 0 (the table itself when it is
    ''' the user's and no set yet, else a copy), else as the new contents and name of set rstid (write
    ''' right); 3 appends the members of svrtabid not in set rstid (write right); 4 removes set rstid, 5
    ''' renames it (owner only). Answers resset[key, name, lmod, lmodsvr, owner, cnt, pubcnt, pms, obs,
    ''' haspub]* of the sets listed or changed.
    ''' </summary>
    <Proc(ServerObject.Type.SBOResultSet)>
    Public Function ResultSet(r As Request) As String
        Dim u = r.User(), i = r.Item("info"), rst As Long = i.Num("rstid"), tab As Long = i.Num("svrtabid"), now As String = Db.Now14()
        Dim act As Long = i.Num("action")
        If act = 1 Then
            Dim a As Answer = New Answer().Table("resset")
            Sets(u, "t.usrid=? OR r.tabid IN (SELECT tabid FROM rtabpub WHERE usrid=? AND pms>0)", u("id"), u("id")).ForEach(Sub(x) a.AddRow(x))
            Return a.ToString()
        End If
        If act <> 2 OrElse rst <> 0 Then
            If Db.Num("SELECT count(*) FROM rset WHERE tabid=?", rst) = 0 Then Throw New Refusal("Unknown result set " & rst & ".")
            Dim need As Long() = If(act >= 4, {0L}, {0L, 2L})
            If Not need.Contains(Pms(u, rst)) Then Throw New Refusal("No permission to change result set " & rst & ".")
        End If
        If act = 2 AndAlso i.Str("name").Trim() = "" Then Throw New Refusal("A result set needs a name.")
        Select Case act
            Case 2
                Dim mems = ResultSets.TabMembers(u, tab)
                If rst = 0 Then
                    rst = tab
                    If Pms(u, tab) <> 0 OrElse Db.Num("SELECT count(*) FROM rset WHERE tabid=?", tab) > 0 Then rst = Results.NewTable(u.Num("id"), mems)
                    Db.Exec("INSERT INTO rset(tabid, name, lmod, lmodsvr) VALUES (?, ?, ?, ?)", rst, i.Str("name").Trim(), now, now)
                ElseIf rst <> tab Then
                    Db.Exec("DELETE FROM rtabmem WHERE tabid=?", rst)
                    Dim n As Long = 0
                    mems.ForEach(Sub(m) n += Db.Exec("INSERT INTO rtabmem VALUES (?, ?, ?)", rst, n + 1, m))
                End If
                Db.Exec("UPDATE rset SET name=?, lmod=?, lmodsvr=? WHERE tabid=?", i.Str("name").Trim(), now, now, rst)
            Case 3
                Dim have As New HashSet(Of Long)(ResultSets.TabMembers(u, rst))
                Dim n As Long = Db.Num("SELECT max(pos) FROM rtabmem WHERE tabid=?", rst)
                For Each m In ResultSets.TabMembers(u, tab).Where(AddressOf have.Add)
                    n += 1
                    Db.Exec("INSERT INTO rtabmem VALUES (?, ?, ?)", rst, n, m)
                Next
                Db.Exec("UPDATE rset SET lmod=?, lmodsvr=? WHERE tabid=?", now, now, rst)
            Case 4
                Db.Exec("DELETE FROM rset WHERE tabid=?", rst)
                Return New Answer().ToString()
            Case 5
                If i.Str("name").Trim() = "" Then Throw New Refusal("A result set needs a name.")
                Db.Exec("UPDATE rset SET name=?, lmod=? WHERE tabid=?", i.Str("name").Trim(), now, rst)
            Case Else
                Throw New Refusal("Unknown action " & act & ".")
        End Select
        Return Reply(u, rst)
    End Function

End Module
