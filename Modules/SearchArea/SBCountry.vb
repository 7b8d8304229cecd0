Namespace SearchArea
''' <summary>
''' Country criterion: &lt;col val="ccid"&gt; with the country ids in cclst, or &lt;col val="cc"&gt; with
''' country codes; rstid names the result table the country was picked from, when there is one.
''' </summary>
Public Class SBCountry

    Public Shared Function CreateXml(ByVal rstId As Long, ByVal cc As String, ByVal pos As Integer) As String
        Dim codes() As String = xmlSearch.SplitList(cc, ";, ")
        Dim col = xmlSearch.Node("col", If(codes.All(Function(c) IsNumeric(c)), "ccid", "cc"), pos, xmlSearch.compareType.xsIn, "cclst", String.Join(",", codes).ToUpper)
        If rstId > 0 Then col.SetAttributeValue("rstid", rstId)
        Return xmlSearch.Field("cc", pos, col)
    End Function

End Class
End Namespace
