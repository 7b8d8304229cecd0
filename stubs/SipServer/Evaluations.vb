' Stand-in for the patent server: evaluation schemes (InEvaluation2) - groups, evaluations, their values and assignment.

Public Module Evaluations

    ''' <summary>
    ''' InEvaluation2: info{usrid, action} + data{...}, all within the user's network. 0 all (evgroups,
    ''' evevals, evtogrp, val), 1 groups, 101 evaluations; 2 creates a group {parid, name, dsc}; 102 creates an
    ''' evaluation {name, dsc, cancmt} or, with evid, a value of it {evid, parent, str, dsc, requirecmt}
    ''' (evvalues); 104 assigns evaluation id to group grpid at pos; 3 edits a group, 103 an evaluation
    ''' (eveval), 4 sets a group's parent; 5 and 105 delete. Changed rows come back with their status;
    ''' only the creator (or a super admin) may change a row, and sees pms 15 (else 1).
    ''' </summary>
    <Proc(ServerObject.Type.InEvaluation2)>
    Public Function Run(r As Request) As String
        Dim u = r.User(), d = r.Item("data"), a As New Answer(), tree = u("treeid")
        Dim act As Long = r.Item("info").Num("action"), id As Long = d.Num("id")
        Select Case act
            Case 0, 1, 101
                If act <> 101 Then Groups(a, u, 0, "")
                If act <> 1 Then Evals(a, u, 0, "", "evevals")
                If act = 0 Then
                    a.Query("evtogrp", "SELECT x.grpid, x.evid, x.pos FROM evtogrp x JOIN evgrp g ON g.id=x.grpid WHERE g.treeid=? ORDER BY 1, 3", tree)
                    a.Query("val", "SELECT v.evid, v.id, v.parent, v.pos, v.name, v.dsc, v.requirecmt FROM evval v JOIN eveval e ON e.id=v.evid WHERE e.treeid=? ORDER BY 1, 3, 4", tree)
                End If
            Case 2
                CheckParent(u, d.Num("parid"))
                Groups(a, u, Db.Insert("INSERT INTO evgrp(treeid, parid, name, dsc, usrid) VALUES (?, ?, ?, ?, ?)", tree, d.Num("parid"), d.Str("name"), d.Str("dsc"), u("id")), "CREATED")
            Case 102
                If d.ContainsKey("evid") Then
                    Own(u, "eveval", d.Num("evid"))
                    If d.Num("parent") <> 0 AndAlso Db.Num("SELECT count(*) FROM evval WHERE id=? AND evid=? AND parent=0", d.Num("parent"), d.Num("evid")) = 0 Then Throw New Refusal("Unknown parent value " & d.Num("parent") & ".")
                    Dim pos As Long = Db.Num("SELECT count(*) FROM evval WHERE evid=? AND parent=?", d.Num("evid"), d.Num("parent"))
                    id = Db.Insert("INSERT INTO evval(evid, parent, pos, name, dsc, requirecmt) VALUES (?, ?, ?, ?, ?, ?)", d.Num("evid"), d.Num("parent"), pos, d.Str("str"), d.Str("dsc"), If(d.Bool("requirecmt"), 1, 0))
                    a.Query("evvalues", "SELECT evid, id, parent, pos, name, dsc, requirecmt, 'CREATED' status FROM evval WHERE id=?", id)
                Else
                    Evals(a, u, Db.Insert("INSERT INTO eveval(treeid, name, dsc, cancmt, usrid) VALUES (?, ?, ?, ?, ?)", tree, d.Str("name"), d.Str("dsc"), If(d.Bool("cancmt"), 1, 0), u("id")), "CREATED", "evevals")
                End If
            Case 104
                Own(u, "evgrp", d.Num("grpid"))
                If Db.Num("SELECT count(*) FROM eveval WHERE id=? AND treeid=?", id, tree) = 0 Then Throw New Refusal("Unknown evaluation " & id & ".")
                Db.Exec("DELETE FROM evtogrp WHERE grpid=? AND evid=?", d.Num("grpid"), id)
                Db.Exec("INSERT INTO evtogrp VALUES (?, ?, ?)", d.Num("grpid"), id, d.Num("pos"))
                Evals(a, u, id, "UPDATED", "evevals")
            Case 3, 4
                Own(u, "evgrp", id)
                CheckParent(u, d.Num("parid"))
                If d.Num("parid") = id Then Throw New Refusal("A group cannot be its own parent.")
                Db.Exec("UPDATE evgrp SET parid=? WHERE id=?", d.Num("parid"), id)
                If act = 3 Then Db.Exec("UPDATE evgrp SET name=?, dsc=? WHERE id=?", d.Str("name"), d.Str("dsc"), id)
                Groups(a, u, id, "UPDATED")
            Case 103
                Own(u, "eveval", id)
                Db.Exec("UPDATE eveval SET name=?, dsc=?, cancmt=? WHERE id=?", d.Str("name"), d.Str("dsc"), If(d.Bool("cancmt"), 1, 0), id)
                Evals(a, u, id, "UPDATED", "eveval")
            Case 5
                Own(u, "evgrp", id)
                Db.Exec("UPDATE evgrp SET parid=(SELECT parid FROM evgrp WHERE id=?) WHERE parid=?", id, id)
                Db.Exec("DELETE FROM evtogrp WHERE grpid=?", id)
                Db.Exec("DELETE FROM evgrp WHERE id=?", id)
                a.Table("evgroups").Add("id", id, "status", "DELETED")
            Case 105
                Own(u, "eveval", id)
                Db.Exec("DELETE FROM evtogrp WHERE evid=?", id)
                Db.Exec("DELETE FROM evval WHERE evid=?", id)
                Db.Exec("DELETE FROM eveval WHERE id=?", id)
                a.Table("evevals").Add("id", id, "status", "DELETED")
            Case Else
                Throw New Refusal("Unknown action " & act & ".")
        End Select
        Return a.ToString()
    End Function

    ''' <summary>
    ''' The network's groups as evgroups (id 0: all, else that one) with the status given.
    ''' </summary>
    Private Sub Groups(a As Answer, u As Row, id As Long, status As String)
        a.Query("evgroups", "SELECT id, parid, name, dsc, CASE WHEN usrid=? OR ?=1 THEN 15 ELSE 1 END pms, ? status FROM evgrp WHERE treeid=? AND ? IN (0, id) ORDER BY id",
                u("id"), u("superadmin"), status, u("treeid"), id)
    End Sub

    Private Sub Evals(a As Answer, u As Row, id As Long, status As String, table As String)
        a.Query(table, "SELECT id, name, dsc, cancmt, CASE WHEN usrid=? OR ?=1 THEN 15 ELSE 1 END pms, ? status FROM eveval WHERE treeid=? AND ? IN (0, id) ORDER BY id",
                u("id"), u("superadmin"), status, u("treeid"), id)
    End Sub

    ''' <summary>
    ''' Refuses unless the row is in the user's network and the user created it or is a super admin.
    ''' </summary>
    Private Sub Own(u As Row, table As String, id As Long)
        Dim x = Db.First("SELECT usrid FROM " & table & " WHERE id=? AND treeid=?", id, u("treeid"))
        If x Is Nothing Then Throw New Refusal("Unknown entry " & id & ".")
        If x.Num("usrid") <> u.Num("id") AndAlso u.Num("superadmin") <> 1 Then Throw New Refusal("Only its creator may change entry " & id & ".")
    End Sub

    ''' <summary>
    ''' A group's parent is -1 or 0 (none) or a group of the network.
    ''' </summary>
    Private Sub CheckParent(u As Row, parId As Long)
        If parId > 0 AndAlso Db.Num("SELECT count(*) FROM evgrp WHERE id=? AND treeid=?", parId, u("treeid")) = 0 Then Throw New Refusal("Unknown group " & parId & ".")
    End Sub

End Module
