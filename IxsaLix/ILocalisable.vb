''' <summary>
''' A control whose text comes from the language database: setting LngId looks the text up.
''' </summary>
Public Interface ILocalisable

    Property LngId() As Long

    Property Text() As String

End Interface
