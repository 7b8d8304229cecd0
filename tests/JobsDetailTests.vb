Imports System.IO
Imports System.Reflection
Imports Xunit
Imports DownloadArea

''' <summary>
''' Jobs 4 and 22 to 25 of the download area from the host's start: Itf initialised for a
''' professional user of network 1 against the server stand-in, the main window open with the
''' host's patents, then the job's menu item, list click or viewer button and its visible result.
''' </summary>
<Collection("SipServer")>
Public Class JobsDetailTests

    Private Shared meItf As Itf

    ''' <summary>
    ''' Itf as the host makes it after its own licence check: professional (16), search and download
    ''' active, user 42 of network 1; the databases come from the example's start.
    ''' </summary>
    Public Sub New()
        If meItf IsNot Nothing Then Return
        Example.Program.Start()
        ' A fresh host process has no licence flag set yet; the run's earlier hosts may have set some.
        LicenceInfo.LicenceInfo.IsStandard = False : LicenceInfo.LicenceInfo.IsPremium = False : LicenceInfo.LicenceInfo.IsPortable = False
        meItf = New Itf
        meItf.SetInavHandle(0)
        meItf.InitUser(42, "asmith", "Alice", "Smith", "", "secret42", 1, 0, 16)
        meItf.InitLicense(True, True, True, Now.AddYears(1), Now.AddYears(1), Now.AddYears(1))
        meItf.Init(Nothing, Path.Combine((New INavOptions.Registry).GetAppDataPath, "Patents.db"), "", New SipImageDownload.Itf, True)
    End Sub

    ''' <summary>
    ''' Hands the host's members to the main window (Itf.UploadMember), runs job in it once the list
    ''' shows them all and closes it; dialogs left open are closed first.
    ''' </summary>
    Private Shared Sub InMainWindow(ByVal mems() As Long, ByVal job As Action(Of FormMainOverView))
        Dim err As Exception = Nothing
        Dim sw As Stopwatch = Stopwatch.StartNew
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               Dim f As FormMainOverView = Glob.FormOverView
                               If Not f.Visible OrElse (sw.Elapsed.TotalSeconds < 30 AndAlso Not Shows(mems)) Then Return
                               t.Stop()
                               Try
                                   job(f)
                               Catch ex As Exception
                                   err = ex
                               End Try
                               For Each d As Form In Application.OpenForms.Cast(Of Form).ToArray
                                   If d IsNot f AndAlso d.Visible Then d.Close()
                               Next
                               f.Close()
                           End Sub
        ' A message box the job runs into is closed after 60 s, so no test can hang the run.
        Dim wd As New Timer With {.Interval = 1000}
        AddHandler wd.Tick, Sub()
                                If sw.Elapsed.TotalSeconds < 60 Then Return
                                For Each d As Form In Application.OpenForms.Cast(Of Form).ToArray
                                    If d.Modal AndAlso d IsNot Glob.FormOverView Then d.Close()
                                Next
                            End Sub
        t.Start()
        wd.Start()
        Dim c As New Microsoft.VisualBasic.Collection
        For Each m As Long In mems
            c.Add(m)
        Next
        meItf.UploadMember(c)
        t.Dispose()
        wd.Dispose()
        If err IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(err).Throw()
    End Sub

    ''' <summary>
    ''' True when the list shows just these members (not while it is being refilled).
    ''' </summary>
    Private Shared Function Shows(ByVal mems() As Long) As Boolean
        Try
            Return Not Glob.ResultList.IsLoading AndAlso CType(Glob.ResultList.GetVisibleMemIds(), Long()).OrderBy(Function(i) i).SequenceEqual(mems.OrderBy(Function(i) i))
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Pumps messages until cond holds (a condition that throws does not) or secs have passed;
    ''' returns cond.
    ''' </summary>
    Private Shared Function WaitFor(ByVal cond As Func(Of Boolean), Optional ByVal secs As Integer = 30) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew
        Dim ok = Function()
                     Try
                         Return cond()
                     Catch ex As Exception
                         Return False
                     End Try
                 End Function
        While Not ok() AndAlso sw.Elapsed.TotalSeconds < secs
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return ok()
    End Function

    ''' <summary>
    ''' Lists the members anew from the server, in a new result table as a new search does.
    ''' </summary>
    Private Shared Sub Reload(ByVal ParamArray mems() As Long)
        Glob.ResultList.Clear()
        Glob.Search.UploadMember(New ArrayList(mems), True)
        Assert.True(WaitFor(Function() Shows(mems)))
    End Sub

    ''' <summary>
    ''' A designer item of the main window by name.
    ''' </summary>
    Private Shared Function Item(ByVal f As Form, ByVal name As String) As Object
        Return f.GetType.GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(f)
    End Function

    Private Shared Function AllCtl(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllCtl(x)))
    End Function

    ''' <summary>
    ''' Answers the next input dialog with text.
    ''' </summary>
    Private Shared Sub Answer(ByVal text As String)
        OnDialog(Of IxsaLix.Forms.SipInputForm)(Sub(d)
                                                    AllCtl(d).OfType(Of TextBox).First.Text = text
                                                    d.AcceptButton.PerformClick()
                                                End Sub)
    End Sub

    ''' <summary>
    ''' The open window of the module class named.
    ''' </summary>
    Private Shared Function Window(ByVal typeName As String) As Form
        Return Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Visible AndAlso x.GetType.FullName = typeName)
    End Function

    Private Shared Function Field(ByVal o As Object, ByVal name As String) As Object
        Return o.GetType.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(o)
    End Function

    ''' <summary>
    ''' A click or double-click into the list's cell of the member's row in the column named.
    ''' </summary>
    Private Shared Sub CellClick(ByVal memId As Long, ByVal col As String, Optional ByVal dbl As Boolean = False)
        Dim l As SipResultList = Glob.ResultList
        Dim r As Integer = l.Rows(memId).Index
        l.SelectRowByIndex(r)
        GetType(DataGridView).GetMethod(If(dbl, "OnCellDoubleClick", "OnCellClick"), BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(l, New Object() {New DataGridViewCellEventArgs(l.Columns(col).Index, r)})
    End Sub

    Private Shared Function Cell(ByVal memId As Long, ByVal col As String) As Object
        Dim l As SipResultList = Glob.ResultList
        Return l.Rows(memId).Cells(col).Value
    End Function

    ''' <summary>
    ''' Job 4: a search with a sub-search, started from the search dialog, runs as a search tree: the
    ''' nodes get their hit counts (Kestrel 15 members, of them 4 DE) and the list shows the top
    ''' node's result.
    ''' </summary>
    <Fact>
    Public Sub NestedSearchRunsAsSearchTree()
        Dim top As String = "", ids() As Long = Nothing
        InMainWindow({1011}, Sub(f)
                                 Dim inner As New IxsaLix.Types.Search.Object With {.name = "Kestrel"}
                                 inner.fields.Add(1L, New IxsaLix.Types.Search.Field With {.pos = 1, .xmlCond = SearchArea.ContFinal.GetFieldXML(SearchArea.SBApplicant.CreateXml(1, "", "", "Kestrel", SearchArea.xmlSearch.compareType.xsLike, 0))})
                                 Dim outer As New IxsaLix.Types.Search.Object With {.name = "DE and Kestrel"}
                                 outer.fields.Add(1L, New IxsaLix.Types.Search.Field With {.pos = 1, .xmlCond = SearchArea.ContFinal.GetFieldXML(SearchArea.SBCountry.CreateXml(0, "DE", 0))})
                                 outer.fields.Add(2L, New IxsaLix.Types.Search.Field With {.pos = 2, .op = "and", .isSubSearch = True, .subSearchObj = inner})
                                 Glob.Search.OpenSearchDialog(False, outer)
                                 Dim dlg As Form = Window("SearchArea.FormSearch")
                                 Click(AllCtl(dlg).OfType(Of Button).First(Function(b) b.Text = LngSelect.LocalisationDb.GetLng(305)))
                                 Dim tree As TreeView = Item(Glob.FormSearchTree, "ctrlMainTree")
                                 WaitFor(Function() tree.Nodes.Count > 0 AndAlso tree.Nodes(0).Text.EndsWith(")") AndAlso Not tree.Nodes(0).Text.Contains("execute"))
                                 top = tree.Nodes(0).Text & "/" & tree.Nodes(0).Nodes(2).Text
                                 WaitFor(Function() Shows({1031, 1051, 1191, 1271}))
                                 ids = CType(Glob.ResultList.GetVisibleMemIds(), Long()).OrderBy(Function(i) i).ToArray
                             End Sub)
        Assert.Equal("DE and Kestrel (4)/Kestrel (15)", top)
        Assert.Equal(New Long() {1031, 1051, 1191, 1271}, ids)
    End Sub

    ''' <summary>
    ''' Job 22: Options > Detail view shows the selected patent; the viewer's next button moves the
    ''' list and the viewer on; a click on a patent number opens the viewer on that patent.
    ''' </summary>
    <Fact>
    Public Sub DetailViewFollowsTheListAndMovesOn()
        Dim shown As New List(Of String), sel As New List(Of Long)
        InMainWindow({1011, 1021, 1031}, Sub(f)
                                             Dim l As SipResultList = Glob.ResultList
                                             l.SelectRowByIndex(0)
                                             CType(Item(f, "PatToolStripMenuItem"), ToolStripItem).PerformClick()
                                             Dim v As Form = Glob.SipPatView.Form
                                             Assert.True(WaitFor(Function() v.Visible))
                                             For i As Integer = 0 To 1
                                                 Dim p As PatentMember = Nothing
                                                 sel.Add(l.GetSelMemIds()(0))
                                                 l.GetMember(sel.Last, p)
                                                 shown.Add(p.DocNo & "=" & AllCtl(v).OfType(Of Label).First.Text.Contains(p.DocNo))
                                                 If i = 0 Then Click(AllCtl(v).OfType(Of Button).First(Function(b) b.Text = LngSelect.LocalisationDb.GetLng(149)))
                                             Next
                                             v.Hide()
                                             Dim third As Long = {1011L, 1021L, 1031L}.Except(sel).First
                                             CellClick(third, "colDocNo")
                                             Assert.True(WaitFor(Function() v.Visible))
                                             Dim q As PatentMember = Nothing
                                             sel.Add(l.GetSelMemIds()(0))
                                             l.GetMember(third, q)
                                             shown.Add(q.DocNo & "=" & AllCtl(v).OfType(Of Label).First.Text.Contains(q.DocNo))
                                         End Sub)
        Assert.Equal(3, sel.Distinct.Count)
        Assert.All(shown, Sub(s) Assert.EndsWith("=True", s))
    End Sub

    ''' <summary>
    ''' Job 23: the comment-status cell opens the comment window; a comment with status Important
    ''' is listed there and raises the row's comment status, also when the list is loaded anew.
    ''' </summary>
    <Fact>
    Public Sub DocumentCommentSetsCommentStatus()
        Dim txt As String = "Reviewed " & Guid.NewGuid.ToString("N")
        Dim listed As Boolean = False, stat As Object = Nothing, reloaded As Object = Nothing
        InMainWindow({1011, 1021, 1031}, Sub(f)
                                             CellClick(1021, "colDocCmt")
                                             Dim w As Form = Nothing
                                             Assert.True(WaitFor(Function()
                                                                     w = Window("CommentHistory.FormCommentHistory")
                                                                     Return w IsNot Nothing
                                                                 End Function))
                                             CType(Field(w, "txtDocCmt"), TextBox).Text = txt
                                             Dim cbo As ComboBox = Field(w, "cboStatus")
                                             cbo.SelectedItem = cbo.Items.Cast(Of KeyValuePair(Of Long, String)).First(Function(k) k.Value = "Important")
                                             Click(AllCtl(w).OfType(Of Button).First(Function(b) b.Text = LngSelect.LocalisationDb.GetLng(1164)))
                                             listed = CType(Field(w, "grdDocCmt"), DataGridView).Rows.Cast(Of DataGridViewRow).Any(Function(r) CStr(r.Cells("colComment").Value) = txt)
                                             stat = Cell(1021, "colDocCmt")
                                             Reload(1011, 1021, 1031)
                                             reloaded = Cell(1021, "colDocCmt")
                                         End Sub)
        Assert.True(listed)
        Assert.Equal(3, CInt(stat))
        Assert.Equal(3, CInt(reloaded))
    End Sub

    ''' <summary>
    ''' Job 24: the link cell opens the link browser on the document; a new link is listed there
    ''' and lights the row's link icon, which a new load shows as it shows the sample's link on 1011.
    ''' </summary>
    <Fact>
    Public Sub DocumentLinkIsAddedAndShown()
        Dim title As String = "Datasheet " & Guid.NewGuid.ToString("N")
        Dim listed As Boolean = False, icon As Object = Nothing, reloaded() As Object = Nothing
        InMainWindow({1011, 1021, 1031}, Sub(f)
                                             CellClick(1031, "colDocLnk")
                                             Dim w As DocumentLinkBrowser.FormDocumentLinkBrowser = Glob.DocLinkBrowser
                                             Assert.True(WaitFor(Function() w.Visible))
                                             Answer(title & vbCrLf & "https://www.kestrel.example/datasheet")
                                             Click(AllCtl(w).OfType(Of Button).First(Function(b) b.Text = "New"))
                                             listed = AllCtl(w).OfType(Of DataGridView).First.Rows.Cast(Of DataGridViewRow).Any(Function(r) CStr(r.Cells("colTitle").Value) = title)
                                             icon = Cell(1031, "colDocLnk")
                                             Reload(1011, 1021, 1031)
                                             reloaded = {Cell(1011, "colDocLnk"), Cell(1031, "colDocLnk")}
                                         End Sub)
        Assert.True(listed)
        Assert.Equal(1, CInt(icon))
        Assert.Equal({1, 1}, reloaded.Select(Function(v) CInt(v)))
    End Sub

    ''' <summary>
    ''' Job 25: a double-click into an additional-field cell asks for the value; it is stored on the
    ''' server and shown in the list, also when it is loaded anew (as the sample's REF-0001 on 1011).
    ''' </summary>
    <Fact>
    Public Sub AdditionalFieldValueIsEdited()
        Dim val As String = "REF-" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim shownVal As Object = Nothing, docId As Long, reloaded() As Object = Nothing
        InMainWindow({1011, 1021, 1031}, Sub(f)
                                             Answer(val)
                                             CellClick(1021, "colAdd1", True)
                                             shownVal = Cell(1021, "colAdd1")
                                             Reload(1011, 1021, 1031)
                                             reloaded = {Cell(1011, "colAdd1"), Cell(1021, "colAdd1")}
                                             Dim p As PatentMember = Nothing
                                             Glob.ResultList.GetMember(1021L, p)
                                             docId = p.DocId
                                         End Sub)
        Assert.Equal(val, CStr(shownVal))
        Assert.Equal({"REF-0001", val}, reloaded.Select(Function(v) CStr(v)))
        Dim stored = New SipServerComm.InAdditionalField(New SipServerComm.SimpleInterface).GetFieldData(42, {docId}, 0)
        Assert.Contains(stored, Function(d) d.FldId = 1 AndAlso d.DocId = docId AndAlso d.Value = val)
    End Sub

End Class
