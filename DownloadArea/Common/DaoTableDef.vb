' Manages linked tables in an Access database through DAO. CreateTableLink opens the database that
' holds the link, removes any link of the same name through DropTdf, then appends a new TableDef
' whose Connect string points at a table in another database. DropTableLink only removes the link,
' and each password is optional.
Namespace Common
Public Class DaoTableDef

    Public Function CreateTableLink(ByVal lnkDb As String, ByVal lnkNme As String, ByVal tarPath As String, ByVal tarTab As String, Optional ByVal lnkDbPw As String = "", Optional ByVal tarDbPw As String = "") As Boolean
        Dim dbEng As New DAO.DBEngine
        Dim wks As DAO.Workspace
        Dim dbs As DAO.Database
        Dim strBuf As String
        Dim tdf As DAO.TableDef
        Dim ret As Boolean

        wks = dbEng.Workspaces(0)
        If Len(lnkDbPw) > 0 Then
            ' The password goes into the connect argument only when one is given; otherwise the
            ' database opens with defaults.
            dbs = wks.OpenDatabase(lnkDb, False, False, "Ms Access; pwd=" + lnkDbPw)
        Else
            dbs = wks.OpenDatabase(lnkDb)
        End If

        ' The result is kept: True means an older link of this name was deleted, False means none
        ' could be deleted.
        ret = Me.DropTdf(dbs, lnkNme)

        ' Any error from here on jumps to p0, which closes the database and leaves the function
        ' returning its default False.
        On Error GoTo p0
        If Len(tarDbPw) > 0 Then
            strBuf = ";Database=" + tarPath + ";pwd=" + tarDbPw
        Else
            strBuf = ";Database=" + tarPath
        End If

        tdf = dbs.CreateTableDef(lnkNme)
        tdf.Connect = strBuf
        tdf.SourceTableName = tarTab
        dbs.TableDefs.Append(tdf)
        dbs.TableDefs.Refresh()
        dbs.Close()
        If Not ret Then
            ' The one-second pause happens only when DropTdf found nothing to delete, so replacing
            ' an existing link returns at once.
            System.Threading.Thread.Sleep(1000)
        End If

        Return True
p0:
        dbs.Close()
    End Function


    Public Sub DropTableLink(ByVal lnkDb As String, ByVal lnkNme As String, Optional ByVal lnkDbPw As String = "")
        Dim dbEng As New DAO.DBEngine
        Dim wks As DAO.Workspace
        Dim dbs As DAO.Database

        wks = dbEng.Workspaces(0)
        If Len(lnkDbPw) > 0 Then
            dbs = wks.OpenDatabase(lnkDb, False, False, "Ms Access; pwd=" + lnkDbPw)
        Else
            dbs = wks.OpenDatabase(lnkDb)
        End If
        DropTdf(dbs, lnkNme)
        dbs.Close()
    End Sub

    ''' <summary>
    ''' Deletes the named TableDef and returns True; any failure, such as an unknown name, ends at
    ''' p0 with the default False.
    ''' </summary>
    Private Function DropTdf(ByVal db As DAO.Database, ByVal tdfNme As String) As Boolean
        On Error GoTo p0
        db.TableDefs.Delete(tdfNme)
        Return True
p0:
    End Function


End Class
End Namespace
