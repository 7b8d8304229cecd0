Namespace SIP.TextFormatting
''' <summary>
''' A part of a text (Lenght characters from Start) with the style it is shown in; an invisible
''' section is not shown.
''' </summary>
Public Class FormatSection

    Public Class SectionStyle
        ''' <summary>
        ''' A click on the section may raise the showing control's event.
        ''' </summary>
        Public MayRaiseEvent As Boolean = True
        Public Bold As Boolean
        ''' <summary>
        ''' The spacing of the section's lines.
        ''' </summary>
        Public LineSpace As Integer
        ''' <summary>
        ''' The height of the section's text.
        ''' </summary>
        Public Height As Integer
    End Class

    Public Property Start As Integer
    Public Property Lenght As Integer
    Public Property Visible As Boolean = True
    Public ReadOnly Property Style As New SectionStyle

End Class
End Namespace
