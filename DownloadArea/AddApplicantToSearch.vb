' Forwards a dictionary of applicants, keyed by integer, to the shared search object under one of
' four search types, chosen by which interface method is called. Each method first makes sure the
' search dialog is open, then adds the list.
Imports ApplicantClass2

Public Class AddApplicantToSearch
    Implements ApplicantClass2.IAddApplicantToSearch



    Public Sub AddtoSearch(ByVal lst As Dictionary(Of Integer, String)) Implements ApplicantClass2.IAddApplicantToSearch.AddtoSearch
        ' A hidden dialog (Visible equal to zero) is opened before the list is added, and an
        ' already visible one is left as it is.
        If MeGlob.Glob.Search.Visible = 0 Then
            MeGlob.Glob.Search.OpenSearchDialog(False, Nothing, False)
        End If
        ' The list is passed through unchanged and tagged AnmSök.
        MeGlob.Glob.Search.SearchObject.AddAppSearch(lst, SearchArea.SBApplicant.AppSearchType.AnmSök)
    End Sub

    Public Sub AddtoSipStdSearch(ByVal lst As Dictionary(Of Integer, String)) Implements ApplicantClass2.IAddApplicantToSearch.AddtoSipStdSearch
        If MeGlob.Glob.Search.Visible = 0 Then
            MeGlob.Glob.Search.OpenSearchDialog(False, Nothing, False)
        End If
        ' Same open-then-add order as AddtoSearch; only the type, EgenStdSök, differs.
        MeGlob.Glob.Search.SearchObject.AddAppSearch(lst, SearchArea.SBApplicant.AppSearchType.EgenStdSök)
    End Sub

    Public Sub AddToEpoStdSearch(ByVal lst As Dictionary(Of Integer, String)) Implements ApplicantClass2.IAddApplicantToSearch.AddToEpoStdSearch
        If MeGlob.Glob.Search.Visible = 0 Then
            MeGlob.Glob.Search.OpenSearchDialog(False, Nothing, False)
        End If
        ' Here the list is tagged PrioSök.
        MeGlob.Glob.Search.SearchObject.AddAppSearch(lst, SearchArea.SBApplicant.AppSearchType.PrioSök)
    End Sub

    Public Sub AddToOriginalSearch(ByVal lst As Dictionary(Of Integer, String)) Implements ApplicantClass2.IAddApplicantToSearch.AddToOriginalSearch
        If MeGlob.Glob.Search.Visible = 0 Then
            MeGlob.Glob.Search.OpenSearchDialog(False, Nothing, False)
        End If
        ' Here the list is tagged OrigSök.
        MeGlob.Glob.Search.SearchObject.AddAppSearch(lst, SearchArea.SBApplicant.AppSearchType.OrigSök)
    End Sub

End Class
