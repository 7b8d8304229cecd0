Namespace LicenceInfo
''' <summary>
''' The edition the host licensed, set once by DownloadArea.Itf.CreateUserObject. Standard,
''' Professional and Premium are the flags of IxsaLix.LicenceInfo (the about box reads them there),
''' so both names show the same state.
''' </summary>
Public Class LicenceInfo

    Public Shared Property IsPortable As Boolean
    Public Shared Property IsViewer As Boolean

    Public Shared Property IsStandard As Boolean
        Get
            Return IxsaLix.LicenceInfo.IsStandard
        End Get
        Set(ByVal value As Boolean)
            IxsaLix.LicenceInfo.IsStandard = value
        End Set
    End Property

    Public Shared Property IsProfessional As Boolean
        Get
            Return IxsaLix.LicenceInfo.IsProfessional
        End Get
        Set(ByVal value As Boolean)
            IxsaLix.LicenceInfo.IsProfessional = value
        End Set
    End Property

    Public Shared Property IsPremium As Boolean
        Get
            Return IxsaLix.LicenceInfo.IsPremium
        End Get
        Set(ByVal value As Boolean)
            IxsaLix.LicenceInfo.IsPremium = value
        End Set
    End Property

End Class
End Namespace
