Imports System
Imports System.Windows.Forms

Public Class LocalisationDb

    ''' <summary>
    ''' This instance is shared by both functions and created on first call. Whichever function runs
    ''' first decides whether it is an Itf or an ItfBasic.
    ''' </summary>
    Protected Shared lngItf As ItfBasic

    ''' <summary>
    ''' Gets the Text for a specified Language from the ExtendedInterface for a specified Language
    ''' </summary>
    ''' <param name="id">Id</param>
    ''' <returns>the language-specified text</returns>
    ''' <remarks>
    ''' localisation-database works for de and en - set default language in nav_options
    ''' </remarks>
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Function GetLng(ByVal id As Long) As String
        Dim ret As String

        Try
            If lngItf Is Nothing Then
                lngItf = New Itf
            End If
            ret = lngItf.GetTxt(id)

        Catch ex As Exception
            ' Any failure becomes an empty string, so callers such as the LngId setters never see
            ' an exception from here.
            ret = ""
        End Try
        Return ret
    End Function

    Protected Shared Function GetLngA(ByVal id As Long) As String
        Dim ret As String

        Try
            If lngItf Is Nothing Then
                lngItf = New ItfBasic
            End If
            ret = lngItf.GetTxt(id)

        Catch ex As Exception
            ' Unlike GetLng, the exception message is returned as the text.
            ret = ex.Message
        End Try
        Return ret
    End Function

End Class
