' Stand-in for the patent server: what users note on members - read status (SBOMemStat) and network comments on families (SBOFamComment).

Public Module MemberNotes

    ''' <summary>
    ''' SBOMemStat: info{usrid, action}. 2 stores the user's statList[memid, stat] (bits new 1, updated 2,
    ''' old 4, read 8, not relevant 16; unknown members are left out); 1 reads those of memlist[mid]. Both
    ''' answer statList[memid, stat] of the members that have a status.
    ''' </summary>
    <Proc(ServerObject.Type.SBOMemStat)>
    Public Function Status(r As Request) As String
        Dim u = r.User(), ids As List(Of Long)
        If r.Item("info").Num("action") = 2 Then
            ids = r.Rows("statList").ConvertAll(Function(x) x.Num("memid"))
            For Each x In r.Rows("statList")
                Db.Exec("INSERT OR REPLACE INTO memstat SELECT ?, id, ? FROM mem WHERE id=?", u("id"), x.Num("stat"), x.Num("memid"))
            Next
        Else
            ids = r.Rows("memlist").ConvertAll(Function(x) x.Num("mid"))
        End If
        Dim a As Answer = New Answer().Table("statList")
        For Each id In ids
            Dim s = Db.First("SELECT memid, stat FROM memstat WHERE usrid=? AND memid=?", u("id"), id)
            If s IsNot Nothing Then a.AddRow(s)
        Next
        Return a.ToString()
    End Function

    ''' <summary>
    ''' SBOFamComment: info{usrid, action}. 2 stores famcmt[famid, memid, cmt] as the newest version of the
    ''' family's comment in the user's network (the family of memid when famid is missing); 1 reads the
    ''' versions of info.famid (or of info.memid's family). Both answer famcmt[famid, cmt, lmod, crtme,
    ''' lmodusrid, lmodusrnme, crusrid, crusrnme], newest first.
    ''' </summary>
    <Proc(ServerObject.Type.SBOFamComment)>
    Public Function Comments(r As Request) As String
        Dim u = r.User(), tree = u("treeid"), fams As New List(Of Long)
        Dim famOf = Function(x As Row) If(x.Num("famid") > 0, x.Num("famid"), Db.Num("SELECT famid FROM mem WHERE id=?", x.Num("memid")))
        If r.Item("info").Num("action") = 2 Then
            For Each x In r.Rows("famcmt")
                Dim fam As Long = famOf(x)
                If fam = 0 Then Continue For
                Dim first As Row = If(Db.First("SELECT crtme, crusr FROM famcmt WHERE famid=? AND treeid=? ORDER BY rowid LIMIT 1", fam, tree), New Row() From {{"crtme", Db.Now14()}, {"crusr", u("id")}})
                Db.Exec("INSERT INTO famcmt VALUES (?, ?, ?, ?, ?, ?, ?)", fam, tree, x.Str("cmt"), Db.Now14(), u("id"), first("crtme"), first("crusr"))
                fams.Add(fam)
            Next
        Else
            fams.Add(famOf(r.Item("info")))
        End If
        Dim a As Answer = New Answer().Table("famcmt")
        For Each f In fams.Distinct()
            Db.Rows("SELECT c.famid, c.cmt, c.lmod, c.crtme, c.lmodusr lmodusrid, l.nme lmodusrnme, c.crusr crusrid, k.nme crusrnme FROM famcmt c " &
                    "LEFT JOIN usr l ON l.id=c.lmodusr LEFT JOIN usr k ON k.id=c.crusr WHERE c.famid=? AND c.treeid=? ORDER BY c.rowid DESC", f, tree).ForEach(Sub(x) a.AddRow(x))
        Next
        Return a.ToString()
    End Function

End Module
