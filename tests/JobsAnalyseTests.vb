Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' The host's start for a premium user (42 asmith, licence type 32, as the host passes it after its own
''' check): the local databases from their SQL in a fresh user data folder, then InitUser, InitLicense
''' and Init.
''' </summary>
Public Class PremiumHost
    Implements IDisposable

    Private ReadOnly meDir As String = NewUserDataFolder()
    Public ReadOnly Itf As New DownloadArea.Itf
    Public ReadOnly Glob As Object

    Public Sub New()
        Dim opt As INavOptions.ExtendedInterface = INavOptions.ExtendedInterface.Default
        Dim appData As String = (New INavOptions.Registry).GetAppDataPath
        Dim mainDb As String = Path.Combine(appData, "Patents.db")
        InstallConstDbs()
        For Each db In {(mainDb, "MainDb.sql"), (Path.Combine(appData, "Tmp.db"), "TmpDb.sql"), (opt.SearchDbPath, "SearchDb.sql")}
            Example.Program.CreateDb(db.Item1, db.Item2)
        Next
        ' A host process starts without licence flags; earlier hosts of this run may have set some.
        LicenceInfo.LicenceInfo.IsStandard = False : LicenceInfo.LicenceInfo.IsProfessional = False : LicenceInfo.LicenceInfo.IsPortable = False
        Itf.SetInavHandle(0)
        Itf.InitUser(42, "asmith", "Alice", "Smith", "alice.smith@fabrikam.example", "secret42", 1, 0, 32)
        Itf.InitLicense(True, True, True, Date.Today.AddYears(1), Date.Today.AddYears(1), Date.Today.AddYears(1))
        Itf.Init(Nothing, mainDb, "", New SipImageDownload.Itf, True)
        Glob = GetType(DownloadArea.Itf).Assembly.GetType("DownloadArea.MeGlob").GetField("Glob").GetValue(Nothing)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The next host of this run starts without the premium flag (licence flags are never cleared).
        LicenceInfo.LicenceInfo.IsPremium = False
        DropUserDataFolder(meDir)
    End Sub

End Class

''' <summary>
''' Jobs 21 and 36-41 of the download area (set to top, top lists, graphical analysis, applicant
''' classification, keywords and semantic search, highlighting, word index) from the host's start against
''' the SipServer stand-in: the main window shows the members the host uploads, then the user's menu items,
''' buttons and clicks run each job to what it shows.
''' </summary>
<Collection("SipServer")>
Public Class JobsAnalyseTests
    Implements IClassFixture(Of PremiumHost)

    Private ReadOnly meHost As PremiumHost
    Private ReadOnly meGlob As Object

    Public Sub New(host As PremiumHost)
        meHost = host
        meGlob = host.Glob
    End Sub

#Region "helpers"
    Private Const ANY As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    ''' <summary>
    ''' A member of o by name (designer fields are not public).
    ''' </summary>
    Private Shared Function M(ByVal o As Object, ByVal name As String) As Object
        Dim p As PropertyInfo = o.GetType().GetProperty(name, ANY)
        If p IsNot Nothing Then Return p.GetValue(o)
        Return o.GetType().GetField(name, ANY).GetValue(o)
    End Function

    Private Function Main(ByVal name As String) As Object
        Return M(meGlob.FormOverView, name)
    End Function

    ''' <summary>
    ''' A user's click on an item of a drop-down menu: its Click and the menu's ItemClicked.
    ''' </summary>
    Private Shared Sub ClickItem(ByVal item As ToolStripItem)
        item.PerformClick()
        GetType(ToolStrip).GetMethod("OnItemClicked", ANY).Invoke(item.Owner, {New ToolStripItemClickedEventArgs(item)})
    End Sub

    Private Shared Function Shown(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible)
    End Function

    Private Function Rows() As Long()
        Dim l As Object = meGlob.ResultList
        If l Is Nothing OrElse l.Rows.Count = 0 Then Return {}
        Return l.GetMemIds()
    End Function

    Private Shared Function Names(ByVal items As ToolStripItemCollection) As String()
        Return items.Cast(Of ToolStripItem).Select(Function(i) i.Name).ToArray()
    End Function

    ''' <summary>
    ''' Hands the members to the main window as the host does (Itf.UploadMember) and runs the steps on the
    ''' window's thread one after the other, each once its condition holds; a step that opens a modal
    ''' dialog starts it with BeginInvoke, so the next steps can work in it. After the last step or 30 s
    ''' the forms opened meanwhile and the main window are closed.
    ''' </summary>
    Private Sub Drive(ByVal mems As Long(), ParamArray steps() As (until As Func(Of Boolean), act As Action))
        Dim n As Integer = 0, busy As Boolean = False
        Dim before As Form() = Application.OpenForms.Cast(Of Form).ToArray()
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Dim t As New Timer With {.Interval = 200}
        Dim seen As String = ""
        AddHandler t.Tick, Sub()
                               Dim f As Form = meGlob.FormOverView
                               If sw.Elapsed.TotalSeconds > 30 OrElse n >= steps.Length Then
                                   t.Stop()
                                   For Each o As Form In Application.OpenForms.Cast(Of Form).Reverse().ToArray()
                                       If o IsNot f AndAlso Not before.Contains(o) Then
                                           seen &= o.GetType().Name & " "
                                           o.Close()
                                       End If
                                   Next
                                   ' A window left disabled ignores Close under Mono.
                                   If Not f.Enabled Then seen &= "(main window disabled)"
                                   f.Enabled = True
                                   f.Close()
                               ElseIf Not busy AndAlso f.Visible Then
                                   busy = True
                                   Try
                                       If steps(n).until() Then
                                           n += 1
                                           steps(n - 1).act()
                                       End If
                                   Catch ex As Exception
                                       seen &= ex.ToString() & " "
                                       n = steps.Length + 1
                                   Finally
                                       busy = False
                                   End Try
                               End If
                           End Sub
        t.Start()
        Dim c As New Microsoft.VisualBasic.Collection
        For Each mem In mems
            c.Add(mem)
        Next
        meHost.Itf.UploadMember(c)
        t.Dispose()
        Assert.True(steps.Length = n AndAlso Not seen.Contains("disabled"), "steps done: " & n & "; left open: " & seen)
    End Sub
#End Region

    ''' <summary>
    ''' Job 21: Options > Set to top puts Japan first; with one member per family the list then shows the
    ''' family's Japanese member instead of the German one.
    ''' </summary>
    <Fact>
    Public Sub SetToTopPicksTheCountrysMemberPerFamily()
        Dim shownBefore As Long = 0
        Drive({1011, 1012},
              (Function() Rows().Length = 2, Sub() ClickItem(Main("OnePerFamToolStripMenuItem"))),
              (Function() Rows().Length = 1, Sub()
                                                 shownBefore = Rows()(0)
                                                 Dim f As Form = meGlob.FormOverView
                                                 f.BeginInvoke(Sub() CType(Main("SetToTopToolStripMenuItem"), ToolStripItem).PerformClick())
                                             End Sub),
              (Function() Shown(Of DownloadArea.FormSetToTop)() IsNot Nothing, Sub()
                                                                                  Dim d As DownloadArea.FormSetToTop = Shown(Of DownloadArea.FormSetToTop)()
                                                                                  Dim cc As DataGridView = M(d, "ctrlCCList")
                                                                                  cc.ClearSelection()
                                                                                  cc.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(0).Value) = "JP").Selected = True
                                                                                  Click(M(d, "btnRight"))
                                                                                  Click(M(d, "btnOk"))
                                                                              End Sub),
              (Function() Rows().Length = 1 AndAlso Rows()(0) <> shownBefore, Sub() ClickItem(Main("OnePerFamToolStripMenuItem"))),
              (Function() Rows().Length = 2, Sub() meGlob.Server.Options.ValStr("SetToTopList") = ""))
        Assert.Equal(1011L, shownBefore)
    End Sub

    ''' <summary>
    ''' Job 21: a saved top list whose positions have a gap (Japan saved at position 1, none at 0)
    ''' still shows its country in the dialog's top list.
    ''' </summary>
    <Fact>
    Public Sub SetToTopShowsASavedListWithAGap()
        Dim top As String() = Nothing
        meGlob.Server.Options.ValStr("SetToTopList") = "18:1"
        Drive({1011},
              (Function() Rows().Length = 1, Sub() meGlob.FormOverView.BeginInvoke(Sub() CType(Main("SetToTopToolStripMenuItem"), ToolStripItem).PerformClick())),
              (Function() Shown(Of DownloadArea.FormSetToTop)() IsNot Nothing, Sub()
                                                                                  Dim l As DataGridView = M(Shown(Of DownloadArea.FormSetToTop)(), "ctrlTopList")
                                                                                  top = l.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value)).ToArray()
                                                                              End Sub))
        meGlob.Server.Options.ValStr("SetToTopList") = ""
        Assert.Equal({"Japan"}, top)
    End Sub

    Private Shared Function TopList(ByVal title As String) As ListView
        Dim f = Application.OpenForms.OfType(Of TopIpcClasses.TopListForm).FirstOrDefault(Function(x) x.Visible AndAlso x.Text = title)
        Return If(f Is Nothing, Nothing, f.Controls.OfType(Of ListView).Single())
    End Function

    ''' <summary>
    ''' The criteria rows of the search dialog (its advanced page); -1 while it is hidden.
    ''' </summary>
    Private Function SearchCriteria() As Integer
        If Not meGlob.Search.Visible Then Return -1
        Return CType(meGlob.Search.SearchObject, SearchArea.Itf).Form.grdFields.Rows.Count
    End Function

    ''' <summary>
    ''' The user's "Add to search" on the first entry of a top list.
    ''' </summary>
    Private Shared Sub AddFirstToSearch(ByVal l As ListView)
        l.Items(0).Selected = True
        l.ContextMenuStrip.Items(0).PerformClick()
    End Sub

    ''' <summary>
    ''' Job 36: Analyse > Top IPC, Top CPC and Top applicants (premium) list the result's classes and
    ''' applicants; "Add to search" in a list puts the class or applicant into the search dialog.
    ''' </summary>
    <Fact>
    Public Sub TopListsCountTheResultAndAddToTheSearch()
        Dim analyse As String() = Nothing, ipc As Integer = 0, cpc As Integer = 0, app As Integer = 0
        Drive({1011, 1021, 1031, 1041, 1051},
              (Function() Rows().Length = 5, Sub()
                                                 analyse = Names(Main("AnalyseToolStripMenuItem").Items)
                                                 CType(Main("TopIpcToolStripMenuItemAll"), ToolStripItem).PerformClick()
                                             End Sub),
              (Function() TopList("Top IPC") IsNot Nothing, Sub()
                                                              ipc = TopList("Top IPC").Items.Count
                                                              AddFirstToSearch(TopList("Top IPC"))
                                                          End Sub),
              (Function() SearchCriteria() = 1, Sub() CType(Main("TopCpcToolStripMenuItemAll"), ToolStripItem).PerformClick()),
              (Function() TopList("Top CPC") IsNot Nothing, Sub()
                                                              cpc = TopList("Top CPC").Items.Count
                                                              CType(Main("TopAppToolStripMenuItem"), ToolStripItem).PerformClick()
                                                          End Sub),
              (Function() TopList("Top applicants") IsNot Nothing, Sub()
                                                                     app = TopList("Top applicants").Items.Count
                                                                     AddFirstToSearch(TopList("Top applicants"))
                                                                 End Sub),
              (Function() SearchCriteria() = 2, Sub() Exit Sub))
        Assert.Contains("TopAppToolStripMenuItem", analyse)
        Assert.True(ipc > 0 AndAlso cpc > 0 AndAlso app > 0, ipc & "/" & cpc & "/" & app)
    End Sub

    ''' <summary>
    ''' Job 37: Analyse > Graphical analysis > Selected results opens the analysis with that scope; the
    ''' patents-per-year chart of all results and a click on its bar search that year in the result; a
    ''' selected segment's chart and a click on a slice search that segment; charts work again once the
    ''' analysis window was closed and opened anew, and a click on a country's year searches it.
    ''' </summary>
    <Fact>
    Public Sub GraphicalAnalysisChartsDrillDownIntoSearches()
        Dim scope As Boolean = False, tab As Long = 0, byYear As Long() = Nothing, sgt As String = "", cc As String = "", byCc As Long() = Nothing
        Dim chart = Function() Application.OpenForms.OfType(Of SIPGraphicalAnalyse.ChartForm).LastOrDefault(Function(f) f.Visible)
        Dim clickFirst = Sub(c As SIPGraphicalAnalyse.ChartForm)
                             Dim r As Rectangle = c.View.ItemBounds(c.View.Items(0))
                             GetType(Control).GetMethod("OnMouseClick", ANY).Invoke(c.View, {New MouseEventArgs(MouseButtons.Left, 1, r.X + r.Width \ 2, r.Y + r.Height \ 2, 0)})
                         End Sub
        ' A drill-down's rows are read once the list has loaded its new table (loadListReady), not from the list before.
        Dim lists As Integer = 0, listsBefore As Integer = 0
        Dim onList As DownloadArea.SipResultList.ResultReadStatusChangedEventHandler = Sub(s) If s = DownloadArea.SipResultList.ResultReadStatus.loadListReady Then lists += 1
        Dim drilled = Function() meGlob.Search.serverTabId <> tab AndAlso lists > listsBefore
        Drive({1011, 1021, 1031, 1041, 1051},
              (Function() Rows().Length = 5, Sub()
                                                 AddHandler CType(meGlob.ResultList, DownloadArea.SipResultList).ResultReadStatusChanged, onList
                                                 CType(Main("GraphicalAnlToolStripMenuItemSelected"), ToolStripItem).PerformClick()
                                             End Sub),
              (Function() Shown(Of DownloadArea.FormAnalyse)() IsNot Nothing, Sub()
                                                                                 Dim a = Shown(Of DownloadArea.FormAnalyse)()
                                                                                 scope = M(a, "optSelected").Checked
                                                                                 M(a, "optAll").Checked = True
                                                                                 Click(M(a, "imgPatYear"))
                                                                             End Sub),
              (Function() chart() IsNot Nothing, Sub()
                                                     tab = meGlob.Search.serverTabId : listsBefore = lists
                                                     clickFirst(chart())
                                                 End Sub),
              (drilled, Sub()
                            byYear = Rows()
                            chart().Close()
                            meGlob.FormOverView.ShowPublicSegments(100000001L, 0)
                            Click(M(Shown(Of DownloadArea.FormAnalyse)(), "imgFamSeg"))
                        End Sub),
              (Function() chart() IsNot Nothing, Sub()
                                                     tab = meGlob.Search.serverTabId : listsBefore = lists
                                                     sgt = chart().View.Items(0).Name
                                                     clickFirst(chart())
                                                 End Sub),
              (drilled, Sub()
                            Shown(Of DownloadArea.FormAnalyse)().Close()
                            CType(Main("GraphicalAnlToolStripMenuItemAll"), ToolStripItem).PerformClick()
                        End Sub),
              (Function() Shown(Of DownloadArea.FormAnalyse)() IsNot Nothing, Sub() Click(M(Shown(Of DownloadArea.FormAnalyse)(), "imgCntrYear"))),
              (Function() chart() IsNot Nothing, Sub()
                                                     tab = meGlob.Search.serverTabId : listsBefore = lists
                                                     cc = chart().View.Items(0).Name & chart().View.Items(0).Year
                                                     clickFirst(chart())
                                                 End Sub),
              (drilled, Sub() byCc = Rows()))
        RemoveHandler CType(meGlob.ResultList, DownloadArea.SipResultList).ResultReadStatusChanged, onList
        Assert.True(scope)
        Assert.InRange(byYear.Length, 1, 4)
        Assert.Equal("Positive displacement pumps", sgt)
        ' Of the segment's 1081, 1201, 1261 and 1301, only 1081 is DE, filed 2012.
        Assert.Equal("DE2012", cc)
        Assert.Equal(New Long() {1081}, byCc)
    End Sub

    ''' <summary>
    ''' Job 38: Options > Applicant classification, the first item, opens the overview of the local database;
    ''' the second lists the result's applicants and the checked one goes into the user's applicant group
    ''' Competitors (SipServerComm UserAss).
    ''' </summary>
    <Fact>
    Public Sub ApplicantClassificationPutsApplicantsIntoAGroup()
        Dim groups As New SipServerComm.UserAss(New SipServerComm.SimpleInterface, 42)
        Dim before As Integer = groups.GetDetails(1).Length, atId As Long = 0, options As String() = Nothing
        Dim overview = Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.GetType() Is GetType(Form) AndAlso f.Text = "Applicant classification")
        Drive({1011, 1021, 1031},
              (Function() Rows().Length = 3, Sub()
                                                 options = Names(Main("OptionsToolStripMenuItem").Items)
                                                 CType(Main("AppClsToolStripMenuItem"), ToolStripItem).PerformClick()
                                             End Sub),
              (Function() overview() IsNot Nothing, Sub()
                                                        overview().Close()
                                                        CType(Main("ApplClassToolStripMenuItem"), ToolStripItem).PerformClick()
                                                    End Sub),
              (Function() Shown(Of ApplicantClass.ApplicantClassDialog)() IsNot Nothing, Sub()
                                                                                            Dim d = Shown(Of ApplicantClass.ApplicantClassDialog)()
                                                                                            Dim it As ListViewItem = d.Controls.OfType(Of ListView).Single().Items.Cast(Of ListViewItem).First(Function(i) CLng(i.Tag) <> 1)
                                                                                            it.Checked = True
                                                                                            atId = CLng(it.Tag)
                                                                                            Dim bar As Control = d.Controls.OfType(Of Panel).Single()
                                                                                            Dim cbo As ComboBox = bar.Controls.OfType(Of ComboBox).Single()
                                                                                            cbo.SelectedIndex = cbo.FindStringExact("Competitors")
                                                                                            bar.Controls.OfType(Of Button).Single().PerformClick()
                                                                                        End Sub))
        Try
            Assert.Contains("ApplClassToolStripMenuItem", options)
            Assert.Equal(before + 1, groups.GetDetails(1).Length)
        Finally
            If atId > 0 Then groups.RemoveAtFromGrp(1, {atId})
        End Try
    End Sub

    ''' <summary>
    ''' Job 39: the key-word button counts the words of the selected patents; the semantic search lists them,
    ''' a double-click puts a word into the phrase and Search shows the selected patents holding it.
    ''' </summary>
    <Fact>
    Public Sub KeyWordsAndSemanticSearchOfTheSelectedPatents()
        Dim words As Integer = 0, phrase As String = "", tab As Long = 0, hits As Long() = {}, sel As Long() = {}, searched As Boolean = False
        Dim semantik = Function() Shown(Of DownloadArea.FormSemantikSearch)()
        Drive({1011, 1021, 1031},
              (Function() Rows().Length = 3, Sub()
                                                 meGlob.ResultList.SelectAll()
                                                 Click(Main("btnKeyWordsMain"))
                                             End Sub),
              (Function() Shown(Of KeyWords.KeyWordsForm)() IsNot Nothing, Sub()
                                                                              words = Shown(Of KeyWords.KeyWordsForm)().Controls.OfType(Of DataGridView).Single().Rows.Count
                                                                              Click(Main("btnSemantik"))
                                                                          End Sub),
              (Function() semantik() IsNot Nothing, Sub()
                                                        Dim lst As DataGridView = M(semantik(), "lstWords")
                                                        ' a double-click on the header first (row -1, as the grid reports it), which adds no word
                                                        GetType(DownloadArea.FormSemantikSearch).GetMethod("lstWords_CellMouseDoubleClick", ANY).Invoke(semantik(), {lst, New DataGridViewCellMouseEventArgs(0, -1, 1, 1, New MouseEventArgs(MouseButtons.Left, 2, 1, 1, 0))})
                                                        GetType(DataGridView).GetMethod("OnCellMouseDoubleClick", ANY).Invoke(lst, {New DataGridViewCellMouseEventArgs(0, 0, 1, 1, New MouseEventArgs(MouseButtons.Left, 2, 1, 1, 0))})
                                                        phrase = M(semantik(), "ctrlPhrase").Text
                                                        tab = meGlob.Search.serverTabId
                                                        sel = meGlob.ResultList.GetSelMemIds()
                                                        Click(M(semantik(), "cmdStrtSearch"))
                                                    End Sub),
              (Function() meGlob.Search.serverTabId <> tab AndAlso Rows().Length > 0, Sub()
                                                                                          hits = Rows()
                                                                                          searched = semantik().serverFunct(sel, phrase)
                                                                                      End Sub))
        Assert.True(words > 0)
        Assert.NotEqual("", phrase)
        Assert.True(searched)
        Assert.True(hits.Length > 0 AndAlso hits.All(Function(m) {1011L, 1021L, 1031L}.Contains(m)), String.Join(",", hits))
    End Sub

    ''' <summary>
    ''' Job 40: a full-text search makes its words a highlighting group of the scheme, which Options > Edit
    ''' highlighting scheme shows; the new rows are marked as the option says; View > Highlighting switches
    ''' the marking off and on again.
    ''' </summary>
    <Fact>
    Public Sub HighlightingTakesTheSearchWordsAndIsSwitched()
        Dim hl = Function() Main("HighlightingToolStripMenuItem")
        Dim states As New List(Of Boolean), groups As String = "", marked As List(Of Boolean) = Nothing
        Drive({1011},
              (Function() Rows().Length = 1, Sub() Click(Main("btnSrch"))),
              (Function() meGlob.Search.Visible, Sub()
                                                     Dim f As SearchArea.FormSearch = CType(meGlob.Search.SearchObject, SearchArea.Itf).Form
                                                     f.txtFullText.Text = "impeller"
                                                     CType(f.Controls.OfType(Of FlowLayoutPanel).Single(Function(p) p.Dock = DockStyle.Bottom).Controls(0), Button).PerformClick()
                                                 End Sub),
              (Function() Rows().Length > 1, Sub()
                                                 marked = CType(meGlob.ResultList, DataGridView).Rows.Cast(Of DataGridViewRow).Select(Function(r) M(r, "meSubTextControl")).OfType(Of DownloadArea.SubTextHLBox).Select(Function(b) b.HighlightingEnabled).ToList()
                                                 groups = String.Join(";", SIP.TextHighlighting.Schema.Default.Groups.Where(Function(g) g.FromSearch).Select(Function(g) String.Join(",", g.Words)))
                                                 CType(Main("EditHLToolStripMenuItem"), ToolStripItem).PerformClick()
                                             End Sub),
              (Function() Shown(Of SIP.TextHighlighting.SchemaDialog)() IsNot Nothing, Sub()
                                                                                          states.Add(meGlob.Options.MarkSearchWords)
                                                                                          ClickItem(hl())
                                                                                          states.Add(meGlob.Options.MarkSearchWords)
                                                                                          ClickItem(hl())
                                                                                          states.Add(meGlob.Options.MarkSearchWords)
                                                                                      End Sub))
        Assert.Equal("impeller", groups)
        ' The new rows' text boxes follow the option as it was when they were made.
        Assert.NotEmpty(marked)
        Assert.All(marked, Sub(b) Assert.Equal(states(0), b))
        Assert.Equal({states(0), Not states(0), states(0)}, states)
    End Sub

    ''' <summary>
    ''' Job 41: the search dialog's Word Index button opens the word list; a search there lists the index
    ''' words that begin with the term, no more than the ticked result limit, and counts them in the title.
    ''' </summary>
    <Fact>
    Public Sub WordIndexListsTheWordsOfATerm()
        Dim lst = Function() Shown(Of DownloadArea.FormSearchWordList)()
        Dim words As String = "", title As String = ""
        Drive({1011},
              (Function() Rows().Length = 1, Sub() Click(Main("btnSrch"))),
              (Function() meGlob.Search.Visible, Sub()
                                                     Dim f As SearchArea.FormSearch = CType(meGlob.Search.SearchObject, SearchArea.Itf).Form
                                                     f.Controls.OfType(Of FlowLayoutPanel).Single(Function(p) p.Dock = DockStyle.Bottom).Controls.OfType(Of LngSelect.LocalisedControls.Button).Single(Function(b) b.LngId = 2292).PerformClick()
                                                 End Sub),
              (Function() lst() IsNot Nothing, Sub()
                                                   CType(M(lst(), "txtSearchWord"), TextBox).Text = "impel"
                                                   ' the result limit ticked and set to one word (of impeller and impellers)
                                                   M(lst(), "optLimitText").Checked = True
                                                   M(lst(), "optLimit").Value = 1
                                                   Click(M(lst(), "btnSearch"))
                                               End Sub),
              (Function() CType(M(lst(), "txtWordList"), Control).Text.Contains("impeller"), Sub()
                                                                                               words = CType(M(lst(), "txtWordList"), Control).Text
                                                                                               title = lst().Text
                                                                                           End Sub))
        Assert.Equal({"impeller"}, words.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries))
        Assert.EndsWith(": " & words.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Length, title)
    End Sub

    ''' <summary>
    ''' WcfClient's transport with error windows on (as the host runs it): the server refuses the evaluation chart
    ''' (no family is evaluated), the error dialog offers to send it again, Retry asks the server once more,
    ''' Cancel gives up and the analysis reports the server's message.
    ''' </summary>
    <Fact>
    Public Sub RefusedRequestOffersRetryAndReportsTheMessage()
        Dim transport As New SipServerComm.SimpleInterface
        Dim asked As New List(Of Form), msg As String = ""
        Dim serverBox = Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.Text = "Server" AndAlso Not asked.Contains(f))
        Dim press = Sub(f As Form, caption As String) f.Controls.OfType(Of Button).Single(Function(b) b.Text.Replace("&", "") = caption).PerformClick()
        transport.ShowErrorWindow = True
        Try
            Drive({1011, 1021, 1031},
                  (Function() Rows().Length = 3, Sub() CType(Main("GraphicalAnlToolStripMenuItemAll"), ToolStripItem).PerformClick()),
                  (Function() Shown(Of DownloadArea.FormAnalyse)() IsNot Nothing, Sub()
                                                                                     Dim a = Shown(Of DownloadArea.FormAnalyse)()
                                                                                     a.BeginInvoke(Sub() Click(M(a, "imgTopEv")))
                                                                                 End Sub),
                  (Function() serverBox() IsNot Nothing, Sub()
                                                             asked.Add(serverBox())
                                                             press(asked.Last(), "Retry")
                                                         End Sub),
                  (Function() serverBox() IsNot Nothing, Sub()
                                                             asked.Add(serverBox())
                                                             press(asked.Last(), "Cancel")
                                                         End Sub),
                  (Function() Shown(Of IxsaLix.Forms.DialogBox)() IsNot Nothing, Sub()
                                                                                    msg = Shown(Of IxsaLix.Forms.DialogBox)().Message
                                                                                    Shown(Of IxsaLix.Forms.DialogBox)().Close()
                                                                                End Sub))
        Finally
            transport.ShowErrorWindow = False
        End Try
        Assert.Equal(2, asked.Count)
        Assert.Equal("No evaluations of families are stored.", msg)
    End Sub

    ''' <summary>
    ''' WcfClient's transport when the server can't be reached: after failed attempts it asks whether to try
    ''' again; Yes tries once more, No gives up and the program's request fails. Once the server is back,
    ''' the same request is answered.
    ''' </summary>
    <Fact>
    Public Sub UnreachableServerAsksToTryAgain()
        Dim cfg As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "config.ini")
        Dim oldCfg As String = File.ReadAllText(cfg)
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Dim asked As New List(Of Form), before As Form() = Application.OpenForms.Cast(Of Form).ToArray(), sw As Stopwatch = Stopwatch.StartNew()
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               If sw.Elapsed.TotalSeconds > 20 Then
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso Not before.Contains(x)).ToArray()
                                       f.Close()
                                   Next
                                   Return
                               End If
                               Dim box As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.Text = "Server" AndAlso Not asked.Contains(f))
                               If box Is Nothing Then Return
                               asked.Add(box)
                               box.Controls.OfType(Of Button).Single(Function(b) b.Text.Replace("&", "") = If(asked.Count = 1, "Yes", "No")).PerformClick()
                           End Sub
        Dim svr As New DownloadArea.ServerCommunicator()
        Dim down As String, back As String
        File.WriteAllText(cfg, "[Client]" & vbLf & "Hostname=127.0.0.1" & vbLf & "WcfPort=" & port & vbLf)
        Try
            Call New WcfClient.WcfManager().GetProxyObj(True)
            t.Start()
            down = svr.GetWordListFromSvr("impel")
        Finally
            t.Dispose()
            File.WriteAllText(cfg, oldCfg)
            Call New WcfClient.WcfManager().GetProxyObj(True)
        End Try
        back = svr.GetWordListFromSvr("impel")
        Assert.True(asked.Count >= 2, asked.Count.ToString)
        Assert.Equal("", down)
        Assert.Contains("impeller", back)
    End Sub

End Class
