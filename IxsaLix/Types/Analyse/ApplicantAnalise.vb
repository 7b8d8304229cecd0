Namespace Types.Analyse
''' <summary>
''' How applicants are counted: each distinct name, or names normalised to one applicant.
''' </summary>
Public Enum ApplicantAnalise
    ShowApplDistinct
    ShowApplNormalized
End Enum
End Namespace
