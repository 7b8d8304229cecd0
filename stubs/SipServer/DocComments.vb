' Stand-in for the patent server: document comments with a status (inDocComment, Modules CommentHistory and SipServerComm ServerDocComment).

''' <summary>
''' The comments of a network on its documents, each with one of the network's statuses (cmtstat: name,
''' rank val, colour; SampleData.sql). Every network starts with the statuses Open, Relevant and Important.
''' </summary>
Public Module DocComments

    Friend Const STATUSES_SQL As String = "SELECT id, name, val, color FROM cmtstat WHERE treeid=? ORDER BY val"
    ''' <summary>
    ''' A document's comment status row (DocCommentList); the caller adds the condition.
    ''' </summary>
    Friend Const STATUS_ROW_SQL As String = "SELECT d.memid memId, m.famid famId, c.statid statId, s.val FROM doccmt c JOIN cmtstat s ON s.id=c.statid JOIN doc d ON d.id=c.docid " &
        "JOIN mem m ON m.id=d.memid WHERE "

    Private Function Comments(where As String, ParamArray args() As Object) As List(Of Row)
        Return Db.Rows("SELECT c.id cmtid, c.docid, m.famid, c.statid, c.cmt, c.crtme, c.crusr crusrid, k.nme crusrnme, c.lmod, c.lmodusr lmodusrid, l.nme lmodusrnme " &
                       "FROM doccmt c JOIN doc d ON d.id=c.docid JOIN mem m ON m.id=d.memid LEFT JOIN usr k ON k.id=c.crusr LEFT JOIN usr l ON l.id=c.lmodusr WHERE " & where & " ORDER BY c.id", args)
    End Function

    ''' <summary>
    ''' inDocComment: info{usrid, action}. Without action, for doclst[docid]: the network's statuses
    ''' DocCmtStatList[id, name, val, color] and per document with comments the status of its newest one,
    ''' DocCommentList[memId, famId, statId, val]. Action 1: the statuses and the comments of info.docid,
    ''' doccmt[cmtid, docid, famid, statid, cmt, crtme, crusrid, crusrnme, lmod, lmodusrid, lmodusrnme]; 2
    ''' adds info.cmt with info.statid (a status of the network) to info.docid, answering its doccmt row;
    ''' 3 deletes comment info.cmtid (its writer or an administrator only).
    ''' </summary>
    <Proc(ServerObject.Type.inDocComment)>
    Public Function DocComment(r As Request) As String
        Dim u = r.User(), i = r.Item("info"), tree = u("treeid"), now As String = Db.Now14()
        Dim a As Answer = New Answer().Query("DocCmtStatList", STATUSES_SQL, tree)
        Select Case i.Num("action")
            Case 0
                a.Table("DocCommentList")
                For Each d In r.Rows("doclst")
                    Dim x = Db.First(STATUS_ROW_SQL & "c.docid=? AND c.treeid=? ORDER BY c.id DESC LIMIT 1", d.Num("docid"), tree)
                    If x IsNot Nothing Then a.AddRow(x)
                Next
            Case 1
                a.Table("doccmt")
                Comments("c.docid=? AND c.treeid=?", i.Num("docid"), tree).ForEach(Sub(x) a.AddRow(x))
            Case 2
                If Db.Num("SELECT count(*) FROM cmtstat WHERE id=? AND treeid=?", i.Num("statid"), tree) = 0 Then Throw New Refusal("Unknown comment status " & i.Num("statid") & ".")
                If Db.Num("SELECT count(*) FROM doc WHERE id=?", i.Num("docid")) = 0 Then Throw New Refusal("Unknown document " & i.Num("docid") & ".")
                If i.Str("cmt").Trim() = "" Then Throw New Refusal("The comment is empty.")
                Dim id As Long = Db.Insert("INSERT INTO doccmt(treeid, docid, statid, cmt, crusr, crtme, lmodusr, lmod) VALUES (?, ?, ?, ?, ?, ?, ?, ?)",
                                           tree, i.Num("docid"), i.Num("statid"), i.Str("cmt").Trim(), u("id"), now, u("id"), now)
                a.Table("doccmt")
                Comments("c.id=?", id).ForEach(Sub(x) a.AddRow(x))
            Case 3
                Dim c = Db.First("SELECT crusr FROM doccmt WHERE id=? AND treeid=?", i.Num("cmtid"), tree)
                If c Is Nothing Then Throw New Refusal("Unknown comment " & i.Num("cmtid") & ".")
                If c.Num("crusr") <> u.Num("id") AndAlso u.Num("superadmin") <> 1 Then Throw New Refusal("Only the writer may delete this comment.")
                Db.Exec("DELETE FROM doccmt WHERE id=?", i.Num("cmtid"))
            Case Else
                Throw New Refusal("Unknown action " & i.Num("action") & ".")
        End Select
        Return a.ToString()
    End Function

End Module
