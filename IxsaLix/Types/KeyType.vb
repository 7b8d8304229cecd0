Namespace Types
''' <summary>
''' An object identified by a numeric key.
''' </summary>
Public Class KeyType

    Public Key As Long

End Class
End Namespace
