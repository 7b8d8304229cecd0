' Stand-in for the patent server: server result tables - made from uploaded member ids, paged by searchMore.

''' <summary>
''' A result table keeps its members in rank order for the server's run; its owner and the users it is
''' shared with (rtabpub) may read it.
''' </summary>
Public Module Results

    Public Const ALL_READ As String = "all data's read"

    ''' <summary>
    ''' Makes a result table of the user from member ids in their order, leaving out unknown and repeated ids.
    ''' </summary>
    Public Function NewTable(usrId As Long, memIds As IEnumerable(Of Long)) As Long
        Dim id As Long = Db.Insert("INSERT INTO rtab(usrid, crtme) VALUES (?, ?)", usrId, Db.Now14())
        Dim pos As Long = 0
        For Each m As Long In memIds
            pos += Db.Exec("INSERT INTO rtabmem SELECT ?, ?, id FROM mem WHERE id=? AND id NOT IN (SELECT memid FROM rtabmem WHERE tabid=?)", id, pos + 1, m, id)
        Next
        Return id
    End Function

    ''' <summary>
    ''' The standard search answer for rows min+1 .. min+cnt of a table (cnt -1: all): info{svrTabId, max,
    ''' startpos, actrows, srchwords, unread (members the user has not read)}, Result rows, the user's
    ''' statList of these members, the members with links of the network (DocumentLink), their additional
    ''' field values (FieldValues) and their documents' comment status (DocCmtStatList, DocCommentList as
    ''' inDocComment gives them). With atEnd, a page past the last row is refused with "all data's read".
    ''' </summary>
    Public Function Page(u As Row, tabId As Long, min As Long, cnt As Long, atEnd As Boolean, Optional srchWords As String = "") As String
        If Db.Num("SELECT count(*) FROM rtab WHERE id=? AND (usrid=? OR id IN (SELECT tabid FROM rtabpub WHERE usrid=? AND pms>0))", tabId, u("id"), u("id")) = 0 Then
            Throw New Refusal("Unknown result table " & tabId & ".")
        End If
        Dim max As Long = Db.Num("SELECT count(*) FROM rtabmem WHERE tabid=?", tabId)
        If atEnd AndAlso min >= max Then Throw New Refusal(ALL_READ)
        Const PAGE_SQL As String = " FROM rtabmem t JOIN memrow r ON r.memId=t.memid WHERE t.tabid=? ORDER BY t.pos LIMIT ? OFFSET ?"
        Dim rows = Db.Rows("SELECT r.*" & PAGE_SQL, tabId, cnt, min)
        Dim a As New Answer()
        a.Table("info").Add("svrTabId", tabId, "max", max, "startpos", min, "actrows", rows.Count, "srchwords", srchWords,
            "unread", Db.Num("SELECT count(*) FROM rtabmem WHERE tabid=? AND memid NOT IN (SELECT memid FROM memstat WHERE usrid=? AND stat & 8 = 8)", tabId, u("id")))
        a.Table("Result")
        rows.ForEach(Sub(x) a.AddRow(x))
        Const IN_PAGE As String = " IN (SELECT r.memId" & PAGE_SQL & ")"
        a.Query("statList", "SELECT s.memid memId, s.stat FROM memstat s WHERE s.usrid=? AND s.memid" & IN_PAGE, u("id"), tabId, cnt, min)
        a.Query("DocumentLink", "SELECT DISTINCT d.memid FROM doclink l JOIN doc d ON d.id=l.docid WHERE l.treeid=? AND d.memid" & IN_PAGE, u("treeid"), tabId, cnt, min)
        a.Query("FieldValues", AdditionalFields.VALUES_SQL & "AND d.memid" & IN_PAGE & " ORDER BY v.docid, v.fldid", u("treeid"), tabId, cnt, min)
        a.Query("DocCmtStatList", DocComments.STATUSES_SQL, u("treeid"))
        Return a.Query("DocCommentList", DocComments.STATUS_ROW_SQL & "c.id IN (SELECT max(id) FROM doccmt WHERE treeid=? GROUP BY docid) AND d.memid" & IN_PAGE,
                       u("treeid"), tabId, cnt, min).ToString()
    End Function

    ''' <summary>
    ''' searchMore and SBODbSearchMore: the next page par{min, cnt, svrtabid} of a result table.
    ''' </summary>
    <Proc(ServerObject.Type.searchMore), Proc(ServerObject.Type.SBODbSearchMore)>
    Public Function More(r As Request) As String
        Dim p = r.Item("par")
        Return Page(r.User(), p.Num("svrtabid"), p.Num("min"), p.Num("cnt"), True)
    End Function

    ''' <summary>
    ''' The uploads: a new table of the members in memlist; the answer carries its first par.cnt rows, all of
    ''' them with info.gettabcontent, none when the request asks for neither.
    ''' </summary>
    <Proc(ServerObject.Type.uploadMemListFormSvrCreateXML), Proc(ServerObject.Type.uploadMemList), Proc(ServerObject.Type.SBOUploadPatents)>
    Public Function Upload(r As Request) As String
        Dim u = r.User()
        Dim id As Long = NewTable(u.Num("id"), r.Rows("memlist").ConvertAll(Function(x) x.Num("mid")))
        Return Page(u, id, 0, If(r.Item("info").Bool("gettabcontent"), -1, r.Item("par").Num("cnt")), False)
    End Function

End Module
