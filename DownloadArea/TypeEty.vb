''' <summary>
''' Plain holder for three name strings, a Collection and a Boolean flag.
''' </summary>
Public Class TypeEty
    Public etyNme As String
    Public tabNme As String
    Public lnkNme As String
    Public atbLst As Collection
    Public isToolTab As Boolean
End Class
