Namespace SearchArea
''' <summary>
''' Saved result set criterion: the set's key in rstsetlst, its name in rstname.
''' </summary>
Public Class SBResultSet

    Public Shared Function CreateResultXml(ByVal rstId As Long, ByVal name As String) As String
        Dim col = xmlSearch.Node("col", "resultset", 0, xmlSearch.compareType.xsIn, "rstsetlst", rstId.ToString, "rstsetfamlst", "0", "rstname", name)
        Return xmlSearch.Field("resSet", 0, col)
    End Function

End Class
End Namespace
