Imports Mono.Data.Sqlite
Imports IxsaLix.Types

Namespace SearchArea
''' <summary>
''' The saved searches in the search database (table SavedSearch, made when missing): per user,
''' with their location and the portfolio (database) they were saved for; a search saved without
''' a portfolio belongs to every portfolio.
''' </summary>
Friend Class SearchStore

    Private ReadOnly meDbPath As String
    Private ReadOnly mePortfolio As String

    Friend Sub New(ByVal dbPath As String, ByVal portfolio As String)
        meDbPath = If(dbPath, "").Replace("\"c, IO.Path.DirectorySeparatorChar)
        mePortfolio = If(portfolio, "")
    End Sub

    Private Function Run(Of T)(ByVal sql As String, ByVal work As Func(Of SqliteCommand, T), ByVal ParamArray values() As Object) As T
        Using cn As New SqliteConnection("Data Source=" & meDbPath), cmd As SqliteCommand = cn.CreateCommand()
            cn.Open()
            cmd.CommandText = "CREATE TABLE IF NOT EXISTS SavedSearch (Id INTEGER PRIMARY KEY, UsrId INTEGER, Name TEXT, Location INTEGER, Portfolio TEXT, LMod TEXT, Xml TEXT)"
            cmd.ExecuteNonQuery()
            cmd.CommandText = sql
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Return work(cmd)
        End Using
    End Function

    ''' <summary>
    ''' The user's searches of this portfolio, id -> search (name, id and location set); a location
    ''' below 0 lists every location.
    ''' </summary>
    Friend Function List(ByVal usrId As Long, ByVal location As Integer) As Hashtable
        Return Run("SELECT Id, Name, Location, Xml FROM SavedSearch WHERE UsrId = @p0 AND (@p1 < 0 OR Location = @p1) AND (Portfolio = '' OR lower(Portfolio) = lower(@p2)) ORDER BY Name",
            Function(cmd)
                Dim res As New Hashtable
                Using rd As SqliteDataReader = cmd.ExecuteReader()
                    While rd.Read()
                        Dim s As Search.Object = New InGlobSearch.Itf().XmlToSearchObject(rd.GetString(3))
                        If s Is Nothing Then Continue While
                        s.id = rd.GetInt32(0) : s.name = rd.GetString(1) : s.type = CType(rd.GetInt32(2), Search.Location)
                        res(s.id) = s
                    End While
                End Using
                Return res
            End Function, usrId, location, mePortfolio)
    End Function

    ''' <summary>
    ''' Stores the search under its id when the user has a search of that id, else as a new one,
    ''' whose id it then gets.
    ''' </summary>
    Friend Sub Save(ByVal usrId As Long, ByVal sObj As Search.Object)
        Dim n As Integer = Run("UPDATE SavedSearch SET Name = @p2, Location = @p3, LMod = @p4, Xml = @p5 WHERE Id = @p0 AND UsrId = @p1",
                               Function(cmd) cmd.ExecuteNonQuery(), sObj.id, usrId, sObj.name, CInt(sObj.type), Now.ToString("yyyyMMddHHmmss"), New InGlobSearch.Itf().SearchObjectToXml(sObj))
        If n = 0 Then
            sObj.id = Run("INSERT INTO SavedSearch (UsrId, Name, Location, Portfolio, LMod) VALUES (@p0, @p1, @p2, @p3, @p4); SELECT last_insert_rowid()",
                          Function(cmd) CInt(cmd.ExecuteScalar()), usrId, sObj.name, CInt(sObj.type), mePortfolio, Now.ToString("yyyyMMddHHmmss"))
            Save(usrId, sObj)
        End If
    End Sub

    Friend Sub Delete(ByVal usrId As Long, ByVal id As Integer)
        Run("DELETE FROM SavedSearch WHERE Id = @p0 AND UsrId = @p1", Function(cmd) cmd.ExecuteNonQuery(), id, usrId)
    End Sub

End Class
End Namespace
