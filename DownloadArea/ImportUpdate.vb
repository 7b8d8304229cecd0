Imports System.Threading

Public Class ImportUpdate
  ''' <summary>
  ''' Moves records already in the target database onto the ids of the downloaded data. Document
  ''' ids change first, then member ids, then family ids.
  ''' </summary>
  Public Function PrepareImportUpdate(tarDb As IxsaLix.Data.Database.Connector,
                            tarDbPath As String,
                            qXmlDbPath As String,
                            qXmlDb As String,
                            ByRef wasCancelled As Boolean) As Boolean
    Dim countRecords As Integer
    Dim sql As String = ""
    Dim tmpdef As New Common.DaoTableDef
    countRecords = 0

    wasCancelled = False

    Try
      WriteLog("1", "ImportUpdate:PrepareImportUpdate")
      ' Only an Oracle target needs the synonyms for updDoc and updFam.
      If Not IxsaLix.Data.Database.Connector.IsOraConnection(tarDbPath) Then
      Else
        SetOraLink("lnk_updDoc", tarDbPath, OraTab("updDoc"))
        SetOraLink("lnk_updFam", tarDbPath, OraTab("updFam"))
      End If

      ' A local document matches a downloaded one by application number, filing date and country
      ' code. Only local documents with a negative DocId are candidates.
      WriteLog("2", "ImportUpdate:PrepareImportUpdate")


      ' before transfer the destination is checked, if there are missing records

      ' first check if docRel has records (if not, then all new docs belong to new
      ' family and no scanning has to be done)


      ' first get the new docIds which aren't in the current database
      sql = "INSERT INTO " & qXmlDb & ".UpdDoc ( NewDocId, NewMemId, NewFamId, OldDocId, OldMemId, OldFamId ) " _
            & "SELECT DISTINCT qdocrel.drdid AS NewDocId, qdocrel.drmid AS NewMemId, qfrel.frfid AS NewFamId, " _
          & "DocRel.DocId AS OldDocId, DocRel.MemId AS OldMemId, FRel.FamId AS OldFamId " _
          & "FROM " & qXmlDb & ".frel qFrel INNER JOIN " & qXmlDb & ".docrel qDocrel " _
          & "ON qfrel.frmid = qdocrel.drmid INNER JOIN " & qXmlDb & ".bib qbib " _
          & "ON qdocrel.drdid = qbib.bdid INNER JOIN Bib " _
          & "ON qbib.ban = Bib.AppNo AND qbib.bf = Bib.FILED INNER JOIN docRel " _
          & "ON DocRel.DocId = Bib.DocId INNER JOIN FRel ON FRel.MemId = DocRel.MemId " _
          & "WHERE DocRel.DocId < 0 " _
          & "AND DocRel.cc=qdocrel.drcc"

      ' compare Cc of qdocrel and docrel
      ' before this value is the same
      ' if sync with source changes MemId from XXX to 0 then the form DocTree has to repair the relations


      ' Symbol in Cc (ep.000 -> ep.000-000-000-001-101) can be correct
      'only family, memId and docId are choosen to update, TerrSymb will be updated too
      ' dest ( NewDocId, NewMemId, NewFamId ) qXMl
      tarDb.Execute(sql, countRecords)

      'if no records are transfered from dest to source then no update has to be done
      If countRecords = 0 Then
        ' Nothing matched, so no table is changed.
        Return True
      End If

      WriteLog("3", "ImportUpdate:PrepareImportUpdate")


      ' go from old-docId of docRel to get the newDocid
      ' now get the old-docIds which become a new Docid, the memId will wait until 
      ' we changed the famIds to get the oldMemId of a famId.
      tarDb.Execute("UPDATE abst set docid = (select newdocid from " & qXmlDb & ".updDoc where OldDocId = abst.DocId) " _
         & "where docid in (select oldDocId from " & qXmlDb & ".updDoc)")
      ' The WHERE limits each update to rows that have a match in updDoc, so the subquery never
      ' sets an id to null.
      tarDb.Execute("UPDATE ASS " _
                  & "set docid = (select newdocid from " & qXmlDb & ".updDoc where OldDocId = ASS.DocId) " _
                    & "where docid in (select oldDocId from " & qXmlDb & ".updDoc)")
      tarDb.Execute("UPDATE Bib " _
                   & "set docid = (select newdocid from " & qXmlDb & ".updDoc where OldDocId = Bib.DocId) " _
                   & "where docid in (select oldDocId from " & qXmlDb & ".updDoc)")
      tarDb.Execute("UPDATE clm " _
                  & "set docid = (select newdocid from " & qXmlDb & ".updDoc where OldDocId = clm.DocId) " _
                  & "where docid in (select oldDocId from " & qXmlDb & ".updDoc)")
      tarDb.Execute("UPDATE clmSum " _
                  & "set docid = (select newdocid from " & qXmlDb & ".updDoc where OldDocId = clmsum.DocId) " _
                  & "where docid in (select oldDocId from " & qXmlDb & ".updDoc)")
      tarDb.Execute("UPDATE docStd " _
                  & "set docid = (select newdocid from " & qXmlDb & ".updDoc where OldDocId = docStd.DocId) " _
                  & "where docid in (select oldDocId from " & qXmlDb & ".updDoc)")
      tarDb.Execute("UPDATE dsc " _
                  & "set docid = (select newdocid from " & qXmlDb & ".updDoc where OldDocId = dsc.DocId) " _
                  & "where docid in (select oldDocId from " & qXmlDb & ".updDoc)")
      tarDb.Execute("UPDATE inv " _
                  & "set docid = (select newdocid from " & qXmlDb & ".updDoc where OldDocId = inv.DocId) " _
                  & "where docid in (select oldDocId from " & qXmlDb & ".updDoc)")
      tarDb.Execute("UPDATE ipc " _
                  & "set docid = (select newdocid from " & qXmlDb & ".updDoc where OldDocId = ipc.DocId) " _
                  & "where docid in (select oldDocId from " & qXmlDb & ".updDoc)")
      tarDb.Execute("UPDATE title " _
                  & "set docid = (select newdocid from " & qXmlDb & ".updDoc where OldDocId = title.DocId) " _
                  & "where docid in (select oldDocId from " & qXmlDb & ".updDoc)")

      tarDb.Execute("UPDATE docRelData " _
                  & "set docid = (select newdocid from " & qXmlDb & ".updDoc where OldDocId = docRelData.DocId) " _
                  & "where docid in (select oldDocId from " & qXmlDb & ".updDoc)")

      WriteLog("4", "ImportUpdate:PrepareImportUpdate")

      ' ########## now the famIds can be changed ##########
      WriteLog("5", "ImportUpdate:PrepareImportUpdate")
      ' Member ids of dependent tables are remapped by OldMemId from updDoc.
      tarDb.Execute("UPDATE cty " _
                  & "set memid = (select newmemid from " & qXmlDb & ".updDoc where OldMemId = cty.memId) " _
                  & "where memid in (select oldMemId from " & qXmlDb & ".updDoc)")
      tarDb.Execute("UPDATE DsgCC " _
                  & "set memid = (select newmemid from " & qXmlDb & ".updDoc where OldMemId = DsgCC.memId) " _
                  & "where memid in (select oldMemId from " & qXmlDb & ".updDoc)")
      tarDb.Execute("UPDATE Mem " _
                  & "set memid = (select newmemid from " & qXmlDb & ".updDoc where OldMemId = Mem.memId) " _
                  & "where memid in (select oldMemId from " & qXmlDb & ".updDoc)")
      tarDb.Execute("UPDATE Prs " _
                  & "set memid = (select newmemid from " & qXmlDb & ".updDoc where OldMemId = Prs.memId) " _
                  & "where memid in (select oldMemId from " & qXmlDb & ".updDoc)")
      tarDb.Execute("UPDATE Rs " _
                  & "set memid = (select newmemid from " & qXmlDb & ".updDoc where OldMemId = Rs.memId) " _
                  & "where memid in (select oldMemId from " & qXmlDb & ".updDoc)")
      tarDb.Execute("UPDATE RsDsgCC " _
                  & "set memid = (select newmemid from " & qXmlDb & ".updDoc where OldMemId = RsDsgCC.memId) " _
                  & "where memid in (select oldMemId from " & qXmlDb & ".updDoc)")
      tarDb.Execute("UPDATE prio " _
                  & "set memid = (select newmemid from " & qXmlDb & ".updDoc where OldMemId = prio.memId) " _
                  & "where memid in (select oldMemId from " & qXmlDb & ".updDoc)")


      WriteLog("6", "ImportUpdate:PrepareImportUpdate")
      ' ################
      ' quest
      ' hier wird auch memid und docid geändert von docRel -> gewollt?
      ' wir nehmen nur alle dazugehörende memId und docId geändert

      tarDb.Execute("UPDATE DocRel " _
                  & "set memid = (select newmemid from " & qXmlDb & ".updDoc where OldDocId = DocRel.DocId) " _
                  & "where docid in (select oldDocId from " & qXmlDb & ".updDoc)")
      ' The memid update of DocRel above looks up by OldDocId = DocRel.DocId, so it must run
      ' while DocRel still holds the old DocId. Swapping these two statements would leave memid
      ' unmatched.
      tarDb.Execute("UPDATE DocRel " _
                  & "set docid = (select newdocid from " & qXmlDb & ".updDoc where OldDocId = DocRel.DocId) " _
                  & "where docid in (select oldDocId from " & qXmlDb & ".updDoc)")

      tarDb.Execute("UPDATE FRel " _
                  & "set memid = (select newmemid from " & qXmlDb & ".updDoc where OldMemId = FRel.memId) " _
                  & "where memid in (select oldMemId from " & qXmlDb & ".updDoc)")

      ' Fam refers to a document, so its docid follows the same remap as the content tables.
      tarDb.Execute("UPDATE Fam " _
                  & "set docid = (select newdocid from " & qXmlDb & ".updDoc where OldDocId = Fam.docid) " _
                  & "where docid in (select oldDocId from " & qXmlDb & ".updDoc)")

      WriteLog("7", "ImportUpdate:PrepareImportUpdate")


      ' Gives one row per negative old family id. When one old family maps to several new ones,
      ' the highest new id is taken: -7 mapped to 120 and 135 becomes 135.
      sql = "INSERT INTO " & qXmlDb & ".updFam ( OldFamId, [NewFamId] ) " _
            & "SELECT UpdDoc.OldFamId, Max(UpdDoc.NewFamId) AS [NewFamId] " _
            & "From " & qXmlDb & ".UpdDoc where oldFamid < 0 " _
            & "GROUP BY UpdDoc.OldFamId"
      tarDb.Execute(sql)

      WriteLog("8", "ImportUpdate:PrepareImportUpdate")

      ' the update of FAM will be done in a different function after the new families
      ' are set default und more data had been copied


      ' now the new EpFamId is calculated!
      tarDb.Execute("UPDATE Fam " _
                 & "set famid = (select newfamid from " & qXmlDb & ".updFam where OldFamId = Fam.famid) " _
                 & "where famid in (select oldFamId from " & qXmlDb & ".updFam)")
      ' FamSgt, EvValue and Url follow Fam onto the new family id from updFam.
      tarDb.Execute("UPDATE FamSgt " _
                 & "set famid = (select newfamid from " & qXmlDb & ".updFam where OldFamId = FamSgt.famId) " _
                 & "where famid in (select oldFamId from " & qXmlDb & ".updFam)")


      tarDb.Execute("UPDATE EvValue " _
                 & "set famid = (select newfamid from " & qXmlDb & ".updFam where OldFamId = EvValue.famId) " _
                 & "where famid in (select oldFamId from " & qXmlDb & ".updFam)")
      tarDb.Execute("UPDATE Url " _
                 & "set famid = (select newfamid from " & qXmlDb & ".updFam where OldFamId = Url.famId) " _
                 & "where famid in (select oldFamId from " & qXmlDb & ".updFam)")
      ' ok Cash has to be deleted but not it can not searched for famId in qXml (what is now called newFamId)
      tarDb.Execute("delete from usrfdsve    where famid in (select oldFamId from " & qXmlDb & ".updFam)")
      ' Cached user rows for remapped families are deleted, not remapped.
      tarDb.Execute("delete from usrfdsvecnt where famid in (select oldFamId from " & qXmlDb & ".updFam)")

      WriteLog("9", "ImportUpdate:PrepareImportUpdate")

      ' FRel family ids change last, after every table that is looked up through them has been
      ' moved.
      tarDb.Execute("UPDATE FRel " _
                  & "set famid = (select newfamid from " & qXmlDb & ".updFam where OldFamId = FRel.famId) " _
                  & "where famid in (select oldFamId from " & qXmlDb & ".updFam)")
      WriteLog("10", "ImportUpdate:PrepareImportUpdate")

      Return True
    Catch exc As ThreadAbortException
      wasCancelled = True
    Catch ex As Exception
      ' After the rollback and the dialog the result is False, so the caller sees the failure.
      tarDb.RollbackTransaction()
      Call (New IxsaLix.Forms.DialogBox).ShowOk(Glob.LanguageManager.GetTxt(1139) & vbCrLf & Err.Description, "SIP")
      Return False
    End Try
  End Function

  ''' <summary>
  ''' For example, "updDoc" gives "xml_updDoc".
  ''' </summary>
  Private Function OraTab(tabNme As String) As String
    Return "xml_" & tabNme
  End Function

  ''' <summary>
  ''' The synonym is dropped before it is created, so a second run replaces it. usr and Pwd are
  ''' filled by GetOraPar from tarPath.
  ''' </summary>
  Private Sub SetOraLink(lnkNme As String, tarPath As String, tarTab As String)
    Dim db As New IxsaLix.Data.Database.Connector
    Dim Pwd As String
    Dim usr As String = ""
    Pwd = ""
    db.Connect(tarPath)
    IxsaLix.Data.Database.SipConnection.GetOraPar(tarPath, usr, "", Pwd)
    db.Execute("drop synonym " & lnkNme)
    db.Execute("create synonym " & lnkNme & " for " & usr & "." & tarTab & "@" & Pwd)
  End Sub

End Class
