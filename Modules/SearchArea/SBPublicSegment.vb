Namespace SearchArea
''' <summary>
''' Public segment criterion: the segment ids in sgtlst, their names as id#name## in sgtnamelist.
''' </summary>
Public Class SBPublicSegment

    Public Shared Function CreateXml(ByVal sgtIds As String, ByVal sgtText As String, ByVal pos As Integer) As String
        Dim col = xmlSearch.Node("col", "insgt", pos, xmlSearch.compareType.xsIn, "sgtlst", sgtIds, "sgtnamelist", sgtText)
        Return xmlSearch.Field("sgt", pos, col)
    End Function

End Class
End Namespace
