Namespace Controls
''' <summary>
''' A column of SipImageCell. Cursor is shown while the mouse is over one of its cells.
''' </summary>
Public Class SipImageColumn
    Inherits DataGridViewColumn

    Private meCursor As Cursor = Nothing

    Public Sub New()
        MyBase.New(New SipImageCell)
    End Sub

    Public Property Cursor() As Cursor
        Get
            Return meCursor
        End Get
        Set(ByVal value As Cursor)
            meCursor = value
        End Set
    End Property

End Class
End Namespace
