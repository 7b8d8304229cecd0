' Wraps the INavOptions store for the download area. A SimpleInterface reads and writes named int,
' bool and text options, and an ExtendedInterface built on that same instance exposes typed
' settings such as paths and language. Most properties here only forward to one of the two. Some
' wrap named options with a rule: CompleteResultLimit defaults when unset, and setting the
' portable database path also records its folder. MarkSearchWords is kept in the server's options
' instead, so Glob.Server must be assigned before it is used.
Imports INavOptions

Public Class SipInavOptions

    Private smplOpt As New SimpleInterface
    ''' <summary>
    ''' Field initializers run in order, so smplOpt exists when the extended interface is built
    ''' around it, and both read the same option store.
    ''' </summary>
    Private extOpt As New ExtendedInterface(smplOpt)

    Public ReadOnly Property ExtendedInterface As ExtendedInterface
        Get
            Return extOpt
        End Get
    End Property

    ''' <summary>
    ''' The folder is stored only if the file exists: setting a path such as D:\Db\pat.db stores
    ''' D:\Db as InavPortableLastDbDir.
    ''' </summary>
    Public Property InavPortableDbPath As String
        Get
            Return extOpt.InavPortableDbPath
        End Get
        Set(value As String)
            extOpt.InavPortableDbPath = value
            If IO.File.Exists(value) Then
                smplOpt.OptionText("InavPortableLastDbDir") = New IO.FileInfo(value).Directory.FullName
            End If
        End Set
    End Property

    Public Property DontShowStartPageOnStart As Boolean
        Get
            Return smplOpt.OptionBool("DontShowStartPageOnStart")
        End Get
        Set(value As Boolean)
            smplOpt.OptionBool("DontShowStartPageOnStart") = value
        End Set
    End Property

    Public ReadOnly Property InavPortableLastDbDir As String
        Get
            Return smplOpt.OptionText("InavPortableLastDbDir")
        End Get
    End Property


    Public ReadOnly Property DefaultPublicSegment As Integer
        Get
            Return extOpt.DefaultPublicSegment
        End Get
    End Property

    Public ReadOnly Property IsLsPatDead20 As Boolean
        Get
            Return extOpt.IsLsPatDead20
        End Get
    End Property

    Public ReadOnly Property InavInstallPath As String
        Get
            Return extOpt.InavInstallPath
        End Get
    End Property

    Public Property Language As String
        Get
            Return extOpt.Language
        End Get
        Set(value As String)
            extOpt.Language = value
        End Set
    End Property

    Public ReadOnly Property TempPath As String
        Get
            Return extOpt.TempPath
        End Get
    End Property

    Public ReadOnly Property SearchDbPath As String
        Get
            Return extOpt.SearchDbPath
        End Get
    End Property

    Public ReadOnly Property InitDbPath As String
        Get
            Return extOpt.InitDbPath
        End Get
    End Property

    Public ReadOnly Property LogDbPath As String
        Get
            Return extOpt.LogDbPath
        End Get
    End Property

    Public ReadOnly Property ConstPath As String
        Get
            Return extOpt.ConstPath
        End Get
    End Property

    Public ReadOnly Property ConstDbPath As String
        Get
            Return extOpt.ConstDbPath
        End Get
    End Property

    ''' <summary>
    ''' Default property: Options("name") reads or writes an integer option by name.
    ''' </summary>
    Default Public Property OptionInt(ByVal optionName As String) As Integer
        Get
            Return smplOpt.OptionNum(optionName)
        End Get
        Set(value As Integer)
            smplOpt.OptionNum(optionName) = value
        End Set
    End Property

    Public Property OptionBool(ByVal optionName As String) As Boolean
        Get
            Return smplOpt.OptionBool(optionName)
        End Get
        Set(inVal As Boolean)
            smplOpt.OptionBool(optionName) = inVal
        End Set
    End Property

    Public Property OptionStr(ByVal optionName As String) As String
        Get
            Return smplOpt.OptionText(optionName)
        End Get
        Set(inVal As String)
            smplOpt.OptionText(optionName) = inVal
        End Set
    End Property

    Public Property PatentListEnabled As Boolean
        Get
            Return OptionBool("DownAreaPatLstEnabled")
        End Get
        Set(value As Boolean)
            OptionBool("DownAreaPatLstEnabled") = value
        End Set
    End Property

    ''' <summary>
    ''' Goes through Glob.Server.Options rather than the local store, so reading or setting it needs
    ''' Glob.Server assigned.
    ''' </summary>
    Public Property MarkSearchWords As Boolean
        Get
            Return MeGlob.Glob.Server.Options.ValBool("DownAreaMarkSrchWords")
        End Get
        Set(value As Boolean)
            MeGlob.Glob.Server.Options.ValBool("DownAreaMarkSrchWords") = value
        End Set
    End Property

    ''' <summary>
    ''' A stored value below 1, such as an unset 0, reads as 20000; the setter stores the given
    ''' value unchanged.
    ''' </summary>
    Public Property CompleteResultLimit As Integer
        Get
            Dim resultLimit As Integer = OptionInt("DownAreaComplResLimit")
            If (resultLimit < 1) Then
                resultLimit = 20000
            End If
            Return resultLimit
        End Get
        Set(value As Integer)
            OptionInt("DownAreaComplResLimit") = value
        End Set
    End Property

End Class
