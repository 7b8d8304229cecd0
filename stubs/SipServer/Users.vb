' Stand-in for the patent server: users and networks - password change, network groups, network logo, stored options.

Public Module Users

    ''' <summary>
    ''' SBOChangePw: info{usrnme, oldpw, newpw}. A refusal carries result{pwchange=FALSE, reason} as its message.
    ''' </summary>
    <Proc(ServerObject.Type.SBOChangePw)>
    Public Function ChangePw(r As Request) As String
        Dim i = r.Item("info")
        Dim u = Db.First("SELECT id, pw FROM usr WHERE nme=? COLLATE NOCASE", i.Str("usrnme"))
        Dim reason As String = ""
        If u Is Nothing OrElse u.Str("pw") <> i.Str("oldpw") Then
            reason = "Wrong user name or password."
        ElseIf i.Str("newpw").Length < 6 Then
            reason = "The new password must have at least 6 characters."
        End If
        If reason <> "" Then Throw New Refusal(New Answer().Table("result").Add("pwchange", "FALSE", "reason", reason).ToString())
        Db.Exec("UPDATE usr SET pw=? WHERE id=?", i.Str("newpw"), u("id"))
        Return New Answer().Table("result").Add("pwchange", "TRUE").ToString()
    End Function

    ''' <summary>
    ''' InGetAdminInfo: the user groups of the user's network and their members.
    ''' </summary>
    <Proc(ServerObject.Type.InGetAdminInfo)>
    Public Function Groups(r As Request) As String
        Dim tree = r.User()("treeid")
        Return New Answer().Query("inusrgrp", "SELECT id usrGrpId, term grpTerm FROM grp WHERE treeid=? ORDER BY id", tree) _
            .Query("inUsrGrpRel", "SELECT x.grpid usrGrpId, x.usrid usrId FROM grpusr x JOIN grp g ON g.id=x.grpid WHERE g.treeid=? ORDER BY 1, 2", tree).ToString()
    End Function

    ''' <summary>
    ''' Raw 147: info{action, treeid[, logo]}; action 2 stores the network's logo (base64 PNG). Both answer
    ''' logo[logo] with the stored logo, no row when the network has none.
    ''' </summary>
    <Proc(ServerObject.Type.networkLogo)>
    Public Function Logo(r As Request) As String
        Dim i = r.Item("info")
        If Db.Num("SELECT count(*) FROM tree WHERE id=?", i.Num("treeid")) = 0 Then Throw New Refusal("Unknown network " & i.Num("treeid") & ".")
        If i.Num("action") = 2 Then Db.Exec("UPDATE tree SET logo=? WHERE id=?", i.Str("logo"), i.Num("treeid"))
        Return New Answer().Query("logo", "SELECT logo FROM tree WHERE id=? AND coalesce(logo, '') <> ''", i.Num("treeid")).ToString()
    End Function

    ''' <summary>
    ''' SBOUserOptions: the options of the user; SBONetworkOptions: those of the user's network. Both
    ''' info{action, usrid[, allOptions]} + optionList.
    ''' </summary>
    <Proc(ServerObject.Type.SBOUserOptions)>
    Public Function UserOptions(r As Request) As String
        Return Options(r, "usrid=" & r.User().Str("id"))
    End Function

    <Proc(ServerObject.Type.SBONetworkOptions)>
    Public Function NetworkOptions(r As Request) As String
        Return Options(r, "treeid=" & r.User().Str("treeid"))
    End Function

    ''' <summary>
    ''' Action 15 stores the optionList rows that carry a type; both actions answer optionList[name, type,
    ''' value] of the names sent, or all the owner's with allOptions. Names are trimmed and lower-cased.
    ''' </summary>
    Private Function Options(r As Request, owner As String) As String
        Dim i = r.Item("info")
        If i.Bool("allOptions") Then Return New Answer().Query("optionList", "SELECT name, type, value FROM opt WHERE owner=? ORDER BY name", owner).ToString()
        Dim a As Answer = New Answer().Table("optionList")
        For Each o In r.Rows("optionList")
            Dim name As String = o.Str("name").Trim().ToLower()
            If i.Num("action") = 15 AndAlso o.Str("type") <> "" Then Db.Exec("INSERT OR REPLACE INTO opt VALUES (?, ?, ?, ?)", owner, name, o.Num("type"), o.Str("value"))
            Dim x = Db.First("SELECT name, type, value FROM opt WHERE owner=? AND name=?", owner, name)
            If x IsNot Nothing Then a.AddRow(x)
        Next
        Return a.ToString()
    End Function

End Module
