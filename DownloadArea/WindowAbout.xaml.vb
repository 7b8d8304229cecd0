' Read-only text properties built from the global user and licence state. The date strings are
' assembled by hand. A link handler and a close handler complete the window's code.
Imports System.ComponentModel


Public Class WindowAbout

    Public ReadOnly Property Version() As String
        Get
            Return IxsaLix.ActualVersion.VersionNumber
        End Get
    End Property

    ''' <summary>
    ''' Appends " Plus" to the fixed name when the user's plus service is active.
    ''' </summary>
    Public ReadOnly Property Portable() As String
        Get
            Dim PortableString = "Invention Navigator Portable"
            If MeGlob.Glob.User.IsPlusServiceActive Then
                PortableString += " Plus"
            End If
            Return PortableString
        End Get
    End Property

    Public ReadOnly Property VersionType() As String
        Get
            ' Premium is checked first, then Professional, then Standard, so the highest matching
            ' licence wins. With no match the result is an empty string.
            If IxsaLix.LicenceInfo.IsPremium Then
                Return "Premium"
            ElseIf IxsaLix.LicenceInfo.IsProfessional Then
                Return "Professional"
            ElseIf IxsaLix.LicenceInfo.IsStandard Then
                Return "Standard"
            End If
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Builds one line per active service, search first, and each line ends in a newline. With
    ''' neither service active it returns an empty string.
    ''' </summary>
    Public ReadOnly Property Services() As String
        Get

            Dim s As String = ""

            ' Suchvalidierung
            If MeGlob.Glob.User.SearchActive Then
                ' The date is joined as day.month.year from plain integers, without zero padding,
                ' so a single-digit day or month stays one digit.
                s = s & LngSelect.LocalisationDb.GetLng(292) & ": " & _
                    MeGlob.Glob.User.SearchValid.Day & "." & _
                    MeGlob.Glob.User.SearchValid.Month & "." & _
                    MeGlob.Glob.User.SearchValid.Year & vbNewLine
            End If

            ' LS Validierung
            If MeGlob.Glob.User.LSActive Then
                s = s & LngSelect.LocalisationDb.GetLng(297) & ": " & _
                MeGlob.Glob.User.LSValid.Date.Day & "." & _
                MeGlob.Glob.User.LSValid.Month & "." & _
                MeGlob.Glob.User.LSValid.Year & vbNewLine
            End If

            Return s
        End Get
    End Property


    Private Sub Hyperlink_RequestNavigate(sender As Object, e As System.Windows.Navigation.RequestNavigateEventArgs)
        ' Hands the link's URI to Process.Start so it opens outside this window.
        Process.Start(e.Uri.ToString())
    End Sub

    Private Sub Button_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Close()
    End Sub

End Class
