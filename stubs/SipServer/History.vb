' Stand-in for the patent server: the search history - sessions of a user and their entries (searchHistory).
Imports System.Xml

''' <summary>
''' A user has named sessions and at most one session to work in (istemp); new entries go there, and one is
''' made when there is none. Closing an unnamed session deletes it.
''' </summary>
Public Module History

    ''' <summary>
    ''' An entry's stored shCond without its searchQuery (the list of INAVVSN other than 0 leaves it out).
    ''' </summary>
    Private Function WithoutQuery(cond As String) As String
        Dim d As New XmlDocument()
        Try
            d.LoadXml(cond)
        Catch ex As XmlException
            Return cond
        End Try
        For Each n In d.SelectNodes("//*").Cast(Of XmlNode).Where(Function(x) x.Name.ToLower() = "searchquery").ToList()
            n.ParentNode.RemoveChild(n)
        Next
        Return d.OuterXml
    End Function

    ''' <summary>
    ''' Leaves the session the user works in: a named one stays, an unnamed one is deleted.
    ''' </summary>
    Private Sub Detach(sess As Long)
        Db.Exec("DELETE FROM shentry WHERE shid=? AND shid IN (SELECT id FROM shsess WHERE coalesce(name, '')='')", sess)
        Db.Exec("DELETE FROM shsess WHERE id=? AND coalesce(name, '')=''", sess)
        Db.Exec("UPDATE shsess SET istemp=0 WHERE id=?", sess)
    End Sub

    ''' <summary>
    ''' searchHistory: info{usrId, action, ...}. 1 the sessions SHIndex[shid, Name, isTemp], the entries of
    ''' the working session SHEntries[id, cond] (cond with its searchQuery only for INAVVSN 0) and where each
    ''' table lies SHEntriesC[svrtabid, shid]; 2 closes the working session; 3 names it shName; 4 deletes the
    ''' session shId; 5 works in shId and answers its SHEntries; 6 adds, 8 updates the entry serverId (shCond,
    ''' svrTabid) and answers Info{id}; 7 renames shId to shName; 9 answers shEntries{cond} of serverId; 10
    ''' deletes the entries shServerIds[id].
    ''' </summary>
    <Proc(ServerObject.Type.searchHistory)>
    Public Function SearchHistory(r As Request) As String
        Dim u = r.User(), i = r.Item("info"), uid As Long = u.Num("id"), a As New Answer()
        Dim work As Long = Db.Num("SELECT id FROM shsess WHERE usrid=? AND istemp=1", uid)
        Dim own As Long = Db.Num("SELECT count(*) FROM shsess WHERE id=? AND usrid=?", i.Num("shid"), uid)
        Select Case i.Num("action")
            Case 1
                a.Table("SHIndex")
                Db.Rows("SELECT id, name, istemp FROM shsess WHERE usrid=? ORDER BY id", uid).ForEach(Sub(x) a.Add("shid", x("id"), "Name", x("name"), "isTemp", x.Num("istemp") = 1))
                a.Table("SHEntries")
                Db.Rows("SELECT id, cond FROM shentry WHERE shid=? ORDER BY id", work).ForEach(Sub(x) a.Add("id", x("id"), "cond", If(i.Num("inavvsn") = 0, x.Str("cond"), WithoutQuery(x.Str("cond")))))
                Return a.Query("SHEntriesC", "SELECT e.svrtabid, e.shid FROM shentry e JOIN shsess s ON s.id=e.shid WHERE s.usrid=? ORDER BY e.id", uid).ToString()
            Case 2
                Detach(work)
            Case 3
                If work = 0 Then Db.Exec("INSERT INTO shsess(usrid, istemp) VALUES (?, 1)", uid)
                Db.Exec("UPDATE shsess SET name=? WHERE usrid=? AND istemp=1", i.Str("shname"), uid)
            Case 4, 5, 7
                If own = 0 Then Throw New Refusal("Unknown search history " & i.Num("shid") & ".")
                If i.Num("action") = 4 Then
                    Db.Exec("DELETE FROM shentry WHERE shid=?", i.Num("shid"))
                    Db.Exec("DELETE FROM shsess WHERE id=?", i.Num("shid"))
                ElseIf i.Num("action") = 7 Then
                    Db.Exec("UPDATE shsess SET name=? WHERE id=?", i.Str("shname"), i.Num("shid"))
                Else
                    If work <> i.Num("shid") Then Detach(work)
                    Db.Exec("UPDATE shsess SET istemp=1 WHERE id=?", i.Num("shid"))
                    Return a.Query("SHEntries", "SELECT id, cond FROM shentry WHERE shid=? ORDER BY id", i.Num("shid")).ToString()
                End If
            Case 6, 8
                Dim id As Long = i.Num("serverid")
                If i.Num("action") = 6 OrElse Db.Exec("UPDATE shentry SET cond=?, svrtabid=? WHERE id=? AND shid IN (SELECT id FROM shsess WHERE usrid=?)", i.Str("shcond"), i.Num("svrtabid"), id, uid) = 0 Then
                    If work = 0 Then work = Db.Insert("INSERT INTO shsess(usrid, istemp) VALUES (?, 1)", uid)
                    id = Db.Insert("INSERT INTO shentry(shid, svrtabid, cond) VALUES (?, ?, ?)", work, i.Num("svrtabid"), i.Str("shcond"))
                End If
                Return a.Table("Info").Add("id", id).ToString()
            Case 9
                Dim e = Db.First("SELECT e.cond FROM shentry e JOIN shsess s ON s.id=e.shid WHERE s.usrid=? AND e.id=?", uid, i.Num("serverid"))
                If e Is Nothing Then Throw New Refusal("Unknown search history entry " & i.Num("serverid") & ".")
                Return a.Table("shEntries").Add("cond", e("cond")).ToString()
            Case 10
                For Each x In r.Rows("shServerIds")
                    Db.Exec("DELETE FROM shentry WHERE id IN (SELECT e.id FROM shentry e JOIN shsess s ON s.id=e.shid WHERE s.usrid=? AND e.id=?)", uid, x.Num("id"))
                Next
            Case Else
                Throw New Refusal("Unknown action " & i.Num("action") & ".")
        End Select
        Return a.ToString()
    End Function

End Module
