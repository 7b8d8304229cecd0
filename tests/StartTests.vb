Imports System.IO
Imports Xunit

''' <summary>
''' The start as the host example makes it (example/Program.vb): the local databases from their SQL,
''' Itf initialised for the example's user against the server stand-in, the main window with its
''' start page.
''' </summary>
<Collection("SipServer")>
Public Class StartTests

    <Fact>
    Public Sub StartOpensMainWindowWithStartPage()
        Dim itf As DownloadArea.Itf = Example.Program.Start()
        Assert.True(File.Exists(Path.Combine((New INavOptions.Registry).GetAppDataPath, "Patents.db")))
        Assert.True(File.Exists(INavOptions.ExtendedInterface.Default.ConstDbPath))

        Dim shown As DownloadArea.FormMainOverView = Nothing
        Dim page As DownloadArea.DownloadAreaStartPage = Nothing
        Dim fills As Boolean = False, hint As String = Nothing
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               shown = Application.OpenForms.OfType(Of DownloadArea.FormMainOverView).FirstOrDefault()
                               If shown Is Nothing OrElse Not shown.Visible Then Return
                               t.Stop()
                               page = FindPage(shown)
                               fills = page IsNot Nothing AndAlso page.Width = page.Parent.ClientSize.Width
                               ' The page's hint names the menu that holds the start page item (Tools).
                               If page IsNot Nothing Then hint = Texts(page).FirstOrDefault(Function(x) x.Contains(" " & LngSelect.LocalisationDb.GetLng(1001) & " menu"))
                               shown.Close()
                           End Sub
        t.Start()
        itf.ShowDialog()
        Assert.NotNull(shown)
        Assert.NotNull(page)
        Assert.True(fills)
        Assert.NotNull(hint)
    End Sub

    ''' <summary>
    ''' The texts of c's labels, at any depth.
    ''' </summary>
    Private Function Texts(ByVal c As Control) As IEnumerable(Of String)
        Return c.Controls.OfType(Of Label).Select(Function(l) l.Text).Concat(c.Controls.Cast(Of Control).SelectMany(AddressOf Texts))
    End Function

    ''' <summary>
    ''' The visible start page among c's controls, or Nothing.
    ''' </summary>
    Private Function FindPage(ByVal c As Control) As DownloadArea.DownloadAreaStartPage
        For Each x As Control In c.Controls
            If TypeOf x Is DownloadArea.DownloadAreaStartPage AndAlso x.Visible Then Return x
            Dim p = FindPage(x)
            If p IsNot Nothing Then Return p
        Next
        Return Nothing
    End Function

End Class
