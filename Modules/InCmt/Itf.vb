Imports Mono.Data.Sqlite
Imports SipServerComm

Namespace InCmt
''' <summary>
''' Brings the network (corporate) comments of downloaded patents into the local database.
''' </summary>
Public Class Itf

    ''' <summary>
    ''' For each member in memIds reads its family's comment from the server (SBOFamComment) and keeps
    ''' the newest in table NetCmt (FamId, NetCmt, NetCmtLMod) of the database at dbPath, replacing
    ''' the family's earlier one. Families without a comment keep what they have.
    ''' </summary>
    Public Sub GetMemIdCmt(ByVal usrId As Long, ByVal dbPath As String, ByVal memIds As Collection)
        Dim ext As New ExtendedInterface(usrId, New SimpleInterface)
        Dim latest As New Dictionary(Of Long, FamilyComment)
        For Each memId As Object In memIds
            Dim c As FamilyComment = ext.GetCommentHistory(CLng(memId), 0, usrId).OrderBy(Function(x) x.LastModified).LastOrDefault
            If c IsNot Nothing Then latest(c.FamId) = c
        Next
        If latest.Count = 0 Then Return
        Using cn As New SqliteConnection("Data Source=" & dbPath.Replace("\"c, IO.Path.DirectorySeparatorChar)), cmd As SqliteCommand = cn.CreateCommand()
            cn.Open()
            Using tr As SqliteTransaction = cn.BeginTransaction()
                For Each c As FamilyComment In latest.Values
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@fam", c.FamId)
                    cmd.Parameters.AddWithValue("@cmt", c.Comment)
                    cmd.Parameters.AddWithValue("@lmod", c.LastModified.ToString("yyyy-MM-dd HH:mm:ss"))
                    cmd.CommandText = "DELETE FROM NetCmt WHERE FamId = @fam"
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = "INSERT INTO NetCmt (FamId, NetCmt, NetCmtLMod) VALUES (@fam, @cmt, @lmod)"
                    cmd.ExecuteNonQuery()
                Next
                tr.Commit()
            End Using
        End Using
    End Sub

End Class
End Namespace
