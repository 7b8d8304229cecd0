Imports System.Threading

''' <summary>
''' Adds family-segment pairs to FamSgt for each classification of a family and for its parents in
''' the hierarchy.
''' </summary>
Public Class IpcSegmentation
  ''' <summary>
  ''' Errors on insert are swallowed; the sub returns without raising.
  ''' </summary>
  Private Sub AddRsFamSgt(rs As IxsaLix.Data.Database.RecordSet,
                          sgtId As Long,
                          famId As Long)
    On Error GoTo ErrExit
    rs.AddNew()
    rs.set_ValNum("SgtId", sgtId)
    rs.set_ValNum("famId", famId)
    rs.Update()
    Exit Sub
ErrExit:
    On Error Resume Next
  End Sub
  ''' <summary>
  ''' Walks up from each row's segment through hryLst. It emits the segment and each ancestor
  ''' whose own parent is above 0. With 5-&gt;3, 3-&gt;1, 1-&gt;0, segment 5 of family 9 gives
  ''' (5,9) and (3,9) but not (1,9). A segment missing from hryLst gives nothing. hryLst must hold
  ''' no cycle, or the walk never ends.
  ''' </summary>
  Private Function GetSgtValList(hryLst As Dictionary(Of Long, Long),
                                 rsIn      As IxsaLix.Data.Database.RecordSet) As IxsaLix.Data.Database.RSValueList()
    ' just create a list of values to insert in FamSgt by checking ipc hry with possible hries
    ' inserting more than once is no problem because we check before with tmpFamSgt
    Const sgtId As String = "SgtId"
    Const famId As String = "FamId"

    Dim ix As Integer
    Dim fmId As Long
    Dim sgtFamon As New Dictionary(Of Long, List(Of Long))
    ix = 0
    Dim parId As Long
    Dim valLst As New List(Of IxsaLix.Data.Database.RSValueList)

    If rsIn.HasRows Then
      ' Starts reading from the first row even if the record set was read before.
      rsIn.Reset()
      While rsIn.ReadNext
        fmId = rsIn.get_ValNum(famId)
        Dim pId As Long = rsIn.get_ValNum("sgtid")
        Dim rsValLst As IxsaLix.Data.Database.RSValueList
        Try
          parId = hryLst(pId)
        Catch ex As Exception
          parId = -1
        End Try
        While parId > 0
          ' new parent, add values to list
          If Not sgtFamon.ContainsKey(pId) Then
            sgtFamon.Add(pId, New List(Of Long))
          End If
          If Not sgtFamon(pId).Contains(fmId) Then
            rsValLst = New IxsaLix.Data.Database.RSValueList
            rsValLst.Add(sgtId, New IxsaLix.Data.Database.RSKeyValue(sgtId, pId))
            rsValLst.Add(famId, New IxsaLix.Data.Database.RSKeyValue(famId, fmId))
            valLst.Add(rsValLst)
            sgtFamon(pId).Add(fmId)
          End If
          ' first parent found, now check for his parent
          pId = parId
          If hryLst.ContainsKey(pId) Then
            parId = hryLst(pId)
          Else
            parId = 0
          End If
          ix = ix + 1
        End While
      End While
    End If
    ' An empty record set gives an empty array.
    Return valLst.ToArray

  End Function
  ''' <summary>
  ''' Returns True on success. On cancel it sets wasCancelled and returns False. Any other error
  ''' shows a dialog and returns False.
  ''' </summary>
  Public Function SetIpcSegmentation(db As IxsaLix.Data.Database.Connector,
                                     qMemDb As String,
                                     ByRef wasCancelled As Boolean) As Boolean
    Dim hryLst As New Dictionary(Of Long, Long)
    wasCancelled = False
    Dim hryRs As IxsaLix.Data.Database.RecordSet
    Dim rs As IxsaLix.Data.Database.RecordSet
    Try
      Dim sql As String
      Dim ipcRs As IxsaLix.Data.Database.RecordSet
      Dim updRs As IxsaLix.Data.Database.RecordSet
      ' first copy all relevant hry values from hryGlobal to modify only FamSgt

      sql = "SELECT 100000 AS PId, SGTHRY.ParId " _
          & "FROM SGTHRY LEFT JOIN SGTHRY AS SGTHRY_1 ON SGTHRY.ParId = SGTHRY_1.Id " _
          & "Where SGTHRY_1.id Is Null " _
          & "GROUP BY PId, SGTHRY.ParId " _
          & "Having SGTHRY.ParId > 100000 And SGTHRY.ParId < 3000000"
      ' Selects parent ids between 100000 and 3000000 (exclusive) that have no row of their own
      ' in SGTHRY, each paired with 100000. They are copied into sgtHry so the walk can climb
      ' past them.
      updRs = db.GetRecordSet(sql)

      ipcRs = db.GetRecordSet("select parId, id from sgtHry")
      updRs.CopyToRecordSet("sgtHry", ipcRs)
      updRs.Close()
      ipcRs.Close()

      ' ipcRs has now all hryVal of sgtHry which will be updated
      hryRs = db.GetRecordSet("select id, parid from sgthry")

      ' Dictionary.Add throws on a repeated id, which ends the run in the error dialog.
      Try
        While hryRs.ReadNext
          hryLst.Add(hryRs.get_ValNum("id"), hryRs.get_ValNum("ParId"))
        End While
      Finally
        hryRs.Close()
      End Try

      ' first add all possible modifications of IPC to FamSgt from updDoc
      db.Execute("drop table " & qMemDb & ".tmpFamSgt")
      db.Execute("drop table " & qMemDb & ".tmpFamSgtUni")
      db.Execute("create table " & qMemDb & ".tmpFamSgt (famid integer, sgtid integer)")
      ' First pass: only documents listed in UpdDoc, only IPC codes that have a SgtTerm entry,
      ' and US documents left out.
      sql = "SELECT DISTINCT FRel.FamId as famid, Ipc.ItId as sgtid " _
      & "FROM (((FRel INNER JOIN DocRel ON FRel.MemId = DocRel.MemId ) " _
      & "INNER JOIN " & qMemDb & ".UpdDoc ON UpdDoc.DocId = DocRel.DocId) " _
      & "INNER JOIN Ipc ON Ipc.DocId = UpdDoc.DocId) INNER JOIN SgtTerm ON Ipc.ItId = SgtTerm.Id " _
      & "where docrel.cc not in ('US')"
      ipcRs = db.GetRecordSet(sql)
      rs = db.GetRecordSet("Select * from " & qMemDb & ".tmpfamSgt")
      rs.ArrayInsert(qMemDb & ".tmpFamSgt", GetSgtValList(hryLst, ipcRs))
      ipcRs.Close()
      rs.Close()

      ' now copy only the unique items to FamSgtUni 
      sql = "create table " & qMemDb & ".tmpFamSgtUni as SELECT distinct FAMID, SGTID FROM " & qMemDb & ".tmpFamSgt"
      db.Execute(sql)
      ' now add values of tmpFamSgtUni to FamSgt if they aren't added before
      sql = "INSERT INTO FAMSGT ( FAMID, SGTID ) SELECT tmpFamSgtUni.FAMID, tmpFamSgtUni.SGTID " _
         & "FROM " & qMemDb & ".tmpFamSgtUni LEFT JOIN FAMSGT ON " _
         & "(tmpFamSgtUni.SGTID = FAMSGT.SGTID) AND (tmpFamSgtUni.FAMID = FAMSGT.FAMID) " _
         & "WHERE FAMSGT.FAMID Is Null"
      db.Execute(sql)
      ' clean up the temporary tables
      db.Execute("delete from " & qMemDb & ".tmpFamSgt")
      db.Execute("delete from " & qMemDb & ".tmpFamSgtUni")

      ' ##################################
      ' now add SgtValues to pints with memId but no famId
      sql = "SELECT DISTINCT FRel.FamId, Ipc.ItId as sgtid " _
      & "FROM FRel INNER JOIN DocRel ON FRel.MemId = DocRel.MemId " _
      & "INNER JOIN " & qMemDb & ".UpdDoc ON UpdDoc.DocId = DocRel.DocId " _
      & "INNER JOIN Ipc ON Ipc.DocId = UpdDoc.DocId " _
      & "INNER JOIN SgtTerm ON Ipc.ItId = SgtTerm.Id LEFT JOIN famsgt as fsgt ON FRel.FamId = FSGT.FAMID " _
      & " WHERE(FSGT.FAMID Is Null)"

      ipcRs = db.GetRecordSet(sql)
      rs = db.GetRecordSet("Select * from " & qMemDb & ".tmpfamSgt where famId is null")
      rs.ArrayInsert(qMemDb & ".tmpFamSgt", GetSgtValList(hryLst, ipcRs))
      ipcRs.Close()
      rs.Close()
      ' now copy only the unique items to FamSgtUni
      sql = "INSERT INTO " & qMemDb & ".tmpFamSgtUni ( FAMID, SGTID ) SELECT distinct FAMID, SGTID FROM " & qMemDb & ".tmpFamSgt"
      db.Execute(sql)
      ' now add values of tmpFamSgtUni to FamSgt if they aren't added before 
      sql = "INSERT INTO FAMSGT ( FAMID, SGTID ) SELECT tmpFamSgtUni.FAMID, tmpFamSgtUni.SGTID " _
         & "FROM " & qMemDb & ".tmpFamSgtUni LEFT JOIN FAMSGT " _
         & "ON (tmpFamSgtUni.SGTID = FAMSGT.SGTID) AND (tmpFamSgtUni.FAMID = FAMSGT.FAMID) " _
         & "WHERE FAMSGT.FAMID Is Null"
      db.Execute(sql)

      Return True
    Catch exc As ThreadAbortException
      wasCancelled = True
    Catch ex As Exception
      Call (New IxsaLix.Forms.DialogBox).ShowOk(Glob.LanguageManager.GetTxt(1140) & vbCrLf & Err.Description, "SIP")
    End Try
  End Function
End Class
