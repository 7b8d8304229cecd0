Namespace DocDataDownload
''' <summary>
''' A text part of a document in its original language (OrgLg, e.g. "en").
''' </summary>
Public Class FullTextValue

    Private meText As String
    Private meOrgLg As String

    Public Sub New(ByVal text As String, ByVal orgLg As String)
        meText = text
        meOrgLg = orgLg
    End Sub

    Public ReadOnly Property Text As String
        Get
            Return meText
        End Get
    End Property

    Public ReadOnly Property OrgLg As String
        Get
            Return meOrgLg
        End Get
    End Property

End Class
End Namespace
