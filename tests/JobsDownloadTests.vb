Imports System.IO
Imports System.Reflection
Imports Mono.Data.Sqlite
Imports Xunit
Imports DownloadArea

''' <summary>
''' The host of JobsDownloadTests: a user data folder of its own with the databases of the example's
''' start, and Itf as the host makes it after its own licence check: professional (16), search and
''' download active. The licence flags are process-wide, so the professional one is cleared again
''' when the class is done.
''' </summary>
Public Class ProfessionalHost
    Implements IDisposable

    Private ReadOnly meDir As String = NewUserDataFolder()
    Public ReadOnly Itf As New Itf
    Public ReadOnly MainDb As String = Path.Combine((New INavOptions.Registry).GetAppDataPath, "Patents.db")

    Public Sub New()
        Example.Program.Start()
        ' Another class's Init left a history manager and a download page bound to its own windows:
        ' new ones are made for the windows of this Init.
        Dim glob As Object = GetType(Itf).Assembly.GetType("DownloadArea.MeGlob").GetField("Glob").GetValue(Nothing)
        For Each f As String In {"meSearchHistory", "resListDownloadPage", "resListDownloadProgress"}
            glob.GetType.GetField(f, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(glob, Nothing)
        Next
        ' A fresh host process has no licence flag set yet; the run's earlier hosts may have set some.
        LicenceInfo.LicenceInfo.IsStandard = False : LicenceInfo.LicenceInfo.IsPremium = False : LicenceInfo.LicenceInfo.IsPortable = False
        Itf.SetInavHandle(0)
        Itf.InitUser(42, "asmith", "Alice", "Smith", "", "secret42", 1, 0, 16)
        Itf.InitLicense(True, True, True, Now.AddYears(1), Now.AddYears(1), Now.AddYears(1))
        Itf.Init(Nothing, MainDb, "", New SipImageDownload.Itf, True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        LicenceInfo.LicenceInfo.IsProfessional = False
        DropUserDataFolder(meDir)
    End Sub

End Class

''' <summary>
''' Jobs 26 to 28 and 30 to 34 of the download area from the host's start (ProfessionalHost, against
''' the server stand-in, user 42 of network 1): the main window opened with a host-supplied patent
''' list, then the job's menu, button, click or call and what it leaves: rows in the main database,
''' files written, the server's segments.
''' </summary>
<Collection("SipServer")>
Public Class JobsDownloadTests
    Implements IClassFixture(Of ProfessionalHost)

    Private Shared meItf As Itf
    Private Shared meMainDb As String

    Public Sub New(ByVal host As ProfessionalHost)
        meItf = host.Itf
        meMainDb = host.MainDb
    End Sub

    ''' <summary>
    ''' Opens the main window with the host's patent list (Itf.UploadMember), runs job once the
    ''' list shows them and closes the window; dialogs a failing job left open are closed first.
    ''' </summary>
    Private Shared Sub WithList(ByVal memIds As Long(), ByVal job As Action(Of FormMainOverView))
        Dim err As Exception = Nothing
        Dim sw As Stopwatch = Stopwatch.StartNew
        Dim lst As SipResultList = CType(Glob.FormOverView, FormMainOverView).ctrlDwnldLst
        Dim loaded As Boolean = False
        Dim ready As SipResultList.ResultReadStatusChangedEventHandler = Sub(st) loaded = loaded OrElse st = SipResultList.ResultReadStatus.loadListReady
        AddHandler lst.ResultReadStatusChanged, ready
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               Dim f = Application.OpenForms.OfType(Of FormMainOverView).FirstOrDefault(Function(x) x.Visible)
                               If f Is Nothing Then Return
                               Dim done As Boolean = loaded AndAlso Shown(memIds.Length)
                               If Not done AndAlso sw.Elapsed.TotalSeconds < 30 Then Return
                               t.Stop()
                               Try
                                   Assert.True(done, "The list did not show the patents.")
                                   job(f)
                               Catch ex As Exception
                                   err = ex
                               End Try
                               For Each d As Form In Application.OpenForms.Cast(Of Form).ToArray
                                   If d IsNot f AndAlso d.Visible Then d.Close()
                               Next
                               f.Close()
                           End Sub
        t.Start()
        Dim c As New Microsoft.VisualBasic.Collection
        For Each id As Long In memIds
            c.Add(id)
        Next
        meItf.UploadMember(c)
        RemoveHandler lst.ResultReadStatusChanged, ready
        t.Dispose()
        If err IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(err).Throw()
    End Sub

    ''' <summary>
    ''' True once the list shows n patents; while it builds its rows, reading them may fail.
    ''' </summary>
    Private Shared Function Shown(ByVal n As Integer) As Boolean
        Try
            Return Glob.ResultList.GetVisibleMemIds().Length = n
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Answers each dialog the job opens once with answer; a dialog still open 30 s after the
    ''' start, or one answer failed on, is closed.
    ''' </summary>
    Private Shared Function Answering(ByVal main As Form, ByVal answer As Action(Of Form)) As Timer
        Dim sw As Stopwatch = Stopwatch.StartNew
        Dim done As New HashSet(Of Form)
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each d As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x IsNot main AndAlso x.Visible).ToArray
                                   Dim ok As Boolean = sw.Elapsed.TotalSeconds < 30
                                   If ok AndAlso done.Add(d) Then
                                       Try
                                           answer(d)
                                       Catch ex As Exception
                                           ok = False
                                       End Try
                                   End If
                                   If Not ok Then d.Close()
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    ''' <summary>
    ''' A menu item of the main window by its name.
    ''' </summary>
    Private Shared Function Item(ByVal f As Form, ByVal name As String) As ToolStripItem
        Return CType(f.GetType.GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(f), ToolStripItem)
    End Function

    ''' <summary>
    ''' Result ▸ Download of all patents of the list in the main window, keeping existing data when
    ''' the download page asks, until done holds; the patents are unticked again afterwards.
    ''' </summary>
    Private Shared Sub DownloadAll(ByVal f As Form, ByVal done As Func(Of Boolean))
        Item(f, "AllToolStripMenuItem").PerformClick()
        Item(f, "DownloadToolStripMenuItem").PerformClick()
        WaitFor(Function()
                    If Find(Of Control)(Glob.ResultList, Glob(2388)) IsNot Nothing Then Click(Find(Of Control)(Glob.ResultList, Glob(87)))
                    Return done()
                End Function)
        Item(f, "AllToolStripMenuItem1").PerformClick()
    End Sub

    Private Shared Function All(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(All(x)))
    End Function

    ''' <summary>
    ''' The visible control of type T under c with that text.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(ByVal c As Control, ByVal text As String) As T
        Return All(c).OfType(Of T).FirstOrDefault(Function(x) x.Visible AndAlso x.Text = text)
    End Function

    Private Shared Function Sql(ByVal cmd As String) As Object
        Using cn As New SqliteConnection("Data Source=" & meMainDb)
            cn.Open()
            Using c As SqliteCommand = cn.CreateCommand
                c.CommandText = cmd
                Return c.ExecuteScalar
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Job 26: a click into the PDF column loads the pages of the original document and writes
    ''' them as PDF into the image folder. No PDF viewer can be started here, so the message box
    ''' telling so is closed.
    ''' </summary>
    <Fact>
    Public Sub PdfColumnWritesTheOriginalDocument()
        Dim pdf As String = Path.Combine((New INavOptions.TempDirectory).ImageDirectory, "DE102011104231.pdf")
        File.Delete(pdf)
        WithList({1011L}, Sub(f)
                              Dim col As Integer = Glob.ResultList.Columns("colPdf").Index
                              GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Glob.ResultList, New Object() {New DataGridViewCellEventArgs(col, 0)})
                              Dim box As Form = Nothing
                              WaitFor(Function()
                                          box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.GetType.Name = "MessageBoxForm")
                                          Return box IsNot Nothing
                                      End Function)
                              If box IsNot Nothing Then box.BeginInvoke(New MethodInvoker(AddressOf box.Close))
                              WaitFor(Function() Not Application.OpenForms.Cast(Of Form).Contains(box))
                          End Sub)
        Dim txt As String = File.ReadAllText(pdf)
        Assert.StartsWith("%PDF", txt)
        Assert.Contains("/Count 2", txt)
    End Sub

    ''' <summary>
    ''' Job 27: the ticked patents of the list (Result ▸ Download, "Download") and the host's
    ''' members in Tmp.db (Itf.DownloadMem) land in the main database with their bibliographic
    ''' data and in a new download segment. The patents are unticked again afterwards.
    ''' </summary>
    <Theory>
    <InlineData(False, 1141L, 11411L)>
    <InlineData(True, 1151L, 11511L)>
    Public Sub DownloadBringsBibliographicDataIntoTheLocalDatabase(ByVal byHost As Boolean, ByVal memId As Long, ByVal docId As Long)
        Sql("delete from Mem where MemId = " & memId & "; delete from DocRel where MemId = " & memId & "; delete from Title where DocId = " & docId & "; delete from SgtFilter where DocId = " & docId)
        Dim final As String = "", formName As String = Nothing
        Dim onPage = Sub(page As Control)
                         If Find(Of Control)(page, Glob(2388)) IsNot Nothing Then Click(Find(Of Control)(page, Glob(87)))
                         Dim done As Label = All(page).OfType(Of Label).FirstOrDefault(Function(l) l.Visible AndAlso l.Text.EndsWith(Glob(620)))
                         If done IsNot Nothing Then final = done.Text
                     End Sub
        If byHost Then
            Sql("attach '" & Path.Combine((New INavOptions.Registry).GetAppDataPath, "Tmp.db") & "' as t; delete from t.updMem; insert into t.updMem values (" & memId & ")")
            Dim sw As Stopwatch = Stopwatch.StartNew
            Dim t As New Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   Dim f = Application.OpenForms.OfType(Of FormDownloadProgress).FirstOrDefault(Function(x) x.Visible)
                                   If f Is Nothing Then Return
                                   formName = f.Name
                                   onPage(f)
                                   If final <> "" OrElse sw.Elapsed.TotalSeconds > 30 Then f.Close()
                               End Sub
            t.Start()
            Assert.Equal(1, meItf.DownloadMem(False))
            t.Dispose()
            Assert.Equal("FormDownloadProgress", formName)    ' the window as its designer lays it out
        Else
            WithList({memId}, Sub(f)
                                  Item(f, "AllToolStripMenuItem").PerformClick()
                                  Item(f, "DownloadToolStripMenuItem").PerformClick()
                                  WaitFor(Function()
                                              onPage(Glob.ResultList)
                                              Return final <> ""
                                          End Function)
                                  Item(f, "AllToolStripMenuItem1").PerformClick()
                              End Sub)
        End If
        Assert.StartsWith("1 ", final)
        Assert.Equal(1L, CLng(Sql("select count(*) from Mem where MemId = " & memId & " and LastLoad = date('now')")))
        Assert.Equal(memId, CLng(Sql("select MemId from DocRel where DocId = " & docId)))
        Assert.NotEqual("", CStr(Sql("select Txt from Title where DocId = " & docId)))
        Assert.StartsWith("Download ", Sql("select t.Txt from SgtFilter f join SgtTerm t on t.Id = f.SgtId where f.DocId = " & docId & " order by f.SgtId desc"))
    End Sub

    ''' <summary>
    ''' Job 27: once the download has ended, the download page counts down from 10 and closes itself;
    ''' its listeners hear of the close once.
    ''' </summary>
    <Fact>
    Public Sub DownloadPageClosesItselfOnce()
        Dim closes As Integer = 0
        Sql("delete from Mem where MemId = 1071")
        WithList({1071L}, Sub(f)
                              Dim dlg As DownloadProgressDialog = Glob.DownloadProgress
                              Dim onAction As DownloadProgressDialog.ActionEventHandler = Sub(t, ByRef ids) If t = DownloadProgressDialog.ActionType.CLOSE Then closes += 1
                              AddHandler dlg.Action, onAction
                              DownloadAll(f, Function() closes > 0)
                              WaitFor(Function() closes > 1, 2)
                              RemoveHandler dlg.Action, onAction
                          End Sub)
        Assert.Equal(1L, CLng(Sql("select count(*) from Mem where MemId = 1071")))
        Assert.Equal(1, closes)
    End Sub

    ''' <summary>
    ''' Job 27 with legal status and with patents ending at their term (options LegStatActive and
    ''' IsLsPatDead20): the German utility model 1031 (DE U1, filed 2011, ten years' term) comes in with
    ''' legal status 8, dead. The options are set back afterwards.
    ''' </summary>
    <Fact>
    Public Sub DownloadMarksAUtilityModelPastItsTermDead()
        Dim opt As New INavOptions.SimpleInterface
        Dim ls As Boolean = opt.OptionBool("LegStatActive"), dead As Boolean = opt.OptionBool("IsLsPatDead20")
        Sql("delete from Mem where MemId = 1031; delete from Rs where MemId = 1031")
        opt.OptionBool("LegStatActive") = True
        opt.OptionBool("IsLsPatDead20") = True
        Try
            WithList({1031L}, Sub(f) DownloadAll(f, Function() All(Glob.ResultList).OfType(Of Label).Any(Function(l) l.Visible AndAlso l.Text.EndsWith(Glob(620)))))
        Finally
            opt.OptionBool("LegStatActive") = ls
            opt.OptionBool("IsLsPatDead20") = dead
        End Try
        Assert.Equal(8L, CLng(Sql("select RS from Rs where MemId = 1031")))
    End Sub

    ''' <summary>
    ''' Job 27's import keeps the data of families the server has regrouped (FamRescue.PreRun and PostRun,
    ''' on a main database with the download's fmRelAll attached as qXml): members 1081 and 1101 of the old
    ''' family 900008 have gone to families 8 and 10, 1091 of 900009 to 9 while 1092 stays. The rows of one
    ''' old family need not come one after the other; each new family gets the old one's segments, and
    ''' 900009, which keeps a member, keeps its own.
    ''' </summary>
    <Fact>
    Public Sub FamilyRescueTakesAnOldFamilyWhoseRowsComeApart()
        Dim dbFile As String = Path.Combine(Path.GetTempPath, "famrsc_" & Guid.NewGuid.ToString("N") & ".db")
        Example.Program.CreateDb(dbFile, "MainDb.sql")
        Dim db As New IxsaLix.Data.Database.Connector
        Assert.True(db.AttachDb(dbFile, ":memory:", "qXml"))
        db.Execute("insert into FRel values (900008, 1081), (900009, 1091), (900008, 1101), (900009, 1092)")
        db.Execute("insert into Fam (FamId) values (900008), (900009)")
        db.Execute("insert into FamSgt (FamId, SgtId) values (900008, 5), (900009, 6)")
        db.Execute("create table qXml.fmRelAll (frafid integer, framid integer)")
        db.Execute("insert into qXml.fmRelAll values (8, 1081), (9, 1091), (10, 1101)")
        Try
            Dim rescue As New FamRescue()
            Assert.True(rescue.PreRun(db, "qXml"))
            Assert.True(rescue.PostRun(db))
            Dim rs = db.GetRecordSet("select FamId, SgtId from FamSgt order by FamId"), sgts As New List(Of String)
            While rs.ReadNext
                sgts.Add(rs.ValNum("FamId") & ":" & rs.ValNum("SgtId"))
            End While
            Assert.Equal({"8:5", "9:6", "10:5", "900009:6"}, sgts)
        Finally
            db.Close()
            File.Delete(dbFile)
        End Try
    End Sub

    ''' <summary>
    ''' Job 28: Itf.DownloadFullText writes the claims, description and abstract of a document into
    ''' the main database; when the database cannot take them, the download reports the failure.
    ''' </summary>
    <Fact>
    Public Sub FullTextDownloadWritesTheTexts()
        Sql("delete from ClmSum where DocId = 11611; delete from Dsc where DocId = 11611; delete from Abst where DocId = 11611")
        Dim c As New Microsoft.VisualBasic.Collection
        c.Add(11611L)
        Assert.True(meItf.DownloadFullText(c, True, True, True))
        Assert.StartsWith("1. A conveyor comprising a belt", CStr(Sql("select Clm from ClmSum where DocId = 11611")))
        Assert.NotEqual("", CStr(Sql("select Dsc from Dsc where DocId = 11611")))
        Assert.StartsWith("A tracking device detects", CStr(Sql("select Abst from Abst where DocId = 11611")))
        ' a main database that cannot take the claims fails the download
        Sql("alter table ClmSum rename to ClmSumAway")
        Try
            Assert.False(meItf.DownloadFullText(c, True, True, True))
        Finally
            Sql("alter table ClmSumAway rename to ClmSum")
        End Try
    End Sub

    ''' <summary>
    ''' Job 30: File ▸ Export ▸ CSV file, "all" and the save dialog write a line per patent of the
    ''' result under the header.
    ''' </summary>
    <Fact>
    Public Sub CsvExportWritesTheResult()
        Dim csv As String = Path.Combine(Path.GetTempPath, "jobsdl_" & Guid.NewGuid.ToString("N") & ".csv")
        Dim lng As Object = Glob.LanguageManager
        WithList({1011L, 1022L}, Sub(f)
                                     Using Answering(f, Sub(d)
                                                            Dim btnAll = Find(Of Button)(d, lng.GetTxt(2369) & ":" & Environment.NewLine & "(2 " & lng.GetTxt(295) & ")")
                                                            If btnAll IsNot Nothing Then Click(btnAll)
                                                            If Find(Of Button)(d, "Save") Is Nothing Then Return
                                                            All(d).OfType(Of ComboBox).First(Function(x) x.Text.StartsWith("Download_")).Text = csv
                                                            Find(Of Button)(d, "Save").PerformClick()
                                                        End Sub)
                                         Item(f, "DownloadCSVToolStripMenuItem").PerformClick()
                                     End Using
                                 End Sub)
        Dim lines() As String = File.ReadAllLines(csv)
        File.Delete(csv)
        Assert.Equal(3, lines.Length)
        Assert.StartsWith("""" & lng.GetTxt(1022) & """,", lines(0))
        Assert.StartsWith("""DE 102011104231", lines(1))
        Assert.StartsWith("""EP 3103517", lines(2))
    End Sub

    ''' <summary>
    ''' Job 31: File ▸ Export ▸ Excel export writes a workbook of the selected patents into the temp
    ''' folder; Word export asks for the parts and the file and writes the document.
    ''' </summary>
    <Fact>
    Public Sub ExcelAndWordExportWriteTheSelectedPatents()
        Dim dir As String = (New INavOptions.TempDirectory).Directory
        Dim before = Directory.GetFiles(dir, "Export_*.xlsx")
        Dim docx As String = Path.Combine(Path.GetTempPath, "jobsdl_" & Guid.NewGuid.ToString("N") & ".docx")
        Dim xlsx As String = Nothing
        WithList({1011L, 1022L}, Sub(f)
                                     Glob.ResultList.SelectAll()
                                     Item(f, "ExcelExportToolStripMenuItem").PerformClick()
                                     WaitFor(Function()
                                                 xlsx = Directory.GetFiles(dir, "Export_*.xlsx").Except(before).FirstOrDefault
                                                 Return xlsx IsNot Nothing AndAlso Not InExport.ExcelExportStarter.isRunning
                                             End Function)
                                     Item(f, "WordExportToolStripMenuItem").PerformClick()
                                     Dim d = Application.OpenForms.OfType(Of InExport.WordExportDialog).First
                                     d.Controls.Find("txtFile", True)(0).Text = docx
                                     CType(d.Controls.Find("chkClaims", True)(0), CheckBox).Checked = True
                                     CType(d.Controls.Find("btnExport", True)(0), Button).PerformClick()
                                 End Sub)
        Using x = DocumentFormat.OpenXml.Packaging.SpreadsheetDocument.Open(xlsx, False)
            Dim sheet As String = x.WorkbookPart.WorksheetParts.First.Worksheet.InnerText
            Assert.Contains("Centrifugal pump with magnetic coupling", sheet)
            Assert.Contains("Check valve for low-pressure water lines", sheet)
        End Using
        File.Delete(xlsx)
        Using w = DocumentFormat.OpenXml.Packaging.WordprocessingDocument.Open(docx, False)
            Dim body As String = w.MainDocumentPart.Document.InnerText
            Assert.Contains("Check valve for low-pressure water lines", body)
            Assert.Contains("a flexible disc clamped at its centre", body)
        End Using
        File.Delete(docx)
    End Sub

    ''' <summary>
    ''' Job 32: Ctrl+C in the list (as Edit ▸ Copy) puts the selected patents on the clipboard; dragging them out carries
    ''' their member ids and a link file per patent in the temp folder.
    ''' </summary>
    <Fact>
    Public Sub CopyAndDragCarryTheSelectedPatents()
        Dim copied As String = ""
        Dim args As Object() = {Nothing, DragDropEffects.All, False, False, False}
        WithList({1011L, 1022L}, Sub(f)
                                     Glob.ResultList.SelectAll()
                                     ' Once the list has loaded the rows' data, the copy needs no download first.
                                     Dim dl As FieldInfo = GetType(SipResultList).GetField("threadDataDownload", BindingFlags.Instance Or BindingFlags.NonPublic)
                                     WaitFor(Function() Glob.ResultList.GetSubText(1022L).Contains("flexible disc") AndAlso Not CType(dl.GetValue(Glob.ResultList), Threading.Thread).IsAlive)
                                     Clipboard.Clear()
                                     Using Answering(f, Sub(d) Click(Find(Of Button)(d, "Yes")))
                                         GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Glob.ResultList, {New KeyEventArgs(Keys.Control Or Keys.C)})
                                         WaitFor(Function() Clipboard.ContainsText(TextDataFormat.Rtf) OrElse Clipboard.ContainsText())
                                     End Using
                                     copied = If(Clipboard.ContainsText(TextDataFormat.Rtf), Clipboard.GetText(TextDataFormat.Rtf), Clipboard.GetText())
                                     GetType(SipResultList).GetMethod("ctrlDwnldLst_PreDragDrop", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Glob.ResultList, args)
                                 End Sub)
        Assert.Contains("Centrifugal pump with magnetic coupling", copied)
        Assert.Contains("Check valve for low-pressure water lines", copied)
        Dim data As DataObject = CType(args(0), DataObject)
        Assert.Equal(New Long() {1011, 1022}, CType(data.GetData("memIdList"), Long()).OrderBy(Function(i) i).ToArray)
        Dim links() As String = CType(data.GetData(DataFormats.FileDrop), String())
        Assert.Equal(2, links.Length)
        For Each l As String In links
            Assert.Equal((New INavOptions.TempDirectory).Directory, Path.GetDirectoryName(l))
            Assert.Contains("URL=http", File.ReadAllText(l))
        Next
    End Sub

    ''' <summary>
    ''' Job 33: Segment selection opens the segment tree; a click on a segment loads its patents
    ''' into the list under the segment's name.
    ''' </summary>
    <Fact>
    Public Sub SegmentClickLoadsItsPatents()
        Dim ids() As Long = Nothing
        Dim title As String = ""
        WithList({1022L}, Sub(f)
                              Click(f.Controls.Find("btnSgtSel", True)(0))
                              Dim tree As SipServerTree.FormServerTreeView = Glob.PubSgtPool.Tree(1)
                              Dim node As TreeNode = Nodes(tree).First(Function(n) n.Text.StartsWith("Centrifugal pumps"))
                              GetType(TreeView).GetMethod("OnNodeMouseClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(tree.tvSegments, New Object() {New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, 0, 0)})
                              WaitFor(Function() Shown(2))
                              ids = CType(Glob.ResultList.GetVisibleMemIds(), Long()).OrderBy(Function(i) i).ToArray
                              title = f.Text
                              tree.Close()
                          End Sub)
        Assert.Equal(New Long() {1011, 1181}, ids)
        Assert.Equal("Search4ip - Segment: Centrifugal pumps", title)
    End Sub

    ''' <summary>
    ''' Job 34: in an assign tree a right click assigns the selected patent to the segment on the
    ''' server, Ctrl with a right click removes its family again.
    ''' </summary>
    <Fact>
    Public Sub AssignTreeAssignsAndRemovesPatents()
        Dim svr As New SipServerComm.SipServerTreeSegment(New SipServerComm.SimpleInterface)
        Dim counts As New List(Of Long)
        Dim texts As New List(Of String)
        WithList({1162L}, Sub(f)
                              counts.Add(svr.GetSingleSegment(42, 100000006, False).FamilyCount)
                              Glob.ResultList.SelectAll()
                              Click(f.Controls.Find("btnSgtAssign", True)(0))
                              Dim tree = Application.OpenForms.OfType(Of SipServerTree.FormServerTreeView).First(Function(x) x.IsAssign AndAlso x.Visible)
                              Dim node As TreeNode = Nodes(tree).First(Function(n) n.Text.StartsWith("Alice's folder"))
                              GetType(TreeView).GetMethod("OnNodeMouseClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(tree.tvSegments, New Object() {New TreeNodeMouseClickEventArgs(node, MouseButtons.Right, 1, 0, 0)})
                              counts.Add(svr.GetSingleSegment(42, 100000006, False).FamilyCount)
                              texts.Add(node.Text)
                              ' No key can be held down here, so the click's event is raised with Ctrl.
                              Dim sel = CType(GetType(SipServerTree.FormServerTreeView).GetField("SegmentSelectEvent", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(tree), [Delegate])
                              sel.DynamicInvoke(tree, node.Tag, MouseButtons.Right, True)
                              counts.Add(svr.GetSingleSegment(42, 100000006, False).FamilyCount)
                              texts.Add(node.Text)
                              tree.Close()
                          End Sub)
        Assert.Equal(New Long() {counts(0), counts(0) + 1, counts(0)}, counts.ToArray)
        Assert.Equal(New String() {"Alice's folder (" & counts(0) + 1 & ")", "Alice's folder (" & counts(0) & ")"}, texts.ToArray)
    End Sub

    Private Shared Function Nodes(ByVal tree As SipServerTree.FormServerTreeView) As IEnumerable(Of TreeNode)
        Dim lst As New List(Of TreeNode)
        Dim add As Action(Of TreeNodeCollection) = Nothing
        add = Sub(c)
                  For Each n As TreeNode In c
                      lst.Add(n)
                      add(n.Nodes)
                  Next
              End Sub
        add(tree.tvSegments.Nodes)
        Return lst
    End Function

End Class
