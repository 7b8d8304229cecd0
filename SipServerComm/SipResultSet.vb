''' <summary>
''' Holds a server result table's Id, an optional Name and a row Count; any value a constructor
''' doesn't set stays at its default of empty text, 0 or 0.
''' </summary>
Public Class SipResultSet
    Public Name As String = ""
    Public Id As Long = 0

    Public Count As Long = 0

    Public Sub New(ByVal inId As Long)
        Id = inId
    End Sub

    Public Sub New(ByVal inId As Long, ByVal inName As String)
        Id = inId
        Name = inName
    End Sub

    Public Sub New(ByVal inId As Long, ByVal inCount As Long)
        Id = inId
        Count = inCount
    End Sub

    Public Sub New(ByVal inId As Long, ByVal inName As String, ByVal inCount As Long)
        Id = inId
        Name = inName
        Count = inCount
    End Sub
End Class
