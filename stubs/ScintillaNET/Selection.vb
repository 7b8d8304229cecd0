' Stand-in for the Selection of ScintillaNET's Scintilla editor control, which can't be had here.

''' <summary>
''' The selected range of an editor: Length characters from Start.
''' </summary>
Public Class Selection

    Private meEditor As Scintilla

    Friend Sub New(ByVal editor As Scintilla)
        meEditor = editor
    End Sub

    Public Property Start As Integer
        Get
            Return meEditor.SelectionStart
        End Get
        Set(ByVal value As Integer)
            meEditor.SelectionStart = value
        End Set
    End Property

    Public Property Length As Integer
        Get
            Return meEditor.SelectionLength
        End Get
        Set(ByVal value As Integer)
            meEditor.SelectionLength = value
        End Set
    End Property

End Class
