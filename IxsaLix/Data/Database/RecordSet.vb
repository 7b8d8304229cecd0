Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Data.Database
''' <summary>
''' The rows of one query, read at once through a Connector. Rows started by AddNew and changes
''' to read rows are written back by Update into the one table a plain query reads from
''' (select ... from table [where ...] [order by ...]); other queries are read-only.
''' </summary>
Public Class RecordSet
    Inherits RecordSetBase

    Private meDb As Connector
    ''' <summary>
    ''' The table that AddNew, Update and the single-column ArrayInsert write to.
    ''' </summary>
    Private meTable As String

    Public ReadOnly Property LastQuerySuccessful As Boolean

    ''' <summary>
    ''' A bare table name reads the whole table. A plain query on one table also reads the rowid,
    ''' kept after the columns, so that Update finds a changed row.
    ''' </summary>
    Friend Sub Load(ByVal inDb As Connector, ByVal inSql As String)
        meDb = inDb
        If Regex.IsMatch(inSql, "^\s*[\w.\[\]]+\s*$") Then inSql = "select * from " & inSql
        Dim vMatch As Match = Regex.Match(inSql, "^\s*select\s+(?!distinct\b)(.+?)\s+from\s+([\w.\[\]]+)\s*((where|order\s+by)\b.*)?$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If vMatch.Success AndAlso Not Regex.IsMatch(inSql, "\b(group\s+by|union)\b", RegexOptions.IgnoreCase) Then
            meTable = vMatch.Groups(2).Value
            inSql = "select " & vMatch.Groups(1).Value & ", rowid from " & inSql.Substring(vMatch.Groups(2).Index)
        End If
        SyncLock inDb
            Using vCmd As SqliteCommand = inDb.Command(inSql), vReader As SqliteDataReader = vCmd.ExecuteReader()
                Dim vTypes(vReader.FieldCount - 1) As Type
                For i As Integer = 0 To vReader.FieldCount - 1
                    vTypes(i) = ColumnType(vReader.GetDataTypeName(i))
                    If i < vReader.FieldCount - If(meTable Is Nothing, 0, 1) Then meSchema.Columns.Add(vReader.GetName(i), vTypes(i))
                Next
                While vReader.Read()
                    Dim vRow(vReader.FieldCount - 1) As Object
                    For i As Integer = 0 To vReader.FieldCount - 1
                        vRow(i) = ReadRaw(vReader, i, vTypes(i))
                    Next
                    meRows.Add(vRow)
                End While
            End Using
        End SyncLock
        _LastQuerySuccessful = True
    End Sub

    ''' <summary>
    ''' The .NET type for a declared SQL column type; an empty one (an expression, or a column of
    ''' create table ... as select) gives Object.
    ''' </summary>
    Private Shared Function ColumnType(ByVal inDecl As String) As Type
        For Each vMap As Tuple(Of String, Type) In {Tuple.Create("CHAR|TEXT|CLOB|MEMO|STRING", GetType(String)), Tuple.Create("DATE|TIME", GetType(Date)),
                                                    Tuple.Create("INT|LONG|NUMBER|NUMERIC|BIT|BOOL|COUNTER", GetType(Long)), Tuple.Create("REAL|FLOA|DOUB|DEC", GetType(Double))}
            If Regex.IsMatch(If(inDecl, ""), vMap.Item1, RegexOptions.IgnoreCase) Then Return vMap.Item2
        Next
        Return GetType(Object)
    End Function

    ''' <summary>
    ''' The value as SQLite stores it (Long, Double, String or DBNull), whatever the declared type:
    ''' the provider's own conversion would turn text in an INTEGER column into 0 and throw on text
    ''' in a DATE column. The getter that fits the declared type goes first; it only fails on a
    ''' value of another kind.
    ''' </summary>
    Private Shared Function ReadRaw(ByVal inReader As SqliteDataReader, ByVal inIdx As Integer, ByVal inType As Type) As Object
        If inReader.IsDBNull(inIdx) Then Return DBNull.Value
        If inType Is GetType(Object) Then Return inReader.GetValue(inIdx)
        Dim vGets() As Func(Of Object) = {Function() inReader.GetString(inIdx), Function() inReader.GetInt64(inIdx), Function() inReader.GetDouble(inIdx)}
        Dim vFirst As Integer = If(inType Is GetType(Long), 1, If(inType Is GetType(Double), 2, 0))
        For i As Integer = 0 To 2
            Try
                Return vGets((vFirst + i) Mod 3)()
            Catch vEx As InvalidCastException
            End Try
        Next
        Return inReader.GetValue(inIdx)
    End Function

    ''' <summary>
    ''' Moves to the next row; the first call goes to the first row. False past the last row.
    ''' Changes to the row left are dropped unless Update saved them.
    ''' </summary>
    Public Function ReadNext() As Boolean
        meEdit.Clear()
        If mePos < meRows.Count Then mePos += 1
        Return mePos < meRows.Count
    End Function

    ''' <summary>
    ''' Goes back to before the first row.
    ''' </summary>
    Public Sub Reset()
        mePos = -1
    End Sub

    ''' <summary>
    ''' True when the query gave a row, wherever the read position is.
    ''' </summary>
    Public ReadOnly Property HasRows As Boolean
        Get
            Return meRows.Count > 0
        End Get
    End Property

    ''' <summary>
    ''' Empty after a failed query.
    ''' </summary>
    Public ReadOnly Property Columns As DataColumnCollection
        Get
            Return meSchema.Columns
        End Get
    End Property

    ''' <summary>
    ''' Starts a new row for the Val setters. A row still pending from an earlier AddNew is
    ''' inserted first, so a loop of AddNew calls needs one Update at the end.
    ''' </summary>
    Public Sub AddNew()
        Update()
        meNew = New RSValueList
    End Sub

    ''' <summary>
    ''' Inserts the pending new row, or saves the changed columns of the current row (found by its
    ''' rowid); with nothing pending it does nothing. A failure throws, unless inIgnoreErrors is
    ''' set: then the row is dropped, as a duplicate key should be.
    ''' </summary>
    Public Sub Update(Optional ByVal inIgnoreErrors As Boolean = False)
        Dim vNew As RSValueList = meNew, vEdit As List(Of RSKeyValue) = meEdit.Values.ToList
        meNew = Nothing
        meEdit.Clear()
        Try
            If vNew IsNot Nothing Then
                meDb.Insert(meTable, {vNew})
            ElseIf vEdit.Count > 0 Then
                meDb.Run("update " & meTable & " set " & String.Join(", ", vEdit.Select(Function(v, i) "[" & v.Key & "] = @p" & i)) & " where rowid = @p" & vEdit.Count,
                         vEdit.Select(Function(v) v.Value).Concat({meRows(mePos)(Columns.Count)}).ToArray)
            End If
        Catch vEx As Exception When inIgnoreErrors
        End Try
    End Sub

    ''' <summary>
    ''' Inserts the rows into inTable (which may name an attached database), the keys of each row
    ''' naming its columns; rows may differ in their keys, and rows without keys are skipped.
    ''' Nothing and DBNull store NULL, a Date its text form. Runs in the connector's open
    ''' transaction, or else in one of its own; a failure throws.
    ''' </summary>
    Public Sub ArrayInsert(ByVal inTable As String, ByVal inRows() As RSValueList)
        meDb.Insert(inTable, inRows)
    End Sub

    ''' <summary>
    ''' Inserts one row per value into this record set's table, the value in inColumn; with
    ''' inDistinct each value once.
    ''' </summary>
    Public Sub ArrayInsert(ByVal inValues() As Long, ByVal inColumn As String, ByVal inDistinct As Boolean)
        meDb.Insert(meTable, If(inDistinct, inValues.Distinct, inValues).Select(Function(v) New RSValueList From {{inColumn, New RSKeyValue(inColumn, v)}}))
    End Sub

    ''' <summary>
    ''' Inserts every row into inTable, the values going by position into the columns of inTarget:
    ''' this record set's first column into the target's first column, and so on.
    ''' </summary>
    Public Sub CopyToRecordSet(ByVal inTable As String, ByVal inTarget As RecordSet)
        meDb.Insert(inTable, meRows.Select(Function(r) ToValueList(r, Function(i) inTarget.Columns(i).ColumnName)))
    End Sub

    ''' <summary>
    ''' Inserts every row into inTarget's table, copying the columns both record sets have, matched
    ''' by name.
    ''' </summary>
    Public Sub CopyToRecord(ByVal inTarget As RecordSet)
        inTarget.meDb.Insert(inTarget.meTable, meRows.Select(Function(r) ToValueList(r, Function(i) If(inTarget.Columns.Contains(Columns(i).ColumnName), Columns(i).ColumnName, Nothing))))
    End Sub

    ''' <summary>
    ''' The row's values keyed by the column name that inName gives for each column position;
    ''' Nothing leaves the column out.
    ''' </summary>
    Private Function ToValueList(ByVal inRow() As Object, ByVal inName As Func(Of Integer, String)) As RSValueList
        Dim vList As New RSValueList
        For i As Integer = 0 To Columns.Count - 1
            If inName(i) IsNot Nothing Then vList.Add(inName(i), New RSKeyValue(inName(i), inRow(i)))
        Next
        Return vList
    End Function

    ''' <summary>
    ''' Drops the rows and any pending change; safe to call more than once.
    ''' </summary>
    Public Sub Close()
        meRows.Clear()
        meSchema.Columns.Clear()
        meNew = Nothing
        meEdit.Clear()
        mePos = -1
    End Sub

#Region "ACCESSOR FORM"
    ' Callers also write rs.get_ValNum(col) and rs.set_ValNum(col, v); these forward to the
    ' properties of RecordSetBase.
    Public Shadows Function get_ValNum(ByVal inCol As String) As Long
        Return ValNum(inCol)
    End Function

    Public Shadows Sub set_ValNum(ByVal inCol As String, ByVal inVal As Long)
        ValNum(inCol) = inVal
    End Sub

    Public Shadows Function get_ValStr(ByVal inCol As String) As String
        Return ValStr(inCol)
    End Function

    Public Shadows Sub set_ValStr(ByVal inCol As String, ByVal inVal As String)
        ValStr(inCol) = inVal
    End Sub

    Public Shadows Sub set_ValDate(ByVal inCol As String, ByVal inVal As Date)
        ValDate(inCol) = inVal
    End Sub
#End Region

End Class
End Namespace
