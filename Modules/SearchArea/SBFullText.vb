Namespace SearchArea
''' <summary>
''' Full-text criterion: one col per text column (ntitle, nabst, nclm, ndsc), or-joined, each with
''' the query as typed in d1 (cmp 11: the server parses it).
''' </summary>
Friend Class SBFullText

    Friend Shared Function CreateXml(ByVal query As String, ByVal columns As IEnumerable(Of String), ByVal pos As Integer) As String
        Dim brk = xmlSearch.Node("brk", "ft", pos, 0)
        For Each c As String In columns
            If brk.HasElements Then brk.Add(xmlSearch.Node("op", "or", 0, 0))
            brk.Add(xmlSearch.Node("col", c, pos, xmlSearch.compareType.xsAsIsFtSrch, "d1", query))
        Next
        Return xmlSearch.Wrap(brk)
    End Function

End Class
End Namespace
