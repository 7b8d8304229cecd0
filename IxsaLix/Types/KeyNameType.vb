Namespace Types
''' <summary>
''' A keyed object with a name; Id is the inherited Key under another name.
''' </summary>
Public Class KeyNameType
    Inherits KeyType

    Public Name As String = ""

    Public Property Id() As Long
        Get
            Return Key
        End Get
        Set(ByVal value As Long)
            Key = value
        End Set
    End Property

End Class
End Namespace
