' Builds the main window's menu bar and toolbar drop-downs according to the licence flags
' (standard, portable, professional, premium) and whether the user has a tree id. It also provides
' helpers that enable or disable the window together with its child forms. InitToolsStrip fills
' mnuMain and each drop-down, then calls SetOpenFileToolStripOptions for the Close entry and
' SetPatentSelectionEnabled for the patent list. SetFormEnabled switches the menus, the meMayClose
' flag, every form from GetFormList and the result list's scroll bars. Menu and scroll-bar changes
' are marshalled to the owning thread through Invoke. SetViewChecks copies result-list view
' options into menu ticks while noViewCheckClick is raised, and SetLicenseSettings overrides
' option defaults for every licence other than non-portable professional or premium.
#Region "Imports"
Imports SipSimpleSearch

Imports System.Runtime.InteropServices
Imports System.IO

Imports MeGlob = DownloadArea.MeGlob
Imports SipResultList.ResultListViewOptions

Imports IxsaLix
Imports IxsaLix.Controls
Imports IxsaLix.Forms
Imports IxsaLix.Handlers


#End Region


Partial Public Class FormMainOverView : Inherits SipSimpleForm

#Region "form init"

    ''' <summary>
    ''' The standard and portable flags are read once into locals, but later blocks read
    ''' LicenceInfo.LicenceInfo.IsStandard, IsPremium and IsProfessional directly, so a new licence
    ''' test can use either form.
    ''' </summary>
    Private Sub InitToolsStrip()
        Dim isStandard As Boolean = LicenceInfo.LicenceInfo.IsStandard
        Dim isPortable As Boolean = LicenceInfo.LicenceInfo.IsPortable

        ' The top-level buttons are cleared and rebuilt from scratch, and the order of the adds
        ' sets their order in mnuMain, so insert a new button next to its intended neighbours.
        Me.mnuMain.Controls.Clear()
        Me.mnuMain.Controls.Add(HelpToolStripMenuItem)
        Me.mnuMain.Controls.Add(AnalyseToolStripMenuItem)
        Me.mnuMain.Controls.Add(OptionsToolStripMenuItem)
        Me.mnuMain.Controls.Add(ResultToolStripMenuItem)
        Me.mnuMain.Controls.Add(FindToolStripMenuItem)
        Me.mnuMain.Controls.Add(ViewToolStripMenuItem)
        Me.mnuMain.Controls.Add(EditToolStripMenuItem)
        ' The Segment button joins only for a user with TreeId above zero or for a portable
        ' licence; the same test recurs for the segment items and the segment toolbar buttons
        ' further down.
        If Glob.User.TreeId > 0 Or isPortable Then
            Me.mnuMain.Controls.Add(SegmentToolStripMenuItem)
        End If
        Me.mnuMain.Controls.Add(FileToolStripMenuItem)
        Me.mnuMain.Controls.Add(TestStartPageToolStripMenuItem)

        ' Unlike Find, View, Result and Edit, the File, Segment, Options, filter and Analyse
        ' drop-downs are not cleared first. This method therefore expects to run once per form, or
        ' entries would repeat. The portable database file is opened and closed here.
        If isPortable Then CType(Me.FileToolStripMenuItem, SipDropDownButton).Items.AddRange(New ToolStripItem() {Me.OpenFileToolStripMenuItem, Me.CloseFileToolStripMenuItem, New ToolStripSeparator()})
        ' After the optional portable Open/Close entries, every licence gets Export, a separator
        ' and Exit. SetOpenFileToolStripOptions then labels the Close entry, and it runs even when
        ' that entry was not added.
        CType(Me.FileToolStripMenuItem, SipDropDownButton).Items.Add(Me.ExportToolStripMenuItem)
        CType(Me.FileToolStripMenuItem, SipDropDownButton).Items.Add(New ToolStripSeparator())
        CType(Me.FileToolStripMenuItem, SipDropDownButton).Items.Add(Me.ExitToolStripMenuItem)
        Call SetOpenFileToolStripOptions()

        ' Find is cleared and always receives the same four entries, whatever the licence.
        CType(Me.FindToolStripMenuItem, SipDropDownButton).Items.Clear()
        CType(Me.FindToolStripMenuItem, SipDropDownButton).Items.Add(Me.SearchToolStripMenuItem)
        CType(Me.FindToolStripMenuItem, SipDropDownButton).Items.Add(Me.ManageSearchToolStripMenuItem)
        CType(Me.FindToolStripMenuItem, SipDropDownButton).Items.Add(Me.PatentNumberToolStripMenuItem)
        CType(Me.FindToolStripMenuItem, SipDropDownButton).Items.Add(Me.CitationsToolStripMenuItem)

        ' View is cleared and laid out as five display toggles, a separator, the one-per-family
        ' toggle, a separator and Columns.
        CType(Me.ViewToolStripMenuItem, SipDropDownButton).Items.Clear()
        CType(Me.ViewToolStripMenuItem, SipDropDownButton).Items.Add(Me.ImageToolStripMenuItem)
        CType(Me.ViewToolStripMenuItem, SipDropDownButton).Items.Add(Me.AbstractToolStripMenuItem)
        CType(Me.ViewToolStripMenuItem, SipDropDownButton).Items.Add(Me.ClippingToolStripMenuItem)
        CType(Me.ViewToolStripMenuItem, SipDropDownButton).Items.Add(Me.FamCmtToolStripMenuItem)
        CType(Me.ViewToolStripMenuItem, SipDropDownButton).Items.Add(Me.HighlightingToolStripMenuItem)

        CType(Me.ViewToolStripMenuItem, SipDropDownButton).Items.Add(New ToolStripSeparator)
        CType(Me.ViewToolStripMenuItem, SipDropDownButton).Items.Add(Me.OnePerFamToolStripMenuItem)

        CType(Me.ViewToolStripMenuItem, SipDropDownButton).Items.Add(New ToolStripSeparator)
        CType(Me.ViewToolStripMenuItem, SipDropDownButton).Items.Add(Me.ColumnsToolStripMenuItem)

        ' Several items registered here with checkbox style sit in the Segment or Options
        ' drop-downs instead. The Options block later registers PatToolStripMenuItem,
        ' SearchHistoryToolStripMenuItem and EditHLToolStripMenuItem again, with SubMenu style, on
        ' its own drop-down.
        CType(Me.ViewToolStripMenuItem, SipDropDownButton). _
          SpecificItemCheckStyle.Add(Me.PublicSegmentsToolStripMenuItem1, SipContextMenu.CheckType.CheckBox)
        CType(Me.ViewToolStripMenuItem, SipDropDownButton). _
          SpecificItemCheckStyle.Add(Me.PublicSegmentsToolStripMenuItem, SipContextMenu.CheckType.CheckBox)
        CType(Me.ViewToolStripMenuItem, SipDropDownButton). _
          SpecificItemCheckStyle.Add(Me.SearchHistoryToolStripMenuItem, SipContextMenu.CheckType.CheckBox)
        CType(Me.ViewToolStripMenuItem, SipDropDownButton). _
          SpecificItemCheckStyle.Add(Me.PatToolStripMenuItem, SipContextMenu.CheckType.CheckBox)
        CType(Me.ViewToolStripMenuItem, SipDropDownButton). _
          SpecificItemCheckStyle.Add(Me.ColumnsToolStripMenuItem, SipContextMenu.CheckType.CheckBox)
        CType(Me.ViewToolStripMenuItem, SipDropDownButton). _
          SpecificItemCheckStyle.Add(Me.EditHLToolStripMenuItem, SipContextMenu.CheckType.CheckBox)

        ' If the tree test fails, the Segment button is hidden here, even though it was never
        ' added to mnuMain in that case.
        If Glob.User.TreeId > 0 Or isPortable Then
            CType(Me.SegmentToolStripMenuItem, SipDropDownButton).Items.Add(Me.PublicSegmentsToolStripMenuItem)
            CType(Me.SegmentToolStripMenuItem, SipDropDownButton).Items.Add(Me.PublicSegmentsToolStripMenuItem1)
        Else
            Me.SegmentToolStripMenuItem.Visible = False
        End If

        ' Result is cleared, then filled by licence. A standard, non-portable user gets Download,
        ' Next, a separator and SetLclFilter. A portable professional user gets Next, a separator,
        ' ResultSet and then SortOrder from the later block.
        CType(Me.ResultToolStripMenuItem, SipDropDownButton).Items.Clear()
        If Not isPortable Then
            CType(Me.ResultToolStripMenuItem, SipDropDownButton).Items.Add(Me.DownloadToolStripMenuItem)
        End If
        CType(Me.ResultToolStripMenuItem, SipDropDownButton).Items.Add(Me.NextToolStripMenuItem)
        CType(Me.ResultToolStripMenuItem, SipDropDownButton).Items.Add(New ToolStripSeparator())
        If Not isPortable Then
            CType(Me.ResultToolStripMenuItem, SipDropDownButton).Items.Add(Me.SetLclFilterToolStripMenuItem)
        End If
        If Not isStandard Then
            CType(Me.ResultToolStripMenuItem, SipDropDownButton).Items.Add(Me.ResultSetToolStripMenuItem)
        End If

        CType(Me.EditToolStripMenuItem, SipDropDownButton).Items.Clear()
        If Not isPortable Then
            CType(Me.EditToolStripMenuItem, SipDropDownButton).Items.Add(Me.SelectToolStripMenuItem)
            CType(Me.EditToolStripMenuItem, SipDropDownButton).Items.Add(Me.DeselToolStripMenuItem)
        End If
        CType(Me.EditToolStripMenuItem, SipDropDownButton).Items.Add(Me.SetUnReadToolStripMenuItem)
        CType(Me.EditToolStripMenuItem, SipDropDownButton).Items.Add(Me.SetReadToolStripMenuItem)
        CType(Me.EditToolStripMenuItem, SipDropDownButton).Items.Add(Me.SetNotRelToolStripMenuItem)
        CType(Me.EditToolStripMenuItem, SipDropDownButton).Items.Add(New ToolStripSeparator())
        CType(Me.EditToolStripMenuItem, SipDropDownButton).Items.Add(CopyMarkedToolStripMenuItem)


        ' CheckBox is the drop-down's default check style, and the SpecificItemCheckStyle entries
        ' below override it per item. AutomaticLogin's tick comes from the stored "autoLogin"
        ' option.
        CType(Me.OptionsToolStripMenuItem, SipDropDownButton).CheckStyle = SipContextMenu.CheckType.CheckBox
        Me.AutomaticLoginToolStripMenuItem.Checked = Glob.Options.OptionBool("autoLogin")
        ' Portable options go at the head of the Options list, followed by a separator.
        If isPortable Then
            CType(Me.OptionsToolStripMenuItem, SipDropDownButton).Items.Add(Me.PortOptToolStripMenuItem)
            CType(Me.OptionsToolStripMenuItem, SipDropDownButton).Items.Add(New ToolStripSeparator())
        End If
        CType(Me.OptionsToolStripMenuItem, SipDropDownButton).Items.Add(Me.PatToolStripMenuItem)
        CType(Me.OptionsToolStripMenuItem, SipDropDownButton).Items.Add(Me.SetToTopToolStripMenuItem)
        CType(Me.OptionsToolStripMenuItem, SipDropDownButton).Items.Add(Me.SearchHistoryToolStripMenuItem)

        CType(Me.OptionsToolStripMenuItem, SipDropDownButton).Items.Add(Me.EditHLToolStripMenuItem)
        CType(Me.OptionsToolStripMenuItem, SipDropDownButton).Items.Add(Me.StartPageToolStripMenuItem)
        CType(Me.OptionsToolStripMenuItem, SipDropDownButton).Items.AddRange(New ToolStripItem() {Me.LanguageToolStripMenuItem, Me.AutomaticLoginToolStripMenuItem})
        ' SortOrder is added to the Result drop-down, not to Options, yet its check style is
        ' registered on the Options drop-down below.
        If Not (LicenceInfo.LicenceInfo.IsStandard) Then

            CType(Me.ResultToolStripMenuItem, SipDropDownButton).Items.Add(Me.SortOrderToolStripMenuItem)

        End If

        ' Only premium licences get the separator and the ProcessOwnTextKeyWords entry.
        If LicenceInfo.LicenceInfo.IsPremium Then
            CType(Me.OptionsToolStripMenuItem, SipDropDownButton).Items.Add(New ToolStripSeparator)
            CType(Me.OptionsToolStripMenuItem, SipDropDownButton).Items.Add(Me.ProcessOwnTextKeyWordsToolStripMenuItem)
        End If
        ' Non-portable users always get PatSelEnabled. The AppCls and ApplClass entries also
        ' require a licence that is not standard.
        If Not (isPortable) Then
            If Not (isStandard) Then
                CType(Me.OptionsToolStripMenuItem, SipDropDownButton).Items.Add(Me.AppClsToolStripMenuItem)
                CType(Me.OptionsToolStripMenuItem, SipDropDownButton).Items.Add(Me.ApplClassToolStripMenuItem)
            End If
            CType(Me.OptionsToolStripMenuItem, SipDropDownButton).Items.Add(Me.PatSelEnabledToolStripMenuItem)
        End If
        ' Styles are registered for every item whether or not the licence branches above added it,
        ' so the style map is the same for all licences.
        CType(Me.OptionsToolStripMenuItem, SipDropDownButton).SpecificItemCheckStyle.Add(Me.StartPageToolStripMenuItem, SipContextMenu.CheckType.SubMenu)
        CType(Me.OptionsToolStripMenuItem, SipDropDownButton).SpecificItemCheckStyle.Add(Me.AutomaticLoginToolStripMenuItem, SipContextMenu.CheckType.CheckBox)
        CType(Me.OptionsToolStripMenuItem, SipDropDownButton).SpecificItemCheckStyle.Add(Me.PatSelEnabledToolStripMenuItem, SipContextMenu.CheckType.CheckBox)
        CType(Me.OptionsToolStripMenuItem, SipDropDownButton).SpecificItemCheckStyle.Add(Me.LanguageToolStripMenuItem, SipContextMenu.CheckType.SubMenu)
        ' The languages are one choice: a tick on one clears the other.
        CType(Me.OptionsToolStripMenuItem, SipDropDownButton).SpecificItemCheckStyle.Add(Me.LngDEToolStripMenuItem, SipContextMenu.CheckType.RadioButton)
        CType(Me.OptionsToolStripMenuItem, SipDropDownButton).SpecificItemCheckStyle.Add(Me.LngENToolStripMenuItem, SipContextMenu.CheckType.RadioButton)
        CType(Me.OptionsToolStripMenuItem, SipDropDownButton).SpecificItemCheckStyle.Add(Me.SetToTopToolStripMenuItem, SipContextMenu.CheckType.SubMenu)
        CType(Me.OptionsToolStripMenuItem, SipDropDownButton).SpecificItemCheckStyle.Add(Me.PatToolStripMenuItem, SipContextMenu.CheckType.SubMenu)
        CType(Me.OptionsToolStripMenuItem, SipDropDownButton).SpecificItemCheckStyle.Add(Me.EditHLToolStripMenuItem, SipContextMenu.CheckType.SubMenu)
        CType(Me.OptionsToolStripMenuItem, SipDropDownButton).SpecificItemCheckStyle.Add(Me.SearchHistoryToolStripMenuItem, SipContextMenu.CheckType.SubMenu)
        CType(Me.OptionsToolStripMenuItem, SipDropDownButton).SpecificItemCheckStyle.Add(Me.AppClsToolStripMenuItem, SipContextMenu.CheckType.SubMenu)
        CType(Me.OptionsToolStripMenuItem, SipDropDownButton).SpecificItemCheckStyle.Add(Me.PortOptToolStripMenuItem, SipContextMenu.CheckType.SubMenu)
        CType(Me.OptionsToolStripMenuItem, SipDropDownButton).SpecificItemCheckStyle.Add(Me.SortOrderToolStripMenuItem, SipContextMenu.CheckType.SubMenu)
        CType(Me.OptionsToolStripMenuItem, SipDropDownButton).SpecificItemCheckStyle.Add(Me.ProcessOwnTextKeyWordsToolStripMenuItem, SipContextMenu.CheckType.SubMenu)
        CType(Me.OptionsToolStripMenuItem, SipDropDownButton).SpecificItemCheckStyle.Add(Me.ApplClassToolStripMenuItem, SipContextMenu.CheckType.SubMenu)

        ' The two language entries become the Language submenu's children; they are added without
        ' clearing, like the other uncleared drop-downs.
        CType(Me.LanguageToolStripMenuItem, ToolStripDropDownItem). _
          DropDownItems.Add(Me.LngDEToolStripMenuItem)
        CType(Me.LanguageToolStripMenuItem, ToolStripDropDownItem). _
          DropDownItems.Add(Me.LngENToolStripMenuItem)

        ' The stored language is lower-cased and trimmed, so " DE " ticks German. Any other value,
        ' including an empty one, ticks English.
        If Glob.Options.Language.ToLower.Trim.Equals("de") Then
            Me.LngDEToolStripMenuItem.Checked = True
        Else
            Me.LngENToolStripMenuItem.Checked = True

        End If

        ' Standard licences hide the patent selection menu entry, its toolbar button and
        ' SipToolStripButtonControl4.
        If LicenceInfo.LicenceInfo.IsStandard Then
            Me.PatentSelectionToolStripMenuItem.Visible = False
            Me.btnPatentSelection.Visible = False
            Me.SipToolStripButtonControl4.Visible = False
        End If

        ' The new, updated and old status filters exist only outside portable mode, while the
        ' unread, read and not-relevant filters are always added.
        If Not (isPortable) Then
            CType(Me.btnFilter, SipDropDownButton).Items.Add(Me.ShowNewStatToolStripMenuItem)
            CType(Me.btnFilter, SipDropDownButton).Items.Add(Me.ShowUpdStatToolStripMenuItem)
            CType(Me.btnFilter, SipDropDownButton).Items.Add(Me.ShowOldStatToolStripMenuItem)
            CType(Me.btnFilter, SipDropDownButton).Items.Add(New ToolStripSeparator())
        End If
        CType(Me.btnFilter, SipDropDownButton).Items.Add(Me.btnShowUnRead)
        CType(Me.btnFilter, SipDropDownButton).Items.Add(Me.btnShowRead)
        CType(Me.btnFilter, SipDropDownButton).Items.Add(Me.btnShowNotRel)

        ' Play is cleared and gets its four fixed entries in this order.
        CType(Me.btnPlay, SipDropDownButton).Items.Clear()
        CType(Me.btnPlay, SipDropDownButton).Items.AddRange( _
            New ToolStripItem() {Me.btnPlay3, Me.btnPlay5, Me.btnPlay7, Me.btnPlay9})

        ' Outside portable mode, Select is rebuilt with three entries; portable users have the
        ' button hidden instead.
        If Not (isPortable) Then
            CType(Me.btnSelect, SipDropDownButton).Items.Clear()
            CType(Me.btnSelect, SipDropDownButton).Items.AddRange( _
                New ToolStripItem() {Me.btnSelectNew, Me.btnSelectUpdated, Me.btnSelectMarked})
        Else
            Me.btnSelect.Visible = False
        End If

        ' SearchMore is cleared and gets four fixed entries, with btnNextComplete last.
        CType(Me.btnSearchMore, SipDropDownButton).Items.Clear()
        CType(Me.btnSearchMore, SipDropDownButton).Items.AddRange( _
          New ToolStripItem() {Me.btn50, Me.btn500, Me.btn5000, Me.btnNextComplete})

        ' These three toolbar items are hidden for every licence.
        Me.SipToolStripButtonControl5.Visible = False
        Me.btnBack.Visible = False
        Me.btnForward.Visible = False

        ' Portable mode hides download and patent selection from the toolbar. Two of these items
        ' are also hidden by the standard-licence block, and hiding twice has no further effect.
        If isPortable Then
            Me.btnDownload.Visible = False
            Me.btnPatentSelection.Visible = False
            Me.SipToolStripButtonControl4.Visible = False
            Me.SipToolStripButtonControl7.Visible = False
        End If

        ' The gradient background is attached to tMnuMain and kept in the toolStripBackGround
        ' field.
        Me.toolStripBackGround = New SipControlBackGround(Me.tMnuMain, SipControlBackGround.SipControlGradientSyle.GradientRectangle)


        'PAT selection must be visible also for first access
        Me.PatSelEnabledToolStripMenuItem.Checked = Glob.Options.PatentListEnabled
        ' The value shown is whatever Glob.Options holds at this moment. SetLicenseSettings forces
        ' PatentListEnabled to False outside its isUsbUser group, so the order of the two calls
        ' decides what those users see.
        Me.SetPatentSelectionEnabled(Glob.Options.PatentListEnabled)

        'OnlyUserWithTree = anyUSer and all Portable Users
        Dim OnlyUserWithTree As Boolean = Glob.User.TreeId > 0 Or isPortable
        ' The segment assign and select buttons, and their companion control, follow the same
        ' tree-or-portable rule as the Segment menu.
        Me.btnSgtAssign.Visible = OnlyUserWithTree
        Me.btnSgtSel.Visible = OnlyUserWithTree
        Me.SipToolStripButtonControl9.Visible = OnlyUserWithTree

        ' Analyse is shown to professional and premium licences with the IPC and CPC entries.
        ' Premium adds TopApp, a separator and GraphicalAnl, and all other licences hide the
        ' button.
        If (LicenceInfo.LicenceInfo.IsProfessional Or LicenceInfo.LicenceInfo.IsPremium) Then
            Me.AnalyseToolStripMenuItem.Visible = True

            CType(Me.AnalyseToolStripMenuItem, SipDropDownButton).Items.Add(Me.TopIpcToolStripMenuItem)
            CType(Me.AnalyseToolStripMenuItem, SipDropDownButton).Items.Add(Me.TopCpcToolStripMenuItem)
            If LicenceInfo.LicenceInfo.IsPremium Then

                CType(Me.AnalyseToolStripMenuItem, SipDropDownButton).Items.Add(Me.TopAppToolStripMenuItem)
                CType(Me.AnalyseToolStripMenuItem, SipDropDownButton).Items.Add(New ToolStripSeparator())
                CType(Me.AnalyseToolStripMenuItem, SipDropDownButton).Items.Add(Me.GraphicalAnlToolStripMenuItem)

            End If
        Else
            Me.AnalyseToolStripMenuItem.Visible = False
        End If
    End Sub

    'Should fill the array with all form which should be hide when this above form is changing
    'This is doing for example thru a click in the menu
    Private Function GetFormList() As SipSimpleForm()
        ' A new array of the five forms held in Glob is built on every call. Callers call members
        ' on each entry, so every entry must be set.
        Dim forms() As SipSimpleForm = New SipSimpleForm() {
                      Glob.FormResSet,
                      Glob.FormSearchHistory,
                      Glob.FormSearchTree,
                      Glob.FormSearchWord,
                      Glob.SipPatView.Form
                      }

        Return forms
    End Function

    ''' <summary>
    ''' Each listed form is hidden, and then the search dialog is closed through Glob.Search.
    ''' </summary>
    Private Sub HideChildForms()
        Dim forms() = GetFormList()

        For Each form As SipSimpleForm In forms
            form.Hide()
        Next
        Glob.Search.CloseSearchDialog()
    End Sub

    ''' <summary>
    ''' Menus and the close flag change first, then each child form, then the result list's scroll
    ''' bars. When enabling, every listed form is shown again with this window as owner, even one
    ''' that was hidden before. When disabling, only forms overlapping this window are hidden, and
    ''' the others stay visible but disabled.
    ''' </summary>
    Private Sub SetFormEnabled(ByVal isEnabled As Boolean)
        Dim forms() = GetFormList()

        Call SetMenuEnabled(isEnabled)
        Call SetCloseEnabled(isEnabled)

        For Each form As SipSimpleForm In forms
            form.SetEnabled(isEnabled)
            If isEnabled Then
                form.ShowForm(Me, False)
            Else
                'If be drawn on me
                If Me.IsFormOnMe(form) Then
                    form.Hide()
                End If
            End If

        Next
        If isEnabled Then
            Call SetResultListEnabled(ScrollBars.Both)
        Else
            Call SetResultListEnabled(ScrollBars.None)
        End If
    End Sub

    ''' <summary>
    ''' Only the child's top-left corner is tested, inclusively. With Left 100 and Width 800 here, a
    ''' child whose Left lies between 100 and 900 and whose Top lies within the matching vertical
    ''' range counts. A child starting at Left 50 does not count, however far it extends. Hidden
    ''' forms always give False.
    ''' </summary>
    Private Function IsFormOnMe(ByRef inForm As SipSimpleForm) As Boolean
        Dim result As Boolean = False

        If inForm.Visible Then
            If inForm.Left >= Me.Left And inForm.Left <= Me.Left + Me.Width Then
                If inForm.Top >= Me.Top And inForm.Top <= Me.Top + Me.Height Then
                    result = True
                End If
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Control.Invoke runs the setter on the result list's owning thread and blocks until it
    ''' finishes. The ScrollBars value travels boxed in the object array.
    ''' </summary>
    Private Sub SetResultListEnabled(ByVal s As ScrollBars)
        If (Glob.ResultList.InvokeRequired) Then
            Dim d As New OneParameterHandler(AddressOf INVOKE_SetResultListEnabled)
            Glob.ResultList.Invoke(d, New Object() {s})
        Else
            Call INVOKE_SetResultListEnabled(s)
        End If
    End Sub

    ''' <summary>
    ''' ScrollBars.None while disabled and ScrollBars.Both while enabled are the only values
    ''' SetFormEnabled passes.
    ''' </summary>
    Private Sub INVOKE_SetResultListEnabled(ByVal s As ScrollBars)
        Glob.ResultList.ScrollBars = s
    End Sub

    ''' <summary>
    ''' This uses the same marshalling pattern as SetResultListEnabled, keyed on mnuMain's thread.
    ''' </summary>
    Private Sub SetMenuEnabled(ByVal isEnabled As Boolean)
        If (mnuMain.InvokeRequired) Then
            Dim d As New OneParameterHandler(AddressOf INVOKE_SetMenuEnabled)
            mnuMain.Invoke(d, New Object() {isEnabled})
        Else
            Call INVOKE_SetMenuEnabled(isEnabled)
        End If
    End Sub

    ''' <summary>
    ''' The menu strip and the toolbar strip are always switched together.
    ''' </summary>
    Private Sub INVOKE_SetMenuEnabled(ByVal isEnabled As Boolean)
        mnuMain.Enabled = isEnabled
        tMnuMain.Enabled = isEnabled

    End Sub

    ''' <summary>
    ''' noViewCheckClick stays True for all the tick assignments below and is lowered only after the
    ''' last one.
    ''' </summary>
    Private Sub SetViewChecks()
        noViewCheckClick = True

        ' Both the opt* items and the View menu items mirror the same result-list options, so each
        ' option is copied twice. FamCmt exists only as a menu item.
        CType(optShowAbstract, ToolStripMenuItem).Checked = Glob.ResultList.OptionEnabled(SipResultList.ResultListViewOptions.abstract)
        CType(optShowClipping, ToolStripMenuItem).Checked = Glob.ResultList.OptionEnabled(SipResultList.ResultListViewOptions.clipping)
        CType(optShowImage, ToolStripMenuItem).Checked = Glob.ResultList.OptionEnabled(SipResultList.ResultListViewOptions.image)
        CType(optOnePerFam, ToolStripMenuItem).Checked = Glob.ResultList.OptionEnabled(SipResultList.ResultListViewOptions.onePerFam)

        CType(Me.AbstractToolStripMenuItem, ToolStripMenuItem).Checked = Glob.ResultList.OptionEnabled(SipResultList.ResultListViewOptions.abstract)
        CType(Me.ClippingToolStripMenuItem, ToolStripMenuItem).Checked = Glob.ResultList.OptionEnabled(SipResultList.ResultListViewOptions.clipping)
        CType(Me.FamCmtToolStripMenuItem, ToolStripMenuItem).Checked = Glob.ResultList.OptionEnabled(SipResultList.ResultListViewOptions.famcmt)
        CType(Me.ImageToolStripMenuItem, ToolStripMenuItem).Checked = Glob.ResultList.OptionEnabled(SipResultList.ResultListViewOptions.image)
        CType(Me.OnePerFamToolStripMenuItem, ToolStripMenuItem).Checked = Glob.ResultList.OptionEnabled(SipResultList.ResultListViewOptions.onePerFam)


        ' The status ticks come from the result list's view options. Read, unread and not-relevant
        ' also drive the btnShow* items in the filter drop-down.
        CType(Me.ShowOldStatToolStripMenuItem, ToolStripMenuItem).Checked = Glob.ResultList.OptionEnabled(SipResultList.ResultListViewOptions.showOld)
        CType(Me.ShowUpdStatToolStripMenuItem, ToolStripMenuItem).Checked = Glob.ResultList.OptionEnabled(SipResultList.ResultListViewOptions.showUpd)
        CType(Me.ShowNewStatToolStripMenuItem, ToolStripMenuItem).Checked = Glob.ResultList.OptionEnabled(SipResultList.ResultListViewOptions.showNew)
        CType(Me.ShowReadStatToolStripMenuItem, ToolStripMenuItem).Checked = Glob.ResultList.OptionEnabled(SipResultList.ResultListViewOptions.showRead)
        CType(Me.ShowUnReadStatToolStripMenuItem, ToolStripMenuItem).Checked = Glob.ResultList.OptionEnabled(SipResultList.ResultListViewOptions.showUnRead)
        CType(Me.ShowNotRelStatToolStripMenuItem, ToolStripMenuItem).Checked = Glob.ResultList.OptionEnabled(SipResultList.ResultListViewOptions.showNotRel)

        CType(Me.btnShowRead, ToolStripMenuItem).Checked = Glob.ResultList.OptionEnabled(SipResultList.ResultListViewOptions.showRead)
        CType(Me.btnShowUnRead, ToolStripMenuItem).Checked = Glob.ResultList.OptionEnabled(SipResultList.ResultListViewOptions.showUnRead)
        CType(Me.btnShowNotRel, ToolStripMenuItem).Checked = Glob.ResultList.OptionEnabled(SipResultList.ResultListViewOptions.showNotRel)

        ' Highlighting follows Glob.Options.MarkSearchWords rather than a result-list view option.
        CType(Me.HighlightingToolStripMenuItem, ToolStripMenuItem).Checked = Glob.Options.MarkSearchWords

        ' Until initDone is set, each sync also turns the result list's filter off through
        ' SetFilterEnabled(False, False).
        If Not (initDone) Then
            Glob.ResultList.SetFilterEnabled(False, False)
        End If

        noViewCheckClick = False
    End Sub


    ''' <summary>
    ''' isUsbUser is True only for a professional or premium licence that is not portable. A
    ''' portable premium licence, or a standard one, therefore gets the overrides below.
    ''' </summary>
    Private Sub SetLicenseSettings()
        Dim isUsbUser As Boolean = (LicenceInfo.LicenceInfo.IsProfessional Or LicenceInfo.LicenceInfo.IsPremium) And Not (LicenceInfo.LicenceInfo.IsPortable)

        If Not (isUsbUser) Then
            ' The overrides turn the patent list off, switch search-word marking on and add the
            ' new, updated and old status options to the result list.
            Glob.Options.PatentListEnabled = False
            Glob.Options.MarkSearchWords = True
            Glob.ResultList.AddResultListViewOption(SipResultList.ResultListViewOptions.showNew)
            Glob.ResultList.AddResultListViewOption(SipResultList.ResultListViewOptions.showUpd)
            Glob.ResultList.AddResultListViewOption(SipResultList.ResultListViewOptions.showOld)
        End If
    End Sub

    ''' <summary>
    ''' Forcing handle creation lets Invoke and InvokeRequired refer to this form before it is
    ''' shown. Any exception from CreateHandle is swallowed.
    ''' </summary>
    Private Sub DoCreateHandle()
        Try
            Me.CreateHandle()

        Catch ex As Exception
            'Throws an exception if handle is build
        End Try
    End Sub

    ''' <summary>
    ''' The flag is only recorded here; SetFormEnabled sets it together with the menus.
    ''' </summary>
    Public Sub SetCloseEnabled(ByVal isEnabled As Boolean)
        meMayClose = isEnabled
    End Sub

    ''' <summary>
    ''' Close is enabled only when the stored portable database path is non-blank and the file
    ''' exists, and the label then adds the file name. For example, a path ending in archive.db
    ''' gives "Close (archive.db)", while a blank or missing path gives a disabled "Close".
    ''' </summary>
    Private Sub SetOpenFileToolStripOptions()
        Dim fName As String = Glob.Options.InavPortableDbPath
        Dim canClose As Boolean = False

        If fName.Trim.Length > 0 Then
            If File.Exists(fName) Then
                canClose = True
            End If
        End If

        If canClose Then
            Dim inf As New FileInfo(fName)
            CloseFileToolStripMenuItem.Text = "Close" & " (" & inf.Name & ")"
            CType(Me.CloseFileToolStripMenuItem, ToolStripMenuItem).Enabled = True
        Else
            CloseFileToolStripMenuItem.Text = "Close"
            CType(Me.CloseFileToolStripMenuItem, ToolStripMenuItem).Enabled = False

        End If

    End Sub


#End Region

End Class
