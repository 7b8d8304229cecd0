Imports IxsaLix.Data.XML
Imports IxsaLix.Types
Imports SipServerComm
Imports L = LngSelect.LocalisedControls

Namespace CommentHistory
''' <summary>
''' The comment window. Document comments go through inDocComment: info{usrid, action} with
''' action 1 + docid listing doccmt[cmtid, docid, famid, statid, cmt, crtme, crusrid, crusrnme,
''' lmod, lmodusrid, lmodusrnme]* and the statuses DocCmtStatList[id, name, val, color]*, action 2
''' + docid, statid, cmt adding one (answered by its doccmt row), action 3 + cmtid deleting one.
''' </summary>
Friend Class FormCommentHistory
    Inherits IxsaLix.Forms.SipSimpleForm

    ''' <summary>
    ''' Shows the comments and field values of one document on three tabs: the versions of the
    ''' family comment, the document comments with their statuses, and the network's additional
    ''' fields. SetDocument sets the document, member and family ids that every load and save uses,
    ''' so it must run before any button acts. SetDocument loads all three tabs. Each save, add or
    ''' delete reloads its own tab and then reports the change to meItf. Every server call uses a
    ''' new SimpleInterface from Svr.
    ''' </summary>
    Private ReadOnly meItf As Itf
    Private meDocId, meMemId, meFamId As Long
    Friend Statuses As New DocCmtStatusList
    Friend StatusNames As New Dictionary(Of Long, String)
    Friend Fields As New AdditionalFieldList
    Friend ReadOnly lblDoc As New Label With {.Dock = DockStyle.Top, .Height = 24, .Font = New Font("Verdana", 9, FontStyle.Bold)}
    Friend ReadOnly grdFamCmt As New DataGridView, grdDocCmt As New DataGridView, grdFields As New DataGridView
    Friend ReadOnly txtFamCmt As New TextBox With {.Dock = DockStyle.Bottom, .Multiline = True, .Height = 60}
    Friend ReadOnly txtDocCmt As New TextBox With {.Dock = DockStyle.Bottom, .Multiline = True, .Height = 60}
    Friend ReadOnly cboStatus As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .DisplayMember = "Value", .Width = 160}

    Friend Sub New(ByVal itf As Itf)
        meItf = itf
        Text = LngSelect.LocalisationDb.GetLng(1164)
        DoNotUnloadOnClose = True
        ClientSize = New Size(600, 440)
        Dim tabs As New TabControl With {.Dock = DockStyle.Fill}
        Dim grids() As DataGridView = {grdFamCmt, grdDocCmt, grdFields}
        Dim cols()() As String = {New String() {"Date", "User", "Comment"}, New String() {"Date", "User", "Status", "Comment"}, New String() {"Field", "Value"}}
        ' Language-database ids for the three tab captions, in the same order as grids and cols.
        Dim ids() As Long = {2429, 1164, 2479}
        ' Each entry holds the bottom controls of one tab. Bar turns each action and the language
        ' id after it into a button.
        Dim bottoms()() As Control = {New Control() {txtFamCmt, Bar(New Action(AddressOf SaveFamComment), 1509)}, New Control() {txtDocCmt, Bar(New Action(AddressOf AddDocComment), 1164, New Action(AddressOf DeleteDocComment), 1223, cboStatus)},
                                      New Control() {Bar(New Action(AddressOf SaveFields), 1509)}}
        For i As Integer = 0 To 2
            Dim g As DataGridView = grids(i)
            ' The two comment grids are read-only. In the fields grid only the Field column is
            ' locked, so for i = 2 "Value" gives False and stays editable.
            g.Dock = DockStyle.Fill : g.AllowUserToAddRows = False : g.RowHeadersVisible = False : g.ReadOnly = i < 2
            g.SelectionMode = DataGridViewSelectionMode.FullRowSelect : g.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            For Each c As String In cols(i)
                g.Columns(g.Columns.Add("col" & c, c)).ReadOnly = i < 2 OrElse c = "Field"
            Next
            Dim pg As New L.TabPage With {.LngId = ids(i)}
            pg.Controls.Add(g)
            ' The grid is added before its bottom controls. WinForms docks later-added controls
            ' first, so the Bottom controls claim their space and the Fill grid takes the rest.
            ' The same order puts lblDoc above tabs.
            pg.Controls.AddRange(bottoms(i))
            tabs.TabPages.Add(pg)
        Next
        Controls.Add(tabs)
        Controls.Add(lblDoc)
    End Sub

    ''' <summary>
    ''' items is read as a mix: a Control takes one slot, while an Action takes two, the Action and
    ''' then its language id. For (act1, id1, act2, id2, cboStatus), i runs 0, 2, 4, which gives two
    ''' buttons and then the combo box.
    ''' </summary>
    Private Shared Function Bar(ByVal ParamArray items() As Object) As FlowLayoutPanel
        Dim p As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True}
        Dim i As Integer = 0
        While i < items.Length
            If TypeOf items(i) Is Control Then
                p.Controls.Add(CType(items(i), Control))
                i += 1
            Else
                Dim b As New L.Button With {.LngId = CLng(items(i + 1)), .AutoSize = True}
                ' act is declared inside the loop, so each button's handler captures its own
                ' action.
                Dim act As Action = CType(items(i), Action)
                AddHandler b.Click, Sub() act()
                p.Controls.Add(b)
                i += 2
            End If
        End While
        Return p
    End Function

    Private Function Svr() As SimpleInterface
        Return New SimpleInterface
    End Function

    Friend Sub SetDocument(ByVal docId As Long, ByVal memId As Long, ByVal famId As Long, ByVal cc As String, ByVal docNo As String, ByVal kd As String, ByVal title As String, ByVal reload As Boolean)
        ' The document is compared before the ids are overwritten.
        Dim isOther As Boolean = docId <> meDocId
        meDocId = docId : meMemId = memId : meFamId = famId
        lblDoc.Text = (cc & " " & docNo & " " & kd).ToUpper & "   " & title
        ' If the document is unchanged and reload is False, only the label is refreshed.
        If Not (reload OrElse isOther) Then Return
        Dim d As New DocDataDownload.Document(docId, memId, DocDataDownload.DownloadParameter.Title)
        DocDataDownload.DataDownloader.Download({d}, meItf.User.Id, "")
        ' If the download returns a title, it replaces the title passed in.
        If d.Values.ContainsKey(DocDataDownload.DownloadParameter.Title) Then lblDoc.Text = (cc & " " & docNo & " " & kd).ToUpper & "   " & CType(d.Values(DocDataDownload.DownloadParameter.Title), DocDataDownload.FullTextValue).Text
        LoadFamComments()
        LoadDocComments()
        LoadFields()
    End Sub

    ''' <summary>
    ''' The versions of the family's corporate comment, newest first.
    ''' </summary>
    Friend Sub LoadFamComments()
        grdFamCmt.Rows.Clear()
        Dim lst As FamCommentList = New ExtendedInterface(meItf.User.Id, Svr).GetCommentHistory(meMemId, meFamId, meItf.User.Id)
        For Each c As FamilyComment In lst.OrderByDescending(Function(x) x.LastModified)
            grdFamCmt.Rows.Add(c.LastModified, c.LastModUser.Name, c.Comment)
        Next
        ' The text box gets the newest version, or an empty string when there is none.
        txtFamCmt.Text = If(lst.Count > 0, lst.OrderBy(Function(x) x.LastModified).Last.Comment, "")
    End Sub

    Friend Sub SaveFamComment()
        Dim lst As New ServerFamCmtList(meItf.User.Id, Svr)
        lst.SetFamMemId(meMemId, meFamId)
        lst(meMemId) = txtFamCmt.Text
        lst.Upload()
        ' The list is reloaded before the change is reported, so the grid shows what the server
        ' now holds.
        LoadFamComments()
        meItf.OnFamComment(meFamId, meMemId, txtFamCmt.Text)
    End Sub

    Private Function DocCmtRequest(ByVal action As Integer, ByVal ParamArray fields() As Object) As Manager
        Dim x As New Manager()
        x.AddTable("info") : x.AddField("usrid") : x.AddField("action")
        ' fields are name/value pairs. The first loop declares the column names and the second
        ' fills the single info row. With 6 entries, i takes 0, 2 and 4.
        For i As Integer = 0 To fields.Length - 2 Step 2
            x.AddField(CStr(fields(i)))
        Next
        x.AddNew() : x.ValNum("usrid") = meItf.User.Id : x.ValNum("action") = action
        For i As Integer = 0 To fields.Length - 2 Step 2
            x.Value(CStr(fields(i))) = fields(i + 1)
        Next
        Dim res As String = ""
        ' A failed call leaves res empty. Callers check SetTable before they read rows.
        If Not Svr().ExecuteProcess(ServerObject.Type.inDocComment, x.Source, res) Then res = ""
        Return New Manager(res)
    End Function

    ''' <summary>
    ''' The comments on the document with the statuses the network offers.
    ''' </summary>
    Friend Sub LoadDocComments()
        grdDocCmt.Rows.Clear()
        Dim x As Manager = DocCmtRequest(1, "docid", meDocId)
        ' Statuses comes from the same answer and is used when changes are reported to meItf.
        Statuses = ServerDocComment.CreateCmtStatusListFromXML(x)
        StatusNames.Clear()
        If x.SetTable("DocCmtStatList") Then
            While Not x.EOF
                StatusNames(x.ValNum("id")) = x.ValStr("name")
                x.MoveNext()
            End While
        End If
        ' Items are KeyValuePair(id, name). The combo box shows Value, and AddDocComment reads
        ' Key.
        cboStatus.DataSource = StatusNames.ToList
        If x.SetTable("doccmt") Then
            While Not x.EOF
                Dim c As DocumentComment = ReadComment(x)
                ' Tag keeps the whole comment so that DeleteDocComment has its cmtid. A status id
                ' that is not listed shows as an empty cell.
                grdDocCmt.Rows(grdDocCmt.Rows.Add(c.LMod, c.LModUsr.Name, If(StatusNames.ContainsKey(c.StatId), StatusNames(c.StatId), ""), c.Comment)).Tag = c
                x.MoveNext()
            End While
        End If
    End Sub

    Private Shared Function ReadComment(ByVal x As Manager) As DocumentComment
        Return New DocumentComment With {.CmtId = x.ValNum("cmtid"), .DocId = x.ValNum("docid"), .FamId = x.ValNum("famid"), .StatId = x.ValNum("statid"), .Comment = x.ValStr("cmt"),
            .CrDate = x.ValDate("crtme"), .CrUsr = New User(x.ValNum("crusrid"), x.ValStr("crusrnme")), .LMod = x.ValDate("lmod"), .LModUsr = New User(x.ValNum("lmodusrid"), x.ValStr("lmodusrnme"))}
    End Function

    Friend Sub AddDocComment()
        If cboStatus.SelectedItem Is Nothing OrElse txtDocCmt.Text.Trim = "" Then Return
        Dim statId As Long = CType(cboStatus.SelectedItem, KeyValuePair(Of Long, String)).Key
        Dim x As Manager = DocCmtRequest(2, "docid", meDocId, "statid", statId, "cmt", txtDocCmt.Text.Trim)
        ' If no doccmt row comes back, the typed text is kept and nothing is reported.
        If Not x.SetTable("doccmt") OrElse x.EOF Then Return
        Dim c As DocumentComment = ReadComment(x)
        txtDocCmt.Clear()
        ' Reloading refreshes Statuses before it is used in the report below.
        LoadDocComments()
        meItf.OnDocComment(meFamId, meMemId, meDocId, c.CmtId, If(Statuses.ContainsKey(c.StatId), Statuses(c.StatId), Nothing), False)
    End Sub

    Friend Sub DeleteDocComment()
        If grdDocCmt.SelectedRows.Count = 0 Then Return
        ' Only the first selected row is deleted.
        Dim c As DocumentComment = CType(grdDocCmt.SelectedRows(0).Tag, DocumentComment)
        ' The answer is not checked. The reload shows whether the comment is gone.
        DocCmtRequest(3, "cmtid", c.CmtId)
        LoadDocComments()
        meItf.OnDocComment(meFamId, meMemId, meDocId, c.CmtId, If(Statuses.ContainsKey(c.StatId), Statuses(c.StatId), Nothing), True)
    End Sub

    ''' <summary>
    ''' The network's additional fields with the document's values.
    ''' </summary>
    Friend Sub LoadFields()
        grdFields.Rows.Clear()
        Dim data As AdditionalFieldDataList = New InAdditionalField(Svr).GetFieldData(meItf.User.Id, {meDocId}, 0, Fields)
        For Each f As AdditionalField In Fields.Values
            Dim v As AdditionalFieldData = data.FirstOrDefault(Function(d) d.FldId = f.Id AndAlso d.DocId = meDocId)
            ' Each field gets one row, with an empty cell when the document has no value. Tag
            ' keeps the field for SaveFields.
            grdFields.Rows(grdFields.Rows.Add(f.Name, If(v Is Nothing, "", v.Value))).Tag = f
        Next
    End Sub

    ''' <summary>
    ''' Stores the values changed since they were read; those the server took are reported.
    ''' </summary>
    Friend Sub SaveFields()
        Dim done As New AdditionalFieldDataList
        ' The stored values are read again, so only cells that differ from them are sent. An empty
        ' cell for a field with no stored value counts as unchanged.
        Dim old As AdditionalFieldDataList = New InAdditionalField(Svr).GetFieldData(meItf.User.Id, {meDocId}, 0)
        For Each r As DataGridViewRow In grdFields.Rows
            Dim f As AdditionalField = CType(r.Tag, AdditionalField)
            Dim v As String = CStr(If(r.Cells(1).Value, ""))
            Dim prev As AdditionalFieldData = old.FirstOrDefault(Function(d) d.FldId = f.Id AndAlso d.DocId = meDocId)
            If v = If(prev Is Nothing, "", prev.Value) Then Continue For
            Dim msg As String = ""
            ' Each changed value is sent on its own. A refused value is shown with the server's
            ' reason and left out of done.
            If New InAdditionalField(Svr).SetFieldValue(meItf.User.Id, meDocId, f.Id, v, msg) Then
                done.Add(New AdditionalFieldData(f.Id, v, meDocId, meMemId, meItf.User, Now))
            Else
                MsgBox("Cannot set text, reason: " & msg)
            End If
        Next
        ' Only the accepted values are reported, all in one call.
        If done.Count > 0 Then meItf.OnFields(meFamId, meMemId, meDocId, done)
    End Sub

End Class
End Namespace
