' Stand-in for the Scintilla editor control of the ScintillaNET library, which can't be had here: a
' rich text box with ScintillaNET's Selection.

''' <summary>
''' A text editor control; Selection reads and sets the selected range.
''' </summary>
Public Class Scintilla
    Inherits RichTextBox

    Private meSelection As Selection

    Public Sub New()
        meSelection = New Selection(Me)
    End Sub

    Public ReadOnly Property Selection As Selection
        Get
            Return meSelection
        End Get
    End Property

End Class
