''' <summary>
''' Holds one user's ID, UserName, PreName, LastName and EMail, each through a plain read/write
''' property over a protected field that subclasses can also reach. The parameterless constructor
''' leaves ID at 0 and the strings at Nothing. The five-argument constructor sets all of them at
''' once, with no checks.
''' </summary>
Public Class SipUser
    Protected m_userId As Integer
    Protected m_userName As String
    Protected m_userPreName As String
    Protected m_userLastName As String
    Protected m_usermail As String
    Public Sub New()

    End Sub

    Public Sub New(ByVal usrId As Integer, ByVal userName As String, ByVal userPreName As String, ByVal userLastName As String, ByVal usermail As String)
        m_userId = usrId
        m_userName = userName
        m_userPreName = userPreName
        m_userLastName = userLastName
        m_usermail = usermail
    End Sub


    Public Property ID() As Integer
        Get
            Return m_userId
        End Get
        Set(ByVal Value As Integer)
            m_userId = Value
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return m_userName
        End Get
        Set(ByVal Value As String)
            m_userName = Value
        End Set
    End Property

    Public Property PreName() As String
        Get
            Return m_userPreName
        End Get
        Set(ByVal Value As String)
            m_userPreName = Value
        End Set
    End Property

    Public Property LastName() As String
        Get
            Return m_userLastName
        End Get
        Set(ByVal Value As String)
            m_userLastName = Value
        End Set
    End Property

    Public Property EMail() As String
        Get
            Return m_usermail
        End Get
        Set(ByVal Value As String)
            m_usermail = Value
        End Set
    End Property

End Class
