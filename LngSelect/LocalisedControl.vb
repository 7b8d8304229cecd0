' Gives any control the shared Verdana 8.25-point font.
Imports System
Imports System.Windows.Forms


Public Class LocalisedControl
    Public Shared Sub SetStandards(ByVal control As System.Windows.Forms.Control)
        control.Font = New Font("Verdana", 8.25)
    End Sub
End Class
