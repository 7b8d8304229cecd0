Imports System.Reflection
Imports DocumentFormat.OpenXml.Packaging
Imports IxsaLix.Types
Imports SipServerComm
Imports Xunit

''' <summary>
''' The modules for downloads, images, analyses, export and highlighting against the patent-server
''' stand-in (SipServerFixture), as user 42.
''' </summary>
<Collection("SipServer")>
Public Class ModulesDownloadAnalyseTests

    ''' <summary>
    ''' User 42 is the same id that NewTable and both exports pass to the server, so every server
    ''' call in these tests works on that user's data.
    ''' </summary>
    Private ReadOnly meUsr As New User(42, "asmith")

    ''' <summary>
    ''' Members of families 1 (two), 8, 20, 26, 30 (two) and 3; all but family 3 are Nordtal's.
    ''' </summary>
    Private Shared ReadOnly meMembers As Long() = {1011, 1012, 1081, 1201, 1261, 1301, 1302, 1031}

    ''' <summary>
    ''' Uploads the shared member list for user 42 and returns only the id of the server table that
    ''' holds it. The analysis tests call this once each and hand that id to the module under test.
    ''' </summary>
    Private Shared Function NewTable() As Long
        Return (New SipUploadMember(New SimpleInterface)).GetServerTab(42, meMembers).Id
    End Function

    ''' <summary>
    ''' Finds a non-public instance handler such as OnMouseClick by its name and the runtime type of
    ''' e, then invokes it on ctrl, as a user's mouse action would.
    ''' </summary>
    Private Shared Sub Fire(ByVal ctrl As Control, ByVal name As String, ByVal e As EventArgs)
        ctrl.GetType.GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {e.GetType}, Nothing).Invoke(ctrl, {e})
    End Sub

    ''' <summary>
    ''' Returns the rows of the form's only ListView as "first column=second column", in display
    ''' order. Single throws if the form has no ListView or more than one.
    ''' </summary>
    Private Shared Function ListOf(ByVal f As Form) As String()
        Dim lv As ListView = f.Controls.OfType(Of ListView).Single()
        Return lv.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(0).Text & "=" & i.SubItems(1).Text).ToArray()
    End Function

    <Fact>
    Public Sub ImageDownloadKeepsTheMembersPagesInTheImageFolder()
        ' Deletes earlier page files of this document from the folder where page 0 would be
        ' stored, so the files read below can only come from this download.
        For Each f As String In IO.Directory.GetFiles(IO.Path.GetDirectoryName(SipImageDownload.Upload.PageStore.FileName("DE", "102011104231", "A1", 0)), "DE102011104231A1_*")
            IO.File.Delete(f)
        Next
        Dim itf As New SipImageDownload.Itf
        Dim doc As SipImageDownload.Document = itf.Download("DE", "102011104231", "A1", SipImageDownload.Types.DocTypeCode.DOCTYPE_ALIAS_PDF, True)
        Dim statuses As New List(Of SipImageDownload.DocumentPage.PageStatus)
        ' The handler locks statuses because it may run off the test thread. The first status that
        ' is not Pending sets done, and the expected order below makes that the last page.
        Dim done As New Threading.ManualResetEvent(False)
        AddHandler doc.PageStatusChanged, Sub(p, s)
                                              SyncLock statuses
                                                  statuses.Add(s)
                                              End SyncLock
                                              If s <> SipImageDownload.DocumentPage.PageStatus.Pending Then done.Set()
                                          End Sub
        Assert.True(done.WaitOne(30000))
        Assert.True(doc.PageCount > 1)
        Assert.Equal(doc.PageCount, doc.PagesLoaded)
        ' Every page but the last reports Pending and the last reports LastPage; with three pages
        ' that is Pending, Pending, LastPage.
        Assert.Equal(Enumerable.Repeat(SipImageDownload.DocumentPage.PageStatus.Pending, doc.PageCount - 1).Concat({SipImageDownload.DocumentPage.PageStatus.LastPage}), statuses)
        For i As Integer = 0 To doc.PageCount - 1
            ' Image.FromFile keeps the file open until the image is disposed, hence the Using
            ' block.
            Using img As Image = Image.FromFile(SipImageDownload.Upload.PageStore.FileName("DE", "102011104231", "A1", i))
                Assert.Equal(595, img.Width)
            End Using
        Next
        Dim pdf As String = IO.Path.Combine((New INavOptions.TempDirectory).ImageDirectory, "DE102011104231.pdf")
        itf.CreatePDF(doc, pdf)
        ' Decoding as ASCII is enough to find the PDF header and the page tree's "/Count n>>"
        ' entry, whose n must equal the number of pages.
        Dim txt As String = Text.Encoding.ASCII.GetString(IO.File.ReadAllBytes(pdf))
        Assert.StartsWith("%PDF", txt)
        Assert.Contains("/Count " & doc.PageCount & ">>", txt)

        ' a number the server does not know
        done.Reset() : statuses.Clear()
        ' For an unknown number the handler must fire exactly once, with NotFound; Single fails on
        ' any other status or on a second one.
        Dim missing As SipImageDownload.Document = itf.Download("DE", "999", "A1", SipImageDownload.Types.DocTypeCode.DOCTYPE_ALIAS_PDF, True)
        AddHandler missing.PageStatusChanged, Sub(p, s)
                                                  statuses.Add(s)
                                                  done.Set()
                                              End Sub
        Assert.True(done.WaitOne(30000))
        Assert.Equal(SipImageDownload.DocumentPage.PageStatus.NotFound, statuses.Single())
    End Sub

    <Fact>
    Public Sub TopIpcClassesAndTopApplicantsCountTheFamiliesOfTheResult()
        ' The analyses open their results as forms owned by this shown owner. The test reads them
        ' through OwnedForms, and disposing the owner in Finally closes them too.
        Dim owner As New Form
        owner.Show()
        Try
            Dim tab As Long = NewTable()
            Dim ipc As New TopIpcClasses.Itf(owner)
            ipc.createIpcLst(meUsr, tab)
            Assert.True(ipc.isVisible)
            Assert.Equal({"F04B=2", "F04C=2", "F04D=1", "H01M=1"}, ListOf(owner.OwnedForms.Single()))
            ' The third argument narrows the list to these members, which are families 1 and 3
            ' only, so just two classes remain, each counted once.
            ipc.createIpcLst(meUsr, tab, {1011, 1012, 1031})
            Assert.Equal({"F04D=1", "H01M=1"}, ListOf(owner.OwnedForms.Single()))
            Dim app As New TopApplicants.Itf(owner)
            app.start(meUsr, tab)
            ' TopApplicants adds a second owned form, hence Last. One applicant owns families 1,
            ' 8, 20, 26 and 30, so it counts 5, even though families 1 and 30 each have two
            ' members.
            Assert.Equal({"Nordtal Pumpen GmbH=5", "Fabrikam Fluid Systems Inc.=1", "Kestrel Energy AG=1", "Rotmann Hydraulik GmbH=1"}, ListOf(owner.OwnedForms.Last()))
        Finally
            owner.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ChartDrillDownRaisesTheSearchWithItsYearAndApplicant()
        Dim owner As New Form
        owner.Show()
        Try
            Dim tab As Long = NewTable()
            Dim itf As New SIPGraphicalAnalyse.Itf(owner)
            Dim raised As New List(Of String)
            ' Each raised drill-down is recorded as "applicant id/year/table id", which makes the
            ' later check a single string comparison.
            AddHandler itf.appPerYearSearch, Sub(atId, yr, svrTabId) raised.Add(atId & "/" & yr & "/" & svrTabId)
            itf.StartTopApplicantsPerYear(meUsr, tab, 2009, 2021)
            Dim chart As SIPGraphicalAnalyse.ChartForm = owner.OwnedForms.OfType(Of SIPGraphicalAnalyse.ChartForm).Single()
            Dim nordtal = chart.View.Items.Where(Function(i) i.Name = "NORDTAL PUMPEN GMBH").ToList()
            Assert.Equal({2010, 2012, 2017, 2019, 2020}, nordtal.Select(Function(i) i.Year).OrderBy(Function(y) y))
            Dim bar As Rectangle = chart.View.ItemBounds(nordtal.Single(Function(i) i.Year = 2017))
            ' Clicks the bar's horizontal centre one pixel above its bottom, which hits the bar
            ' whatever its height. For a bar at X 40, width 20, bottom 300, the click lands at
            ' (50, 299).
            Fire(chart.View, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, bar.X + bar.Width \ 2, bar.Bottom - 1, 0))
            ' Exactly one search must have been raised, carrying the clicked year and the table
            ' the chart was built from.
            Assert.Equal({"1/2017/" & tab}, raised)
            itf.dispose()
            ' dispose must close the chart form, leaving the owner with no owned forms.
            Assert.Empty(owner.OwnedForms)
        Finally
            owner.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ExcelAndWordExportsAreWrittenAndReadBack()
        Dim dir As String = (New INavOptions.TempDirectory).Directory
        ' The export files present beforehand are remembered so the new file can be found by
        ' difference. Single below fails if no new file appears, or more than one.
        Dim before As New HashSet(Of String)(If(IO.Directory.Exists(dir), IO.Directory.GetFiles(dir, "Export_*.xlsx"), {}))
        Call (New InExport.ExcelExportStarter).Export({10111, 10811}, 42)
        Dim until As Date = Date.Now.AddSeconds(30)
        ' Waits while the shared isRunning flag is set, for 30 seconds at most.
        While InExport.ExcelExportStarter.isRunning AndAlso Date.Now < until
            Threading.Thread.Sleep(100)
        End While
        Dim xlsx As String = IO.Directory.GetFiles(dir, "Export_*.xlsx").Single(Function(f) Not before.Contains(f))
        Using d As SpreadsheetDocument = SpreadsheetDocument.Open(xlsx, False)
            Dim rows = d.WorkbookPart.WorksheetParts.Single().Worksheet.Descendants(Of DocumentFormat.OpenXml.Spreadsheet.Row)().Select(Function(r) r.Elements(Of DocumentFormat.OpenXml.Spreadsheet.Cell)().Select(Function(c) c.InnerText).ToArray()).ToArray()
            ' One header row plus one row for each of the two exported documents.
            Assert.Equal(3, rows.Length)
            Assert.Equal(InExport.ExcelExport.Headers, rows(0))
            ' Only columns 0 and 2 of the first data row are compared.
            Assert.Equal({"DE102011104231A1", "Centrifugal pump with magnetic coupling"}, {rows(1)(0), rows(1)(2)})
            Assert.Contains("Nordtal Pumpen GmbH", rows(2)(3))
        End Using
        IO.File.Delete(xlsx)

        Dim msg As String = ""
        Assert.True(InExport.WordExport.WordExportAvailable(msg))
        Dim docx As String = IO.Path.Combine(dir, "word_" & Guid.NewGuid.ToString("N") & ".docx")
        ' The dialog is driven through its named controls; Find with True also searches nested
        ' containers.
        Dim dlg As InExport.WordExportDialog = InExport.WordExportDialog.OpenDialog({10111}, 42)
        dlg.Show()
        dlg.Controls.Find("txtFile", True).Single().Text = docx
        CType(dlg.Controls.Find("chkClaims", True).Single(), CheckBox).Checked = True
        CType(dlg.Controls.Find("btnExport", True).Single(), Button).PerformClick()
        ' The file is opened right after PerformClick, so the export must be complete when the
        ' click returns.
        Using d As WordprocessingDocument = WordprocessingDocument.Open(docx, False)
            Dim paras As String() = d.MainDocumentPart.Document.Body.Elements(Of DocumentFormat.OpenXml.Wordprocessing.Paragraph)().Select(Function(p) p.InnerText).ToArray()
            Assert.Equal("DE 102011104231 A1: Centrifugal pump with magnetic coupling", paras(0))
            Assert.Contains("Applicants: Nordtal Pumpen GmbH", paras)
            Assert.Contains("Claims", paras)
            Assert.Contains(paras, Function(p) p.StartsWith("1. A centrifugal pump comprising"))
            ' Only claims were ticked, so no description section may be written.
            Assert.DoesNotContain("Description", paras)
        End Using
        IO.File.Delete(docx)
    End Sub

    <Fact>
    Public Sub HighlightingMarksTheSearchTerms()
        ' The default schema and TryUseSipQParser are shared state, which Finally resets so that
        ' later tests start without these synonyms or the parser.
        Dim schema As SIP.TextHighlighting.Schema = SIP.TextHighlighting.Schema.Default
        Dim t As New SIP.TextHighlighting.SearchFormattedText With {.Text = "Two pumps pump water {cold}."}
        Try
            SIP.TextHighlighting.TextWCSearcher.TryUseSipQParser = False
            schema.RemoveSynonymsFromSearch()
            schema.AddSynonymGroup({"pump*"})
            Dim rtf As String = t.GetRtf
            ' Each match is wrapped in \highlight1 … \highlight0. The wildcard pump* matches both
            ' "pumps" and "pump", and the braces of the text are escaped as \{ and \}.
            Assert.Contains("Two \highlight1 pumps\highlight0  \highlight1 pump\highlight0  water \{cold\}.}", rtf)
            ' The colour table must contain yellow for the highlight.
            Assert.Contains("\red255\green255\blue0;", rtf)

            ' a query as search word: operators and brackets are not searched
            SIP.TextHighlighting.TextWCSearcher.TryUseSipQParser = True
            schema.RemoveSynonymsFromSearch()
            schema.AddSynonymGroup({"valve and (seal or ""water pump"")"})
            t.Text = "A valve and a seal or a water  pump."
            t.ClearResults(True)
            ' Only valve, seal and the phrase "water pump" are marked, the phrase even across two
            ' spaces; "and" and "or" stay plain. The Substring skips the RTF header.
            Assert.Equal("A \highlight1 valve\highlight0  and a \highlight1 seal\highlight0  or a \highlight1 water  pump\highlight0 .}", t.GetRtf.Substring(t.GetRtf.IndexOf("A \")))
        Finally
            schema.RemoveSynonymsFromSearch()
            SIP.TextHighlighting.TextWCSearcher.TryUseSipQParser = False
        End Try
    End Sub

    ''' <summary>
    ''' Texts of documents as a loader hands them to the key words.
    ''' </summary>
    Private Class TextLoader
        Inherits FullTextLoader
        ''' <summary>
        ''' Holds the last document passed to LoadFulltext, and every property answers for it.
        ''' Document 1 has a title and an abstract; any other id has only the abstract "A wheel for
        ''' it.".
        ''' </summary>
        Private meId As Integer
        Public Overrides Sub LoadFulltext(ByVal docId As Integer)
            meId = docId
        End Sub
        Public Overrides ReadOnly Property Title As String
            Get
                Return If(meId = 1, "Pump housing", "")
            End Get
        End Property
        Public Overrides ReadOnly Property [Abstract] As String
            Get
                Return If(meId = 1, "The pump housing holds the pump wheel.", "A wheel for it.")
            End Get
        End Property
        Public Overrides ReadOnly Property Claim As String
            Get
                Return ""
            End Get
        End Property
        Public Overrides ReadOnly Property Description As String
            Get
                Return ""
            End Get
        End Property
    End Class

    <Fact>
    Public Sub KeyWordStatisticsOfAShortText()
        Dim words As New List(Of String), counts As New List(Of Long), scores As New List(Of Long)
        ' Counts follow the texts: "pump" occurs once in the title and twice in the abstract of
        ' document 1 (3). "housing" occurs in that title and abstract (2), "wheel" once in each
        ' document (2), and "holds" once. Words such as "the", "a", "for" and "it" are not listed.
        KeyWords.Itf.getWordLst({1, 2}, New TextLoader, words, counts, scores)
        Assert.Equal({"pump", "housing", "wheel", "holds"}, words)
        Assert.Equal({3L, 2L, 2L, 1L}, counts)
        Assert.Equal({10L, 7L, 6L, 3L}, scores)
    End Sub

End Class
