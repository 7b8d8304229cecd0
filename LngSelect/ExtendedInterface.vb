Imports IxsaLix

'''--------------------------------------------------------------------------
''' Project	 : LngSelect
''' Class	 : LngSelect.ExtendedInterface
''' 
''' -------------------------------------------------------------------------
''' <summary>
''' Import the Extended Texts from the Language Database
''' </summary>
''' <remarks>
''' </remarks>
''' --------------------------------------------------------------------------
Public Class ExtendedInterface

#Region "Member"
    ''' <summary>
    ''' Texts come from the LanguageList inside this Itf. That list fixes its language when it is
    ''' created and caches each id. Language reads the options on every call, so after an options
    ''' change the two can differ.
    ''' </summary>
    Private meItf As Itf = Nothing
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub New()
        ' This creates a separate Itf, and with it a separate text cache and database connector.
        ' Use the other constructor to share an existing one.
        meItf = New Itf
    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="inSimpleInterface">instance of the LngSelect.Itf</param>
    ''' <remarks>
    ''' </remarks>
    Public Sub New(ByVal inSimpleInterface As Itf)
        ' The given Itf is used as is. If it is Nothing, every property access throws.
        meItf = inSimpleInterface
    End Sub
#End Region ' Constructor

#Region "Properties"
    ''' <summary>
    ''' Language
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property Language() As String
        Get
            ' Returns the raw option string. Utility instead uses the InavLanguage enum, which
            ' maps everything except "de" to EN.
            Return meItf.InavLanguage
        End Get
    End Property
    ''' <summary>
    ''' Published
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property Published() As String
        Get
            ' Every property here is a fixed text id looked up in the active language. Changing an
            ' id changes that caption everywhere the property is used.
            Return meItf.GetTxt(77)
        End Get
    End Property
    ''' <summary>
    ''' Granted
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property Granted() As String
        Get
            Return meItf.GetTxt(696)
        End Get
    End Property
    ''' <summary>
    ''' Dead
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property Dead() As String
        Get
            Return meItf.GetTxt(697)
        End Get
    End Property
    ''' <summary>
    ''' Utility
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property Utility() As String
        Get
            ' In German, the text is lower-cased and then its first letter upper-cased, e.g.
            ' "ABCD" becomes "Abcd". An empty text makes ch(0) throw.
            If meItf.Language = InavLanguage.DE Then
                Dim ch() As Char = meItf.GetTxt(698).ToLower.ToCharArray()
                ' The substring starts at index 1 with length ch.Length - 1. For a one-character
                ' text the length is 0, so only the upper-cased letter is returned.
                Return UCase(ch(0)) + New String(ch, 1, ch.Length - 1)
            Else
                ' Any language other than "de", including an unset or unknown one, takes this
                ' branch and returns the text as stored.
                Return meItf.GetTxt(698)
            End If
        End Get
    End Property
    ''' <summary>
    ''' NotSpecified
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property NotSpecified() As String
        Get
            ' Only NotSpecified, Read, UnRead, NotRelevant, Next and Previous change case. All
            ' other properties return the database text unchanged. An empty text stays empty.
            Return meItf.GetTxt(695).ToLower
        End Get
    End Property
    ''' <summary>
    ''' Read
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property Read() As String
        Get
            Return meItf.GetTxt(2414).ToLower
        End Get
    End Property
    ''' <summary>
    ''' UnRead
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property UnRead() As String
        Get
            Return meItf.GetTxt(2415).ToLower
        End Get
    End Property
    ''' <summary>
    ''' NotRelevant
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property NotRelevant() As String
        Get
            Return meItf.GetTxt(2416).ToLower
        End Get
    End Property
    ''' <summary>
    ''' Next
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property [Next]() As String
        Get
            ' Square brackets are needed because Next is a Visual Basic keyword.
            Return meItf.GetTxt(149).ToLower
        End Get
    End Property
    ''' <summary>
    ''' Previous
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property Previous() As String
        Get
            Return meItf.GetTxt(148).ToLower
        End Get
    End Property
    ''' <summary>
    ''' PatentFamily
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property PatentFamily() As String
        Get
            Return meItf.GetTxt(159)
        End Get
    End Property
    ''' <summary>
    ''' LastModified
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property LastModified() As String
        Get
            Return meItf.GetTxt(2426)
        End Get
    End Property
    ''' <summary>
    ''' NotAvailable
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property NotAvailable() As String
        Get
            Return meItf.GetTxt(699)
        End Get
    End Property
    ''' <summary>
    ''' [Abstract]
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property [Abstract]() As String
        Get
            Return meItf.GetTxt(81)
        End Get
    End Property
    ''' <summary>
    ''' Claims
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property Claims() As String
        Get
            Return meItf.GetTxt(2235)
        End Get
    End Property
    ''' <summary>
    ''' Description
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property Description() As String
        Get
            Return meItf.GetTxt(65)
        End Get
    End Property
    ''' <summary>
    ''' CorporateAbstract
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property CorporateAbstract() As String
        Get
            Return meItf.GetTxt(2429)
        End Get
    End Property
    ''' <summary>
    ''' AdditionalField
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property AdditionalField() As String
        Get
            Return meItf.GetTxt(1582)
        End Get
    End Property
    ''' <summary>
    ''' Opposition
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property Opposition() As String
        Get
            Return meItf.GetTxt(2483)
        End Get
    End Property
    ''' <summary>
    ''' Elapsed
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property Elapsed() As String
        Get
            Return meItf.GetTxt(2484)
        End Get
    End Property
    ''' <summary>
    ''' PatentStatus
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property PatentStatus() As String
        Get
            Return meItf.GetTxt(2421)
        End Get
    End Property
    ''' <summary>
    ''' Of
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property [Of]() As String
        Get
            ' Of is a Visual Basic keyword, so the name must stay bracketed.
            Return meItf.GetTxt(136)
        End Get
    End Property
    ''' <summary>
    ''' MachineTranslation
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property MachineTranslation() As String
        Get
            Return meItf.GetTxt(2578)
        End Get
    End Property
    ''' <summary>
    ''' DetailsView
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property DetailsView() As String
        Get
            Return meItf.GetTxt(2412)
        End Get
    End Property
    ''' <summary>
    ''' Filed
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property Filed() As String
        Get
            Return meItf.GetTxt(2419)
        End Get
    End Property
    ''' <summary>
    ''' Applicant
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property Applicant() As String
        Get
            Return meItf.GetTxt(120)
        End Get
    End Property
    ''' <summary>
    ''' Inventor
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property Inventor() As String
        Get
            Return meItf.GetTxt(828)
        End Get
    End Property
    ''' <summary>
    ''' Select
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property [Select]() As String
        Get
            ' Select is a Visual Basic keyword, so it is bracketed here and wherever it is
            ' declared.
            Return meItf.GetTxt(47)
        End Get
    End Property
#End Region ' Properties
End Class
