Namespace SearchArea
''' <summary>
''' Applicant criterion: &lt;brk val="ass"&gt;&lt;col val=column&gt; with the names as or-joined terms, or
''' with asslst (ids) and assnamelist (id#name##...) when searched by id.
''' </summary>
Public Class SBApplicant

    ''' <summary>
    ''' Which applicant names are searched; the value selects the column.
    ''' </summary>
    Public Enum AppSearchType
        ''' <summary>names as typed or shown, column ass</summary>
        appName = 1
        ''' <summary>the applicant as given in the documents, column ass</summary>
        AnmSök = 2
        ''' <summary>the standardised names of the own network, column assstd</summary>
        EgenStdSök = 3
        ''' <summary>applicant ids, column assid</summary>
        applicantSearchId = 4
        ''' <summary>the standardised names of the patent office, column assepo</summary>
        PrioSök = 5
        ''' <summary>the original-language names, column assorg</summary>
        OrigSök = 6
    End Enum

    Private Shared ReadOnly meColumns() As String = {"", "ass", "ass", "assstd", "assid", "assepo", "assorg"}

    ''' <summary>
    ''' type is an AppSearchType; ids and names go into the attributes, text (a ;-separated list)
    ''' into the terms.
    ''' </summary>
    Public Shared Function CreateXml(ByVal type As Integer, ByVal ids As String, ByVal names As String, ByVal text As String, ByVal cmp As Integer, ByVal pos As Integer) As String
        Dim col = xmlSearch.Node("col", meColumns(type), pos, CType(cmp, xmlSearch.compareType))
        If ids <> "" Then
            col.SetAttributeValue("asslst", ids)
            col.SetAttributeValue("assnamelist", names)
        End If
        xmlSearch.Terms(col, xmlSearch.SplitList(text), "or", CType(cmp, xmlSearch.compareType))
        Return xmlSearch.Field("ass", pos, col)
    End Function

End Class
End Namespace
