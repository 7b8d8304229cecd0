''' <summary>
''' Holds state shared across QuickXml: helper instances, the table prefix and Oracle flag that Itf
''' sets, the password SetDbPw stores, and StrToDateTime, which FormatValue uses for date columns.
''' </summary>
Module QuickXmlGlob
    Public gLg As New LngSelect.Itf
    Public inOpt As New INavOptions.SimpleInterface
    Public xmlEtyPrs As New QuickXml.Common.XmlEntityParser

    Public Function StrToDateTime(ByVal strDteTme As String) As DateTime
        Dim year As Integer = 0
        Dim mon As Integer = 0
        Dim day As Integer = 0
        Dim hr As Integer = 0
        Dim min As Integer = 0
        Dim sec As Integer = 0


        Try
            ' Reads year, month and day from characters 1 to 8 and, if longer, hour, minute and
            ' second from 9 to 14. A part that fails to parse stops reading and leaves the rest 0,
            ' and a year, month or day of 0 makes DateTime throw.
            year = CInt(Mid(strDteTme, 1, 4))
            mon = CInt(Mid(strDteTme, 5, 2))
            day = CInt(Mid(strDteTme, 7, 2))
            If strDteTme.Length > 8 Then
                hr = CInt(Mid(strDteTme, 9, 2))
                min = CInt(Mid(strDteTme, 11, 2))
                sec = CInt(Mid(strDteTme, 13, 2))
            End If
        Catch ex As Exception

        End Try

        Return New DateTime(year, mon, day, hr, min, sec)
    End Function

    Public pwDbPw As String
    Public pfx As String
    Public isOra As Boolean
    Public Sub SetDbPw()
        Dim ch As String = "DB_PASSWORD_PLACEHOLDER"
        pwDbPw = ch
    End Sub

End Module
