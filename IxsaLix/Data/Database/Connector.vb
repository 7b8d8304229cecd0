Imports System.Globalization
Imports System.IO
Imports Mono.Data.Sqlite

Namespace Data.Database
''' <summary>
''' One SQLite connection with its attached databases and at most one open transaction.
''' Connect, AttachDb, Execute and GetRecordSet never throw: they return False or a failed
''' RecordSet and hand the exception out through ex. Commands are serialised, so one instance can
''' be shared between threads.
''' </summary>
Public Class Connector
    Inherits SipConnection

    Private meConn As SqliteConnection
    Private meTrans As SqliteTransaction
    Private meDbPath As String = ""

    ''' <summary>
    ''' Closes an earlier connection first. A file that does not exist is not created; the call
    ''' fails instead.
    ''' </summary>
    Public Function Connect(ByVal inPath As String, Optional ByRef ex As Exception = Nothing) As Boolean
        Close()
        Try
            Dim vPath As String = LocalPath(inPath)
            If Not File.Exists(vPath) Then Throw New FileNotFoundException("Database not found: " & inPath, vPath)
            meConn = New SqliteConnection("Data Source=" & vPath)
            meConn.Open()
            meDbPath = inPath
            Return True
        Catch vEx As Exception
            ex = vEx
            meConn = Nothing
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Connects to inMainPath first when not connected yet, then attaches inPath (a file, created
    ''' when missing, or ":memory:") as inAlias. Trailing dots of the alias are dropped, so "tmpDb."
    ''' attaches tmpDb. The attached database lives until Close.
    ''' </summary>
    Public Function AttachDb(ByVal inMainPath As String, ByVal inPath As String, ByVal inAlias As String) As Boolean
        If meConn Is Nothing AndAlso Not Connect(inMainPath) Then Return False
        Try
            Run("ATTACH DATABASE @p0 AS [" & inAlias.TrimEnd("."c) & "]", LocalPath(inPath))
            Return True
        Catch vEx As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' inSql is a SELECT or a bare, possibly schema-qualified table name. The rows are read at
    ''' once, so several record sets can be open while the connector writes. Never Nothing: a failed
    ''' query gives an empty record set whose LastQuerySuccessful is False.
    ''' </summary>
    Public Function GetRecordSet(ByVal inSql As String, Optional ByRef ex As Exception = Nothing) As RecordSet
        Dim vRs As New RecordSet
        Try
            vRs.Load(Me, inSql)
        Catch vEx As Exception
            ex = vEx
            vRs.Close()
        End Try
        Return vRs
    End Function

    ''' <summary>
    ''' Runs one statement; a failure, such as dropping a missing table, returns False.
    ''' </summary>
    Public Function Execute(ByVal inSql As String, Optional ByRef recordsAffected As Integer = 0, Optional ByRef ex As Exception = Nothing) As Boolean
        Try
            recordsAffected = Run(inSql)
            Return True
        Catch vEx As Exception
            ex = vEx
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Every later command and record set write of this connector runs in the transaction.
    ''' </summary>
    Public Sub BeginTransaction()
        SyncLock Me
            meTrans = meConn.BeginTransaction()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Without an open transaction this does nothing.
    ''' </summary>
    Public Sub CommitTransaction()
        SyncLock Me
            If meTrans IsNot Nothing Then
                meTrans.Commit()
                meTrans = Nothing
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Without an open transaction this does nothing.
    ''' </summary>
    Public Sub RollbackTransaction()
        SyncLock Me
            If meTrans IsNot Nothing Then
                meTrans.Rollback()
                meTrans = Nothing
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Rolls back an open transaction and closes the connection, which detaches every database
    ''' and drops the in-memory ones. Safe to call more than once or without a connection.
    ''' </summary>
    Public Sub Close()
        SyncLock Me
            RollbackTransaction()
            If meConn IsNot Nothing Then meConn.Dispose()
            meConn = Nothing
        End SyncLock
    End Sub

    ''' <summary>
    ''' Looks for a table or view of that name, ignoring case; "alias.name" looks in that attached
    ''' database.
    ''' </summary>
    Public Function TableExists(ByVal inName As String) As Boolean
        Dim vDot As Integer = inName.LastIndexOf("."c)
        SyncLock Me
            Using vCmd As SqliteCommand = Command("select count(*) from " & inName.Substring(0, vDot + 1) & "sqlite_master where type in ('table', 'view') and name = @p0 collate nocase", inName.Substring(vDot + 1))
                Return CLng(vCmd.ExecuteScalar()) > 0
            End Using
        End SyncLock
    End Function

    ''' <summary>
    ''' The main database path as given to Connect or AttachDb.
    ''' </summary>
    Public ReadOnly Property DatabasePath As String
        Get
            Return meDbPath
        End Get
    End Property

    Public ReadOnly Property DatabaseType As ConnectionType
        Get
            Return ConnectionType.SQLite
        End Get
    End Property

    ''' <summary>
    ''' The code writes Windows paths; here the backslashes become this system's separator.
    ''' </summary>
    Friend Shared Function LocalPath(ByVal inPath As String) As String
        Return inPath.Replace("\"c, Path.DirectorySeparatorChar)
    End Function

    ''' <summary>
    ''' Nothing becomes NULL, a Date the text yyyy-MM-dd HH:mm:ss, which sorts and compares like
    ''' SQLite's own date('now') and datetime('now').
    ''' </summary>
    Friend Shared Function DbValue(ByVal inVal As Object) As Object
        If inVal Is Nothing Then Return DBNull.Value
        If TypeOf inVal Is Date Then Return CDate(inVal).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        Return inVal
    End Function

    ''' <summary>
    ''' A command with inValues bound to @p0, @p1 and so on; SQLite runs it in the open transaction.
    ''' </summary>
    Friend Function Command(ByVal inSql As String, ByVal ParamArray inValues() As Object) As SqliteCommand
        If meConn Is Nothing Then Throw New InvalidOperationException("Not connected")
        Dim vCmd As SqliteCommand = meConn.CreateCommand()
        vCmd.CommandText = inSql
        For i As Integer = 0 To inValues.Length - 1
            vCmd.Parameters.AddWithValue("@p" & i, DbValue(inValues(i)))
        Next
        Return vCmd
    End Function

    Friend Function Run(ByVal inSql As String, ByVal ParamArray inValues() As Object) As Integer
        SyncLock Me
            Using vCmd As SqliteCommand = Command(inSql, inValues)
                Return vCmd.ExecuteNonQuery()
            End Using
        End SyncLock
    End Function

    ''' <summary>
    ''' Inserts each row that has values into inTable, in the open transaction or else in one of
    ''' its own; a failure throws.
    ''' </summary>
    Friend Sub Insert(ByVal inTable As String, ByVal inRows As IEnumerable(Of RSValueList))
        Dim vRows As List(Of RSValueList) = inRows.Where(Function(r) r.Count > 0).ToList
        If vRows.Count = 0 Then Exit Sub
        SyncLock Me
            Dim vOwn As Boolean = meTrans Is Nothing
            If vOwn Then BeginTransaction()
            Try
                For Each vRow As RSValueList In vRows
                    Dim vVals As List(Of RSKeyValue) = vRow.Values.ToList
                    Run("insert into " & inTable & " ([" & String.Join("], [", vVals.Select(Function(v) v.Key)) & "]) values (" &
                        String.Join(", ", vVals.Select(Function(v, i) "@p" & i)) & ")", vVals.Select(Function(v) v.Value).ToArray)
                Next
                If vOwn Then CommitTransaction()
            Catch
                If vOwn Then RollbackTransaction()
                Throw
            End Try
        End SyncLock
    End Sub

End Class
End Namespace
