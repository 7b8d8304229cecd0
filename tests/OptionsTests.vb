Imports Xunit
Imports INavOptions

''' <summary>
''' Gives each test an empty user data folder: under Mono the user's data folder
''' (SpecialFolder.ApplicationData) follows XDG_CONFIG_HOME, so the settings file of the machine's
''' user is left alone.
''' </summary>
Friend Module TestUserData
    Private ReadOnly meOriginal As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")

    Function NewUserDataFolder() As String
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath, "inavtest_" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(dir)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", dir)
        Return dir
    End Function

    Sub DropUserDataFolder(ByVal dir As String)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", meOriginal)
        IO.Directory.Delete(dir, True)
    End Sub

    ''' <summary>
    ''' The program's databases in its Const folder from their SQL, as the installer leaves them, where
    ''' they are missing. A test makes them before it first uses the program: the language lookups of
    ''' the download area (its Glob) and of LocalisationDb keep for the whole run the database they
    ''' first found, and with none every text is empty.
    ''' </summary>
    Sub InstallConstDbs()
        Dim opt As ExtendedInterface = ExtendedInterface.Default
        For Each db In {(opt.ConstDbPath, "ConstDb.sql"), (opt.InitDbPath, "InitDb.sql"), (opt.LanguageDbPath, "Language.sql"),
                        (IO.Path.Combine(opt.ConstPath, "QuickXmlEmpty.db"), "QuickXmlEmpty.sql"), (IO.Path.Combine(opt.ConstPath, "DownLd.db"), "DownLd.sql")}
            Example.Program.CreateDb(db.Item1, db.Item2)
        Next
    End Sub
End Module

Public Class OptionsTests
    Implements IDisposable

    Private ReadOnly meDir As String = NewUserDataFolder()

    Public Sub Dispose() Implements IDisposable.Dispose
        DropUserDataFolder(meDir)
    End Sub

    <Fact>
    Public Sub OptionWrittenIsReadBackByAnyInstance()
        Dim opt As New SimpleInterface
        opt.OptionText("ccFlt") = "DE;EP"
        opt.OptionBool("LegStatActive") = True
        opt.OptionNum("DownAreaComplResLimit") = 500
        ExtendedInterface.Default.Language = "EN"

        Dim other As New SimpleInterface
        Assert.Equal("DE;EP", other.OptionText("ccflt"))
        Assert.True(other.OptionBool("LegStatActive"))
        Assert.Equal(500, other.OptionNum("DownAreaComplResLimit"))
        Assert.Equal("EN", New ExtendedInterface(other).Language)
        ' not set: empty, False, 0
        Assert.Equal("", other.OptionText("InavPortableLastDbDir"))
        Assert.False(other.OptionBool("autoLogin"))
        Assert.Equal(0, other.OptionNum("DownAreaOpenSH"))
        Assert.True(IO.File.Exists(IO.Path.Combine(meDir, "INav", "Options.ini")))
    End Sub

    <Fact>
    Public Sub InitParamBoolReadsTheInitTable()
        Dim opt As New SimpleInterface
        opt.OptionText("InitDbPath") = IO.Path.Combine(meDir, "Init.db")
        Assert.False(opt.InitParamBool("logging"))    ' no init database yet
        Using cn As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & IO.Path.Combine(meDir, "Init.db"))
            cn.Open()
            Dim cmd = cn.CreateCommand
            cmd.CommandText = "CREATE TABLE init (Par TEXT, value TEXT); INSERT INTO init VALUES ('Logging', ' TRUE'), ('DownloadUseTrans', 'false');"
            cmd.ExecuteNonQuery()
        End Using
        Assert.True(opt.InitParamBool("logging"))
        Assert.False(opt.InitParamBool("DownloadUseTrans"))
        Assert.False(opt.InitParamBool("maxBibDwnldCnt"))
    End Sub

    <Fact>
    Public Sub PathsDefaultToTheProgramAndUserDataFolders()
        Dim ext As ExtendedInterface = ExtendedInterface.Default
        Dim sep As Char = IO.Path.DirectorySeparatorChar
        Dim prog As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(sep) & sep
        Dim userData As String = IO.Path.Combine(meDir, "INav")
        Dim constPath As String = IO.Path.Combine(prog, "Const")

        Assert.Equal(prog, ext.InavInstallPath)
        Assert.Equal(constPath, ext.ConstPath)
        Assert.Equal(IO.Path.Combine(constPath, "Const.db"), ext.ConstDbPath)
        Assert.Equal(IO.Path.Combine(constPath, "Init.db"), ext.InitDbPath)
        Assert.Equal(IO.Path.Combine(constPath, "Lng.db"), ext.LanguageDbPath)
        Assert.Equal(userData, (New Registry).GetAppDataPath)
        Assert.True(IO.Directory.Exists(userData))
        Assert.Equal(IO.Path.Combine(userData, "Temp"), ext.TempPath)
        Assert.Equal(IO.Path.Combine(userData, "QuickXml.db"), ext.QuickXmlDbPath)
        Assert.Equal(IO.Path.Combine(userData, "Search.db"), ext.SearchDbPath)
        Assert.Equal(IO.Path.Combine(userData, "Log.db"), ext.LogDbPath)
        Assert.Equal("", ext.InavPortableDbPath)

        Dim tmp As New TempDirectory
        tmp.CreateDirectory()
        Assert.Equal(ext.TempPath, tmp.Directory)
        Assert.True(IO.Directory.Exists(IO.Path.Combine(ext.TempPath, "Images")))
        Assert.Equal(IO.Path.Combine(ext.TempPath, "Images"), tmp.ImageDirectory)

        ' a path given in Windows form becomes a path of this machine, and moves those built on it
        Dim opt As New SimpleInterface
        opt.OptionText("ConstPath") = "setup\const"
        ext.InavPortableDbPath = "D:\stick\patents.sdb"
        Assert.Equal(IO.Path.Combine("setup", "const", "Lng.db"), ext.LanguageDbPath)
        Assert.Equal("D:" & sep & "stick" & sep & "patents.sdb", ext.InavPortableDbPath)
    End Sub

End Class
