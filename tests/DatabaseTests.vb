Imports System.IO
Imports IxsaLix.Data.Database
Imports Xunit

''' <summary>
''' The SQLite wrapper on real files in a temp folder. Paths are handed over with backslashes,
''' as the code writes them.
''' </summary>
Public Class DatabaseTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own temp folder, since xUnit builds a new class instance for every test;
    ''' the "N" format gives 32 hex digits without dashes.
    ''' </summary>
    Private ReadOnly meDir As String = Path.Combine(Path.GetTempPath(), "dbt_" & Guid.NewGuid.ToString("N"))
    Private ReadOnly meDb As New Connector

    Public Sub New()
        Directory.CreateDirectory(meDir)
        ' Creates an empty main.db first, because Connect on a file that does not exist is
        ' expected to fail (see FailuresReturnFalseWithoutThrow).
        File.WriteAllBytes(Path.Combine(meDir, "main.db"), {})
        Assert.True(meDb.Connect(WinPath("main.db")))
        ' Column d is declared date and b bit; the tests expect them to read back as Date and
        ' Long.
        Assert.True(meDb.Execute("create table t (id integer primary key, n integer, s text, d date, b bit)"))
    End Sub

    ''' <summary>
    ''' Runs after every test and closes the connection before the folder and its database files are
    ''' removed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        meDb.Close()
        Directory.Delete(meDir, True)
    End Sub

    ''' <summary>
    ''' Always joins with a backslash, so on other platforms the path mixes separators and the
    ''' wrapper is expected to cope with that.
    ''' </summary>
    Private Function WinPath(ByVal inName As String) As String
        Return meDir & "\" & inName
    End Function

    ''' <summary>
    ''' inSql is the text after "from": "t where id = 4" becomes "select count(*) as c from t where
    ''' id = 4", and the single row's c is returned.
    ''' </summary>
    Private Function Count(ByVal inDb As Connector, ByVal inSql As String) As Long
        Dim vRs As RecordSet = inDb.GetRecordSet("select count(*) as c from " & inSql)
        vRs.ReadNext()
        Return vRs.ValNum("c")
    End Function

    <Fact>
    Public Sub WritesAndReadsThroughRecordSet()
        ' id = -1 matches no row, which gives an empty record set that still has t's columns to
        ' add rows to.
        Dim vRs As RecordSet = meDb.GetRecordSet("select id, n, s, d, b from t where id = -1")
        vRs.AddNew()
        ' Column names are matched without regard to case: "Id" here, "S" and "D" below.
        vRs.ValNum("Id") = 1
        vRs.ValStr("s") = "eins"
        vRs.ValDate("d") = New Date(2020, 1, 2, 3, 4, 5, 600)
        vRs.AddNew()                               ' inserts the pending row first
        ' The set_ and get_ accessor forms are used as equivalents of the indexed properties.
        vRs.set_ValNum("id", 2)
        vRs.set_ValStr("S", "zwei")
        vRs.set_ValDate("D", New Date(2021, 5, 6))
        vRs.Update()
        vRs.Close()
        Assert.True(meDb.Execute("update t set n = 7, b = -1 where id = 1"))

        vRs = meDb.GetRecordSet("t")               ' a bare table name
        Assert.True(vRs.HasRows)
        Assert.True(vRs.ReadNext())
        Assert.Equal(7L, vRs.ValNum("N"))
        Assert.Equal("eins", vRs.get_ValStr("s"))
        ' The 600 milliseconds set above are not kept: the value is stored as "2020-01-02
        ' 03:04:05", as ValStr shows.
        Assert.Equal(New Date(2020, 1, 2, 3, 4, 5), vRs.ValDate("d"))
        Assert.Equal(New Date(2020, 1, 2, 3, 4, 5), vRs.Value("d"))
        Assert.Equal("2020-01-02 03:04:05", vRs.ValStr("d"))
        Assert.True(vRs.ValBool("b"))
        Assert.Equal(7L, vRs.Value("n"))
        Assert.True(vRs.ReadNext())
        Assert.Equal(2L, vRs.get_ValNum("id"))
        Assert.False(vRs.ReadNext())
        ' Reset goes back to before the first row, so the next ReadNext gives row 1 again.
        vRs.Reset()
        Assert.True(vRs.ReadNext())
        Assert.Equal(1L, vRs.ValNum("id"))
        Assert.Equal({"id", "n", "s", "d", "b"}, vRs.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        ' Declared types map as integer→Long, text→String, date→Date and bit→Long.
        Assert.Equal({GetType(Long), GetType(Long), GetType(String), GetType(Date), GetType(Long)}, vRs.Columns.Cast(Of DataColumn).Select(Function(c) c.DataType))
    End Sub

    <Fact>
    Public Sub UpdatesReadRowByRowid()
        meDb.Execute("insert into t (id, s) values (5, 'a'), (6, 'b')")
        ' Neither id nor rowid is selected, yet Update must change only row 6 ('b' to 'bx', n 3),
        ' which the two counts check against row 5.
        Dim vRs As RecordSet = meDb.GetRecordSet("select s, n from t where id = 6")
        vRs.ReadNext()
        vRs.ValStr("s") = vRs.ValStr("s") & "x"
        vRs.ValNum("n") = 3
        vRs.Update()
        Assert.Equal(1L, Count(meDb, "t where s = 'bx' and n = 3"))
        Assert.Equal(1L, Count(meDb, "t where s = 'a' and n is null"))
    End Sub

    <Fact>
    Public Sub AttachesFileAndMemory()
        Assert.True(meDb.AttachDb(WinPath("main.db"), WinPath("second.db"), "sec"))
        ' An empty main path works on an already connected connector, and the trailing dot in
        ' "tmpDb." is accepted; the schema is used later as tmpDb.
        Assert.True(meDb.AttachDb("", ":memory:", "tmpDb."))
        Assert.True(File.Exists(Path.Combine(meDir, "second.db")))
        Assert.True(meDb.Execute("create table sec.u (x integer)"))
        Assert.True(meDb.Execute("create table tmpDb.m (x integer)"))
        Assert.True(meDb.Execute("insert into sec.u values (1)"))
        Assert.True(meDb.Execute("insert into tmpDb.m select x + 1 from sec.u"))
        Assert.Equal(1L, Count(meDb, "tmpDb.m where x = 2"))
        ' TableExists ignores case and takes schema-qualified names; sec.m is false because m
        ' lives only in tmpDb.
        Assert.True(meDb.TableExists("TMPDB.M"))
        Assert.True(meDb.TableExists("T"))
        Assert.False(meDb.TableExists("sec.m"))

        ' A fresh connector attaches to a not yet connected instance; the memory table is gone.
        Dim vOther As New Connector
        ' On a connector that is not yet connected, AttachDb also connects to the main file, which
        ' DatabasePath then reports.
        Assert.True(vOther.AttachDb(WinPath("main.db"), WinPath("second.db"), "sec"))
        Assert.Equal(WinPath("main.db"), vOther.DatabasePath)
        Assert.Equal(1L, Count(vOther, "sec.u"))
        Assert.True(vOther.AttachDb("", ":memory:", "tmpDb"))
        ' Every SQLite connection gets its own :memory: database, so the table made through meDb
        ' is not seen here.
        Assert.False(vOther.TableExists("tmpDb.m"))
        vOther.Close()
    End Sub

    <Fact>
    Public Sub RollsBackAndCommits()
        ' The transaction spans Execute, the record set's Update and ArrayInsert: three rows, all
        ' gone after the rollback.
        meDb.BeginTransaction()
        meDb.Execute("insert into t (id) values (1)")
        Dim vRs As RecordSet = meDb.GetRecordSet("select id from t")
        vRs.AddNew()
        vRs.ValNum("id") = 2
        vRs.Update()
        vRs.ArrayInsert("t", {New RSValueList From {{"id", New RSKeyValue("id", 3)}}})
        Assert.Equal(3L, Count(meDb, "t"))
        meDb.RollbackTransaction()
        Assert.Equal(0L, Count(meDb, "t"))

        meDb.BeginTransaction()
        meDb.Execute("insert into t (id) values (4)")
        meDb.CommitTransaction()
        meDb.RollbackTransaction()                 ' no transaction open: nothing happens
        ' A commit with no transaction open is likewise a no-op.
        meDb.CommitTransaction()
        meDb.Close()
        ' Reconnecting reads from the file, which shows that the committed row 4 was written to
        ' disk.
        Assert.True(meDb.Connect(WinPath("main.db")))
        Assert.Equal(1L, Count(meDb, "t where id = 4"))
    End Sub

    <Fact>
    Public Sub ArrayInsertsRows()
        Dim vRs As RecordSet = meDb.GetRecordSet("select * from t")
        Dim vRow1 As New RSValueList, vRow2 As New RSValueList
        ' A value of Nothing (row 1's s) and DBNull.Value (row 2's n) are both stored as null.
        vRow1.Add("id", New RSKeyValue("id", 1L))
        vRow1.Add("d", New RSKeyValue("d", New Date(2019, 12, 31, 23, 59, 58)))
        vRow1.Add("s", New RSKeyValue("s", Nothing))
        vRow2.Add("ID", New RSKeyValue("ID", 2))
        vRow2.Add("n", New RSKeyValue("n", DBNull.Value))
        ' The empty middle list is skipped and the table name may carry the schema; "ID" is
        ' matched to column id.
        vRs.ArrayInsert("main.t", {vRow1, New RSValueList, vRow2})
        Assert.Equal(2L, Count(meDb, "t where s is null and n is null"))
        ' Dates are stored as "yyyy-MM-dd HH:mm:ss" text, so the comparison with date('now') is a
        ' string comparison.
        Assert.Equal(1L, Count(meDb, "t where d = '2019-12-31 23:59:58' and d < date('now')"))
        ' Keys of the list ignore case: "id" clashes with the "ID" added earlier.
        Assert.Throws(Of ArgumentException)(Sub() vRow2.Add("id", Nothing))

        ' Rows without keys touch no table, not even a missing one.
        vRs.ArrayInsert("nosuchtable", {New RSValueList})
        ' Once a row has keys, a missing table makes the insert throw.
        Assert.ThrowsAny(Of Exception)(Sub() vRs.ArrayInsert("nosuchtable", {vRow1}))

        meDb.Execute("create table l (v number)")
        ' With True the repeated 5 is inserted only once, so three values give two rows.
        meDb.GetRecordSet("select v from l").ArrayInsert({5L, 6L, 5L}, "v", True)
        Assert.Equal(2L, Count(meDb, "l"))
    End Sub

    <Fact>
    Public Sub ReadsNullAndDateValues()
        ' d holds, in order, null, an ISO date, yyyyMMdd, ISO with a T, unparseable text and a
        ' real number.
        meDb.Execute("insert into t (id, d) values (1, null), (2, '2020-03-04'), (3, '20200304'), (4, '2020-03-04T05:06:07'), (5, 'junk'), (6, 5.6)")
        Dim vRs As RecordSet = meDb.GetRecordSet("select id, d, s, n, b from t order by id")
        vRs.ReadNext()
        Assert.Equal("", vRs.ValStr("s"))
        Assert.Equal(0L, vRs.ValNum("n"))
        Assert.False(vRs.ValBool("b"))
        ' Null and unparseable dates both read as 1 Jan 1899.
        Assert.Equal(New Date(1899, 1, 1), vRs.ValDate("d"))
        Assert.Equal(VariantType.Null, VarType(vRs.Value("s")))
        For Each vExpected As Date In {New Date(2020, 3, 4), New Date(2020, 3, 4), New Date(2020, 3, 4, 5, 6, 7), New Date(1899, 1, 1)}
            vRs.ReadNext()
            Assert.Equal(vExpected, vRs.ValDate("d"))
        Next
        ' Value gives back the raw text where ValDate could not parse it.
        Assert.Equal("junk", vRs.Value("d"))
        vRs.ReadNext()
        Assert.Equal("5.6", vRs.ValStr("d"))
        ' 5.6 reads as "5.6" as text and is rounded to 6 as a number.
        Assert.Equal(6L, vRs.ValNum("d"))

        ' A column not in the result reads as the type's default.
        Assert.Equal(0L, vRs.ValNum("sgtid"))
        Assert.Equal("", vRs.ValStr("sgtid"))
        Assert.Equal(DBNull.Value, vRs.Value("sgtid"))
    End Sub

    <Fact>
    Public Sub FailuresReturnFalseWithoutThrow()
        Dim vEx As Exception = Nothing, vCnt As Integer = 5
        Assert.False(meDb.Execute("insert into nosuchtable values (1)", vCnt, vEx))
        Assert.NotNull(vEx)
        ' The second argument here is -1 rather than a count variable; the failure is still
        ' reported only as False.
        Assert.False(meDb.Execute("drop table nosuchtable", -1))

        vEx = Nothing
        Dim vRs As RecordSet = meDb.GetRecordSet("select * from nosuchtable", vEx)
        Assert.NotNull(vEx)
        Assert.False(vRs.LastQuerySuccessful)
        Assert.False(vRs.HasRows)
        Assert.False(vRs.ReadNext())
        Assert.Equal(0, vRs.Columns.Count)
        vRs.Close()
        ' A second Close on the same record set must not throw.
        vRs.Close()

        Dim vNone As New Connector
        Assert.False(vNone.GetRecordSet("select 1").LastQuerySuccessful)
        vEx = Nothing
        Assert.False(vNone.Connect(WinPath("missing.db"), vEx))
        Assert.IsType(Of FileNotFoundException)(vEx)
        ' A failed Connect leaves no file behind.
        Assert.False(File.Exists(Path.Combine(meDir, "missing.db")))
        vNone.Close()
    End Sub

    <Fact>
    Public Sub UpdateIgnoresErrorsOnlyWhenAsked()
        Dim vRs As RecordSet = meDb.GetRecordSet("t")
        For i As Integer = 1 To 2
            vRs.AddNew()
            vRs.ValNum("id") = 1
            ' The second pass repeats primary key 1; with True the failure is swallowed, so only
            ' one row exists.
            vRs.Update(True)
        Next
        ' Update with no row pending does nothing.
        vRs.Update(True)                           ' nothing pending
        Assert.Equal(1L, Count(meDb, "t"))
        vRs.AddNew()
        vRs.ValNum("id") = 1
        Assert.ThrowsAny(Of Exception)(Sub() vRs.Update())
    End Sub

    <Fact>
    Public Sub CopiesRowsByPositionAndByName()
        meDb.Execute("create table h (parid integer, id integer)")
        meDb.Execute("insert into t (id, n, s) values (1, 10, 'a'), (2, 20, 'b')")
        ' CopyToRecordSet maps by position, so PId goes to parId and n to id although the names
        ' differ.
        Dim vSrc As RecordSet = meDb.GetRecordSet("select 100000 as PId, n from t")
        vSrc.CopyToRecordSet("h", meDb.GetRecordSet("select parId, id from h"))
        Assert.Equal(2L, Count(meDb, "h where parid = 100000 and id in (10, 20)"))

        meDb.Execute("create table c (s text, id integer, x integer)")
        ' CopyToRecord maps by name: id and s are copied, n has no target, and x stays null.
        meDb.GetRecordSet("select id, s, n from t").CopyToRecord(meDb.GetRecordSet("c"))
        Assert.Equal(2L, Count(meDb, "c where x is null and ((id = 1 and s = 'a') or (id = 2 and s = 'b'))"))
    End Sub

    <Theory>
    <InlineData("scott/tiger@orcl", True, "scott", "tiger", "orcl")>
    <InlineData("usr/@db.example", True, "usr", "", "db.example")>
    <InlineData("C:\data\inav.db", False, "", "", "")>
    <InlineData("\\server\share\a@b.db", False, "", "", "")>
    <InlineData(":memory:", False, "", "", "")>
    Public Sub RecognisesOracleStrings(ByVal inPath As String, ByVal inIsOra As Boolean, ByVal inUser As String, ByVal inPw As String, ByVal inDb As String)
        Dim vUser As String = "", vPw As String = "", vDb As String = ""
        Assert.Equal(inIsOra, SipConnection.GetOraPar(inPath, vUser, vPw, vDb))
        Assert.Equal(inIsOra, Connector.IsOraConnection(inPath))
        ' For strings that are not Oracle strings, the out parameters stay empty.
        Assert.Equal({inUser, inPw, inDb}, {vUser, vPw, vDb})
    End Sub

End Class
