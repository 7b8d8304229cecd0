Namespace ApplicantClass2
''' <summary>
''' Puts applicants (id, name) into the search dialog as the applicant search of the given kind: the
''' applicant field, the own standard search, the EPO standard search or the original names.
''' </summary>
Public Interface IAddApplicantToSearch
    Sub AddtoSearch(ByVal lst As Dictionary(Of Integer, String))
    Sub AddtoSipStdSearch(ByVal lst As Dictionary(Of Integer, String))
    Sub AddToEpoStdSearch(ByVal lst As Dictionary(Of Integer, String))
    Sub AddToOriginalSearch(ByVal lst As Dictionary(Of Integer, String))
End Interface
End Namespace
