Namespace SearchArea
''' <summary>
''' Date criterion on colName (pubdat, filed, priodat, first, fstgrantdat): d1 and d2 as yyyyMMdd,
''' 0 for an open end.
''' </summary>
Public Class SBPeriod

    Public Shared Function CreateXml(ByVal colName As String, ByVal cmp As xmlSearch.compareType, ByVal dteFrom As Object, ByVal dteTo As Object, ByVal pos As Integer) As String
        Dim col = xmlSearch.Node("col", colName, pos, cmp, "d1", DateText(dteFrom), "d2", DateText(dteTo))
        Return xmlSearch.Field(colName, pos, col)
    End Function

    Private Shared Function DateText(ByVal d As Object) As String
        If d Is Nothing OrElse Not IsDate(d) Then Return "0"
        Return CDate(d).ToString("yyyyMMdd")
    End Function

End Class
End Namespace
