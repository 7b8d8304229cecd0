''' <summary>
''' Sets each family's standard document in Fam. It first gives a new docid to Fam rows whose docid
''' has no DocRel row or belongs to a member of another family, then adds Fam rows for families that
''' appear only in FRel. Both passes call GetTopDocIdLst, which also rebuilds the shared oldDocIdLst
''' field from ClearFam, so GetTopDocId is only valid after it. A document that the family's old
''' ClearFam row pointed to wins; otherwise the member document ranked first by MemSort.pos is used,
''' then the highest DocId.
''' </summary>
Public Class FamDocIdStd
  ''' <summary>
  ''' Maps a new family id (string key) to its old family id; Nothing makes every family look itself
  ''' up under its own id.
  ''' </summary>
  Private newToOldFamLst As Collection
  Private oldDocIdLst As Collection

  Public Sub SetFamStdDoc(dbSrc As IxsaLix.Data.Database.Connector, Optional iNewToOldFamLst As Collection = Nothing)
    newToOldFamLst = iNewToOldFamLst
    CorrectDocStd(dbSrc)
    ExtendFamTbl(dbSrc)
  End Sub

  Private Sub CorrectDocStd(dbSrc As IxsaLix.Data.Database.Connector)
    Dim docId As Long
    Dim sqlCmd As String
    Dim topDocIdLst As Collection

    ' The same query text is reused as a subquery inside GetTopDocIdLst, so both work on the same
    ' set of families.
    sqlCmd = "SELECT distinct Fam.FamId FROM (Fam LEFT JOIN DocRel ON Fam.DocId = DocRel.DocId) LEFT JOIN Frel ON FRel.MemId = DocRel.MemId " &
             "Where(Fam.famId <> frel.famId Or DocRel.docId Is Null)"
    topDocIdLst = GetTopDocIdLst(dbSrc, sqlCmd)
    Dim oldDocId As Long
    Dim rs = dbSrc.GetRecordSet(sqlCmd)
    While rs.ReadNext
      oldDocId = rs.ValNum("famid")
      docId = GetTopDocId(topDocIdLst, oldDocId)
      ' 0 means no candidate was found, so the existing docid is kept.
      If docId > 0 Then
        sqlCmd = "update fam set docid = " & docId & " where famid = " & oldDocId
        dbSrc.Execute(sqlCmd)
      End If
    End While
    rs.Close
  End Sub

  Private Function GetTopDocId(topDocIdLst As Collection, famId As Long) As Long
    Dim oldDocId As Long = GetOldDocId(famId)
    If oldDocId > 0 Then
      Return oldDocId
    ElseIf InCollection(topDocIdLst, CStr(famId)) Then
      Return CLng(topDocIdLst(CStr(famId)))
    Else
      Return 0
    End If
  End Function

  Private Function GetTopDocIdLst(dbSrc As IxsaLix.Data.Database.Connector, inSqlCmd As String) As Collection
    Dim newFamId As Long
    Dim doc As Long
    Dim docIdLst = New Collection
    Dim sqlCmd As String
    Dim lastFamId As Long

    ' InitOldDocIdLst joins ClearFam, so the table must exist before it runs.
    If Not dbSrc.TableExists("clearfam") Then
      Dim famRsc As New FamRescue
      famRsc.CreateClearFam(dbSrc)
    End If
    InitOldDocIdLst(dbSrc, inSqlCmd)

    ' First Try #################################
    sqlCmd = "SELECT distinct FRel.FamId, DocRel.DocId, MemSort.pos " &
      "FROM (FRel INNER JOIN DocRel ON FRel.MemId = DocRel.MemId) " &
      "INNER JOIN MemSort ON (DocRel.Kd = MemSort.kd) AND (DocRel.cc = MemSort.cc) " &
      "Where FRel.famId in (" & inSqlCmd & ") ORDER BY frel.famid, MemSort.pos"
    Dim rs = dbSrc.GetRecordSet(sqlCmd)
    lastFamId = 0
    While rs.ReadNext
      newFamId = rs.ValNum("famid")
      ' Rows are sorted by family and then MemSort.pos, so only the first row per family (the
      ' best-ranked document) is kept; a second Add with the same key would raise an error.
      If lastFamId = newFamId Then Continue While
      doc = rs.ValNum("docId")
      docIdLst.Add(doc, CStr(newFamId))
      lastFamId = newFamId
    End While
    rs.Close

    ' second Try ##############################
    sqlCmd = "SELECT DISTINCT FRel.FamId, Max(DocRel.DocId) AS DocId " &
             "FROM FRel INNER JOIN DocRel ON FRel.MemId = DocRel.MemId " &
             "Where FRel.famId in (" & inSqlCmd & ") GROUP BY FRel.FamId ORDER BY frel.famid"
    rs = dbSrc.GetRecordSet(sqlCmd)
    lastFamId = 0
    While rs.ReadNext
      newFamId = rs.ValNum("famid")
      ' Only families the first try left out, such as those whose documents have no MemSort match,
      ' fall back to their highest DocId.
      If InCollection(docIdLst, CStr(newFamId)) OrElse lastFamId = newFamId Then Continue While
      doc = rs.ValNum("docId")
      docIdLst.Add(doc, CStr(newFamId))
      lastFamId = newFamId
    End While
    rs.Close

    Return docIdLst
  End Function

  Private Sub InitOldDocIdLst(dbSrc As IxsaLix.Data.Database.Connector, inSqlCmd As String)
    oldDocIdLst = New Collection
    Dim oldFamId As Long
    Dim newFamId As Long
    Dim doc As Long

    Dim sqlCmd As String
    sqlCmd = "SELECT distinct frel.FamId as newFamId, clearFam.famId as oldFamId, ClearFam.docid " &
             "FROM ClearFam, FRel INNER JOIN DocRel ON FRel.MemId = DocRel.MemId " &
             "WHERE ClearFam.docid=[DocRel].[docId] and frel.famId in (" & inSqlCmd & ")"
    Dim rs = dbSrc.GetRecordSet(sqlCmd)

    While rs.ReadNext
      oldFamId = rs.ValNum("oldFamId")
      newFamId = rs.ValNum("newFamId")
      doc = rs.ValNum("docId")
      ' Example: old family 7, whose ClearFam docid 300 belongs to a member now in family 12, is
      ' stored under "7#12" with the value 300.
      oldDocIdLst.Add(doc, oldFamId & "#" & newFamId)
    End While
    rs.Close
  End Sub

  Private Function GetOldDocId(newFamId As Long) As Long
    Dim oldFamId As Long
    If newToOldFamLst Is Nothing Then
      oldFamId = newFamId
    ElseIf InCollection(newToOldFamLst, CStr(newFamId)) Then
      oldFamId = CLng(newToOldFamLst(CStr(newFamId)))
    Else
      ' A new id that is absent from the map returns the default 0, so GetTopDocId falls back to
      ' topDocIdLst.
      Exit Function
    End If
    Dim key = oldFamId & "#" & newFamId
    If InCollection(oldDocIdLst, key) Then
      Return CLng(oldDocIdLst(key))
    Else
      Return 0
    End If
  End Function

  Private Sub ExtendFamTbl(dbSrc As IxsaLix.Data.Database.Connector)
    Dim docId As Long
    Dim topDocIdLst As Collection
    Dim newFamId As Long

    Dim sqlCmd As String = "SELECT distinct FRel.FamId FROM FRel LEFT JOIN Fam ON FRel.FamId = Fam.FamId WHERE Fam.FamId Is Null"
    topDocIdLst = GetTopDocIdLst(dbSrc, sqlCmd)

    Dim rs = dbSrc.GetRecordSet(sqlCmd)
    ' This recordset is opened only so that new Fam rows can be added through it.
    Dim rsFam = dbSrc.GetRecordSet("select * from fam where famid = 0")
    While rs.ReadNext
      newFamId = rs.ValNum("famid")
      ' docId can be 0 when no document was found; the Fam row is still inserted with it.
      docId = GetTopDocId(topDocIdLst, newFamId)
      rsFam.AddNew
      rsFam.ValNum("famid") = newFamId
      rsFam.ValNum("docid") = docId
      rsFam.ValDate("lModTime") = Date.Now
      rsFam.ValDate("crTime") = Date.Now
      rsFam.Update(True)
    End While
    rs.Close
    rsFam.Close
  End Sub

End Class
