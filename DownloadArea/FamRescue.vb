''' <summary>
''' Keeps per-family data (evaluations, segments, URLs, comment, status) when members move to new
''' family ids during a load.
''' </summary>
Public Class FamRescue
  Private famRscLst As Collection
  Private newToOldFamLst As Collection

  ''' <summary>
  ''' Must run while FRel still holds the old family ids, since it compares them with fmRelAll in
  ''' the database qXmlDb. Only members whose family id changes are listed.
  ''' </summary>
  Public Function PreRun(dbSrc As IxsaLix.Data.Database.Connector, qXmlDb As String) As Boolean
    'Fälle in aktuellem SIP, die jetzt nicht mehr da sind:
    Dim oneRecoverent As New TypeFamIdRescue

    famRscLst = New Collection

    Dim sqlCmd = "SELECT distinct  FRel.FamId AS oldFamId, " & qXmlDb & ".fmRelAll.frafid AS newFamId " &
                 "FROM FRel INNER JOIN " & qXmlDb & ".fmRelAll ON FRel.MemId = " & qXmlDb & ".fmRelAll.framid " &
                 "Where FRel.famId <> " & qXmlDb & ".fmRelAll.frafid"
    Dim rs = dbSrc.GetRecordSet(sqlCmd)
    ' wird im letzten gebildet, nochmahls laden ist einfacher
    Const allUnique As Boolean = True
    If allUnique Then
      newToOldFamLst = New Collection
    End If
    Dim newFamId As Long
    Dim oldFamId As Long
    Dim badFamId As Long = 0
    While rs.ReadNext
      oldFamId = rs.ValNum("oldFamId")
      newFamId = rs.ValNum("newFamId")
      ' A new entry starts for an oldFamId not yet listed; an already listed one is picked up again.
      ' famRscLst is keyed by oldFamId.
      If oldFamId <> badFamId Then
        If InCollection(famRscLst, CStr(oldFamId)) Then
          oneRecoverent = CType(famRscLst.Item(CStr(oldFamId)), TypeFamIdRescue)
        Else
          oneRecoverent = New TypeFamIdRescue
          oneRecoverent.oldFamId = oldFamId
          famRscLst.Add(oneRecoverent, CStr(oldFamId))
        End If
      End If
      ' merken, welche newFamId ignoriert werden kann
      oneRecoverent.newFamIdLst.Add(newFamId, CStr(newFamId))
      ' When several old families merge into one new id, the first old id read for it is kept. For
      ' example, old 5 and 9 both going to 20 leave 20 mapped to 5.
      If allUnique AndAlso Not InCollection(newToOldFamLst, CStr(newFamId)) Then newToOldFamLst.Add(oldFamId, CStr(newFamId))
      badFamId = oldFamId
    End While
    rs.Close
    Return True
  End Function

  Public Function PostRun(dbSrc As IxsaLix.Data.Database.Connector) As Boolean
    Dim famDocIdStd As New FamDocIdStd

    Dim exc As New System.Exception()
    'embedded alle Memberdokumente und die diesen nachgeordneten Dokumente haben jetzt die selben
    'Familiennummern wie der "Familienkopf", löschen
    dbSrc.Execute("update frel set famid = (select frafid from fmRelAll where frel.memid=framid) " &
      "where memid in (select framid from fmRelAll)")
    ' creates empty Clearfam
    Dim clearFamExist = CreateClearFam(dbSrc)
    ' ClearFam is built after FRel holds the new ids, so it captures the families left without
    ' members. UpdateFamids must copy their rows to each new id before ClearFamids deletes whatever still carries
    ' the old ids.
    UpdateFamids(dbSrc)
    If clearFamExist Then
      ClearFamids(dbSrc)
    End If
    ' ClearFam outlives the deletions and supplies the old docid, comment and status to these two
    ' steps.
    famDocIdStd.SetFamStdDoc(dbSrc, newToOldFamLst)
    FamInfoRescue(dbSrc)
    Return True
  End Function

  ''' <summary>
  ''' Rebuilt on each call from Fam rows that have no FRel member. Returns the result of the create
  ''' statement.
  ''' </summary>
  Public Function CreateClearFam(dbSrc As IxsaLix.Data.Database.Connector) As Boolean
    Dim sqlCmd As String
    sqlCmd = "drop table ClearFam"
    dbSrc.Execute(sqlCmd, -1)
    sqlCmd = "create table clearfam as " &
             "select fam.famid, fam.evstat, fam.docid, fam.cmt " &
             "from fam left join frel on fam.famid = frel.famid " &
             "where frel.famid is null"
    If dbSrc.Execute(sqlCmd) Then Return True
    Return False
  End Function

  Private Sub ClearFamids(dbSrc As IxsaLix.Data.Database.Connector)
    ' Die jetzt überflüssigen Records löschen
    dbSrc.Execute("delete from evValue where famid in (select famid from ClearFam)")
    dbSrc.Execute("delete from famSgt where famid in (select famid from ClearFam)")
    dbSrc.Execute("delete from Url where famid in (select famid from ClearFam)")
    dbSrc.Execute("delete from Fam where famid in (select famid from ClearFam)")
    dbSrc.Execute("delete from Frel where famid in (select famid from ClearFam)")

  End Sub


  Private Sub UpdateFamids(dbSrc As IxsaLix.Data.Database.Connector)
    Dim apx As New INavOptions.ExtendedInterface(New INavOptions.SimpleInterface)
    Dim cnt As Long
    Dim oneRecoverent As TypeFamIdRescue
    For Each oneRecoverent In famRscLst
      cnt += 1L
      statView.SetText(CType(Glob.LanguageManager, LngSelect.ItfBasic).GetTxt(1138) _
                      & cnt & " " & CType(Glob.LanguageManager, LngSelect.ItfBasic).GetTxt(136) _
                      & " " _
                      & famRscLst.Count _
                      & CType(Glob.LanguageManager, LngSelect.ItfBasic).GetTxt(439), True, Common.StatusViewer.typeStat.status, 0)
      DuplicateFamRecords(dbSrc, apx.EvDataPath, oneRecoverent)
      DuplicateFamRecords(dbSrc, "FamSgt", oneRecoverent)
      DuplicateFamRecords(dbSrc, "Url", oneRecoverent)

    Next
  End Sub

  ''' <summary>
  ''' Each new id gets its own copy of the old family's rows, and the old rows stay for a family
  ''' that keeps members. tbl and the ids are concatenated into SQL, so tbl must name a table with
  ''' a famid column.
  ''' </summary>
  Private Sub DuplicateFamRecords(dbSrc As IxsaLix.Data.Database.Connector, tbl As String, famEty As TypeFamIdRescue)
    dbSrc.Execute("create temp table FamCopy as select * from " & tbl & " where famid = " & famEty.oldFamId)
    For pos As Long = 1 To famEty.newFamIdLst.Count
      Dim newFamId As Long = CLng(famEty.newFamIdLst.Item(pos))
      dbSrc.Execute("Update FamCopy set famid = " & newFamId)
      dbSrc.Execute("insert into " & tbl & " select * from FamCopy")
    Next
    dbSrc.Execute("drop table FamCopy")
  End Sub

  Private Function CopyRecord(rsIn As IxsaLix.Data.Database.RecordSet,
                              rsOut As IxsaLix.Data.Database.RecordSet,
                              newFamId As Long) As Boolean
    ' Any error while copying or saving returns False instead of propagating.
    On Error GoTo err_
    rsIn.CopyToRecord(rsOut)
    rsOut.ValNum("famid") = newFamId
    rsOut.Update()
    Return True
err_:
    Return False
  End Function

  ''' <summary>
  ''' Only old families still listed in ClearFam, meaning those left without members, pass on their
  ''' data.
  ''' </summary>
  Private Sub FamInfoRescue(dbSrc As IxsaLix.Data.Database.Connector)
    If famRscLst.Count = 0 Then Exit Sub

    Dim newFamId As Long
    Dim oldFamStruct As TypeFamIdRescue
    Dim cmt As String
    For Each oldFamStruct In famRscLst
      Dim sqlCmd = "select evstat, Cmt from ClearFam where famid = " & oldFamStruct.oldFamId
      Dim rsCfam = dbSrc.GetRecordSet(sqlCmd)
      If rsCfam.HasRows Then
        rsCfam.ReadNext()
        For pos As Long = 1 To oldFamStruct.newFamIdLst.Count
          newFamId = CLng(oldFamStruct.newFamIdLst.Item(pos))
          Dim rs = dbSrc.GetRecordSet("select famid, evstat, Cmt from fam where famid = " & newFamId)
          If rs.HasRows Then
            rs.ReadNext()
            cmt = rs.ValStr("cmt")
            If Len(cmt) > 0 Then
              ' The old comment is appended on a new line, so "A" and "B" become "A", CRLF, "B".
              ' evStat is replaced by the old value. If several old families feed one new family,
              ' the last one's evStat remains.
              rs.ValStr("Cmt") = cmt & vbCrLf & rsCfam.ValStr("Cmt")
            Else
              rs.ValStr("Cmt") = rsCfam.ValStr("Cmt")
            End If
            rs.ValNum("evStat") = rsCfam.ValNum("evStat")
            rs.Update()
          End If
          rs.Close()
        Next
      End If
      rsCfam.Close()
    Next
  End Sub

End Class
