Namespace ApplicantClass
''' <summary>
''' The user the applicant classification works for.
''' </summary>
Public Class Glob

    Private Shared meUsrId As Long

    Public Shared Sub SetUserId(ByVal usrId As Long)
        meUsrId = usrId
    End Sub

    Friend Shared ReadOnly Property UserId As Long
        Get
            Return meUsrId
        End Get
    End Property

End Class
End Namespace
