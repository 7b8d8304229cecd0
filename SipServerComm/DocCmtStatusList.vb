''' <summary>
''' Document comment statuses keyed by status id.
''' </summary>
Public Class DocCmtStatusList
    Inherits Dictionary(Of Long, DocCmtStatus)
End Class
