Imports IxsaLix.Data.XML
Imports SipServerComm
Imports DP = DocDataDownload.DownloadParameter
Imports L = LngSelect.LocalisedControls

Namespace SipPatentView
''' <summary>
''' The patent view window. A patent shown brings in its family (the members of a search for
''' memlst with wholefam, with the user's read status), their additional field values, the
''' document's texts and the family's corporate comment.
''' </summary>
Friend Class FormPatentView
    Inherits IxsaLix.Forms.SipSimpleForm

    ''' <summary>
    ''' Shows one patent member at a time in a window built entirely in code: a title, bibliographic
    ''' text beside an image, tabs for abstract, claims, description, family grid and corporate
    ''' comment, and a bar of buttons and check boxes. ShowPatent sets the member, then calls
    ''' LoadFamily, which runs a server search for the whole family and fills the grid, read
    ''' statuses, additional field columns and comment icon, and then LoadTexts, which downloads the
    ''' document texts. Clicks are not acted on here but reported to meItf as ButtonClickType
    ''' values, and only while a member with a MemId above 0 is shown. meLoading stays True while
    ''' the code itself sets the check boxes, so their handlers report only the user's clicks.
    ''' </summary>
    Private ReadOnly meItf As Itf
    Private mePat As SipPatentMember
    Private meLoading As Boolean
    Friend Family As New List(Of SipPatentMember)
    ''' <summary>
    ''' Status bits per MemId as read from statList: 8 means read and 16 means not relevant.
    ''' </summary>
    Friend Status As New Dictionary(Of Long, Long)
    Friend Fields As New AdditionalFieldList
    Friend FieldData As New AdditionalFieldDataList
    Friend ReadOnly lblTitle As New Label With {.Dock = DockStyle.Top, .Height = 36, .Font = New Font("Verdana", 10, FontStyle.Bold)}
    Friend ReadOnly picImage As New PictureBox With {.Dock = DockStyle.Left, .Width = 200, .SizeMode = PictureBoxSizeMode.Zoom}
    Friend ReadOnly picCmtStat As New PictureBox With {.Size = New Size(16, 16)}
    Friend ReadOnly txtBib As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True}
    Friend ReadOnly txtAbstract As New TextBox, txtClaims As New TextBox, txtDescription As New TextBox, txtNetCmt As New TextBox
    Friend ReadOnly grdFamily As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False,
        .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells}
    Friend ReadOnly chkRead As New L.CheckBox With {.LngId = 2414, .AutoSize = True}, chkNotRel As New L.CheckBox With {.LngId = 2416, .AutoSize = True},
        chkSelect As New L.CheckBox With {.LngId = 47, .AutoSize = True}

    Friend Sub New(ByVal itf As Itf)
        meItf = itf
        Text = LngSelect.LocalisationDb.GetLng(2412)
        DoNotUnloadOnClose = True
        RememberPosition = True
        ClientSize = New Size(720, 560)
        Dim tabs As New TabControl With {.Dock = DockStyle.Fill}
        Dim pages() As Control = {txtAbstract, txtClaims, txtDescription, grdFamily, txtNetCmt}
        Dim ids() As Long = {81, 2235, 65, 159, 2429}
        For i As Integer = 0 To pages.Length - 1
            Dim pg As New L.TabPage With {.LngId = ids(i)}
            ' All three settings belong to the single-line If, so only the text boxes are made
            ' multiline, read-only and scrollable.
            If TypeOf pages(i) Is TextBox Then CType(pages(i), TextBox).Multiline = True : CType(pages(i), TextBox).ReadOnly = True : CType(pages(i), TextBox).ScrollBars = ScrollBars.Vertical
            pages(i).Dock = DockStyle.Fill
            pg.Controls.Add(pages(i))
            tabs.TabPages.Add(pg)
        Next
        For Each c As String In {"colPat", "colFiled", "colTitle", "colLs"}
            grdFamily.Columns.Add(c, "")
        Next
        grdFamily.Columns(0).HeaderText = LngSelect.LocalisationDb.GetLng(2424)
        grdFamily.Columns(1).HeaderText = LngSelect.LocalisationDb.GetLng(2419)
        grdFamily.Columns(2).HeaderText = LngSelect.LocalisationDb.GetLng(71)
        grdFamily.Columns(3).HeaderText = LngSelect.LocalisationDb.GetLng(2421)
        ' A double-click on the header row (RowIndex -1) is ignored; a family member opened from
        ' the grid is shown without an image.
        AddHandler grdFamily.CellDoubleClick, Sub(s, e) If e.RowIndex >= 0 Then ShowPatent(CType(grdFamily.Rows(e.RowIndex).Tag, SipPatentMember), Nothing)
        Dim top As New Panel With {.Dock = DockStyle.Top, .Height = 160}
        top.Controls.Add(txtBib)
        top.Controls.Add(picImage)
        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True}
        Dim btnIds() As Long = {148, 149, 1164, 120, 828}
        ' The actions are paired with btnIds by position: 148 previous, 149 next, 1164 comment
        ' view, 120 applicant search, 828 inventor search.
        Dim acts() As EventHandler = {Sub() Button(ButtonClickType.previousPat), Sub() Button(ButtonClickType.nextPat), Sub() Button(ButtonClickType.commentView),
                                      Sub() SearchButton(ButtonClickType.appSearch, mePat.Applicant), Sub() SearchButton(ButtonClickType.invSearch, mePat.Inventor)}
        For i As Integer = 0 To btnIds.Length - 1
            Dim b As New L.Button With {.LngId = btnIds(i), .AutoSize = True}
            AddHandler b.Click, acts(i)
            bar.Controls.Add(b)
        Next
        bar.Controls.AddRange(New Control() {chkRead, chkNotRel, chkSelect, picCmtStat})
        AddHandler chkRead.CheckedChanged, Sub() StatusBox(chkRead, 8, ButtonClickType.setStatusRead, ButtonClickType.resetStatusRead)
        AddHandler chkNotRel.CheckedChanged, Sub() StatusBox(chkNotRel, 16, ButtonClickType.setStatusNotRel, ButtonClickType.resetStatusNotRel)
        AddHandler chkSelect.CheckedChanged, Sub() If Not meLoading Then Button(If(chkSelect.Checked, ButtonClickType.selectPat, ButtonClickType.removeSelectPat))
        ' Docked controls are laid out from the last added to the first, so the bar and the title
        ' claim their edges before the top panel, and the tabs, added first, fill what is left.
        ' The same rule lets picImage take the left 200 pixels of the top panel while txtBib fills
        ' the rest.
        Controls.Add(tabs)
        Controls.Add(top)
        Controls.Add(lblTitle)
        Controls.Add(bar)
    End Sub

    ''' <summary>
    ''' The patent shown, its family id once the family is read; Nothing before the first.
    ''' </summary>
    Friend ReadOnly Property Patent As SipPatentMember
        Get
            Return mePat
        End Get
    End Property

    Friend Sub ShowPatent(ByVal p As SipPatentMember, ByVal img As Image)
        mePat = p
        meLoading = True
        ' A member with MemId 0 shows only its KD, with no bibliographic text and no family.
        lblTitle.Text = If(p.MemId = 0, p.KD, p.FullName & "   " & p.Title)
        picImage.Image = img
        ' A Filed year of 1900 or earlier is treated as no date and shown empty.
        txtBib.Text = If(p.MemId = 0, "", LngSelect.LocalisationDb.GetLng(120) & ": " & p.Applicant & vbCrLf & LngSelect.LocalisationDb.GetLng(828) & ": " & p.Inventor &
                         vbCrLf & LngSelect.LocalisationDb.GetLng(2419) & ": " & If(p.Filed.Year > 1900, p.Filed.ToShortDateString, ""))
        txtAbstract.Text = p.Abstract
        chkSelect.Checked = False
        ' LoadFamily must come before LoadTexts because it can fill in a missing DocId from the
        ' family, and LoadTexts does nothing while DocId is 0.
        LoadFamily()
        LoadTexts()
        meLoading = False
        ' The change is reported only after meLoading is cleared.
        If p.MemId > 0 Then meItf.OnPatentChange(p)
    End Sub

    ''' <summary>
    ''' Reads the family of the shown patent: a search for its member with the whole family. Sets
    ''' the patent's family id, the read and not-relevant boxes, the additional fields and the
    ''' comment status.
    ''' </summary>
    Friend Sub LoadFamily()
        Family.Clear() : Status.Clear() : grdFamily.Rows.Clear()
        If mePat Is Nothing OrElse mePat.MemId = 0 Then Return
        ' The brk and col nodes are not passed through Wrap, so their idx stays 0, and the request
        ' wraps them in <Search><cnd> by hand.
        Dim cnd = SearchArea.xmlSearch.Node("brk", "memlst", 0, 0)
        cnd.Add(SearchArea.xmlSearch.Node("col", "memlst", 0, SearchArea.xmlSearch.compareType.xsIn, "memlst", mePat.MemId.ToString, "wholefam", "1"))
        Dim u = meItf.User
        ' The request also carries the user's credentials in an info row and asks for at most 1000
        ' rows.
        Dim req As String = "<Search><cnd>" & cnd.ToString(Xml.Linq.SaveOptions.DisableFormatting) & "</cnd>" &
            New Xml.Linq.XElement("info", New Xml.Linq.XElement("Row", New Xml.Linq.XAttribute("usrid", u.Id), New Xml.Linq.XAttribute("pw", u.PW), New Xml.Linq.XAttribute("lic", u.License),
            New Xml.Linq.XAttribute("content", "true"), New Xml.Linq.XAttribute("staticresult", "true"), New Xml.Linq.XAttribute("issubsearch", "false"))).ToString(Xml.Linq.SaveOptions.DisableFormatting) &
            "<par><Row cnt=""1000"" /></par></Search>"
        Dim x As New Manager(New SimpleInterface().GetServerResponse(ServerObject.Type.execSearch, req))
        If x.SetTable("Result") Then
            While Not x.EOF
                Family.Add(New SipPatentMember(x.ValNum("memId"), x.ValNum("docId"), x.ValStr("CC"), x.ValStr("DocNo"), x.ValStr("KD")) With {.FamId = x.ValNum("famId"),
                    .Title = x.ValStr("muTitle"), .StrFiled = x.ValStr("muFiled"), .Applicant = x.ValStr("muAss"), .Inventor = x.ValStr("muInv"), .LegalStatus = CType(x.ValNum("murs"), LSType)})
                x.MoveNext()
            End While
        End If
        If x.SetTable("statList") Then
            While Not x.EOF
                Status(x.ValNum("memId")) = x.ValNum("stat")
                x.MoveNext()
            End While
        End If
        ' The shown member is looked up in the returned family to take over its FamId and, when
        ' missing, its DocId.
        Dim me0 As SipPatentMember = Family.FirstOrDefault(Function(m) m.MemId = mePat.MemId)
        If me0 IsNot Nothing Then
            mePat.FamId = me0.FamId
            If mePat.DocId = 0 Then mePat.DocId = me0.DocId
        End If
        Dim stat As Long = If(Status.ContainsKey(mePat.MemId), Status(mePat.MemId), 0)
        ' meLoading is saved and restored, not simply cleared, so a call from ShowPatent, which
        ' holds it True, keeps the guard on after returning.
        Dim loading As Boolean = meLoading
        meLoading = True
        ' Mask 24 covers both bits: stat 16 ticks both boxes, because not relevant implies read,
        ' while stat 8 ticks only Read.
        chkRead.Checked = (stat And 24) <> 0
        chkNotRel.Checked = (stat And 16) <> 0
        meLoading = loading
        ' GetFieldData also fills Fields. Field columns are added once per field id and are never
        ' removed when a later family has fewer fields.
        FieldData = New InAdditionalField(New SimpleInterface).GetFieldData(u.Id, Family.Select(Function(m) m.MemId).ToArray, 1, Fields)
        For Each f As AdditionalField In Fields.Values
            If Not grdFamily.Columns.Contains("colAdd" & f.Id) Then grdFamily.Columns.Add("colAdd" & f.Id, f.Name)
        Next
        For Each m As SipPatentMember In Family
            Dim r As Integer = grdFamily.Rows.Add(m.FullName, If(m.Filed.Year > 1900, m.Filed.ToShortDateString, ""), m.Title, SipPatentMember.GetLsName(m.LegalStatus, New LngSelect.ExtendedInterface))
            grdFamily.Rows(r).Tag = m
            ' A value is put in a row when it belongs to the member or to its document.
            For Each d As AdditionalFieldData In FieldData.Where(Function(v) v.MemId = m.MemId OrElse v.DocId = m.DocId)
                If grdFamily.Columns.Contains("colAdd" & d.FldId) Then grdFamily.Rows(r).Cells("colAdd" & d.FldId).Value = d.Value
            Next
        Next
        SetFamilyColumns()
        ShowCommentStatus()
    End Sub

    ''' <summary>
    ''' An additional field column is shown unless the result list's column choice
    ''' (ColumnVisibleList) hides it.
    ''' </summary>
    Friend Sub SetFamilyColumns()
        If meItf.Options Is Nothing Then Return
        ' A ColumnVisibleList option with Val2 = 0 hides the column of field Val1: Val1 = 5 hides
        ' colAdd5. Columns not listed stay visible.
        Dim hidden = New ServerOptionList(meItf.Options, "ColumnVisibleList").GetOptionList().Where(Function(o) o.Val2 = 0).Select(Function(o) "colAdd" & o.Val1).ToList
        For Each c As DataGridViewColumn In grdFamily.Columns
            If c.Name.StartsWith("colAdd") Then c.Visible = Not hidden.Contains(c.Name)
        Next
    End Sub

    ''' <summary>
    ''' The icon of the highest document comment status in the family.
    ''' </summary>
    Friend Sub ShowCommentStatus()
        picCmtStat.Image = Nothing
        If Family.Count = 0 Then Return
        Dim x As New Manager(New ServerDocComment(New SimpleInterface).GetCmtStatForResultList(Family.Select(Function(m) m.DocId).ToArray, meItf.User.Id))
        Dim stats As DocCmtStatusList = ServerDocComment.CreateCmtStatusListFromXML(x)
        Dim best As DocCmtStatus = Nothing
        If x.SetTable("DocCommentList") Then
            While Not x.EOF
                ' Comment rows whose statId is not in the status list are skipped. Otherwise the
                ' status with the largest Value wins, so with values 1 and 3 in the family the
                ' icon of 3 is shown.
                If stats.ContainsKey(x.ValNum("statId")) AndAlso (best Is Nothing OrElse stats(x.ValNum("statId")).Value > best.Value) Then best = stats(x.ValNum("statId"))
                x.MoveNext()
            End While
        End If
        If best IsNot Nothing Then picCmtStat.Image = best.Icon
    End Sub

    ''' <summary>
    ''' Reads title, abstract, claims, description and the corporate comment of the shown document.
    ''' </summary>
    Friend Sub LoadTexts()
        ' The abstract is not cleared here, so the one set by ShowPatent stays when the download
        ' brings none.
        txtClaims.Clear() : txtDescription.Clear() : txtNetCmt.Clear()
        If mePat Is Nothing OrElse mePat.DocId = 0 Then Return
        Dim d As New DocDataDownload.Document(mePat.DocId, mePat.MemId, DP.Title Or DP.Abstract Or DP.Claims Or DP.Description Or DP.FamilyCmt)
        ' The viewer language is passed as an empty string when there are no extended options.
        DocDataDownload.DataDownloader.Download({d}, meItf.User.Id, If(meItf.ExtOptions Is Nothing, "", meItf.ExtOptions.ViewerLanguage))
        Dim boxes() As TextBox = {txtAbstract, txtClaims, txtDescription}
        Dim parts() As DP = {DP.Abstract, DP.Claims, DP.Description}
        For i As Integer = 0 To 2
            If d.Values.ContainsKey(parts(i)) Then boxes(i).Text = CType(d.Values(parts(i)), DocDataDownload.FullTextValue).Text
        Next
        ' The downloaded title is used only when the member has none.
        If d.Values.ContainsKey(DP.Title) AndAlso mePat.Title = "" Then mePat.Title = CType(d.Values(DP.Title), DocDataDownload.FullTextValue).Text
        If d.Values.ContainsKey(DP.FamilyCmt) Then txtNetCmt.Text = CType(d.Values(DP.FamilyCmt), DocDataDownload.CommentValue).Comment
    End Sub

    Private Sub Button(ByVal t As ButtonClickType)
        If mePat IsNot Nothing AndAlso mePat.MemId > 0 Then meItf.OnButton(t, mePat)
    End Sub

    ''' <summary>
    ''' Read or not relevant ticked or cleared by the user: reported, and kept for the patent
    ''' (not relevant implies read).
    ''' </summary>
    Private Sub StatusBox(ByVal box As CheckBox, ByVal bit As Long, ByVal setType As ButtonClickType, ByVal resetType As ButtonClickType)
        If meLoading OrElse mePat Is Nothing Then Return
        Dim stat As Long = If(Status.ContainsKey(mePat.MemId), Status(mePat.MemId), 0)
        Dim isSet As Boolean = box.Checked
        ' Setting either bit also sets read (8), and clearing read also clears not relevant (16).
        ' From 24, unticking Read gives 24 And Not 8 = 16, then And Not 16 = 0. Unticking Not
        ' relevant gives 8, so read stays.
        stat = If(isSet, stat Or bit Or 8, stat And Not bit And If(bit = 8, Not 16L, -1L))
        Status(mePat.MemId) = stat
        ' Both boxes are synced to the new bits under the guard, so the other box's handler does
        ' not send a second report.
        meLoading = True
        chkRead.Checked = (stat And 24) <> 0
        chkNotRel.Checked = (stat And 16) <> 0
        meLoading = False
        Button(If(isSet, setType, resetType))
    End Sub

    ''' <summary>
    ''' The applicants or inventors of the patent (separated by ;) into the search, keyed by position.
    ''' </summary>
    Private Sub SearchButton(ByVal t As ButtonClickType, ByVal names As String)
        If mePat Is Nothing OrElse mePat.MemId = 0 Then Return
        Dim lst As New Dictionary(Of Long, String)
        ' The names are split at ";", trimmed and stripped of empty entries, then keyed from 1:
        ' "A; B;;C" gives 1=A, 2=B, 3=C. An empty list is not reported.
        For Each n As String In If(names, "").Split(";"c).Select(Function(s) s.Trim).Where(Function(s) s <> "")
            lst(lst.Count + 1) = n
        Next
        If lst.Count > 0 Then meItf.OnSearchButton(t, lst)
    End Sub

End Class
End Namespace
