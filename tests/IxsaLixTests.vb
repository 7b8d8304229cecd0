Imports System.IO
Imports System.Reflection
Imports IxsaLix.Controls
Imports IxsaLix.Data
Imports Xunit

''' <summary>
''' IxsaLix through its own code: the XML request manager, the entity helper, the log file and
''' the controls' jobs.
''' </summary>
Public Class IxsaLixTests

    ''' <summary>
    ''' Calls a protected handler such as OnClick or OnMouseDown, as the window would.
    ''' </summary>
    Private Shared Sub Fire(ByVal ctrl As Control, ByVal name As String, ByVal e As EventArgs)
        ' The method is looked up by name and the exact type of e, so e's runtime type must match
        ' the handler's parameter, for example PaintEventArgs for OnPaint.
        ctrl.GetType.GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {e.GetType}, Nothing).Invoke(ctrl, {e})
    End Sub

    ''' <summary>
    ''' Walks the control tree depth-first, yielding each control before its children.
    ''' </summary>
    Private Shared Iterator Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        For Each c As Control In parent.Controls
            Yield c
            For Each cc As Control In AllControls(c)
                Yield cc
            Next
        Next
    End Function

#Region " XML "
    <Fact>
    Public Sub ManagerBuildsAndReadsATableRequest()
        Dim x As New XML.Manager
        ' Field names are matched case-insensitively: "Name" is added, set as "name" and read as
        ' "NAME".
        x.AddTable("info") : x.AddField("usrid") : x.AddField("Name") : x.AddField("dt") : x.AddField("ok")
        x.AddNew()
        x.ValNum("usrid") = 7
        ' The value holds < and &; ValStr returns it decoded, while the default indexer returns
        ' the escaped text.
        x.set_ValStr("name", "a<b & c")
        x.set_ValDate("dt", New Date(2021, 3, 4, 5, 6, 7))
        x.ValBool("ok") = True
        ' The second record leaves name and dt unset.
        x.AddNew()
        x.set_ValNum("usrid", 8)
        x.set_ValBool("ok", False)

        ' A Manager built from the first one's Source parses the generated text, so this is a full
        ' round trip.
        Dim r As New XML.Manager(x.Source)
        Assert.True(r.IsValid)
        Assert.Equal(XML.Version.TagValue, r.XMLVersion)
        ' SetTable matches the table name regardless of case, returns whether the table was found,
        ' and positions on the first record.
        Assert.True(r.SetTable("INFO"))
        Assert.Equal(2L, r.Count)
        Assert.Equal(7L, r.get_ValNum("usrid"))
        Assert.Equal("a<b & c", r.ValStr("name"))
        Assert.Equal("a<b & c", r.get_ValStr("NAME"))
        Assert.Equal("a&lt;b &amp; c", r("name"))
        Assert.Equal(New Date(2021, 3, 4, 5, 6, 7), r.get_ValDate("dt"))
        Assert.True(r.get_ValBool("ok"))
        r.MoveNext()
        Assert.Equal(8L, r.ValNum("usrid"))
        Assert.False(r.ValBool("ok"))
        ' An unset string field reads as "".
        Assert.Equal("", r.ValStr("name"))
        r.MoveNext()
        Assert.True(r.EOF)
        ' GetValueFromTabN reads the first record's field straight from the raw text, without a
        ' Manager.
        Assert.Equal("7", XML.Manager.GetValueFromTabN(x.Source, "info", "usrid"))
    End Sub

    <Fact>
    Public Sub ManagerReadsAttributeLayoutAndConvertsValues()
        ' In this layout each Row element holds its fields as attributes; the value of e is
        ' escaped twice.
        Dim src As String = "<SipRoot><res><Row n=""12"" t=""1"" f=""0"" b=""TRUE"" d8=""20200102"" d=""x"" e=""&amp;#65;&amp;lt;"" bad=""1.5""/></res></SipRoot>"
        Dim r As New XML.Manager(src)
        Assert.Equal(XML.Version.AttributeValue, r.XMLVersion)
        Assert.True(r.SetTable("res"))
        ' Attribute names are also matched regardless of case.
        Assert.Equal(12L, r.ValNum("N"))
        ' A non-integer such as "1.5" and a missing field both read as 0.
        Assert.Equal(0L, r.ValNum("bad"))
        Assert.Equal(0L, r.ValNum("missing"))
        ' ValBool treats "1" and "TRUE" as true and "0" as false.
        Assert.True(r.ValBool("t"))
        Assert.False(r.ValBool("f"))
        Assert.True(r.ValBool("b"))
        ' An eight-digit value is read as year, month and day; an unreadable one gives
        ' Date.MinValue.
        Assert.Equal(New Date(2020, 1, 2), r.ValDate("d8"))
        Assert.Equal(Date.MinValue, r.ValDate("d"))
        ' ValStr also decodes the entities left after XML parsing, turning &#65; into A and &lt;
        ' into <, while Value stops after XML parsing.
        Assert.Equal("A<", r.ValStr("e"))
        Assert.Equal("&#65;&lt;", r.Value("e"))

        Assert.Equal("12", XML.Manager.GetValueFromTab(src, "res", "n"))
        Assert.Equal("0", XML.Manager.GetValueFromTabN(src, "res", "bad"))
        ' GetValueFromTabB gives "True" for b = "TRUE" but "False" for t = "1", unlike ValBool.
        Assert.Equal("True", XML.Manager.GetValueFromTabB(src, "res", "b"))
        Assert.Equal("False", XML.Manager.GetValueFromTabB(src, "res", "t"))
        Assert.Equal("", XML.Manager.GetValueFromTab(src, "nope", "n"))
        Assert.False(r.SetTable("nope"))
    End Sub

    <Fact>
    Public Sub ManagerRejectsEmptyAndBrokenText()
        ' Empty text is invalid, and SetTable on it returns False instead of throwing.
        Dim e As New XML.Manager("")
        Assert.False(e.IsValid)
        Assert.False(e.SetTable("x"))
        ' The unclosed a element makes the text invalid and leaves a non-empty LastMessage.
        Dim b As New XML.Manager("<SipRoot><a></SipRoot>")
        Assert.False(b.IsValid)
        Assert.NotEqual("", b.LastMessage)
        Assert.Equal("", XML.Manager.GetValueFromTab("<x", "a", "b"))
    End Sub

    <Theory>
    <InlineData("A&#66;C&#x44;", False, "ABCD")>
    <InlineData("x&#0;y", False, "xy")>
    <InlineData("&lt;a&gt; &amp;lt; &quot;&apos;", True, "<a> &lt; ""'")>
    <InlineData("&lt;a&gt;", False, "&lt;a&gt;")>
    <InlineData("&#65 ;&#66;", False, "&#65 ;&#66;")>
    Public Sub EntityConverterDecodes(ByVal s As String, ByVal std As Boolean, ByVal expected As String)
        ' Decimal and hex references are decoded in both modes and &#0; is dropped; named entities
        ' are decoded, once only, when std is True; a reference with a space before its semicolon
        ' stays as it is.
        Assert.Equal(expected, XML.EntityConverter.Convert(s, std))
    End Sub

    <Fact>
    Public Sub EntityConverterStripsTags()
        ' Tags are removed and the text between them kept; a lone > with no < before it is left
        ' alone.
        Assert.Equal("x y", XML.EntityConverter.RemoveXMLTags("<b>x</b> <i>y</i>"))
        Assert.Equal("a > b", XML.EntityConverter.RemoveXMLTags("a > b"))
        ' A tag of 50 characters or more removes only the angle brackets.
        Dim longTag As String = "<" & New String("t"c, 60) & ">"
        Assert.Equal(New String("t"c, 60) & "x", XML.EntityConverter.RemoveXMLTags(longTag & "x"))
    End Sub
#End Region

    <Fact>
    Public Sub LogWritesALineToItsFile()
        ' A unique temporary directory keeps an older log from satisfying the check; it is deleted
        ' in the Finally block.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "logt_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        Dim file As String = Path.Combine(dir, "Inav6Log.log")
        Try
            IxsaLix.Diagnostics.Log.LogDirectory = dir
            ' The later check that the file lacks "not written" shows that Write does nothing
            ' while Log is inactive.
            IxsaLix.Diagnostics.Log.Active = False
            IxsaLix.Diagnostics.Log.Write("not written")
            IxsaLix.Diagnostics.Log.Active = True
            IxsaLix.Diagnostics.Log.Write("hello log")
            ' The check polls every 50 ms for up to 10 seconds before reading, so the test allows
            ' for the line to reach the file later.
            Dim until As Date = Date.Now.AddSeconds(10)
            While Not (IO.File.Exists(file) AndAlso IO.File.ReadAllText(file).Contains("hello log")) AndAlso Date.Now < until
                Threading.Thread.Sleep(50)
            End While
            Dim txt As String = IO.File.ReadAllText(file)
            ' The line ends with a space, the message and a newline; what comes before the space
            ' is not checked.
            Assert.EndsWith(" hello log" & Environment.NewLine, txt)
            Assert.DoesNotContain("not written", txt)
        Finally
            ' Log is inactive again before its directory is deleted, so the static state does not
            ' carry into other tests.
            IxsaLix.Diagnostics.Log.Active = False
            Directory.Delete(dir, True)
        End Try
    End Sub

    ''' <summary>
    ''' Log's writer threads share one mutex, which exists before the first write: a new domain holds
    ''' Log as a new process does.
    ''' </summary>
    <Fact>
    Public Sub LogHasItsMutexBeforeTheFirstWrite()
        ' A new domain with the same setup holds its own fresh static state of Log, so the check
        ' sees Log before any write in that domain.
        Dim d As AppDomain = AppDomain.CreateDomain("log", Nothing, AppDomain.CurrentDomain.SetupInformation)
        Try
            ' LogMutexMade runs inside the new domain and reports through that domain's data slot,
            ' because its statics are not visible here.
            d.DoCallBack(AddressOf LogMutexMade)
            Assert.True(CBool(d.GetData("made")))
        Finally
            AppDomain.Unload(d)
        End Try
    End Sub

    Private Shared Sub LogMutexMade()
        ' Reading Active touches the Log type without writing anything; the private static
        ' meWriteMutex is then read by reflection and must already exist.
        Dim active As Boolean = IxsaLix.Diagnostics.Log.Active
        AppDomain.CurrentDomain.SetData("made", GetType(IxsaLix.Diagnostics.Log).GetField("meWriteMutex", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing) IsNot Nothing)
    End Sub

#Region " Controls "
    <Fact>
    Public Sub TabControlAddsActivatesAndClosesTabs()
        Using tc As New SipTabControl
            tc.Size = New Size(400, 200)
            Dim activated As New List(Of String)
            Dim closed As New List(Of String)
            AddHandler tc.TabActivated, Sub(t) activated.Add(t.Name)
            AddHandler tc.TabClosed, Sub(t) closed.Add(t.Name)
            ' AddTab takes a name, a caption and a width; adding a tab does not activate it, so
            ' ActTab stays Nothing.
            Dim a As SipTabHeaderButton = tc.AddTab("a", "A", 100)
            Dim b As SipTabHeaderButton = tc.AddTab("b", "B", 100)
            Assert.Equal(2, tc.TabCount)
            Assert.Null(tc.ActTab)

            Dim tabButton = Function(t As SipTabHeaderButton) t.Controls.OfType(Of SipToolStripButtonControl).Single
            Fire(tabButton(a), "OnClick", EventArgs.Empty)
            Assert.Same(a, tc.ActTab)
            Assert.True(a.Active)
            ' GetContentControl finds a tab's content by name, and only the active tab's content
            ' is visible.
            Assert.True(tc.GetContentControl("a").Visible)
            Fire(tabButton(b), "OnClick", EventArgs.Empty)
            Assert.Same(b, tc.ActTab)
            Assert.False(a.Active)
            Assert.False(tc.GetContentControl("a").Visible)
            ' TabActivated is raised once per activation, in order.
            Assert.Equal({"a", "b"}, activated)

            ' The plus tab adds a new, inactive tab.
            Dim plus As SipTabHeaderButton = AllControls(tc).OfType(Of SipTabHeaderButton).First(Function(t) t.IsPlusButton)
            Fire(tabButton(plus), "OnClick", EventArgs.Empty)
            Assert.Equal(3, tc.TabCount)
            Assert.NotNull(tc.GetContentControl("tab_1"))
            Assert.Same(b, tc.ActTab)

            ' Closing the active tab activates the one activated before it.
            Dim close As SipToolStripButtonControl = AllControls(b).OfType(Of SipToolStripButtonControl).Single
            ' Closing b raises TabClosed, removes b's content, and activates a again, whose
            ' content becomes visible.
            Fire(close, "OnClick", EventArgs.Empty)
            Assert.Equal({"b"}, closed)
            Assert.Equal(2, tc.TabCount)
            Assert.Null(tc.GetContentControl("b"))
            Assert.Same(a, tc.ActTab)
            Assert.True(tc.GetContentControl("a").Visible)
        End Using
    End Sub

    ''' <summary>
    ''' Exposes the mouse handlers of the tree.
    ''' </summary>
    Private Class ClickTree
        Inherits SipTreeView
        ''' <summary>
        ''' A down and an up at the same point, as one left click.
        ''' </summary>
        Public Sub Click(ByVal x As Integer, ByVal y As Integer)
            OnMouseDown(New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
            OnMouseUp(New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
        End Sub
    End Class

    <Fact>
    Public Sub TreeNodeExpandsOnItsBoxAndSelectsOnItsText()
        ' The bitmap's Graphics serves only OnDrawNode, which is called directly so the node has
        ' Bounds and a box position before the clicks.
        Using f As New Form, tv As New ClickTree, bmp As New Bitmap(300, 200), g As Graphics = Graphics.FromImage(bmp)
            tv.Size = New Size(300, 200)
            f.Controls.Add(tv)
            Dim root As New SipTreeNode("root")
            root.Nodes.Add(New SipTreeNode("child"))
            tv.Nodes.Add(root)
            f.Show()
            root.OnDrawNode(g)
            ' y is the node's vertical middle, and GetVerticleLinePos gives the x where the expand
            ' box is hit.
            Dim y As Integer = root.Bounds.Y + root.Bounds.Height \ 2
            Dim boxX As Integer = root.GetVerticleLinePos
            Assert.False(root.IsExpanded)
            ' A click on the box toggles expansion and does not select the node.
            tv.Click(boxX, y)
            Assert.True(root.IsExpanded)
            Assert.Null(tv.SelectedNode)
            tv.Click(boxX, y)
            Assert.False(root.IsExpanded)

            ' A click on the text selects the node and leaves it collapsed.
            tv.Click(boxX + 25, y)
            Assert.Same(root, tv.SelectedNode)
            Assert.True(root.IsSelected)
            Assert.False(root.IsExpanded)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub VScrollBarMovesItsThumb()
        Using f As New Form, sb As New SipVScrollBar
            sb.Size = New Size(20, 220)
            f.Controls.Add(sb)
            f.Show()
            Dim positions As New List(Of Integer)
            AddHandler sb.ScrollPosChanged, Sub(p) positions.Add(p)
            ' The thumb takes a quarter of the 180 px track, 45 px, which leaves 135 px of travel.
            sb.TrackProportion = 0.25
            Dim trackH As Integer = sb.TrackPanelHeight
            Assert.Equal(180, trackH)
            ' Setting Value raises ScrollPosChanged with the new value.
            sb.Value = 50
            Assert.Equal(50, positions.Last)

            Dim btns = sb.Controls.OfType(Of SipSimpleButton).ToList
            ' The two arrow buttons are told apart by Dock: bottom is down and top is up.
            Dim down As SipSimpleButton = btns.Single(Function(b) b.Dock = DockStyle.Bottom)
            Dim up As SipSimpleButton = btns.Single(Function(b) b.Dock = DockStyle.Top)
            ' At Value 50 of Maximum 100 the thumb sits at 67.5 of 135 px; moving it 10 px gives
            ' about 78 px, and 78 / 135 of 100 is about 57.8, read as 58.
            Fire(down, "OnClick", EventArgs.Empty)
            ' The arrow moves the 45 px thumb by 10 px: 78 / 135 of Maximum.
            Assert.Equal(58, sb.Value)
            ' Ten up clicks of 10 px each cover more than the 78 px, so Value reaches 0 and stays
            ' there.
            For i As Integer = 1 To 10
                Fire(up, "OnClick", EventArgs.Empty)
            Next
            Assert.Equal(0, sb.Value)
            Dim n As Integer = positions.Count
            ' At 0, one more up click raises no ScrollPosChanged.
            Fire(up, "OnClick", EventArgs.Empty)
            Assert.Equal(n, positions.Count)
            ' A value above Maximum is clamped to 100.
            sb.Value = 1000
            Assert.Equal(100, sb.Value)
        End Using
    End Sub

    <Theory>
    <InlineData(SipSimpleButton.SipSimpleButtonStyle.arrowUp, 0, -2)>
    <InlineData(SipSimpleButton.SipSimpleButtonStyle.arrowDown, 0, 2)>
    <InlineData(SipSimpleButton.SipSimpleButtonStyle.RightArrow, 2, 0)>
    Public Sub ButtonPaintsItsArrow(ByVal style As SipSimpleButton.SipSimpleButtonStyle, ByVal tipX As Integer, ByVal tipY As Integer)
        ' Each case paints a 30x30 button with a black arrow and samples pixels around (14,14).
        Using btn As New SipSimpleButton, bmp As New Bitmap(30, 30), g As Graphics = Graphics.FromImage(bmp)
            btn.Size = New Size(30, 30)
            btn.ForeColor = Color.Black
            btn.ButtonStyle = style
            Fire(btn, "OnPaint", New PaintEventArgs(g, New Rectangle(0, 0, 30, 30)))
            ' The triangle around (14,14) is wide at its base and narrow at its tip.
            Dim dark = Function(x As Integer, y As Integer) bmp.GetPixel(x, y).GetBrightness < 0.3
            ' wx and wy spread the samples across the arrow's axis: for the up arrow, tipY is -2,
            ' so wx is 4 and wy is 0, giving base points (18,16) and (10,16) and tip points
            ' (18,12) and (10,12).
            Dim wx As Integer = 4 - Math.Abs(tipX) * 2, wy As Integer = 4 - Math.Abs(tipY) * 2
            Assert.True(dark(14, 14))
            ' Both base samples, one step away from the tip and 4 px to either side, must be dark.
            Assert.True(dark(14 - tipX + wx, 14 - tipY + wy) And dark(14 - tipX - wx, 14 - tipY - wy))
            ' Both tip samples at the same spread must be light, so the arrow narrows toward its
            ' tip.
            Assert.False(dark(14 + tipX + wx, 14 + tipY + wy) Or dark(14 + tipX - wx, 14 + tipY - wy))
        End Using
    End Sub

    <Fact>
    Public Sub ToggleButtonSwitchesCheckedAndPaintsTheStates()
        Using btn As New SipToolStripButtonControl
            Dim states As New List(Of Boolean)
            AddHandler btn.CheckedChanged, Sub(s) states.Add(s)
            ' With the default style a click raises no CheckedChanged.
            Fire(btn, "OnClick", EventArgs.Empty)
            Assert.Empty(states)
            btn.ButtonStyle = SipSimpleButton.SipSimpleButtonStyle.SipButtonToolStripCharacterTeri
            ' The two clicks toggle to True and then False; setting Checked to False when it is
            ' already False adds nothing, leaving True, False.
            Fire(btn, "OnClick", EventArgs.Empty)
            Fire(btn, "OnClick", EventArgs.Empty)
            btn.Checked = False
            Assert.Equal({True, False}, states)

            ' A toolstrip button is flat at rest and filled under the mouse or when checked.
            Dim center = Function() As Color
                             Using bmp As New Bitmap(btn.Width, btn.Height), g As Graphics = Graphics.FromImage(bmp)
                                 g.Clear(Color.Magenta)
                                 Fire(btn, "OnPaint", New PaintEventArgs(g, btn.ClientRectangle))
                                 Return bmp.GetPixel(5, btn.Height - 4)
                             End Using
                         End Function
            Assert.Equal(Color.Magenta.ToArgb, center().ToArgb)
            btn.Checked = True
            Assert.NotEqual(Color.Magenta.ToArgb, center().ToArgb)
            btn.Checked = False
            btn.ButtonStyle = SipSimpleButton.SipSimpleButtonStyle.normal
            Assert.Equal(Color.Magenta.ToArgb, center().ToArgb)
            ' With IsForToolStrip off, the normal style paints its face even at rest.
            btn.IsForToolStrip = False
            Assert.NotEqual(Color.Magenta.ToArgb, center().ToArgb)
            ' SetRepaintEnabled(False) stops the button from painting, so the background stays
            ' magenta.
            btn.SetRepaintEnabled(False)
            Assert.Equal(Color.Magenta.ToArgb, center().ToArgb)
        End Using
    End Sub
#End Region

End Class
