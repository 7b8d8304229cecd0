Namespace SearchArea
''' <summary>
''' Criterion on a server result table of this session (a history result): the table id in rstset,
''' its name in rstname.
''' </summary>
Public Class SBTMPResultSet

    Public Shared Function CreateXml(ByVal rstId As Long, ByVal tabName As String, ByVal pos As Integer) As String
        Dim col = xmlSearch.Node("col", "resultcomp", pos, xmlSearch.compareType.xsIn, "rstset", rstId.ToString, "wholefam", "0", "rstname", If(tabName, ""))
        Return xmlSearch.Field("resSetComp", pos, col)
    End Function

    Public Shared Function CreateResultXml(ByVal rstId As Long, ByVal name As String) As String
        Return CreateXml(rstId, name, 0)
    End Function

End Class
End Namespace
