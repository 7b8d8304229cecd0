Imports System.Reflection
Imports Xunit
Imports DownloadArea

''' <summary>
''' The download area's resources, the patent number dialog, result list rows and the portable
''' database's local segments.
''' </summary>
Public Class DownloadAreaDialogsTests

    Public Sub New()
        InstallConstDbs()
    End Sub

    ''' <summary>
    ''' Every image My.Resources offers, and every resource a form designer reads, loads under Mono:
    ''' images, icons, empty key lists and image lists of placeholder images.
    ''' </summary>
    <Theory>
    <InlineData("FormMainOverView", "mainBigImageList.ImageStream=1 mainSmallImageList.ImageStream=7 NewToolStripMenuItem.Image UpdatedToolStripMenuItem.Image MarkedToolStripMenuItem.Image AllToolStripMenuItem.Image ctrlDwnldLst.CheckedMemIds ctrlDwnldLst.SelectedKeys $this.Icon")>
    <InlineData("FormSearchHistoryView", "imgList.ImageStream=6 ctrlSHList.SelectedKeys DataGridViewCellStyle1.NullValue")>
    <InlineData("Forms.FormAnalyse", "$this.Icon")>
    <InlineData("FormAnalyse", "$this.Icon")>
    <InlineData("FormChangePw", "$this.Icon")>
    <InlineData("FormDownloadProgress", "$this.Icon")>
    <InlineData("FormSemantikSearch", "lstWords.SelectedKeys $this.Icon")>
    <InlineData("FormSetToTop", "ctrlCCList.SelectedKeys ctrlTopList.SelectedKeys")>
    <InlineData("FormPublishResultSet", "lstOrgUsrLst.SelectedKeys")>
    <InlineData("FormSortOrder", "lstSortOrder.SelectedKeys")>
    <InlineData("FormSearchWordList", "lstWordList.SelectedKeys")>
    Public Sub DesignerResourcesLoad(ByVal form As String, ByVal keys As String)
        Dim asm As Assembly = GetType(FormResultSet).Assembly
        Dim res As New System.ComponentModel.ComponentResourceManager(asm.GetType("DownloadArea." & form))
        For Each k As String In keys.Split(" "c)
            Dim v As Object = res.GetObject(k.Split("="c)(0))
            Assert.NotNull(v)
            If k.Contains("=") Then
                Dim il As New ImageList
                il.ImageStream = CType(v, ImageListStreamer)
                Assert.Equal(CInt(k.Split("="c)(1)), il.Images.Count)
            End If
        Next
        For Each p As PropertyInfo In asm.GetType("DownloadArea.My.Resources.Resources").GetProperties(BindingFlags.Static Or BindingFlags.NonPublic)
            If p.PropertyType Is GetType(Bitmap) Then Assert.NotNull(p.GetValue(Nothing))
        Next
    End Sub

    Private Shared Sub Click(ByVal f As Form, ByVal button As String)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f.Controls.Find(button, True)(0), New Object() {EventArgs.Empty})
    End Sub

    Private Shared Function PatNo(ByVal cc As String, ByVal docNo As String, ByVal kd As String) As PatentNumberParser.typePatNo
        Return New PatentNumberParser.typePatNo With {.cc = cc, .docNo = docNo, .kd = kd}
    End Function

    ''' <summary>
    ''' A number search from the history opens with its numbers and options; the dialog hands
    ''' back the numbers in the server's form (PatNoCorrection) and the options.
    ''' </summary>
    <Fact>
    Public Sub PatentNumberDialogReturnsCorrectedNumbersAndOptions()
        Using f As New FormSearchPatentNumber
            Dim lst As New ArrayList From {PatNo("WO", "0098123", "A1"), PatNo("EP", "1234567", "B1"), PatNo("US", "20040123456", "")}
            f.SetCond(ConditionMaker.CreatePatNoCondition(lst, FormSearchPatentNumber.PatSearchOption.family))
            Click(f, "btnOk")
            Assert.True(f.isOK)
            Assert.Equal(FormSearchPatentNumber.PatSearchOption.family, f.searchOptions)
            Dim got = f.patNoLst.Cast(Of PatentNumberParser.typePatNo).Select(Function(p) p.cc & "|" & p.docNo & "|" & p.kd)
            Assert.Equal(New String() {"WO|9800123|A1", "EP|1234567|B1", "US|2004123456|"}, got.ToArray)

            ' An empty condition empties the dialog, and without numbers there is nothing to search.
            f.SetCond(Nothing)
            Click(f, "btnOk")
            Assert.False(f.isOK)
            Assert.Equal(FormSearchPatentNumber.PatSearchOption.none, f.searchOptions)
        End Using
    End Sub

    ''' <summary>
    ''' A result row shows its thumbnail beside the sub text, whose sections keep their format once
    ''' the row is on screen.
    ''' </summary>
    <Fact>
    Public Sub ResultRowShowsThumbnailAndFormattedSubText()
        Using f As New Form
            Dim g As New IxsaLix.Controls.SipExtendedView With {.Dock = DockStyle.Fill, .RowHeight = 185, .SubTextPositionY = 25, .SubTextHeight = 158, .SubTextEndColumn = 1, .ShowSubText = True}
            g.Columns.Add("a", "a")
            f.Controls.Add(g)
            g.SetRowType(GetType(SipResultListRow))
            f.Show()
            g.Rows.Add(1, New Object() {"x"})
            Dim r As SipResultListRow = CType(g.Rows(1), SipResultListRow)
            r.SetImage(New Bitmap(200, 100))
            r.SetShowImage(True)
            Dim s As New SIP.TextFormatting.FormatSection With {.Start = 0, .Lenght = 5}
            s.Style.Bold = True
            s.Style.Height = 18
            r.SetFormattedSubText("Title" & vbLf & "body" & vbLf, {s})
            Application.DoEvents()
            Dim pnl As Panel = g.Controls.OfType(Of Panel).Single
            Dim box As RichTextBox = pnl.Controls.OfType(Of RichTextBox).Single
            Dim pic As PictureBox = pnl.Controls.OfType(Of PictureBox).Single
            Assert.True(pic.Visible)
            Assert.Equal(pic.Right, box.Left)
            box.Select(0, 5)
            Assert.True(box.SelectionFont.Bold)
            Assert.Equal(18.0F, box.SelectionFont.Size)
            box.Select(6, 4)
            Assert.False(box.SelectionFont.Bold)
        End Using
    End Sub

    ''' <summary>
    ''' Families join and leave a local segment of the portable database; the segment lists every
    ''' known member of its families. A database that cannot be opened changes nothing.
    ''' </summary>
    <Fact>
    Public Sub LocalSegmentKeepsItsFamilies()
        Dim db As String = IO.Path.GetTempFileName
        Try
            Using cn As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & db)
                cn.Open()
                Dim cmd = cn.CreateCommand
                cmd.CommandText = "CREATE TABLE FamSgt (FamId INTEGER, SgtId INTEGER, LModUId INTEGER, LModTime DATETIME);" &
                                  "CREATE TABLE FRel (FamId INTEGER, MemId INTEGER); INSERT INTO FRel VALUES (10, 101);"
                cmd.ExecuteNonQuery()
            End Using
            Call New DownloadArea.Itf().InitUser(7, "tester", "", "", "", "", 0, 0, 0)
            Dim r As New LocalSegmentReader(db)
            Dim ids()() As Long = {New Long() {10, 100}, New Long() {11, 110}}

            Assert.True(r.AssignPatents(5, ids))
            Assert.True(r.AssignPatents(5, ids))
            Assert.Equal(New Long() {100, 101, 110}, r.GetSegmentMemIds(5).OrderBy(Function(i) i).ToArray)
            Assert.Empty(r.GetSegmentMemIds(6))
            Assert.True(r.DeAssignPatents(5, {New Long() {10, 101}}))
            Assert.Equal(New Long() {110}, r.GetSegmentMemIds(5))

            Dim missing As New LocalSegmentReader(db & ".missing")
            Assert.False(missing.AssignPatents(5, ids))
            Assert.Empty(missing.GetSegmentMemIds(5))
        Finally
            IO.File.Delete(db)
        End Try
    End Sub
End Class
