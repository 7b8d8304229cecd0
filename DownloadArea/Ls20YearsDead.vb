''' <summary>
''' Sets or clears the dead legal status (RS = 8) in an opened database, depending on the
''' IsLsPatDead20 option. With the option on, rows filed over 20 years ago are marked dead, then
''' members whose utility documents outlast a per-country duration from the attached constDb are
''' collected in qMem.updMemDead and marked too. With it off, rows at 8 get back a status derived
''' from RSOrg. A passed connection is used and left open; otherwise one is opened on the path and
''' closed.
''' </summary>
Public Class Ls20YearsDead

  Public Function SetLsAlive(tmpOpenPath As String, Optional iNavOpenDb As IxsaLix.Data.Database.Connector = Nothing) As Boolean
    ' makes all pats alive again after the database is openend
    ' if LS20YearsDead falls back 
    ' load deadDossiers back to normal
    Dim openDb As New IxsaLix.Data.Database.Connector
    Dim cons As INavOptions.ExtendedInterface = INavOptions.ExtendedInterface.[Default]
    Dim rsdd As IxsaLix.Data.Database.RecordSet = Nothing
    On Error GoTo ErrExit

    If iNavOpenDb Is Nothing Then
      openDb = New IxsaLix.Data.Database.Connector
      openDb.Connect(tmpOpenPath)
    Else
      openDb = iNavOpenDb
    End If
    If Glob.Options.IsLsPatDead20 Then
      ' PAT is sent to Dead because of 20 years limit
      openDb.AttachDb(openDb.DatabasePath, cons.ConstDbPath, "constDb")
      Dim sql As String
      sql = "UPDATE Rs SET RS = 8 WHERE filed < date ('now', '-20 year')"
      openDb.Execute(sql)

      sql = "drop table qMem.updMemDead"
      openDb.Execute(sql)

      sql = "create table qMem.updMemDead (memId long, constraint pk_updMemDead primary key (memId))"
      openDb.Execute(sql)

      sql = "select distinct cc, duration from constdb.utilityDuration"
      rsdd = openDb.GetRecordSet(sql)
      While rsdd.ReadNext
        sql = "INSERT INTO qMem.UpdMemDead ( MemId ) SELECT distinct DocRel.MemId FROM Bib " _
        + "INNER JOIN DocRel on bib.docid = docrel.docid INNER JOIN constDb.UtilityKd " _
        + "ON DocRel.Kd = UtilityKd.kd AND DocRel.cc = UtilityKd.cc " _
        + "where utilityKd.cc = '" _
        + rsdd.get_ValStr("cc") + "' and bib.filed < date ('now', '-" & rsdd.get_ValStr("duration") + " year')"
        ' A duration of zero or less skips the insert; for example, a cc with duration 10 uses the
        ' cutoff date('now', '-10 year').
        If rsdd.get_ValNum("duration") > 0 Then openDb.Execute(sql)
      End While
      rsdd.Close()
      rsdd = Nothing

      sql = "UPDATE rs set rs = 8 where memid in (select memid from qMem.UpdMemDead)"
      openDb.Execute(sql)
    Else
      ' PAT is sent to Dead because of Data.Common.LsAgent or end of term
      Dim sqlB As String
      sqlB = "UPDATE Rs "
      ' RSOrg 1 or 2 restores RS 2, RSOrg 3 or 4 restores 4, and RSOrg 7 restores 16; RSOrg 0
      ' becomes 1 whatever its current RS.
      openDb.Execute(sqlB & "SET RS = 2  WHERE (RSOrg = 1 Or RSOrg = 2) and RS = 8")
      openDb.Execute(sqlB & "SET RS = 4  WHERE (RSOrg = 3 Or RSOrg = 4) and RS = 8")
      openDb.Execute(sqlB & "SET RS = 16 WHERE  RSOrg = 7 and RS = 8")
      openDb.Execute(sqlB & "SET RS = 1  WHERE  RSOrg = 0")
    End If

    If iNavOpenDb Is Nothing Then
      openDb.Close()
    End If
    Return True
' Any error jumps here and returns False, closing the open record set and only a connection this
' method opened itself.
ErrExit:
    If rsdd IsNot Nothing Then rsdd.Close()
    If iNavOpenDb Is Nothing Then openDb.Close()
    Return False
  End Function

End Class
