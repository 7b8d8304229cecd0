' Stand-in for the patent server: the public segments as the download area's segment list sees them - the flat list, details, and a segment as a result table.

Public Module PublicSegments

    ''' <summary>
    ''' readSegmentList: the search block only; sgt[id, parid, txt, dsc, famcnt, lmoduid, lmodtme, cmt, srchId,
    ''' FilterId] of the segments of the user's network the user may read.
    ''' </summary>
    <Proc(ServerObject.Type.readSegmentList)>
    Public Function SegmentList(r As Request) As String
        Dim u = r.User(), a As Answer = New Answer().Table("sgt")
        For Each s In Db.Rows("SELECT id, parid, txt, dsc, (SELECT count(DISTINCT famid) FROM famsgt WHERE sgtid=s.id) famcnt, lmoduid, lmodtme, cmt, srchid srchId, fltid FilterId FROM sgt s WHERE treeid=? ORDER BY id", u("treeid"))
            If (Segments.Rights(u, s.Num("id")) And 1) = 1 Then a.AddRow(s)
        Next
        Return a.ToString()
    End Function

    ''' <summary>
    ''' getSegmentInfo (info.procid 1) and setSegmentInfo (procid 2 + sgt{...}): the segment details of InSgtDetail.
    ''' </summary>
    <Proc(ServerObject.Type.getSegmentInfo), Proc(ServerObject.Type.setSegmentInfo)>
    Public Function SegmentInfo(r As Request) As String
        Return Segments.Detail(r)
    End Function

    ''' <summary>
    ''' extTabFromSeg: info{sgtId, usrid, pw, wholeFam}; a new result table of the members assigned to the
    ''' segment (all members of its families with wholeFam) with its first 50 rows and info.unread; for an
    ''' empty segment the text "all data's read".
    ''' </summary>
    <Proc(ServerObject.Type.extTabFromSeg)>
    Public Function SegmentTable(r As Request) As String
        Dim u = r.User(), i = r.Item("info"), id As Long = i.Num("sgtid")
        If (Segments.Rights(u, id) And 1) = 0 Then Throw New Refusal("No permission to read segment " & id & ".")
        Dim ids = Db.Ids("SELECT memid FROM famsgt WHERE sgtid=? ORDER BY lmod, rowid", id)
        If ids.Count = 0 Then Return Results.ALL_READ
        If i.Bool("wholefam") Then ids = ResultSets.Families(ids)
        Return Results.Page(u, Results.NewTable(u.Num("id"), ids), 0, 50, False)
    End Function

End Module
