Imports IxsaLix.Types
Imports L = LngSelect.LocalisedControls

Namespace SearchArea
''' <summary>
''' The search dialog of SearchArea.Itf. The standard page builds a search from its inputs, each
''' filled input one criterion joined by and; the advanced page lists the criteria of a given
''' search (and those added from elsewhere) with their operators. Search closes it (or, with
''' patent numbers entered, starts a number search), Cancel closes it without a search.
''' </summary>
Friend Class FormSearch
    Inherits IxsaLix.Forms.SipSimpleForm

    ''' <summary>
    ''' Used for reports, checks, saving, the helper forms and to tell the search area how the
    ''' dialog ended.
    ''' </summary>
    Private ReadOnly meItf As Itf
    Friend ReadOnly tabs As New TabControl With {.Dock = DockStyle.Fill}
    Friend ReadOnly pgAdvanced As New L.TabPage With {.Text = "Advanced"}
    Friend ReadOnly txtFullText As New TextBox, txtApplicant As New TextBox, txtInventor As New TextBox, txtIpc As New TextBox, txtCountry As New TextBox, txtPatNo As New TextBox
    Friend ReadOnly chkTitle As New L.CheckBox With {.LngId = 71, .Checked = True, .AutoSize = True}, chkAbstract As New L.CheckBox With {.LngId = 81, .Checked = True, .AutoSize = True},
        chkClaims As New L.CheckBox With {.LngId = 2137, .AutoSize = True}, chkDescription As New L.CheckBox With {.LngId = 65, .AutoSize = True}
    ''' <summary>
    ''' An unchecked picker adds no bound; only checked ones enter the period criterion.
    ''' </summary>
    Friend ReadOnly dtFrom As New DateTimePicker With {.ShowCheckBox = True, .Checked = False, .Format = DateTimePickerFormat.Short},
        dtTo As New DateTimePicker With {.ShowCheckBox = True, .Checked = False, .Format = DateTimePickerFormat.Short}
    ''' <summary>
    ''' Filled on each show with pairs of result-set id and name, displayed by the name.
    ''' </summary>
    Friend ReadOnly cboResultSet As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 250}
    ''' <summary>
    ''' Column 0 is the editable operator, column 1 the read-only criterion text; each row's Tag
    ''' keeps the Search.Field it was built from.
    ''' </summary>
    Friend ReadOnly grdFields As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Friend ReadOnly chkInResult As New CheckBox With {.Text = "Search in result", .AutoSize = True}, chkSegments As New L.CheckBox With {.LngId = 2551, .AutoSize = True}
    ''' <summary>
    ''' The search last given to the dialog; its settings (name, id, saving, citations) carry over.
    ''' </summary>
    Friend Loaded As New Search.Object

    Friend Sub New(ByVal itf As Itf)
        meItf = itf
        Text = LngSelect.LocalisationDb.GetLng(305)
        DoNotUnloadOnClose = True
        ClientSize = New Size(560, 420)
        Dim pgStd As New L.TabPage With {.LngId = 2402}
        Dim grid As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .AutoScroll = True}
        Dim cols As New FlowLayoutPanel With {.AutoSize = True}
        cols.Controls.AddRange(New Control() {chkTitle, chkAbstract, chkClaims, chkDescription})
        Dim dates As New FlowLayoutPanel With {.AutoSize = True}
        dates.Controls.AddRange(New Control() {dtFrom, dtTo})
        Dim inputs() As Control = {txtFullText, cols, txtApplicant, txtInventor, txtIpc, txtCountry, dates, cboResultSet, txtPatNo}
        ' Paired by index with inputs: 0 gives a blank label (for the column boxes), -1 the plain
        ' text IPC, any positive value a localised text id; a change to one array needs the same
        ' change to the other.
        Dim lngIds() As Long = {326, 0, 120, 828, -1, 1544, 2420, 1774, 2424}
        For i As Integer = 0 To inputs.Length - 1
            Dim lbl As New L.Label With {.AutoSize = True, .Text = If(lngIds(i) = -1, "IPC", "")}
            If lngIds(i) > 0 Then lbl.LngId = lngIds(i)
            ' Only text boxes are widened; the panels size themselves.
            If TypeOf inputs(i) Is TextBox Then inputs(i).Width = 380
            grid.Controls.Add(lbl)
            grid.Controls.Add(inputs(i))
        Next
        pgStd.Controls.Add(grid)
        grdFields.Columns.Add(New DataGridViewComboBoxColumn With {.Name = "colOp", .DataSource = New String() {"", "and", "or", "not"}, .FillWeight = 20})
        grdFields.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "colCond", .ReadOnly = True})
        pgAdvanced.Controls.Add(grdFields)
        tabs.TabPages.AddRange(New TabPage() {pgStd, pgAdvanced})
        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True}
        ' Paired by index with texts: search, save, remove, three helper forms and cancel, which
        ' ends the dialog without a search.
        Dim actions() As EventHandler = {AddressOf Search_Click, AddressOf Save_Click, AddressOf Remove_Click, Sub() meItf.ShowForm(meItf.FormSearchWord),
                                         Sub() meItf.ShowForm(meItf.FormSearchHistory), Sub() meItf.ShowForm(meItf.FormResultSet), Sub() Finish(False)}
        Dim texts() As Long = {305, 1509, 106, 2292, 2255, 2478, 24}
        For i As Integer = 0 To actions.Length - 1
            Dim btn As New L.Button With {.LngId = texts(i), .AutoSize = True}
            AddHandler btn.Click, actions(i)
            bar.Controls.Add(btn)
        Next
        ' chkInResult is passed on when the dialog finishes; chkSegments adds the segments
        ' criterion in BuildSearch.
        bar.Controls.AddRange(New Control() {chkInResult, chkSegments})
        Controls.Add(tabs)
        Controls.Add(bar)
    End Sub

    ''' <summary>
    ''' Empties every input and the criteria list and forgets the given search.
    ''' </summary>
    Friend Sub Clear()
        For Each t As TextBox In {txtFullText, txtApplicant, txtInventor, txtIpc, txtCountry, txtPatNo}
            t.Clear()
        Next
        dtFrom.Checked = False
        dtTo.Checked = False
        ' Deselects the result set so it no longer adds a criterion.
        cboResultSet.SelectedIndex = -1
        grdFields.Rows.Clear()
        ' A fresh object means a later BuildSearch no longer carries the old id, name or result
        ' settings.
        Loaded = New Search.Object
    End Sub

    ''' <summary>
    ''' Lists the fields of a search on the advanced page (the standard inputs are cleared).
    ''' </summary>
    Friend Sub Load(ByVal sObj As Search.Object)
        ' Clearing first leaves the standard inputs empty; Nothing leaves the whole dialog empty.
        Clear()
        If sObj Is Nothing Then Return
        Loaded = sObj
        ' Sorted order keeps the rows in field positions, which BuildSearch later renumbers from
        ' the grid.
        For Each f As Search.Field In sObj.fields.GetSortedList()
            AddRow(f)
        Next
    End Sub

    ''' <summary>
    ''' Adds a criterion to the advanced page, joined by its operator.
    ''' </summary>
    Friend Sub AddRow(ByVal f As Search.Field)
        ' The first row always shows a blank operator, later rows the field's operator through
        ' Itf.ValidOp; a sub-search shows as its report in parentheses.
        Dim i As Integer = grdFields.Rows.Add(If(grdFields.Rows.Count = 0, "", Itf.ValidOp(f.op)), If(f.isSubSearch, "( " & meItf.CreateSearchReport(f.subSearchObj).Replace(vbCrLf, " ") & ")", meItf.SearchToText(f.xmlCond, False)))
        grdFields.Rows(i).Tag = f
    End Sub

    ''' <summary>
    ''' The search the dialog shows: the criteria of the advanced page when it is selected, else the
    ''' filled inputs of the standard page; with public segments ticked, all segments of the pool
    ''' are added as a criterion.
    ''' </summary>
    Friend Function BuildSearch() As Search.Object
        ' Carries the settings of Loaded into a new object in format XML3; only the fields are
        ' rebuilt.
        Dim s As New Search.Object With {.id = Loaded.id, .name = Loaded.name, .type = Loaded.type, .version = Search.Format.XML3, .Pms = Loaded.Pms,
            .appendResultId = Loaded.appendResultId, .saveResultId = Loaded.saveResultId, .saveResultName = Loaded.saveResultName,
            .citOptions = Loaded.citOptions, .includeWholeFam = Loaded.includeWholeFam}
        Dim conds As New List(Of String)
        ' Only the selected page counts; inputs on the other page are ignored.
        If tabs.SelectedTab Is pgAdvanced Then
            For Each r As DataGridViewRow In grdFields.Rows
                Dim f As Search.Field = CType(r.Tag, Search.Field)
                ' The operator is read from the grid cell, so edits in the grid take effect;
                ' condition and sub-search come from the row's Tag.
                Add(s, New Search.Field With {.op = CStr(r.Cells(0).Value), .xmlCond = f.xmlCond, .isSubSearch = f.isSubSearch, .subSearchObj = f.subSearchObj})
            Next
        Else
            If txtFullText.Text.Trim <> "" Then
                Dim cols As New List(Of String)
                Dim boxes() As CheckBox = {chkTitle, chkAbstract, chkClaims, chkDescription}
                Dim names() As String = {"ntitle", "nabst", "nclm", "ndsc"}
                For i As Integer = 0 To 3
                    If boxes(i).Checked Then cols.Add(names(i))
                Next
                ' Example: only title ticked gives ntitle; nothing ticked searches all four
                ' columns.
                If cols.Count = 0 Then cols.AddRange(names)
                conds.Add(SBFullText.CreateXml(txtFullText.Text.Trim, cols, 0))
            End If
            If txtApplicant.Text.Trim <> "" Then conds.Add(SBApplicant.CreateXml(SBApplicant.AppSearchType.appName, "", "", txtApplicant.Text, xmlSearch.compareType.xsLike, 0))
            If txtInventor.Text.Trim <> "" Then conds.Add(SBInventor.CreateXml(xmlSearch.SplitList(txtInventor.Text), 0))
            If txtIpc.Text.Trim <> "" Then conds.Add(SBIpc.CreateXml(xmlSearch.SplitList(txtIpc.Text, ";, "), 0))
            If txtCountry.Text.Trim <> "" Then conds.Add(SBCountry.CreateXml(0, txtCountry.Text, 0))
            ' Either date alone is enough; the unchecked side passes Nothing.
            If dtFrom.Checked OrElse dtTo.Checked Then conds.Add(SBPeriod.CreateXml("pubdat", xmlSearch.compareType.xsBetween, If(dtFrom.Checked, CObj(dtFrom.Value), Nothing), If(dtTo.Checked, CObj(dtTo.Value), Nothing), 0))
            If cboResultSet.SelectedItem IsNot Nothing Then conds.Add(SBResultSet.CreateResultXml(CType(cboResultSet.SelectedItem, KeyValuePair(Of Long, String)).Key, CType(cboResultSet.SelectedItem, KeyValuePair(Of Long, String)).Value))
        End If
        ' The segments criterion is appended on either page, after all other criteria.
        If chkSegments.Checked AndAlso meItf.ServerTreeList IsNot Nothing Then conds.Add(meItf.ServerTreeList.GetAllSegmentsXml())
        For Each c As String In conds
            ' Each builder's XML is unwrapped to its inner criterion, and standard criteria are
            ' joined by and.
            Add(s, New Search.Field With {.op = "and", .xmlCond = ContFinal.GetFieldXML(c)})
        Next
        Return s
    End Function

    Private Shared Sub Add(ByVal s As Search.Object, ByVal f As Search.Field)
        ' Positions count from 1 in the order added, and the first field's operator is blanked
        ' whatever it was.
        f.pos = s.fields.Count + 1
        If f.pos = 1 Then f.op = ""
        ' The sub-search is linked to the new object, not to Loaded.
        If f.isSubSearch Then f.subSearchObj.ParentSearch = s
        s.fields.Add(f.pos, f)
    End Sub

    ''' <summary>
    ''' Fills the result-set list from the search area's result sets (key -> set with Name).
    ''' </summary>
    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        ' Refilled on every show so new result sets appear.
        If Visible AndAlso meItf.ResultList IsNot Nothing Then
            cboResultSet.DisplayMember = "Value"
            cboResultSet.DataSource = meItf.ResultList.Cast(Of DictionaryEntry).Select(Function(d) New KeyValuePair(Of Long, String)(CLng(d.Key), CStr(d.Value.Name))).ToList
            ' Binding a list selects its first entry, so the selection is reset to none.
            cboResultSet.SelectedIndex = -1
        End If
        MyBase.OnVisibleChanged(e)
    End Sub

    Private Sub Search_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' On the standard page, patent numbers win: the dialog hides and a number search starts,
        ' ignoring every other input and not calling DialogClosed.
        If tabs.SelectedTab IsNot pgAdvanced AndAlso txtPatNo.Text.Trim <> "" Then
            Hide()
            meItf.StartPatNoSearch(txtPatNo.Text)
        ElseIf meItf.CheckSearch(BuildSearch()) Then
            Finish(True)
        Else
            Dim dlg As New IxsaLix.Forms.DialogBox With {.OwnerForm = Me}
            dlg.ShowOk(LngSelect.LocalisationDb.GetLng(2300))
        End If
    End Sub

    Private Sub Save_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim inp As New IxsaLix.Forms.SipInputForm(Loaded.name) With {.Text = LngSelect.LocalisationDb.GetLng(1509)}
        If inp.ShowDialog(Me) <> DialogResult.OK OrElse inp.InputText.Trim = "" Then Return
        Dim s As Search.Object = BuildSearch()
        s.name = inp.InputText.Trim
        ' Saved searches are always stored with location distrib.
        s.type = Search.Location.distrib
        meItf.SaveSearch(s)
        ' The id and name from saving are written back to Loaded, so later builds and saves keep
        ' them.
        Loaded.id = s.id
        Loaded.name = s.name
    End Sub

    Private Sub Remove_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Removed rows no longer enter BuildSearch; whichever row becomes first loses its operator
        ' in Add.
        For Each r As DataGridViewRow In grdFields.SelectedRows
            grdFields.Rows.Remove(r)
        Next
    End Sub

    Private Sub Finish(ByVal ok As Boolean)
        ' Hides rather than closes, so inputs survive until Clear or Load.
        Hide()
        meItf.DialogClosed(ok, chkInResult.Checked)
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)
        ' When a user close ends up cancelled and the form is kept, the search area is still told
        ' the dialog ended without a search and without search-in-result.
        If e.Cancel AndAlso e.CloseReason = CloseReason.UserClosing Then meItf.DialogClosed(False, False)
    End Sub

End Class
End Namespace
