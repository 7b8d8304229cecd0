' Stand-in for the DBEngine of Microsoft's DAO object library, which can't be had here; it works on
' SQLite database files through the IxsaLix database wrapper.

''' <summary>
''' The database engine with its one default workspace.
''' </summary>
Public Class DBEngine

    Private meWorkspaces As Workspace() = {New Workspace}

    Public Function Workspaces(ByVal index As Integer) As Workspace
        Return meWorkspaces(index)
    End Function

End Class
