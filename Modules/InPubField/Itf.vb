Imports Mono.Data.Sqlite
Imports SipServerComm

Namespace InPubField
''' <summary>
''' Brings the values of the network's public (additional) fields of downloaded documents into a
''' local database: PubFld (FldId, Name) and PubFldVal (FldId, DocId, Value, LModUser, LModTime),
''' made when missing.
''' </summary>
Public Class Itf

    Private meUsrId As Long

    Public Sub Init(ByVal usrId As Long)
        meUsrId = usrId
    End Sub

    ''' <summary>
    ''' Replaces the stored field definitions and the values of these documents with the server's.
    ''' </summary>
    Public Sub DownloadForDocList(ByVal dbPath As String, ByVal docIds As Long())
        If docIds.Length = 0 Then Return
        Dim flds As New AdditionalFieldList
        Dim data As AdditionalFieldDataList = New InAdditionalField(New SimpleInterface).GetFieldData(meUsrId, docIds, 0, flds)
        Using cn As New SqliteConnection("Data Source=" & dbPath.Replace("\"c, IO.Path.DirectorySeparatorChar)), cmd As SqliteCommand = cn.CreateCommand()
            cn.Open()
            Using tr As SqliteTransaction = cn.BeginTransaction()
                Dim run = Sub(sql As String, vals() As Object)
                              cmd.CommandText = sql
                              cmd.Parameters.Clear()
                              For i As Integer = 0 To vals.Length - 1
                                  cmd.Parameters.AddWithValue("@p" & i, vals(i))
                              Next
                              cmd.ExecuteNonQuery()
                          End Sub
                run("CREATE TABLE IF NOT EXISTS PubFld (FldId INTEGER PRIMARY KEY, Name TEXT)", {})
                run("CREATE TABLE IF NOT EXISTS PubFldVal (FldId INTEGER, DocId INTEGER, Value TEXT, LModUser TEXT, LModTime DATETIME)", {})
                For Each f As AdditionalField In flds.Values
                    run("INSERT OR REPLACE INTO PubFld (FldId, Name) VALUES (@p0, @p1)", {f.Id, f.Name})
                Next
                For Each d As Long In docIds
                    run("DELETE FROM PubFldVal WHERE DocId = @p0", {d})
                Next
                For Each v As AdditionalFieldData In data
                    run("INSERT INTO PubFldVal (FldId, DocId, Value, LModUser, LModTime) VALUES (@p0, @p1, @p2, @p3, @p4)", {v.FldId, v.DocId, v.Value, v.LModUser.Name, v.LModTime.ToString("yyyy-MM-dd HH:mm:ss")})
                Next
                tr.Commit()
            End Using
        End Using
    End Sub

End Class
End Namespace
