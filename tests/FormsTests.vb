Imports IxsaLix.Data
Imports IxsaLix.Forms
Imports Xunit

''' <summary>
''' DialogBox answers, key combinations on SipSimpleForm and RTF documents in a RichTextBox.
''' </summary>
Public Class FormsTests

    ''' <summary>
    ''' KeyForm only makes the protected ProcessCmdKey of SipSimpleForm callable, so tests can feed
    ''' key data without a window or message loop.
    ''' </summary>
    Private Class KeyForm
        Inherits SipSimpleForm
        Public Function Press(ByVal k As Keys) As Boolean
            ' An empty Message is enough because only the key data is exercised; the returned
            ' Boolean tells whether the form handled the combination.
            Return ProcessCmdKey(New Message, k)
        End Function
    End Class

    ''' <summary>
    ''' Clicks b from a timer once the modal loop runs.
    ''' </summary>
    Private Sub ClickLater(ByVal b As Button)
        ' ShowYesNo and ShowDialog block in a modal loop, so the click must come from a timer that
        ' ticks inside that loop; a click made before the call would land before the box is shown.
        ' The handler stops the timer first, so each button is clicked only once.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               t.Stop()
                               b.PerformClick()
                           End Sub
        t.Start()
    End Sub

    <Fact>
    Public Sub DialogBoxAnswersWithTheClickedButton()
        Dim d As New DialogBox
        Dim raised As Object = Nothing
        AddHandler d.ButtonClick, Sub(s, b) raised = b

        ' Each ClickLater is armed just before the blocking call it is meant to answer.
        ClickLater(d.Buttons.Yes)
        d.ShowYesNo("Close the file?")
        Assert.Same(d.Buttons.Yes, d.ClickedButton)
        Assert.Same(d.Buttons.Yes, raised)

        Dim own As New DialogBox.Button("All" & Environment.NewLine & "(12)")
        ClickLater(own)
        ' The control array may mix plain controls such as a Panel with buttons; a caller's own
        ' DialogBox.Button, here with a two-line caption, makes ShowDialog return DialogResult.OK
        ' when it is the one clicked.
        Assert.Equal(DialogResult.OK, d.ShowDialog("Which?", "CSV", New Control() {New Panel, New DialogBox.Button("Selected"), own, d.Buttons.Cancel}))
        Assert.Same(own, d.ClickedButton)

        ClickLater(d.Buttons.Cancel)
        ' The same box instance is reused with an image from d.Images; ClickedButton always
        ' reflects the latest click, and the shared Cancel button yields DialogResult.Cancel.
        Assert.Equal(DialogResult.Cancel, d.ShowDialog("Which?", "CSV", New Control() {own, d.Buttons.Cancel}, d.Images.Download))
        Assert.Same(d.Buttons.Cancel, d.ClickedButton)

        ' Shown without waiting, a click hides the box.
        d.Show("nothing selected", "Export", New Control() {d.Buttons.OK}, d.Images.Info)
        Assert.True(d.Visible)
        ' ClickedButton is Nothing again once the box is shown, even though the previous call
        ' ended with Cancel.
        Assert.Null(d.ClickedButton)
        d.Buttons.OK.PerformClick()
        Assert.False(d.Visible)
        Assert.Same(d.Buttons.OK, d.ClickedButton)
        d.Dispose()
    End Sub

    <Fact>
    Public Sub RegisteredKeyCombinationRaisesItsEvent()
        ' Each form starts with its own key input, so a combination registered on f does not fire
        ' on other until the KeyInput is shared.
        Dim f As New KeyForm, other As New KeyForm
        Dim got As New List(Of String)
        ' The "f" or "o" prefix records which form raised each event, so the final list shows both
        ' the source and the order of the events.
        AddHandler f.KeyCombinataionPressed, Sub(k) got.Add("f" & k.Key.ToString)
        AddHandler other.KeyCombinataionPressed, Sub(k) got.Add("o" & k.Key.ToString)
        ' Only Alt+E is registered; the Press calls that follow show that the modifier and the key
        ' must both match, as Control+E and a bare E are not handled.
        f.AddKeyCombination(New SipFormKeyInput.KeyCombination(Keys.Alt, Keys.E))

        Assert.True(f.Press(Keys.Alt Or Keys.E))
        Assert.False(f.Press(Keys.Control Or Keys.E))
        Assert.False(f.Press(Keys.E))
        Assert.False(other.Press(Keys.Alt Or Keys.E))
        ' Forms sharing a KeyInput both report a combination pressed on either.
        other.KeyInput = f.KeyInput
        ' Once the KeyInput is shared, pressing on other raises the event on both forms, f first
        ' and then other, adding "fE" and "oE".
        Assert.True(other.Press(Keys.Alt Or Keys.E))
        ' A combination forwarded from another form.
        other.InputKeycombination(New SipFormKeyInput.KeyCombination(Keys.Alt, Keys.Q))
        ' The forwarded Alt+Q was never registered, yet it is still raised, and only on other,
        ' even though the KeyInput is shared.
        Assert.Equal(New String() {"fE", "fE", "oE", "oQ"}, got.ToArray)
        f.Dispose()
        other.Dispose()
    End Sub

    <Fact>
    Public Sub RtfDocumentLoadsIntoRichTextBox()
        Dim doc As New RTF.Document
        ' The text holds a brace and a backslash, both reserved in RTF, so the checks below show
        ' that escaping survives both the RichTextBox and the read-back.
        doc.Elements.Add(New RTF.Text("Overview {1}\" & Environment.NewLine))
        Dim tbl As New RTF.Table
        tbl.Columns.Add(New RTF.Table.Column(2000))
        tbl.Columns.Add(New RTF.Table.Column(3000))
        For Each no As String In {"EP1", "US2"}
            Dim r As New RTF.Table.Row With {.Height = 500}
            tbl.Rows.Add(r)
            ' Each first cell is a blue link whose URL ends with the row's number; the second cell
            ' carries an umlaut, so non-ASCII text is also exercised.
            r.Cells.Add(New RTF.Table.Cell(New RTF.Text(no) With {.IsLink = True, .LinkURL = "http://x/?d=" & no, .Color = RTF.Color.Blue}))
            r.Cells.Add(New RTF.Table.Cell("Müller " & no))
        Next
        doc.Elements.Add(tbl)
        doc.Elements.Add(New RTF.Image(New Bitmap(8, 8)))
        doc.Elements.Add(New RTF.Text("end") With {.Bold = True})
        ' Element indexes are 1-based in insertion order: text 1, table 2, image 3, closing text
        ' 4.
        Assert.Equal(New Integer() {1, 2, 3, 4}, doc.Elements.Values.Select(Function(e) e.Index).ToArray)

        Using rtb As New RichTextBox
            ' doc.RTF renders the whole document as one RTF string; the RichTextBox parses it so
            ' its plain Text can be searched.
            rtb.Rtf = doc.RTF
            Dim t As String = rtb.Text
            Assert.StartsWith("Overview {1}\", t)
            ' Mono's RichTextBox drops fields, so the link texts are checked on the read-back below.
            Dim pos() As Integer = {"Müller EP1", "Müller US2", "end"}.Select(Function(s) t.IndexOf(s)).ToArray
            Assert.DoesNotContain(-1, pos)
            Assert.Equal(pos.OrderBy(Function(p) p).ToArray, pos)
        End Using
        ' The link is checked in the raw RTF as a HYPERLINK field with the quoted URL.
        Assert.Contains("HYPERLINK ""http://x/?d=US2""", doc.RTF)

        ' Read back: runs of equal format, links give their shown text.
        Dim back As New RTF.Document
        ' Assigning RTF parses the string into Text elements only; the table and image come back
        ' as text runs, which is why Cast(Of RTF.Text) succeeds.
        back.RTF = doc.RTF
        Dim runs = back.Elements.Values.Cast(Of RTF.Text).ToList
        ' Environment.NewLine comes back as vbCrLf, and the brace and backslash come back
        ' unescaped.
        Assert.Equal("Overview {1}\" & vbCrLf, runs(0).Value)
        Assert.True(runs.Any(Function(r) r.Value = "EP1" AndAlso r.Color = RTF.Color.Blue AndAlso Not r.Bold))
        ' Cell boundaries of the table come back as line breaks around the cell text.
        Assert.True(runs.Any(Function(r) r.Value = vbCrLf & "Müller US2" & vbCrLf))
        Assert.True(runs.Last.Bold AndAlso runs.Last.Value = "end")
        Assert.Equal(Enumerable.Range(1, runs.Count), runs.Select(Function(r) r.Index))

        ' Assigning text that is not RTF replaces all earlier elements with a single Text holding
        ' the string unchanged, braces included.
        back.RTF = "Plain {title}"
        Assert.Equal("Plain {title}", CType(back.Elements(1), RTF.Text).Value)
        Assert.Equal(1, back.Elements.Count)
    End Sub
End Class
