Imports Mono.Data.Sqlite

''' <summary>
''' Local segments of the portable database (segment ids below 100000000): the families a segment
''' holds (FamSgt) and the members of those families (FRel), tables as in the patent database.
''' </summary>
Public Class LocalSegmentReader
    Private meDbPath As String

    Public Sub New(ByVal dbPath As String)
        meDbPath = dbPath
    End Sub

    ''' <summary>
    ''' ids holds {famId, memId} pairs. Each family joins the segment once; a member the database
    ''' does not know yet is recorded for its family, so GetSegmentMemIds finds it. False when the
    ''' database cannot be written; then nothing is changed.
    ''' </summary>
    Public Function AssignPatents(ByVal sgtId As Long, ByVal ids As Long()()) As Boolean
        Return Run(sgtId, ids, "insert into FamSgt (FamId, SgtId, LModUId, LModTime) select @fam, @sgt, @usr, @time " &
                               "where not exists (select 1 from FamSgt where FamId = @fam and SgtId = @sgt)",
                               "insert into FRel (FamId, MemId) select @fam, @mem where not exists (select 1 from FRel where MemId = @mem)")
    End Function

    ''' <summary>
    ''' Takes the families of the {famId, memId} pairs out of the segment.
    ''' </summary>
    Public Function DeAssignPatents(ByVal sgtId As Long, ByVal ids As Long()()) As Boolean
        Return Run(sgtId, ids, "delete from FamSgt where FamId = @fam and SgtId = @sgt")
    End Function

    ''' <summary>
    ''' All members of the segment's families; empty when the database cannot be read.
    ''' </summary>
    Public Function GetSegmentMemIds(ByVal sgtId As Long) As Long()
        Dim lst As New List(Of Long)
        Try
            Using cn As SqliteConnection = Open(), cmd As SqliteCommand = cn.CreateCommand
                cmd.CommandText = "select distinct r.MemId from FamSgt s join FRel r on r.FamId = s.FamId where s.SgtId = @sgt"
                cmd.Parameters.AddWithValue("@sgt", sgtId)
                Using rd As SqliteDataReader = cmd.ExecuteReader
                    While rd.Read
                        lst.Add(rd.GetInt64(0))
                    End While
                End Using
            End Using
        Catch ex As Exception
            IxsaLix.Diagnostics.ErrorReporting.ReportError(ex)
        End Try
        Return lst.ToArray
    End Function

    Private Function Open() As SqliteConnection
        Dim cn As New SqliteConnection("Data Source=" & meDbPath & ";FailIfMissing=True")
        cn.Open()
        Return cn
    End Function

    ''' <summary>
    ''' Runs the statements once per pair in one transaction.
    ''' </summary>
    Private Function Run(ByVal sgtId As Long, ByVal ids As Long()(), ByVal ParamArray sql() As String) As Boolean
        Try
            Using cn As SqliteConnection = Open(), tr As SqliteTransaction = cn.BeginTransaction
                For Each s As String In sql
                    For Each p As Long() In ids
                        Using cmd As SqliteCommand = cn.CreateCommand
                            cmd.Transaction = tr
                            cmd.CommandText = s
                            cmd.Parameters.AddWithValue("@sgt", sgtId)
                            cmd.Parameters.AddWithValue("@fam", p(0))
                            cmd.Parameters.AddWithValue("@mem", p(1))
                            cmd.Parameters.AddWithValue("@usr", Glob.User.Id)
                            cmd.Parameters.AddWithValue("@time", Now.ToString("yyyy-MM-dd HH:mm:ss"))
                            cmd.ExecuteNonQuery()
                        End Using
                    Next
                Next
                tr.Commit()
            End Using
            Return True
        Catch ex As Exception
            IxsaLix.Diagnostics.ErrorReporting.ReportError(ex)
            Return False
        End Try
    End Function
End Class
