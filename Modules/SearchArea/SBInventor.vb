Namespace SearchArea
''' <summary>
''' Inventor criterion: the names as or-joined terms of &lt;col val="inv"&gt;.
''' </summary>
Friend Class SBInventor

    Friend Shared Function CreateXml(ByVal names As IEnumerable(Of String), ByVal pos As Integer) As String
        Dim col = xmlSearch.Terms(xmlSearch.Node("col", "inv", pos, xmlSearch.compareType.xsLike), names, "or", xmlSearch.compareType.xsLike)
        Return xmlSearch.Field("inv", pos, col)
    End Function

End Class
End Namespace
