' Stand-in for the TableDefs collection of Microsoft's DAO object library, which can't be had here.
Imports IxsaLix.Data.Database

''' <summary>
''' The tables of a database. SQLite cannot keep a link to a table of another file, so Append copies
''' the source table as it is at that moment into a table of the link's name. Failures raise errors,
''' as in DAO.
''' </summary>
Public Class TableDefs

    Private meCn As Connector
    Private meLinks As Integer

    Friend Sub New(ByVal cn As Connector)
        meCn = cn
    End Sub

    Public Sub Append(ByVal tdf As TableDef)
        Dim src As String = ""
        For Each part As String In tdf.Connect.Split(";"c)
            If part.Trim.StartsWith("Database=", StringComparison.OrdinalIgnoreCase) Then src = part.Trim.Substring(9)
        Next
        meLinks += 1
        Dim lnkDb As String = "lnk" & meLinks
        If Not meCn.AttachDb(meCn.DatabasePath, src, lnkDb) Then Throw New IO.IOException("Cannot open " & src)
        Run("CREATE TABLE [" & tdf.Name & "] AS SELECT * FROM [" & lnkDb & "].[" & tdf.SourceTableName & "]")
    End Sub

    ''' <summary>
    ''' Every statement reads the schema anew, so there is nothing to refresh.
    ''' </summary>
    Public Sub Refresh()
    End Sub

    Public Sub Delete(ByVal name As String)
        Run("DROP TABLE [" & name & "]")
    End Sub

    Private Sub Run(ByVal sql As String)
        Dim ex As Exception = Nothing
        If Not meCn.Execute(sql, 0, ex) Then Throw If(ex, New InvalidOperationException(sql))
    End Sub

End Class
