' Keeps a selection of member ids in memory as a list of Long and writes every change through to
' the DownAreaSelection table of the search database, keyed by the shId set in Init. Init loads
' the stored ids. Add, Remove and Clear change the in-memory list first, then pass the ids and an
' action code to THREAD_AddRemoveId, which applies them inside a transaction. Additions and
' removals go through a temporary tmpPatLst table filled with the ids, and a Monitor lock on the
' instance serializes the writes.
Imports System.Threading
Imports MeGlob
Imports IxsaLix.Data
Imports IxsaLix.Types

Public Class MyPatentListManager
    Inherits List(Of Long)

    Public IsSelectionShown As Boolean = False
    ''' <summary>
    ''' Holds -9 until Init sets the id under which selections are stored.
    ''' </summary>
    Private shId As Long = -9

    Public Sub Init(ByVal inShId As Long)
        Dim db As New Database.Connector
        Dim rst As Database.RecordSet = Nothing

        shId = inShId

        ' The list is cleared first, so without a professional licence or a database connection it
        ' stays empty.
        MyBase.Clear()
        If LicenceInfo.LicenceInfo.IsProfessional AndAlso db.Connect(Glob.Options.SearchDbPath) Then
            'prepare table if necessary
            If PrepareTable(db) Then
                If Methods.GetRecordset(db, "select memId from DownAreaSelection where shId = " & shId.ToString, rst) Then
                    While rst.ReadNext()
                        MyBase.Add(rst.ValNum("memId"))
                    End While
                End If
                If rst IsNot Nothing Then rst.Close()
            End If
            db.Close()
        End If
    End Sub

    Public Overloads Sub Add(ByVal memId As Long)
        Add(New Long() {memId})
    End Sub

    ''' <summary>
    ''' Duplicates are skipped in memory, also within the same array, but the full array goes to the
    ''' database, where existing rows are deleted before insert.
    ''' </summary>
    Public Overloads Sub Add(ByVal memId() As Long)
        For Each _id As Long In memId
            If Not Contains(_id) Then
                MyBase.Add(_id)
            End If
        Next
        AddRemoveId(memId, 1)
    End Sub

    Public Overloads Sub Remove(ByVal memId As Long)
        Remove(New Long() {memId})
    End Sub

    Public Overloads Sub Remove(ByVal memId() As Long)
        For Each _id As Long In memId
            ' MyBase.Remove drops one occurrence; Add keeps ids unique, so this removes the id
            ' entirely.
            MyBase.Remove(_id)
        Next
        AddRemoveId(memId, 2)
    End Sub

    Public Overloads Sub Clear()
        MyBase.Clear()
        ' The single 0 only fills the parameter; action 3 deletes all rows for shId and ignores
        ' the ids.
        AddRemoveId(New Long() {0}, 3)
    End Sub

    Public Function ToArrayList() As ArrayList
        Dim arLst As New ArrayList

        For Each id As Long In Me
            arLst.Add(id)
        Next

        Return arLst
    End Function

    Private Sub AddRemoveId(ByVal memId() As Long, ByVal act As Integer)
        ' Calls the worker directly on the caller's thread, packing the ids and the action into an
        ' object array.
        THREAD_AddRemoveId(New Object() {memId, act})
    End Sub

    Private Sub THREAD_AddRemoveId(ByVal pars() As Object)
        Dim e As Exception
        Dim stat As Boolean
        Dim recCnt As Integer
        Dim paramValue() As Long
        Dim action As Long
        Dim db As Database.Connector

        ' The lock is released in Finally, so an exception while writing does not leave it held.
        Monitor.Enter(Me)
        Try
            db = New Database.Connector
            ' Action codes are 1 for add, 2 for remove and 3 for clear.
            action = pars(1)
            paramValue = pars(0)
            recCnt = 0
            e = Nothing
            stat = False
            'update changes in database
            If db.Connect(Glob.Options.SearchDbPath) Then
                db.BeginTransaction()
                If PrepareTable(db) Then
                    If action = 1 Then
                        CreateTempIdTable(db, paramValue)
                        'delete bevor insert prevents primary key violations
                        stat = db.Execute(String.Format("delete from DownAreaSelection where shid = {0} and memId in (select id from tmpPatLst)", shId), recCnt, e)
                        If stat = True Then
                            stat = db.Execute(String.Format("insert into DownAreaSelection (shId, memId) select {0}, id from tmpPatLst", shId), recCnt, e)
                        End If
                        DeleteTempIdTable(db)

                    ElseIf action = 2 Then
                        CreateTempIdTable(db, paramValue)
                        stat = db.Execute(String.Format("delete from DownAreaSelection where shId = {0} and memId in (select id from tmpPatLst)", shId), recCnt, e)
                        DeleteTempIdTable(db)

                    ElseIf action = 3 Then
                        stat = db.Execute("delete from DownAreaSelection where shid = " & shId.ToString, recCnt, e)
                    End If
                End If
                ' A message box appears only when a statement failed and returned an exception.
                If stat = False AndAlso e IsNot Nothing Then
                    MsgBox(e.Message)
                End If
                db.CommitTransaction()
                db.Close()
            End If
        Finally
            Monitor.Exit(Me)
        End Try
    End Sub

    Private Sub DeleteTempIdTable(ByVal db As Database.Connector)
        db.Execute("drop table tmpPatLst")
    End Sub

    Private Sub CreateTempIdTable(ByVal db As Database.Connector, ByVal id() As Long)
        Dim rst As Database.RecordSet = Nothing

        ' Any leftover tmpPatLst is dropped first; the drop result is not checked, so this also
        ' runs when no such table exists.
        DeleteTempIdTable(db)
        If db.Execute("create table tmpPatLst (id number)") Then
            ' An empty recordset over the new table is opened so ArrayInsert can bulk-insert the
            ' ids into its id column.
            rst = db.GetRecordSet("select id from tmpPatlst")
            If rst IsNot Nothing Then
                rst.ArrayInsert(id, "id", True)
                rst.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the table exists or its creation succeeds; the primary key on shId and
    ''' memId is added only on creation, and its result does not affect the return value.
    ''' </summary>
    Private Function PrepareTable(ByRef inDb As Database.Connector) As Boolean
        Dim bOk As Boolean = False

        If inDb.TableExists("DownAreaSelection") = True Then
            bOk = True
        Else
            bOk = inDb.Execute("create table DownAreaSelection (shId number, memId number)")
            inDb.Execute("alter table DownAreaSelection add constraint pk_DownAreaSelection primary key (shId, memId)")
        End If

        Return bOk
    End Function

End Class
