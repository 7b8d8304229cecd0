Namespace Types
''' <summary>
''' The signed-in user (Id, Name = login) with the licence and service state the host hands over.
''' </summary>
Public Class User
    Inherits KeyNameType

    Public PreName As String = ""
    Public SurName As String = ""
    Public Email As String = ""
    Public Company As String = ""
    Public PW As String = ""
    Public TreeId As Long
    ''' <summary>
    ''' The licence type: 4 standard, 16 professional, 32 premium, 1024 portable, else viewer.
    ''' </summary>
    Public License As Long
    Public IsSuperAdmin As Boolean
    Public DownloadActive As Boolean
    Public DownloadValid As Date
    Public SearchActive As Boolean
    Public SearchValid As Date
    Public LSActive As Boolean
    Public LSValid As Date
    Public FamObsActive As Boolean
    Public FamObsMailActive As Boolean

    Public Sub New()
    End Sub

    Public Sub New(ByVal inId As Long, ByVal inName As String)
        Id = inId
        Name = inName
    End Sub

    ''' <summary>
    ''' True while the search or the legal-status service is active and not expired today.
    ''' </summary>
    Public ReadOnly Property IsPlusServiceActive() As Boolean
        Get
            Return (SearchActive AndAlso SearchValid >= Date.Today) OrElse (LSActive AndAlso LSValid >= Date.Today)
        End Get
    End Property

    ''' <summary>
    ''' The machine and account the user works from, sent along with download requests.
    ''' </summary>
    Public ReadOnly Property M_Info() As String
        Get
            Return Environment.MachineName & ";" & Environment.UserName & ";" & Environment.OSVersion.ToString
        End Get
    End Property

End Class
End Namespace
