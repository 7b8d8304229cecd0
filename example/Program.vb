Imports System.IO
Imports Mono.Data.Sqlite

''' <summary>
''' The host's part: makes the local databases an installer would leave, hands the download area the
''' user of Example.ini, the paths and the image downloader, and shows its main window. It grants no
''' licence: viewer (licence type 0), search and download inactive.
''' </summary>
Public Module Program

    <STAThread>
    Public Sub Main()
        Start().ShowDialog()
    End Sub

    ''' <summary>
    ''' Creates the missing databases and an initialised Itf, in the order Itf asks for: handle, user,
    ''' licence, Init.
    ''' </summary>
    Public Function Start() As DownloadArea.Itf
        Dim opt As INavOptions.ExtendedInterface = INavOptions.ExtendedInterface.Default
        Dim appData As String = (New INavOptions.Registry).GetAppDataPath
        Dim mainDb As String = Path.Combine(appData, "Patents.db")
        CreateDb(mainDb, "MainDb.sql")
        CreateDb(opt.ConstDbPath, "ConstDb.sql")
        CreateDb(opt.InitDbPath, "InitDb.sql")
        CreateDb(opt.LanguageDbPath, "Language.sql")
        CreateDb(Path.Combine(opt.ConstPath, "QuickXmlEmpty.db"), "QuickXmlEmpty.sql")
        CreateDb(Path.Combine(opt.ConstPath, "DownLd.db"), "DownLd.sql")
        CreateDb(Path.Combine(appData, "Tmp.db"), "TmpDb.sql")
        CreateDb(opt.SearchDbPath, "SearchDb.sql")

        Dim itf As New DownloadArea.Itf
        itf.SetInavHandle(0)
        itf.InitUser(UserVal("Id"), UserVal("Name"), UserVal("PreName"), UserVal("SurName"), UserVal("Email"), UserVal("Password"), UserVal("TreeId"), 0, 0)
        itf.InitLicense(False, False, False, Date.MinValue, Date.MinValue, Date.MinValue)
        itf.Init(itf.CreateUserObject(UserVal("Id"), UserVal("Name"), UserVal("PreName"), UserVal("SurName"), UserVal("Email"), UserVal("Password"), UserVal("TreeId"), 0, 0),
                 mainDb, "", New SipImageDownload.Itf, True)
        Return itf
    End Function

    ''' <summary>
    ''' Makes the database file from the script of that name beside the program, unless it exists.
    ''' </summary>
    Public Sub CreateDb(ByVal file As String, ByVal sqlFile As String)
        If IO.File.Exists(file) Then Return
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        Using cn As New SqliteConnection("Data Source=" & file)
            cn.Open()
            Using cmd As SqliteCommand = cn.CreateCommand
                cmd.CommandText = IO.File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, sqlFile))
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Private Function UserVal(ByVal key As String) As String
        Return New WcfClient.Tools().GetIniVal("Example.ini", "User", key, "", AppDomain.CurrentDomain.BaseDirectory)
    End Function

End Module
