''' <summary>
''' The version of this library, as the about box shows it.
''' </summary>
Public Class ActualVersion

    Public Shared ReadOnly Property VersionNumber() As String
        Get
            Return GetType(ActualVersion).Assembly.GetName().Version.ToString
        End Get
    End Property

End Class
