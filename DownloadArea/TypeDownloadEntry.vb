''' <summary>
''' Plain holder for a path string and two Long counters.
''' </summary>
Public Class TypeDownloadEntry
    Public path As String
    Public cnt As Long
    Public no As Long
End Class
