' Stand-in for the Workspace of Microsoft's DAO object library, which can't be had here.

''' <summary>
''' Opens databases.
''' </summary>
Public Class Workspace

    ''' <summary>
    ''' Opens a database file; an error when it cannot be opened. SQLite files have no password, so
    ''' the connect string's pwd is not needed.
    ''' </summary>
    Public Function OpenDatabase(ByVal name As String, Optional ByVal options As Object = Nothing, Optional ByVal [readOnly] As Object = Nothing, Optional ByVal connect As Object = Nothing) As Database
        Return New Database(name)
    End Function

End Class
