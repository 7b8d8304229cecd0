' Extends ItfBasic with setting the language database path, localising a control tree through
' FormLanguage over the inherited list, and reading the active language from the options.
Imports IxsaLix

Public Class Itf
    Inherits ItfBasic

    Public Sub SetLanguageDatabasePath(ByVal inPath As String)
        lngList.SetDBPath(inPath)
    End Sub

    Public Sub SetLanguage(ByRef obj As Object)
        Dim fLng As FormLanguage = New FormLanguage(lngList)
        fLng.SetLanguage(obj)
    End Sub


#Region "Language"
    Public ReadOnly Property InavLanguage() As String
        Get
            Return INavOptions.ExtendedInterface.Default.Language
        End Get
    End Property
#End Region ' Language

#Region "LanguageEnum"
    ''' <summary>
    ''' Trimmed, case-insensitive "de" such as " De " gives DE; anything else, including empty,
    ''' gives EN.
    ''' </summary>
    Public ReadOnly Property Language() As LngSelect.InavLanguage
        Get
            If Me.InavLanguage.Trim.ToLower = "de" Then
                Return LngSelect.InavLanguage.DE
            Else
                Return LngSelect.InavLanguage.EN
            End If
        End Get
    End Property
#End Region ' LanguageEnum
End Class
