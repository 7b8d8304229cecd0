''' <summary>
''' The edition flags as the about box reads them; nothing is set unless the host sets them.
''' </summary>
Public Class LicenceInfo

    Public Shared IsPremium As Boolean
    Public Shared IsProfessional As Boolean
    Public Shared IsStandard As Boolean

End Class
