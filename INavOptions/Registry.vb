''' <summary>
''' The program's folder in the user's data folder (Tmp.db, the settings file, working copies).
''' </summary>
Public Class Registry

    ''' <summary>
    ''' The folder is created when it is missing, so callers can write into it at once.
    ''' </summary>
    Public Function GetAppDataPath() As String
        Dim path As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "INav")
        IO.Directory.CreateDirectory(path)
        Return path
    End Function

End Class
