''' <summary>
''' Typed options: language, settings and the paths of the program's databases and folders. Each
''' is the option of the same name in the SimpleInterface; paths that are not set default to
''' folders of this machine: constant data under the program's folder, user data under the user's
''' data folder (Registry.GetAppDataPath).
''' </summary>
Public Class ExtendedInterface

    Private meOpt As SimpleInterface

    Public Sub New(ByVal inSimpleInterface As SimpleInterface)
        meOpt = inSimpleInterface
    End Sub

    ''' <summary>
    ''' The options over the settings file of this user.
    ''' </summary>
    Public Shared ReadOnly Property [Default] As New ExtendedInterface(New SimpleInterface)

#Region "Helpers"
    Private Function TextOption(ByVal name As String, ByVal defaultValue As String) As String
        Dim val As String = meOpt.OptionText(name)
        If val.Trim.Length = 0 Then val = defaultValue
        Return val
    End Function

    ''' <summary>
    ''' Backslashes of a path written on Windows become this machine's separator.
    ''' </summary>
    Private Function PathOption(ByVal name As String, ByVal defaultPath As String) As String
        Return TextOption(name, defaultPath).Replace("\"c, IO.Path.DirectorySeparatorChar)
    End Function

    Private ReadOnly Property AppDataPath As String
        Get
            Return (New Registry).GetAppDataPath
        End Get
    End Property
#End Region

#Region "Settings"
    ''' <summary>
    ''' "DE" or "EN"; not set, it follows the language of this machine.
    ''' </summary>
    Public Property Language As String
        Get
            Return TextOption("Language", If(Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "de", "DE", "EN"))
        End Get
        Set(ByVal value As String)
            meOpt.OptionText("Language") = value
        End Set
    End Property

    ''' <summary>
    ''' Language of the downloaded document texts; not set, the program's language.
    ''' </summary>
    Public ReadOnly Property ViewerLanguage As String
        Get
            Return TextOption("ViewerLanguage", Language)
        End Get
    End Property

    Public ReadOnly Property DefaultPublicSegment As Integer
        Get
            Return meOpt.OptionNum("DefaultPublicSegment")
        End Get
    End Property

    ''' <summary>
    ''' Patents filed more than 20 years ago are marked dead after opening a database.
    ''' </summary>
    Public ReadOnly Property IsLsPatDead20 As Boolean
        Get
            Return meOpt.OptionBool("IsLsPatDead20")
        End Get
    End Property

    ''' <summary>
    ''' Table of the evaluation data that follows a family onto its new id (FamRescue).
    ''' </summary>
    Public ReadOnly Property EvDataPath As String
        Get
            Return TextOption("EvDataPath", "EvValue")
        End Get
    End Property
#End Region

#Region "Paths"
    ''' <summary>
    ''' The program's folder, ending with the separator (callers append file names to it).
    ''' </summary>
    Public ReadOnly Property InavInstallPath As String
        Get
            Dim p As String = PathOption("InavInstallPath", AppDomain.CurrentDomain.BaseDirectory)
            If Not p.EndsWith(IO.Path.DirectorySeparatorChar) Then p &= IO.Path.DirectorySeparatorChar
            Return p
        End Get
    End Property

    ''' <summary>
    ''' Folder of the constant databases (DownLd.db, QuickXmlEmpty.db, the const, init and language
    ''' databases).
    ''' </summary>
    Public ReadOnly Property ConstPath As String
        Get
            Return PathOption("ConstPath", IO.Path.Combine(InavInstallPath, "Const"))
        End Get
    End Property

    Public ReadOnly Property ConstDbPath As String
        Get
            Return PathOption("ConstDbPath", IO.Path.Combine(ConstPath, "Const.db"))
        End Get
    End Property

    Public ReadOnly Property InitDbPath As String
        Get
            Return PathOption("InitDbPath", IO.Path.Combine(ConstPath, "Init.db"))
        End Get
    End Property

    Public ReadOnly Property LanguageDbPath As String
        Get
            Return PathOption("LanguageDbPath", IO.Path.Combine(ConstPath, "Lng.db"))
        End Get
    End Property

    Public ReadOnly Property TempPath As String
        Get
            Return PathOption("TempPath", IO.Path.Combine(AppDataPath, "Temp"))
        End Get
    End Property

    ''' <summary>
    ''' Working copy of QuickXmlEmpty.db that each import replaces.
    ''' </summary>
    Public ReadOnly Property QuickXmlDbPath As String
        Get
            Return PathOption("QuickXmlDbPath", IO.Path.Combine(AppDataPath, "QuickXml.db"))
        End Get
    End Property

    Public ReadOnly Property SearchDbPath As String
        Get
            Return PathOption("SearchDbPath", IO.Path.Combine(AppDataPath, "Search.db"))
        End Get
    End Property

    Public ReadOnly Property LogDbPath As String
        Get
            Return PathOption("LogDbPath", IO.Path.Combine(AppDataPath, "Log.db"))
        End Get
    End Property

    ''' <summary>
    ''' The portable segment database the user opened last; "" until one is chosen.
    ''' </summary>
    Public Property InavPortableDbPath As String
        Get
            Return PathOption("InavPortableDbPath", "")
        End Get
        Set(ByVal value As String)
            meOpt.OptionText("InavPortableDbPath") = value
        End Set
    End Property
#End Region

End Class
