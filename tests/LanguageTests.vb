Imports System.Windows.Forms
Imports Xunit
Imports LngSelect

''' <summary>
''' Each test works on a Lng.db made from the shipped Language.sql, as the installer does, at the
''' options' LanguageDbPath in an empty user data folder.
''' </summary>
Public Class LanguageTests
    Implements IDisposable

    Private ReadOnly meDir As String = NewUserDataFolder()

    ''' <summary>
    ''' Lets a test start LocalisationDb's shared lookup again, in the language now set.
    ''' </summary>
    Private Class LocalisationReset
        Inherits LocalisationDb
        Public Shared Sub Reset()
            lngItf = Nothing
        End Sub
    End Class

    ''' <summary>
    ''' The base list on its own, reading the database that its settings file would name.
    ''' </summary>
    Private Class BaseList
        Inherits LanguageListBasic
        Public Shared Db As String
        Protected Overrides Function GetDbpath() As String
            Return Db
        End Function
    End Class

    Public Sub New()
        Dim db As String = IO.Path.Combine(meDir, "Lng.db")
        Using cn As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & db)
            cn.Open()
            Dim cmd = cn.CreateCommand
            cmd.CommandText = IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Language.sql"))
            cmd.ExecuteNonQuery()
        End Using
        Dim opt As New INavOptions.SimpleInterface
        opt.OptionText("LanguageDbPath") = db
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        LocalisationReset.Reset()
        DropUserDataFolder(meDir)
    End Sub

    <Fact>
    Public Sub TextIsLookedUpByIdInBothLanguages()
        INavOptions.ExtendedInterface.Default.Language = "DE"
        Dim de As New LngSelect.Itf
        INavOptions.ExtendedInterface.Default.Language = "en"
        Dim en As New LngSelect.Itf

        Assert.Equal("Datei", de.GetTxt(327))
        Assert.Equal("File", en.GetTxt(327))
        Assert.Equal(InavLanguage.EN, en.Language)
        Assert.Equal("", en.GetTxt(1))                              ' an id without a row
        Assert.Equal("Granted", New LngSelect.ExtendedInterface(en).Granted)
        BaseList.Db = IO.Path.Combine(meDir, "Lng.db")
        Assert.Equal("File", New BaseList().Item(327))                 ' the base list reads English without a language
    End Sub

    <Fact>
    Public Sub FormIsTranslatedBySetLanguage()
        INavOptions.ExtendedInterface.Default.Language = "DE"
        Dim f As New Form With {.Text = "2134"}
        Dim plain As New Label With {.Text = "Save"}
        Dim pnl As New Panel
        pnl.Controls.Add(New Label With {.Text = "327"})
        Dim grid As New DataGridView
        grid.Columns.Add("colApp", "120")
        Dim menu As New MenuStrip
        Dim edit As New LocalisedControls.ToolStripMenuItem("84")
        edit.DropDownItems.Add(New LocalisedControls.ToolStripMenuItem("2401"))
        menu.Items.Add(edit)
        f.Controls.AddRange(New Control() {plain, pnl, grid, menu})

        Dim obj As Object = f
        Call New LngSelect.Itf().SetLanguage(obj)

        Assert.Equal("Zitatsuche", f.Text)
        Assert.Equal("Save", plain.Text)
        Assert.Equal("Datei", pnl.Controls(0).Text)
        Assert.Equal("Anmelder", grid.Columns(0).HeaderText)
        Assert.Equal("Bearbeiten", edit.Text)
        Assert.Equal("Abmelden", edit.DropDownItems(0).Text)
    End Sub

    <Fact>
    Public Sub LocalisedControlTakesItsCaptionFromLngId()
        INavOptions.ExtendedInterface.Default.Language = "EN"
        LocalisationReset.Reset()
        Dim lbl As New LocalisedControls.Label
        Dim mnu As New LocalisedControls.ToolStripMenuItem
        Dim tab As New LocalisedControls.TabPage
        Dim drop As New LocalisedControls.SipToolStripDropDownButtonControl
        lbl.LngId = 2401
        mnu.LngId = 84
        tab.LngId = 2743
        drop.LngId = 327
        ' the designer's own caption, written after LngId, is dropped
        lbl.Text = "Log off now"
        tab.Text = "Familienbasiert"

        Assert.Equal("Log off", lbl.Text)
        Assert.Equal("Edit", mnu.Text)
        Assert.Equal("Family based", tab.Text)
        Assert.Equal("File", drop.Text)
    End Sub

End Class
