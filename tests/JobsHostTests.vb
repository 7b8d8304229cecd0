Imports System.IO
Imports System.Reflection
Imports IxsaLix.Controls
Imports Xunit
Imports DownloadArea

''' <summary>
''' The host's jobs of the download area from the host's start (DownloadAreaHost: user 42 with a
''' professional licence) against the server stand-in: initialising, the main window, the host's
''' searches and saved searches, a host-supplied patent list, the local-database filter, the
''' portable database file and options, language and automatic login.
''' </summary>
<Collection("SipServer")>
Public Class JobsHostTests
    Implements IClassFixture(Of DownloadAreaHost)

    Private ReadOnly meHost As DownloadAreaHost
    Private Const Nordtal As String = "<brk val='ass'><col val='ass' cmp='7'><val val='nordtal' cmp='7' /></col></brk>"

    Public Sub New(ByVal host As DownloadAreaHost)
        meHost = host
    End Sub

    ''' <summary>
    ''' Opens the main window through open and, once it shows and its Load is over, runs act in it;
    ''' then closes what is still open. Gives up waiting after 30 s.
    ''' </summary>
    Private Shared Function InWindow(ByVal open As Func(Of Boolean), ByVal act As Action(Of FormMainOverView)) As Boolean
        Dim err As Exception = Nothing, sw As Stopwatch = Stopwatch.StartNew
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim f = Application.OpenForms.OfType(Of FormMainOverView).FirstOrDefault(Function(x) x.Visible)
                               Dim inLoad = New StackTrace().GetFrames().Any(Function(fr) fr.GetMethod().Name = "OnLoad")
                               If (f Is Nothing OrElse inLoad) AndAlso sw.Elapsed.TotalSeconds < 30 Then Return
                               t.Stop()
                               Try
                                   If f IsNot Nothing Then act(f)
                               Catch ex As Exception
                                   err = ex
                               End Try
                               For Each o In Application.OpenForms.OfType(Of Form).Where(Function(x) x.Visible).Reverse.ToList
                                   o.Close()
                               Next
                           End Sub
        t.Start()
        Dim r As Boolean = open()
        t.Dispose()
        If err IsNot Nothing Then Throw New Exception(err.Message, err)
        Return r
    End Function

    Private Shared Function Item(ByVal f As Form, ByVal menu As String, ByVal name As String) As ToolStripItem
        Return Items(CType(f.Controls.Find(menu, True)(0), SipDropDownButton).Items).FirstOrDefault(Function(i) i.Name = name)
    End Function

    Private Shared Function Items(ByVal c As ToolStripItemCollection) As IEnumerable(Of ToolStripItem)
        Return c.Cast(Of ToolStripItem).SelectMany(Function(i) {i}.Concat(If(TypeOf i Is ToolStripDropDownItem, Items(CType(i, ToolStripDropDownItem).DropDownItems), {})))
    End Function

    ''' <summary>
    ''' Clicks the item of that drop-down menu as the user does, so that the menu's CheckClicked
    ''' names it.
    ''' </summary>
    Private Shared Sub Pick(ByVal f As Form, ByVal menu As String, ByVal name As String)
        Dim b = CType(f.Controls.Find(menu, True)(0), SipDropDownButton), i = Item(f, menu, name)
        b.ShowDropDown()
        Dim owner As Object = If(CObj(i.OwnerItem), i.Owner)
        owner.GetType.GetMethod(If(i.OwnerItem Is Nothing, "OnItemClicked", "OnDropDownItemClicked"), BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(owner, {New ToolStripItemClickedEventArgs(i)})
        b.Items(0).Owner.Hide()
    End Sub

    ''' <summary>
    ''' A timer that runs act on the first visible dialog of type T (and class name, if given);
    ''' dispose it after the click.
    ''' </summary>
    Private Shared Function OnDialog(Of T As Form)(ByVal act As Action(Of T), Optional ByVal name As String = Nothing) As Timer
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                Dim d = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible AndAlso (name Is Nothing OrElse x.GetType.Name = name))
                                If d Is Nothing Then Return
                                tm.Stop()
                                act(d)
                            End Sub
        tm.Start()
        Return tm
    End Function

    Private Shared Function Rows(ByVal f As Form) As Integer
        Return CType(f.Controls.Find("ctrlDwnldLst", True)(0), SipResultList).Rows.Count
    End Function

    Private Shared Function All(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(All(x)))
    End Function

    Private Shared Function SObj(ByVal cond As String) As IxsaLix.Types.Search.Object
        Dim s As New IxsaLix.Types.Search.Object
        s.fields.Add(0, New IxsaLix.Types.Search.Field With {.pos = 0, .op = "and", .xmlCond = cond})
        Return s
    End Function

    ''' <summary>
    ''' The host's start for user 42 with licence type lic.
    ''' </summary>
    Private Sub InitAs(ByVal itf As DownloadArea.Itf, ByVal lic As Integer)
        itf.SetInavHandle(0)
        itf.InitUser(42, "asmith", "Alice", "Smith", "alice.smith@fabrikam.example", "secret42", 1, 0, lic)
        itf.InitLicense(True, True, True, Date.Today.AddYears(1), Date.Today.AddYears(1), Date.Today.AddYears(1))
        itf.Init(itf.CreateUserObject(42, "asmith", "Alice", "Smith", "alice.smith@fabrikam.example", "secret42", 1, 0, lic), meHost.MainDb, "", New SipImageDownload.Itf, True)
    End Sub

    ''' <summary>
    ''' Job 1: before Init every window call refuses; after InitUser, InitLicense and Init the
    ''' window opens with what the professional licence and the user's tree allow.
    ''' </summary>
    <Fact>
    Public Sub Job1_InitForUserAndLicenceGivesTheLicensedWindow()
        Dim itf As New DownloadArea.Itf
        Assert.Throws(Of IxsaLix.Exceptions.SipNotInitializedException)(Function() itf.ShowDialog())
        InitAs(itf, 16)
        Dim analyse As String = "", segment As Boolean
        InWindow(Function() itf.ShowDialog(),
                 Sub(f)
                     Dim a = CType(f.Controls.Find("AnalyseToolStripMenuItem", True)(0), SipDropDownButton)
                     If a.Visible Then analyse = String.Join(",", a.Items.Cast(Of ToolStripItem).Select(Function(i) i.Name))
                     segment = f.Controls.Find("SegmentToolStripMenuItem", True)(0).Visible
                 End Sub)
        Assert.Equal("TopIpcToolStripMenuItem,TopCpcToolStripMenuItem", analyse)
        Assert.True(segment)
    End Sub

    ''' <summary>
    ''' Job 2: the window opens on the start page; File > Log off closes it and ShowDialog says so.
    ''' </summary>
    <Fact>
    Public Sub Job2_MainWindowOpensOnStartPageAndLogOffLeaves()
        Dim page As Boolean, closed As Boolean
        Assert.True(InWindow(Function() meHost.Itf.ShowDialog(),
                             Sub(f)
                                 page = f.Controls.Find("pnlMainView", True)(0).Controls.OfType(Of DownloadAreaStartPage).Any(Function(p) p.Visible)
                                 Item(f, "FileToolStripMenuItem", "ExitToolStripMenuItem").PerformClick()
                                 closed = Not f.Visible
                             End Sub))
        Assert.True(page)
        Assert.True(closed)
    End Sub

    ''' <summary>
    ''' Job 5: the host's search answers with the server's result and, asked to, saves it as a new
    ''' result set of the user; one with a sub-search answers through the search tree, also after
    ''' the window was open.
    ''' </summary>
    <Fact>
    Public Sub Job5_ExecuteSearchAnswersAndSavesTheResultSet()
        Dim s As IxsaLix.Types.Search.Object = SObj(Nordtal)
        s.saveResultId = -99
        s.saveResultName = "Job5 " & Guid.NewGuid.ToString("N")
        Dim res As String = ""
        meHost.Itf.SetResultSave(True)
        Assert.True(meHost.Itf.ExecuteSearch(s, True, res))
        Dim x As New IxsaLix.Data.XML.Manager(res)
        Assert.True(x.SetTable("info"))
        Assert.Equal(12L, x.ValNum("max"))
        Dim sets As New Microsoft.VisualBasic.Collection
        Call New ResultList.Itf().Init(sets, 42, "")
        Assert.Contains(sets.Cast(Of Object), Function(r) r.resColNme = s.saveResultName AndAlso r.resColCnt = 12)
        InWindow(Function() meHost.Itf.ShowDialog(), Sub(f) Return)
        s = SObj(Nordtal)
        s.fields.Add(1, New IxsaLix.Types.Search.Field With {.pos = 1, .op = "and", .isSubSearch = True, .subSearchObj = SObj("<brk val='ft' idx='1' pos='0' cmp='0'><col val='ntitle' idx='2' pos='0' cmp='11' d1='vacuum*' /></brk>")})
        Assert.True(meHost.Itf.ExecuteSearch(s, False, res))
        x = New IxsaLix.Data.XML.Manager(res)
        Assert.True(x.SetTable("info"), res)
        Assert.Equal(4L, x.ValNum("max"))
    End Sub

    ''' <summary>
    ''' Job 6: a search the host saves is in its list; Find > Manage search lists it and runs it
    ''' into the result list.
    ''' </summary>
    <Fact>
    Public Sub Job6_SavedSearchIsListedAndRunsFromTheExplorer()
        Dim s As IxsaLix.Types.Search.Object = meHost.Itf.GetSearch(SObj(Nordtal))
        s.name = "Job6 " & Guid.NewGuid.ToString("N")
        s.type = IxsaLix.Types.Search.Location.distrib
        meHost.Itf.SaveSearch(s)
        Assert.Contains(meHost.Itf.GetSearchList(42).Values.Cast(Of IxsaLix.Types.Search.Object), Function(o) o.name = s.name)
        Dim listed As Boolean, shown As Integer
        InWindow(Function() meHost.Itf.ShowDialog(),
                 Sub(f)
                     Item(f, "FindToolStripMenuItem", "ManageSearchToolStripMenuItem").PerformClick()
                     Dim ex = Application.OpenForms.OfType(Of SearchArea.FormOpenSaveSearch).First
                     Dim row = ex.lstSearch.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) CStr(r.Cells(0).Value) = s.name)
                     listed = row IsNot Nothing
                     row.Selected = True
                     All(ex).OfType(Of Button).First(Function(b) b.Text = LngSelect.LocalisationDb.GetLng(305)).PerformClick()
                     WaitFor(Function() Rows(f) > 0)
                     shown = Rows(f)
                 End Sub)
        Assert.True(listed)
        Assert.True(shown > 0)
    End Sub

    ''' <summary>
    ''' Job 9: the host's patent list opens the window on exactly those patents.
    ''' </summary>
    <Fact>
    Public Sub Job9_UploadMemberShowsTheHostsPatents()
        Dim shown As Integer
        InWindow(Function() meHost.Itf.UploadMember(New Microsoft.VisualBasic.Collection From {1011L, 1021L, 1031L}),
                 Sub(f)
                     WaitFor(Function() Rows(f) >= 3)
                     shown = Rows(f)
                 End Sub)
        Assert.Equal(3, shown)
    End Sub

    ''' <summary>
    ''' Job 29: Result > Set local database filter > Complete writes the result's members to
    ''' Tmp.db, ends the window and tells the host.
    ''' </summary>
    <Fact>
    Public Sub Job29_LocalDbFilterHandsTheResultToTheHost()
        Dim hidden As Boolean
        InWindow(Function() meHost.Itf.UploadMember(New Microsoft.VisualBasic.Collection From {1011L, 1021L}),
                 Sub(f)
                     WaitFor(Function() Rows(f) >= 2)
                     Item(f, "ResultToolStripMenuItem", "ComplLclFilterToolStripItem").PerformClick()
                     hidden = Not f.Visible
                 End Sub)
        Assert.True(hidden)
        Assert.True(meHost.Itf.LocalSearchActivated)
        Dim db As New IxsaLix.Data.Database.Connector, ids As New List(Of Long)
        Assert.True(db.Connect(Path.Combine((New INavOptions.Registry).GetAppDataPath, "Tmp.db")))
        Dim rs = db.GetRecordSet("SELECT MemId FROM updMem ORDER BY MemId")
        While rs.ReadNext()
            ids.Add(rs.ValNum("MemId"))
        End While
        db.Close()
        Assert.Equal({1011L, 1021L}, ids)
    End Sub

    ''' <summary>
    ''' Job 35 (portable licence): File > Open takes the portable database and Close drops it
    ''' after asking; Options > Options stores the intern server on the server.
    ''' </summary>
    <Fact>
    Public Sub Job35_PortableDatabaseFileAndOptions()
        Dim opt As INavOptions.ExtendedInterface = INavOptions.ExtendedInterface.Default
        Dim opened As String = "", closed As String = "", stored As String = ""
        Try
            InitAs(meHost.Itf, 1024)
            InWindow(Function() meHost.Itf.ShowDialog(),
                     Sub(f)
                         Dim cls = Item(f, "FileToolStripMenuItem", "CloseFileToolStripMenuItem")
                         ' Mono's file dialog: the second plain combo box holds the file name.
                         Using OnDialog(Of Form)(Sub(d)
                                                     d.Controls.OfType(Of ComboBox).Where(Function(c) c.GetType Is GetType(ComboBox))(1).Text = meHost.MainDb
                                                     d.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
                                                 End Sub, "DialogForm")
                             Item(f, "FileToolStripMenuItem", "OpenFileToolStripMenuItem").PerformClick()
                         End Using
                         opened = opt.InavPortableDbPath & "|" & cls.Text & "|" & cls.Enabled
                         Using OnDialog(Of IxsaLix.Forms.DialogBox)(Sub(d) d.Buttons.Yes.PerformClick())
                             cls.PerformClick()
                         End Using
                         closed = opt.InavPortableDbPath & "|" & cls.Text & "|" & cls.Enabled
                         Using OnDialog(Of InavOptionsUi.FormOptions)(Sub(d)
                                                                          d.optUserServer.Checked = True
                                                                          d.txtHost.Text = "intern.example"
                                                                          d.AcceptButton.PerformClick()
                                                                      End Sub)
                             Item(f, "OptionsToolStripMenuItem", "PortOptToolStripMenuItem").PerformClick()
                         End Using
                         stored = New SipServerComm.ServerOptions(42).ValStr("InternServerOption")
                     End Sub)
        Finally
            Dim o As New SipServerComm.ServerOptions(42)
            o.ValStr("InternServerOption") = ""
            o.Upload()
            LicenceInfo.LicenceInfo.IsPortable = False
            InitAs(meHost.Itf, 16)
        End Try
        Assert.Equal(meHost.MainDb & "|Close (Patents.db)|True", opened)
        Assert.Equal("|Close|False", closed)
        Assert.Equal("2 intern.example", stored)
    End Sub

    ''' <summary>
    ''' Job 42: Options > Language switches the stored language and ticks that language alone, also when
    ''' it is clicked again; Automatic Login flips its option.
    ''' </summary>
    <Fact>
    Public Sub Job42_LanguageAndAutomaticLoginAreStored()
        Dim opt As INavOptions.ExtendedInterface = INavOptions.ExtendedInterface.Default
        Dim smpl As New INavOptions.SimpleInterface
        Dim lng As String = opt.Language, auto As Boolean = smpl.OptionBool("autoLogin")
        Dim de As String = "", en As String = "", flipped As Boolean, ticks As New List(Of String)
        Dim ticked = Function(f As Form) String.Join(",", {"LngDEToolStripMenuItem", "LngENToolStripMenuItem"}.Where(Function(n) CType(Item(f, "OptionsToolStripMenuItem", n), ToolStripMenuItem).Checked))
        InWindow(Function() meHost.Itf.ShowDialog(),
                 Sub(f)
                     Pick(f, "OptionsToolStripMenuItem", "LngDEToolStripMenuItem")
                     de = opt.Language
                     ticks.Add(ticked(f))
                     Pick(f, "OptionsToolStripMenuItem", "LngENToolStripMenuItem")
                     en = opt.Language
                     ticks.Add(ticked(f))
                     ' The ticked language clicked again stays the one ticked.
                     Pick(f, "OptionsToolStripMenuItem", "LngENToolStripMenuItem")
                     ticks.Add(ticked(f))
                     Pick(f, "OptionsToolStripMenuItem", "AutomaticLoginToolStripMenuItem")
                     flipped = smpl.OptionBool("autoLogin") <> auto
                     Pick(f, "OptionsToolStripMenuItem", "AutomaticLoginToolStripMenuItem")
                 End Sub)
        opt.Language = lng
        Assert.Equal("DE", de)
        Assert.Equal("EN", en)
        Assert.Equal({"LngDEToolStripMenuItem", "LngENToolStripMenuItem", "LngENToolStripMenuItem"}, ticks)
        Assert.True(flipped)
        Assert.Equal(auto, smpl.OptionBool("autoLogin"))
    End Sub

End Class
