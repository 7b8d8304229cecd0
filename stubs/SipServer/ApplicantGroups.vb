' Stand-in for the patent server: applicant groups (UserAss) - a user's named lists of applicants (auid) and applicant name variants (atid).

Public Module ApplicantGroups

    ''' <summary>
    ''' UserAss: info{usrid, action, ...}. 1 lists the user's groups and the public ones (netpms 1) of the
    ''' network; 2 the entries of group agid; 3 creates grpNme/netpms; 4 deletes assgroup.id; 6 adds assrel
    ''' auids, 7 assterm atids; 9 removes assterm atids; 10 renames RenameG{agid, newName, netwPms}; 10001
    ''' tells group id's permission. Only the owner may change a group.
    ''' </summary>
    <Proc(ServerObject.Type.UserAss)>
    Public Function Run(r As Request) As String
        Dim u = r.User(), i = r.Item("info"), a As New Answer()
        Dim act As Long = i.Num("action")
        Const VISIBLE As String = " (usrid=? OR (netpms=1 AND usrid IN (SELECT id FROM usr WHERE treeid=?)))"
        If act = 1 Then Return a.Query("userassgrp", "SELECT id, name, netpms permission FROM assgrp WHERE" & VISIBLE & " ORDER BY id", u("id"), u("treeid")).ToString()
        If act = 3 Then
            Dim newId As Long = Db.Insert("INSERT INTO assgrp(usrid, name, netpms) VALUES (?, ?, ?)", u("id"), i.Str("grpNme"), i.Num("netpms"))
            Return a.Table("assgroup").Add("id", newId, "status", "CREATED").ToString()
        End If
        ' the group: assgroup.id (4), RenameG.agid (10), info.id (10001), else info.agid
        Dim agid As Long = If(act = 4, r.Item("assgroup").Num("id"), If(act = 10, r.Item("RenameG").Num("agid"), If(act = 10001, i.Num("id"), i.Num("agid"))))
        Dim g = Db.First("SELECT usrid, netpms FROM assgrp WHERE id=? AND" & VISIBLE, agid, u("id"), u("treeid"))
        If g Is Nothing Then Throw New Refusal("Unknown applicant group " & agid & ".")
        If act = 2 Then
            Return a.Query("assGrps", "SELECT x.auid, a.name ass FROM assgrprel x JOIN ass a ON a.id=x.auid WHERE x.agid=? AND x.atid=0 UNION ALL " &
                           "SELECT t.assid, t.term FROM assgrprel x JOIN assterm t ON t.id=x.atid WHERE x.agid=?", agid, agid).ToString()
        End If
        If act = 10001 Then Return a.Table("assgroup").Add("id", agid, "permission", g("netpms")).ToString()
        If g.Num("usrid") <> u.Num("id") Then Throw New Refusal("Only the owner may change the applicant group.")
        Select Case act
            Case 4
                Db.Exec("DELETE FROM assgrprel WHERE agid=?", agid)
                Db.Exec("DELETE FROM assgrp WHERE id=?", agid)
                Return a.Table("assgroup").Add("id", agid, "status", "DELETED").ToString()
            Case 6, 7
                Dim tab As String = If(act = 6, "ass", "assterm")
                For Each x In r.Rows(If(act = 6, "assrel", "assterm"))
                    Dim id As Long = x.Num(If(act = 6, "auid", "atid"))
                    If Db.Num("SELECT count(*) FROM " & tab & " WHERE id=?", id) = 0 Then Throw New Refusal("Unknown applicant " & id & ".")
                    Dim au As Long = If(act = 6, id, 0), at As Long = If(act = 6, 0, id)
                    Db.Exec("INSERT INTO assgrprel SELECT ?, ?, ? WHERE NOT EXISTS (SELECT 1 FROM assgrprel WHERE agid=? AND auid=? AND atid=?)", agid, au, at, agid, au, at)
                Next
                Return a.Table("status").Add("status", "OK").ToString()
            Case 9
                For Each x In r.Rows("assterm")
                    Db.Exec("DELETE FROM assgrprel WHERE agid=? AND atid=?", agid, x.Num("atid"))
                Next
                Return a.Table("status").Add("status", "REMOVED").ToString()
            Case 10
                Dim rn = r.Item("RenameG")
                Db.Exec("UPDATE assgrp SET name=?, netpms=? WHERE id=?", rn.Str("newName"), rn.Num("netwPms"), agid)
                Return a.Table("status").Add("status", "RENAMED").ToString()
        End Select
        Throw New Refusal("Unknown action " & act & ".")
    End Function

End Module
