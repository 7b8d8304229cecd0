Namespace Types.Analyse
''' <summary>
''' One family with the year of the date an analysis counts by.
''' </summary>
Public Class FamYear

    Public FamId As Long
    Public Year As Integer

End Class
End Namespace
