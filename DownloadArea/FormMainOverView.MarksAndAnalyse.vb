' Turns menu, toolbar, context-menu and grid events of the main overview form into calls on the
' shared objects held in Glob: Search, ResultList, Options, the analysis helpers and the start
' page. Marking handlers pass member id sets from Glob.ResultList (selected or all) to
' Glob.Search.ChangeMemStat, and the analysis handlers pass the server-side result id plus an
' optional id set to the top IPC, top CPC or top applicant helpers. View and filter check items
' all go through ViewButtonChecked, which the noViewCheckClick flag mutes while code changes check
' states itself. ShowMainView swaps the download list and the start page inside pnlMainView and
' marshals onto the UI thread when needed.
Imports SipServerComm.SipServer
Imports SipServerComm
Imports DocumentLinkBrowser
Imports KeyWords
Imports IxsaLix.Forms
Imports IxsaLix.Controls
Imports IxsaLix.Handlers
Imports LngSelect
Imports ApplicantClass
Imports Itf = TopIpcClasses.Itf
Imports LicenceInfo
Imports SipUserServer.SipCustomer
Imports SipUserServer
Imports System.Drawing
Imports IxsaLix
Imports QuickXml
Imports LngSelect.LocalisedControls
Imports UserObject



Partial Public Class FormMainOverView
    Inherits IxsaLix.Forms.SipSimpleForm

    Private Sub NextCompleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextCompleteToolStripMenuItem.Click
        ExecuteSearchMore(4)
    End Sub
    Private Sub btnCitations_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCitations.Click
        Glob.Search.OpenCitationDialog(Nothing, False, False, False)
    End Sub
    Private Sub AppClsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AppClsToolStripMenuItem.Click
        ApplicantClassification.Show()
    End Sub
    Private Sub MarkReadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarkReadToolStripMenuItem.Click, cntxMarkRead.Click
        ' Marking read first turns the not-relevant status off and then sets read, so a member
        ' moved to read does not stay flagged not relevant; keep the two calls in this order.
        Glob.Search.ChangeMemStat(Glob.ResultList.GetSelMemIds, PatentMember.MemberStatus.notrelevant, False)
        Glob.Search.ChangeMemStat(Glob.ResultList.GetSelMemIds, PatentMember.MemberStatus.read, True)
    End Sub
    Private Sub MarkUnreadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarkUnReadToolStripMenuItem.Click, cntxMarkUnread.Click
        ' Unlike marking read, this only removes the read status, so a member that is also flagged
        ' not relevant keeps that flag.
        Glob.Search.ChangeMemStat(Glob.ResultList.GetSelMemIds, PatentMember.MemberStatus.read, False)
    End Sub

    Private Sub MarkNotRelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarkNotRelToolStripMenuItem.Click, cntxMarkNotRel.Click
        ' Sets not relevant without touching read, so a member can carry both statuses after this
        ' call.
        Glob.Search.ChangeMemStat(Glob.ResultList.GetSelMemIds, PatentMember.MemberStatus.notrelevant, True)
    End Sub
    Private Sub MarkAllUnreadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarkAllUnreadToolStripMenuItem.Click
        ' Same as the single unread handler but over every member id in the result list
        ' (GetMemIds) rather than only the selection.
        Glob.Search.ChangeMemStat(Glob.ResultList.GetMemIds, PatentMember.MemberStatus.read, False)
    End Sub
    Private Sub MarkAllReadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarkAllReadToolStripMenuItem.Click
        ' Mirrors the selected-rows read handler for all members: not relevant is cleared before
        ' read is set, in the same order.
        Glob.Search.ChangeMemStat(Glob.ResultList.GetMemIds, PatentMember.MemberStatus.notrelevant, False)
        Glob.Search.ChangeMemStat(Glob.ResultList.GetMemIds, PatentMember.MemberStatus.read, True)
    End Sub
    Private Sub MarkAllNotRelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarkAllNotRelToolStripMenuItem.Click
        Glob.Search.ChangeMemStat(Glob.ResultList.GetMemIds, PatentMember.MemberStatus.notrelevant, True)
    End Sub
    Private Sub NewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripMenuItem.Click
        ' The four select handlers pass the distinct codes 1 to 4 to SelectPatents, and the two
        ' deselect handlers below pass 1 and 2 to DeselectPatents; the meaning of each code lives
        ' in those methods, so menu items and codes must be kept in step with them.
        SelectPatents(1)
    End Sub
    Private Sub UpdatedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdatedToolStripMenuItem.Click
        SelectPatents(2)
    End Sub
    Private Sub MarkedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarkedToolStripMenuItem.Click
        SelectPatents(3)
    End Sub
    Private Sub AllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllToolStripMenuItem.Click
        SelectPatents(4)
    End Sub
    Private Sub MarkedToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarkedToolStripMenuItem1.Click
        DeselectPatents(1)
    End Sub
    Private Sub AllToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllToolStripMenuItem1.Click
        DeselectPatents(2)
    End Sub
    Private Sub CopyMarkedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyMarkedToolStripMenuItem.Click
        ctrlDwnldLst.CopySelectedRows()
    End Sub
    Private Sub ClearToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearToolStripMenuItem.Click
        ' The result list is cleared before the search it was filled from.
        Glob.ResultList.Clear()
        Glob.Search.Clear()
    End Sub

#Region "Analyse"
    Private Sub GraphicalAnlToolStripMenuItemAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GraphicalAnlToolStripMenuItemAll.Click
        ' The analysis form is created once and kept in Glob.frmAnalyse, so all six graphical
        ' handlers share one instance; each only changes which scope radio button is checked and
        ' shows the form if it is hidden, with this form as owner.
        If Glob.frmAnalyse Is Nothing Then Glob.frmAnalyse = New FormAnalyse
        CType(Glob.frmAnalyse.optAll, RadioButton).Checked = True
        ' If the form is already open it is not shown again; checking the radio button is then the
        ' only effect, which switches the scope of the visible analysis.
        If Not Glob.frmAnalyse.Visible Then Glob.frmAnalyse.Show(Me)
    End Sub
    Private Sub GraphicalAnlToolStripMenuItemSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GraphicalAnlToolStripMenuItemSelected.Click
        If Glob.frmAnalyse Is Nothing Then Glob.frmAnalyse = New FormAnalyse
        CType(Glob.frmAnalyse.optSelected, RadioButton).Checked = True
        If Not Glob.frmAnalyse.Visible Then Glob.frmAnalyse.Show(Me)
    End Sub
    Private Sub GraphicalAnlToolStripMenuItemVisible_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GraphicalAnlToolStripMenuItemVisible.Click
        If Glob.frmAnalyse Is Nothing Then Glob.frmAnalyse = New FormAnalyse
        CType(Glob.frmAnalyse.optDisplayed, RadioButton).Checked = True
        If Not Glob.frmAnalyse.Visible Then Glob.frmAnalyse.Show(Me)
    End Sub
    Private Sub GraphicalAnlToolStripMenuItemRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GraphicalAnlToolStripMenuItemRead.Click
        If Glob.frmAnalyse Is Nothing Then Glob.frmAnalyse = New FormAnalyse
        CType(Glob.frmAnalyse.optRead, RadioButton).Checked = True
        If Not Glob.frmAnalyse.Visible Then Glob.frmAnalyse.Show(Me)
    End Sub
    Private Sub GraphicalAnlToolStripMenuItemNotRel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GraphicalAnlToolStripMenuItemNotRel.Click
        If Glob.frmAnalyse Is Nothing Then Glob.frmAnalyse = New FormAnalyse
        CType(Glob.frmAnalyse.optNotRel, RadioButton).Checked = True
        If Not Glob.frmAnalyse.Visible Then Glob.frmAnalyse.Show(Me)
    End Sub
    Private Sub GraphicalAnlToolStripMenuItemUnread_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GraphicalAnlToolStripMenuItemUnread.Click
        If Glob.frmAnalyse Is Nothing Then Glob.frmAnalyse = New FormAnalyse
        CType(Glob.frmAnalyse.optUnread, RadioButton).Checked = True
        If Not Glob.frmAnalyse.Visible Then Glob.frmAnalyse.Show(Me)
    End Sub

    Private Sub TopIpcToolStripMenuItemAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopIpcToolStripMenuItemAll.Click
        ' The topIpc field is created lazily with this form as owner and is the object whose
        ' AddToSearch event is handled below (a Handles clause needs a WithEvents field).
        ' Glob.TopIpc is only filled when still empty, so if another instance was stored there
        ' first, the list requests go to that instance while events are only received from this
        ' form's own field.
        If topIpc Is Nothing Then topIpc = New TopIpcClasses.Itf(Me)
        If Glob.TopIpc Is Nothing Then Glob.TopIpc = topIpc
        ' A serverTabId of 0 means no search result is held on the server, so an error box is
        ' shown instead of asking for an analysis.
        If Glob.Search.serverTabId = 0 Then
            Dim db As New DialogBox
            db.ShowError("No valid SearchResult for Analyse")
        Else
            ' Called without an id list, so the analysis covers the whole server-side result; the
            ' other IPC handlers pass the selected, visible, read, not-relevant or unread member
            ' ids from the result list instead.
            Glob.TopIpc.createIpcLst(Glob.User, Glob.Search.serverTabId)
        End If
    End Sub
    Private Sub TopIpcToolStripMenuItemSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopIpcToolStripMenuItemSelected.Click
        If topIpc Is Nothing Then topIpc = New TopIpcClasses.Itf(Me)
        If Glob.TopIpc Is Nothing Then Glob.TopIpc = topIpc
        If Glob.Search.serverTabId = 0 Then
            Dim db As New DialogBox
            db.ShowError("No valid SearchResult for Analyse")
        Else
            ' GetSelMemIds limits the IPC list to the rows currently selected in the result list.
            Glob.TopIpc.createIpcLst(Glob.User, Glob.Search.serverTabId, Glob.ResultList.GetSelMemIds)
        End If
    End Sub
    Private Sub TopIpcToolStripMenuItemVisible_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopIpcToolStripMenuItemVisible.Click
        If topIpc Is Nothing Then topIpc = New TopIpcClasses.Itf(Me)
        If Glob.TopIpc Is Nothing Then Glob.TopIpc = topIpc
        If Glob.Search.serverTabId = 0 Then
            Dim db As New DialogBox
            db.ShowError("No valid SearchResult for Analyse")
        Else
            ' Uses the ids of members currently visible in the list, which depends on the active
            ' view filters.
            Glob.TopIpc.createIpcLst(Glob.User, Glob.Search.serverTabId, Glob.ResultList.GetVisibleMemIds)
        End If
    End Sub
    Private Sub TopIpcToolStripMenuItemRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopIpcToolStripMenuItemRead.Click
        If topIpc Is Nothing Then topIpc = New TopIpcClasses.Itf(Me)
        If Glob.TopIpc Is Nothing Then Glob.TopIpc = topIpc
        If Glob.Search.serverTabId = 0 Then
            Dim db As New DialogBox
            db.ShowError("No valid SearchResult for Analyse")
        Else
            Glob.TopIpc.createIpcLst(Glob.User, Glob.Search.serverTabId, Glob.ResultList.GetReadMemIds)
        End If
    End Sub
    Private Sub TopIpcToolStripMenuItemNotRel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopIpcToolStripMenuItemNotRel.Click
        If topIpc Is Nothing Then topIpc = New TopIpcClasses.Itf(Me)
        If Glob.TopIpc Is Nothing Then Glob.TopIpc = topIpc
        If Glob.Search.serverTabId = 0 Then
            Dim db As New DialogBox
            db.ShowError("No valid SearchResult for Analyse")
        Else
            Glob.TopIpc.createIpcLst(Glob.User, Glob.Search.serverTabId, Glob.ResultList.GetNotRelMemIds)
        End If
    End Sub
    Private Sub TopIpcToolStripMenuItemUnread_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopIpcToolStripMenuItemUnread.Click
        If topIpc Is Nothing Then topIpc = New TopIpcClasses.Itf(Me)
        If Glob.TopIpc Is Nothing Then Glob.TopIpc = topIpc
        If Glob.Search.serverTabId = 0 Then
            Dim db As New DialogBox
            db.ShowError("No valid SearchResult for Analyse")
        Else
            Glob.TopIpc.createIpcLst(Glob.User, Glob.Search.serverTabId, Glob.ResultList.GetUnReadMemIds)
        End If
    End Sub
    ''' <summary>
    ''' The CPC handlers reuse the same TopIpc object and the same lazy setup and zero check; they
    ''' differ only in calling createCpcLst.
    ''' </summary>
    Private Sub TopCpcToolStripMenuItemAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopCpcToolStripMenuItemAll.Click
        If topIpc Is Nothing Then topIpc = New TopIpcClasses.Itf(Me)
        If Glob.TopIpc Is Nothing Then Glob.TopIpc = topIpc
        If Glob.Search.serverTabId = 0 Then
            Dim db As New DialogBox
            db.ShowError("No valid SearchResult for Analyse")
        Else
            Glob.TopIpc.createCpcLst(Glob.User, Glob.Search.serverTabId)
        End If
    End Sub
    Private Sub TopCpcToolStripMenuItemSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopCpcToolStripMenuItemSelected.Click
        If topIpc Is Nothing Then topIpc = New TopIpcClasses.Itf(Me)
        If Glob.TopIpc Is Nothing Then Glob.TopIpc = topIpc

        If Glob.Search.serverTabId = 0 Then
            Dim db As New DialogBox
            db.ShowError("No valid SearchResult for Analyse")
        Else
            ' Same selected-member scope as the IPC variant, applied to the CPC list.
            Glob.TopIpc.createCpcLst(Glob.User, Glob.Search.serverTabId, Glob.ResultList.GetSelMemIds)
        End If
    End Sub
    Private Sub TopCpcToolStripMenuItemVisible_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopCpcToolStripMenuItemVisible.Click
        If topIpc Is Nothing Then topIpc = New TopIpcClasses.Itf(Me)
        If Glob.TopIpc Is Nothing Then Glob.TopIpc = topIpc

        If Glob.Search.serverTabId = 0 Then
            Dim db As New DialogBox
            db.ShowError("No valid SearchResult for Analyse")
        Else
            Glob.TopIpc.createCpcLst(Glob.User, Glob.Search.serverTabId, Glob.ResultList.GetVisibleMemIds)
        End If
    End Sub
    Private Sub TopCpcToolStripMenuItemRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopCpcToolStripMenuItemRead.Click
        If topIpc Is Nothing Then topIpc = New TopIpcClasses.Itf(Me)
        If Glob.TopIpc Is Nothing Then Glob.TopIpc = topIpc

        If Glob.Search.serverTabId = 0 Then
            Dim db As New DialogBox
            db.ShowError("No valid SearchResult for Analyse")
        Else
            Glob.TopIpc.createCpcLst(Glob.User, Glob.Search.serverTabId, Glob.ResultList.GetReadMemIds)
        End If
    End Sub
    Private Sub TopCpcToolStripMenuItemNotRel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopCpcToolStripMenuItemNotRel.Click
        If topIpc Is Nothing Then topIpc = New TopIpcClasses.Itf(Me)
        If Glob.TopIpc Is Nothing Then Glob.TopIpc = topIpc

        If Glob.Search.serverTabId = 0 Then
            Dim db As New DialogBox
            db.ShowError("No valid SearchResult for Analyse")
        Else
            Glob.TopIpc.createCpcLst(Glob.User, Glob.Search.serverTabId, Glob.ResultList.GetNotRelMemIds)
        End If
    End Sub
    Private Sub TopCpcToolStripMenuItemUnread_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopCpcToolStripMenuItemUnread.Click
        If topIpc Is Nothing Then topIpc = New TopIpcClasses.Itf(Me)
        If Glob.TopIpc Is Nothing Then Glob.TopIpc = topIpc

        If Glob.Search.serverTabId = 0 Then
            Dim db As New DialogBox
            db.ShowError("No valid SearchResult for Analyse")
        Else
            Glob.TopIpc.createCpcLst(Glob.User, Glob.Search.serverTabId, Glob.ResultList.GetUnReadMemIds)
        End If
    End Sub
    Private Sub TopAppToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopAppToolStripMenuItem.Click
        ' The applicant analysis follows the same pattern with its own lazily created field and
        ' Glob slot, but offers only the whole-result scope.
        If topApp Is Nothing Then topApp = New TopApplicants.Itf(Me)
        If Glob.TopApp Is Nothing Then Glob.TopApp = topApp
        If Glob.Search.serverTabId = 0 Then
            Dim db As New DialogBox
            db.ShowError("No valid SearchResult for Analyse")
        Else
            Glob.TopApp.start(Glob.User, Glob.Search.serverTabId)
        End If
    End Sub
    ''' <summary>
    ''' Runs when the top IPC helper raises AddToSearch: the search dialog is opened first if hidden
    ''' so SearchObject is on screen, then the chosen class ids and the five check flags are passed
    ''' on unchanged.
    ''' </summary>
    Private Sub topIpcAddToSearch(ByVal ipclst() As Long, ByVal eclaChk As Boolean, ByVal cpcChk As Boolean, ByVal icoChk As Boolean, ByVal ipcChk As Boolean, ByVal smrtChk As Boolean) Handles topIpc.AddToSearch
        If Not Glob.Search.Visible Then Glob.Search.OpenSearchDialog(False, Nothing, False)
        Glob.Search.SearchObject.AddIPCSearch(ipclst, eclaChk, cpcChk, icoChk, ipcChk, smrtChk)
    End Sub
#End Region
    ''' <summary>
    ''' One handler serves every checkable item under the Options menu; the item is recognised by
    ''' reference, and items not listed here are ignored.
    ''' </summary>
    Private Sub OptionsToolStripMenuItems_CheckClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles OptionsToolStripMenuItem.CheckClicked
        If sender Is LngDEToolStripMenuItem Then
            Glob.Options.Language = "DE"
        ElseIf sender Is LngENToolStripMenuItem Then
            Glob.Options.Language = "EN"
        ElseIf sender Is AutomaticLoginToolStripMenuItem Then
            ' The stored autoLogin option is flipped from its own current value rather than copied
            ' from the menu item's check state.
            If Not Glob.Options.OptionBool("autoLogin") Then
                Glob.Options.OptionBool("autoLogin") = True
            Else
                Glob.Options.OptionBool("autoLogin") = False
            End If
        ElseIf sender Is PatSelEnabledToolStripMenuItem Then
            ' Patent selection, unlike autoLogin, follows the item's Checked value directly.
            SetPatentSelectionEnabled(DirectCast(sender, ToolStripMenuItem).Checked)
        End If
    End Sub
    Private Sub SetToTopToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetToTopToolStripMenuItem.Click
        ' The dialog is modal; the result list is redrawn only when it reports isOk, and it is
        ' disposed explicitly because forms shown with ShowDialog are not disposed when closed.
        Dim frml As New FormSetToTop
        frml.ShowDialog()
        If frml.isOk Then
            Glob.ResultList.ReShowList()
        End If
        frml.Dispose()
    End Sub
    Private Sub btnDropDownView_CheckClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)
        ViewButtonChecked(sender)
    End Sub
    Private Sub Filter_CheckClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles btnFilter.CheckClicked, FilterToolStripMenuItem.CheckClicked
        ViewButtonChecked(sender)
    End Sub
    Private Sub EditHLToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditHLToolStripMenuItem.Click
        Glob.Search.ShowHighlightingMenu()
    End Sub
    Private Sub ViewToolStripMenuItem_CheckClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ViewToolStripMenuItem.CheckClicked
        ' Column items are named with numeric strings, so the name of the clicked item is both its
        ' lookup key and, after Convert.ToInt32, the column id. Any other item under the View menu
        ' falls through to ViewButtonChecked.
        If ColumnsToolStripMenuItem.DropDownItems.ContainsKey(sender.Name) Then
            ' First Dropdownlist always a column
            Dim value As Integer = Convert.ToInt32(sender.Name)
            Dim cOptionList As New ServerOptionList(Glob.Server.Options, "ColumnVisibleList")
            ' The check state is stored as 1 or 0 under the column id in the server option list
            ' named ColumnVisibleList, after the result list column has already been shown or
            ' hidden.
            Dim columnVisible As Integer = 0
            Glob.ResultList.SetColumnVisible(value, sender.checked)
            If sender.checked Then columnVisible = 1

            cOptionList.AddOption(value, columnVisible)
            ' For column id 100004 the image view option of the result list is added or removed
            ' along with the column, so the two stay in step.
            If value = 100004 Then
                If sender.Checked Then Glob.ResultList.AddResultListViewOption(SipResultList.ResultListViewOptions.image) Else Glob.ResultList.RemResultListViewOption(SipResultList.ResultListViewOptions.image)
            End If
            ' The family table is refreshed after every column change, without the refresh flag it
            ' would get from a True argument.
            Glob.SipPatView.UpdateFamilyTable(False)

        Else ' may be filled with sub options, not only views
            ViewButtonChecked(sender)
        End If
    End Sub
    Private Sub ViewButtonChecked(ByVal sender As Object)
        ' noViewCheckClick is raised while code changes check states itself, so handlers fired by
        ' those changes return here without acting again.
        If Not noViewCheckClick Then
            ' Objects can be selected in either menu, so compare opposite object if necessary
            Dim lOpt As SipResultList.ResultListViewOptions = 0
            ' Toolbar buttons and menu items for the same view are tested together, because the
            ' same option can be switched from either place.
            If sender Is optShowImage Or sender Is ImageToolStripMenuItem Then
                lOpt = SipResultList.ResultListViewOptions.image
            ElseIf sender Is optShowClipping Or sender Is ClippingToolStripMenuItem Then
                lOpt = SipResultList.ResultListViewOptions.clipping
            ElseIf sender Is FamCmtToolStripMenuItem Then
                lOpt = SipResultList.ResultListViewOptions.famcmt
            ElseIf sender Is optShowAbstract Or sender Is AbstractToolStripMenuItem Then
                lOpt = SipResultList.ResultListViewOptions.abstract
            ElseIf sender Is ShowOldStatToolStripMenuItem Then
                lOpt = SipResultList.ResultListViewOptions.showOld
                ' Each status view option also switches the filter on with updateList False; the
                ' list itself is changed by the add or remove call below.
                SetFilterEnabled(True, False)
            ElseIf sender Is ShowUpdStatToolStripMenuItem Then
                lOpt = SipResultList.ResultListViewOptions.showUpd
                SetFilterEnabled(True, False)
            ElseIf sender Is ShowNewStatToolStripMenuItem Then
                lOpt = SipResultList.ResultListViewOptions.showNew
                SetFilterEnabled(True, False)
            ElseIf sender Is ShowReadStatToolStripMenuItem Or sender Is btnShowRead Then
                lOpt = SipResultList.ResultListViewOptions.showRead
                SetFilterEnabled(True, False)
            ElseIf sender Is ShowUnReadStatToolStripMenuItem Or sender Is btnShowUnRead Then
                lOpt = SipResultList.ResultListViewOptions.showUnRead
                SetFilterEnabled(True, False)
            ElseIf sender Is ShowNotRelStatToolStripMenuItem Or sender Is btnShowNotRel Then
                lOpt = SipResultList.ResultListViewOptions.showNotRel
                SetFilterEnabled(True, False)
            ElseIf sender Is optOnePerFam Or sender Is OnePerFamToolStripMenuItem Then
                Glob.ResultList.SetOnePerFam(sender.Checked)
            ElseIf sender Is HighlightingToolStripMenuItem Then
                SetHighlightingEnabled(sender.Checked)
            End If

            ' Example: checking ShowReadStatToolStripMenuItem sets lOpt to showRead, turns the
            ' filter on and adds showRead; unchecking it removes showRead but leaves the filter
            ' on.
            If lOpt > 0 Then
                If sender.Checked Then
                    Glob.ResultList.AddResultListViewOption(lOpt)
                Else
                    Glob.ResultList.RemResultListViewOption(lOpt)
                End If
            End If
            ' Runs for every sender, so the check marks in both menus and the toolbar are brought
            ' back in line after any change.
            SetViewChecks()
        End If
    End Sub

    Public Sub SetHighlightingEnabled(ByVal isEnabled As Boolean)
        ' The guard keeps ViewButtonChecked and the filter handler quiet while the menu check is
        ' set from code. The option is stored before the full-text view is redrawn, then the
        ' result list is updated.
        noViewCheckClick = True
        HighlightingToolStripMenuItem.Checked = isEnabled
        Glob.Options.MarkSearchWords = isEnabled
        Glob.SipPatView.UpdateFullText()
        Glob.ResultList.SetHighlightingEnabled(isEnabled)
        noViewCheckClick = False
    End Sub

    Private Sub btnFilterOnOff_CheckedChanged(ByVal newCheckState As Boolean) Handles btnFilter.CheckedChanged
        ' Changes made while the guard is up pass updateList False, so the list is not reloaded
        ' for programmatic check changes.
        SetFilterEnabled(newCheckState, Not noViewCheckClick)
    End Sub

    Public Sub SetFilterEnabled(ByVal isEnabled As Boolean, ByVal updateList As Boolean)
        ' Calls made before the form has finished initialising are ignored, so neither the button
        ' nor the result list filter changes then.
        If initDone Then
            btnFilter.SetChecked(isEnabled, False)
            Glob.ResultList.SetFilterEnabled(isEnabled, updateList)
        End If
    End Sub

    ''' <summary>
    ''' The test item opens the start page on a double click as well as on a single click through
    ''' the handler below.
    ''' </summary>
    Private Sub TestStartPageToolStripMenuItem_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TestStartPageToolStripMenuItem.DoubleClick
        StartPageMenuClick()
    End Sub
    Private Sub StartPageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartPageToolStripMenuItem.Click, TestStartPageToolStripMenuItem.Click
        StartPageMenuClick()
    End Sub

    Private Sub StartPageMenuClick()
        ShowMainView(True)
    End Sub

    Private Sub ShowMainView(ByVal isStartPage As Boolean)
        ' Control changes must run on the UI thread; from another thread the call is sent through
        ' Invoke, which waits for it to finish, and re-enters this method on the UI thread.
        If pnlMainView.InvokeRequired Then
            pnlMainView.Invoke(New OneParameterHandler(AddressOf ShowMainView), isStartPage)
        Else
            INVOKE_ShowMainView(isStartPage)
        End If
    End Sub

    Private Sub INVOKE_ShowMainView(ByVal isStartPage As Boolean)
        If isStartPage Then
            ' The view not in use is removed from the panel before the other is added;
            ' SetChildIndex 0 puts the added control at the front of the panel's z-order.
            pnlMainView.Controls.Remove(ctrlDwnldLst)
            pnlMainView.Controls.Add(Glob.StartPage)
            pnlMainView.Controls.SetChildIndex(Glob.StartPage, 0)
            Glob.StartPage.Show()
        Else
            pnlMainView.Controls.Remove(Glob.StartPage)
            pnlMainView.Controls.Add(ctrlDwnldLst)
            pnlMainView.Controls.SetChildIndex(ctrlDwnldLst, 0)
            ' The start page is hidden as well as removed, and the list is made visible
            ' explicitly, in case it was hidden earlier.
            ctrlDwnldLst.Visible = True
            Glob.StartPage.Visible = False
        End If
    End Sub

    Private Sub ctrlDwnldLst_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ctrlDwnldLst.CellClick
        ' RowIndex -1 is the header row, so header clicks and clicks outside the document number
        ' column are ignored.
        If e.RowIndex > -1 AndAlso e.ColumnIndex = ctrlDwnldLst.Columns.Item("colDocNo").Index Then
            Dim txC As SipDropDownCell = DirectCast(ctrlDwnldLst.Rows.ItemByIndex(e.RowIndex).Cells(e.ColumnIndex), SipDropDownCell)
            ' Clicks on the cell's small arrow area are left to the drop-down, so only clicks on
            ' the rest of the cell open the patent preview.
            If Not txC.MouseOnSmallArrowRect Then
                Glob.Search.ShowPatentPreView()
            End If
        End If
    End Sub


    Private Sub ctrlDwnldLst_SubTextDoubleClick(ByVal row As SipViewRow, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ctrlDwnldLst.SubTextDoubleClick
        ' A double click on a row's sub text opens the same preview as a click on the document
        ' number cell.
        Glob.Search.ShowPatentPreView()
    End Sub

End Class
