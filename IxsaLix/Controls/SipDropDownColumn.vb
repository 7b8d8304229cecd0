Namespace Controls
''' <summary>
''' A column of SipDropDownCell. Cursor is shown while the mouse is over one of its cells;
''' ReadOnlyForeColor is the text colour of read-only cells that set none themselves.
''' </summary>
Public Class SipDropDownColumn
    Inherits DataGridViewColumn

    Private meCursor As Cursor = Nothing
    Private meReadOnlyForeColor As Color = Color.Empty

    Public Sub New()
        MyBase.New(New SipDropDownCell)
    End Sub

    Public Property Cursor() As Cursor
        Get
            Return meCursor
        End Get
        Set(ByVal value As Cursor)
            meCursor = value
        End Set
    End Property

    Public Property ReadOnlyForeColor() As Color
        Get
            Return meReadOnlyForeColor
        End Get
        Set(ByVal value As Color)
            meReadOnlyForeColor = value
        End Set
    End Property

End Class
End Namespace
