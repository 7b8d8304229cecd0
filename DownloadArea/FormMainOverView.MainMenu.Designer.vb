Partial Class FormMainOverView
    Inherits IxsaLix.Forms.SipSimpleForm

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.mnuMain = New System.Windows.Forms.Panel
        Me.AnalyseToolStripMenuItem = New LngSelect.LocalisedControls.SipToolStripDropDownButtonControl
        Me.PatentSelectionToolStripMenuItem = New LngSelect.LocalisedControls.SipToolStripDropDownButtonControl
        Me.ResultToolStripMenuItem = New LngSelect.LocalisedControls.SipToolStripDropDownButtonControl
        Me.EditToolStripMenuItem = New LngSelect.LocalisedControls.SipToolStripDropDownButtonControl
        Me.FilterToolStripMenuItem = New LngSelect.LocalisedControls.SipToolStripDropDownButtonControl
        Me.ViewToolStripMenuItem = New LngSelect.LocalisedControls.SipToolStripDropDownButtonControl
        Me.FindToolStripMenuItem = New LngSelect.LocalisedControls.SipToolStripDropDownButtonControl
        Me.FileToolStripMenuItem = New LngSelect.LocalisedControls.SipToolStripDropDownButtonControl
        Me.TestStartPageToolStripMenuItem = New LngSelect.LocalisedControls.SipToolStripDropDownButtonControl
        Me.SegmentToolStripMenuItem = New LngSelect.LocalisedControls.SipToolStripDropDownButtonControl
        Me.OptionsToolStripMenuItem = New LngSelect.LocalisedControls.SipToolStripDropDownButtonControl
        Me.HelpToolStripMenuItem = New LngSelect.LocalisedControls.SipToolStripDropDownButtonControl
        Me.StartPageToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.SortOrderToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.PortOptToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.SearchHistoryToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.ManageSearchToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.ResultSetToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.SearchWordListToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.SearchTreeToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.ProcessOwnTextKeyWordsToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.PublicSegmentsToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.PublicSegmentsToolStripMenuItem1 = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.PatToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.SetToTopToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.ColumnsToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.ImageToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.PatSelEnabledToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.PatSelShowToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.ClippingToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.FamCmtToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.AbstractToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.OnePerFamToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.HighlightingToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.EditHLToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.ShowOldStatToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.ShowUpdStatToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.ShowNewStatToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.ShowReadStatToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.ShowNotRelStatToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.ShowUnReadStatToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.LngDEToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.LngENToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.LanguageToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.AutomaticLoginToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.btnShowRead = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.btnShowUnRead = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.btnShowNotRel = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.SearchToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.PatentNumberToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.CitationsToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.WordSearchToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.SelectToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.NewToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.UpdatedToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.MarkedToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.AllToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.MarkedLclFilterToolStripItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.ComplLclFilterToolStripItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.MarkReadToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.MarkNotRelToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.MarkUnReadToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.MarkAllReadToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.MarkAllUnreadToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.MarkAllNotRelToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.DeselToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.MarkedToolStripMenuItem1 = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.AllToolStripMenuItem1 = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.SetReadToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.SetUnReadToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.SetNotRelToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.ApplClassToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.NextToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.Next50ToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.Next500ToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.Next5000ToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.NextCompleteToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.CopyMarkedToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.ClearToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.DownloadToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.DownloadCSVToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.ExcelExportToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.WordExportToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.ExportToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.SetLclFilterToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.ExitToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.OpenFileToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.CloseFileToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.optOnePerFam = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.btnSelectNew = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.btnSelectUpdated = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.btnSelectMarked = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.btn50 = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.btn500 = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.btnNextComplete = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.btn5000 = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.btnPlay2 = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.btnPlay3 = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.btnPlay4 = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.btnPlay5 = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.btnPlay7 = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.btnPlay9 = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.optShowImage = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.optShowClipping = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.optShowAbstract = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.mainBigImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.statBar = New System.Windows.Forms.StatusStrip
        Me.lblStat = New IxsaLix.Controls.SipToolStripProgressBar
        Me.lblTarDb = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblResult = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblLoaded = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblShown = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblSelected = New System.Windows.Forms.ToolStripStatusLabel
        Me.mainSmallImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.btnSrch = New LngSelect.LocalisedControls.SipToolStripButtonControl
        Me.SipToolStripButtonControl1 = New LngSelect.LocalisedControls.SipToolStripButtonControl
        Me.btnForward = New LngSelect.LocalisedControls.SipToolStripButtonControl
        Me.btnBack = New LngSelect.LocalisedControls.SipToolStripButtonControl
        Me.SipToolStripButtonControl5 = New LngSelect.LocalisedControls.SipToolStripButtonControl
        Me.SipToolStripButtonControl6 = New LngSelect.LocalisedControls.SipToolStripButtonControl
        Me.SipToolStripButtonControl20 = New LngSelect.LocalisedControls.SipToolStripButtonControl
        Me.btnPatNo = New LngSelect.LocalisedControls.SipToolStripButtonControl
        Me.btnSrchPatNo = New LngSelect.LocalisedControls.SipToolStripButtonControl
        Me.pnlPatNo = New System.Windows.Forms.Panel
        Me.txtPatNo = New PatNoTextBox
        Me.btnCitations = New LngSelect.LocalisedControls.SipToolStripButtonControl
        Me.btnSearchHistory = New LngSelect.LocalisedControls.SipToolStripButtonControl
        Me.SipToolStripButtonControl2 = New LngSelect.LocalisedControls.SipToolStripButtonControl
        Me.btnSelect = New LngSelect.LocalisedControls.SipToolStripDropDownButtonControl
        Me.btnDownload = New LngSelect.LocalisedControls.SipToolStripButtonControl
        Me.SipToolStripButtonControl7 = New LngSelect.LocalisedControls.SipToolStripButtonControl
        Me.tMnuMain = New System.Windows.Forms.Panel
        Me.btnSemantik = New LngSelect.LocalisedControls.SipToolStripButtonControl
        Me.btnKeyWordsMain = New LngSelect.LocalisedControls.SipToolStripButtonControl
        Me.btnHLMenu = New LngSelect.LocalisedControls.SipToolStripButtonControl
        Me.SipToolStripButtonControl12 = New LngSelect.LocalisedControls.SipToolStripButtonControl
        Me.btnSgtAssign = New LngSelect.LocalisedControls.SipToolStripButtonControl
        Me.btnSgtSel = New LngSelect.LocalisedControls.SipToolStripButtonControl
        Me.SipToolStripButtonControl9 = New LngSelect.LocalisedControls.SipToolStripButtonControl
        Me.btnPlay = New LngSelect.LocalisedControls.SipToolStripDropDownButtonControl
        Me.SipToolStripButtonControl8 = New LngSelect.LocalisedControls.SipToolStripButtonControl
        Me.btnFilter = New LngSelect.LocalisedControls.SipToolStripDropDownButtonControl
        Me.SipToolStripButtonControl3 = New LngSelect.LocalisedControls.SipToolStripButtonControl
        Me.btnPatentSelection = New LngSelect.LocalisedControls.SipToolStripButtonControl
        Me.SipToolStripButtonControl4 = New LngSelect.LocalisedControls.SipToolStripButtonControl
        Me.btnSearchMore = New LngSelect.LocalisedControls.SipToolStripDropDownButtonControl
        Me.btnKeyWords = New LngSelect.LocalisedControls.SipToolStripButtonControl
        Me.SipToolStripButtonControl10 = New LngSelect.LocalisedControls.SipToolStripButtonControl
        Me.pnlMainView = New System.Windows.Forms.Panel
        Me.ctrlDwnldLst = New SipResultList
        Me.mnuList = New IxsaLix.Controls.SipContextMenu
        Me.cntxMarkUnread = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.cntxMarkRead = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.cntxMarkNotRel = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.mnuSep3 = New System.Windows.Forms.Panel
        Me.mnuSep2 = New System.Windows.Forms.Panel
        Me.mnuSep = New System.Windows.Forms.Panel
        Me.TopAppToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.AppClsToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.GraphicalAnlToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.GraphicalAnlToolStripMenuItemAll = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.GraphicalAnlToolStripMenuItemSelected = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.GraphicalAnlToolStripMenuItemVisible = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.GraphicalAnlToolStripMenuItemRead = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.GraphicalAnlToolStripMenuItemNotRel = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.GraphicalAnlToolStripMenuItemUnread = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.TopIpcToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.TopIpcToolStripMenuItemAll = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.TopIpcToolStripMenuItemSelected = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.TopIpcToolStripMenuItemVisible = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.TopIpcToolStripMenuItemRead = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.TopIpcToolStripMenuItemNotRel = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.TopIpcToolStripMenuItemUnread = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.TopCpcToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.TopCpcToolStripMenuItemAll = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.TopCpcToolStripMenuItemSelected = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.TopCpcToolStripMenuItemVisible = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.TopCpcToolStripMenuItemRead = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.TopCpcToolStripMenuItemNotRel = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.TopCpcToolStripMenuItemUnread = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.colChkFam = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.colVsn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colRank = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colBlank = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colStat = New IxsaLix.Controls.SipImageColumn
        Me.colDocCmt = New IxsaLix.Controls.SipImageColumn
        Me.colDocNo = New IxsaLix.Controls.SipDropDownColumn
        Me.colLs = New IxsaLix.Controls.SipImageColumn
        Me.colPdf = New IxsaLix.Controls.SipImageColumn
        Me.colDocLnk = New IxsaLix.Controls.SipImageColumn
        Me.colFiled = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colApp = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colInv = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colAppNo = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFamSgtUsr = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFamSgt = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.mnuMain.SuspendLayout()
        CType(Me.AnalyseToolStripMenuItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PatentSelectionToolStripMenuItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ResultToolStripMenuItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EditToolStripMenuItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FilterToolStripMenuItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ViewToolStripMenuItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FindToolStripMenuItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FileToolStripMenuItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TestStartPageToolStripMenuItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SegmentToolStripMenuItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OptionsToolStripMenuItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HelpToolStripMenuItem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.statBar.SuspendLayout()
        CType(Me.btnSrch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SipToolStripButtonControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnForward, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnBack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SipToolStripButtonControl5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SipToolStripButtonControl6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SipToolStripButtonControl20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnPatNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSrchPatNo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPatNo.SuspendLayout()
        CType(Me.txtPatNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnCitations, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSearchHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SipToolStripButtonControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnDownload, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SipToolStripButtonControl7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tMnuMain.SuspendLayout()
        CType(Me.btnSemantik, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnKeyWordsMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnHLMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SipToolStripButtonControl12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSgtAssign, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSgtSel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SipToolStripButtonControl9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnPlay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SipToolStripButtonControl8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnFilter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SipToolStripButtonControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnPatentSelection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SipToolStripButtonControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSearchMore, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnKeyWords, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SipToolStripButtonControl10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMainView.SuspendLayout()
        CType(Me.ctrlDwnldLst, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuList.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.Controls.Add(Me.AnalyseToolStripMenuItem)
        Me.mnuMain.Controls.Add(Me.PatentSelectionToolStripMenuItem)
        Me.mnuMain.Controls.Add(Me.ResultToolStripMenuItem)
        Me.mnuMain.Controls.Add(Me.EditToolStripMenuItem)
        Me.mnuMain.Controls.Add(Me.FilterToolStripMenuItem)
        Me.mnuMain.Controls.Add(Me.ViewToolStripMenuItem)
        Me.mnuMain.Controls.Add(Me.FindToolStripMenuItem)
        Me.mnuMain.Controls.Add(Me.FileToolStripMenuItem)
        Me.mnuMain.Controls.Add(Me.TestStartPageToolStripMenuItem)
        Me.mnuMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.mnuMain.Location = New System.Drawing.Point(0, 3)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(1176, 22)
        Me.mnuMain.TabIndex = 1
        Me.mnuMain.Text = "MenuStrip1"
        '
        'AnalyseToolStripMenuItem
        '
        Me.AnalyseToolStripMenuItem.AllowDrag = False
        Me.AnalyseToolStripMenuItem.BackColor = System.Drawing.Color.Transparent
        Me.AnalyseToolStripMenuItem.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.AnalyseToolStripMenuItem.BackGroundStyle = IxsaLix.Controls.SipToolStripDropDownButtonControl.SipToolButtonBGStyle.Nothing
        Me.AnalyseToolStripMenuItem.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.Nothing_Black
        Me.AnalyseToolStripMenuItem.ButtonText = "50"
        Me.AnalyseToolStripMenuItem.Checked = False
        Me.AnalyseToolStripMenuItem.CheckStyle = IxsaLix.Controls.SipContextMenu.CheckType.RadioCheck
        Me.AnalyseToolStripMenuItem.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Simplified_Grey
        Me.AnalyseToolStripMenuItem.Dock = System.Windows.Forms.DockStyle.Left
        Me.AnalyseToolStripMenuItem.DrawEdge = True
        Me.AnalyseToolStripMenuItem.DropDownStyle = IxsaLix.Controls.SipDropDownButton.SipDropDownButtonStyle.DropDown
        Me.AnalyseToolStripMenuItem.FixedBackColor = System.Drawing.Color.Transparent
        Me.AnalyseToolStripMenuItem.FixedMStat = IxsaLix.Controls.Constants.MouseState.MouseLeave
        Me.AnalyseToolStripMenuItem.FixedText = True
        Me.AnalyseToolStripMenuItem.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AnalyseToolStripMenuItem.GlowEnabled = False
        Me.AnalyseToolStripMenuItem.Image = Nothing
        Me.AnalyseToolStripMenuItem.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Left
        Me.AnalyseToolStripMenuItem.IsForToolStrip = True
        Me.AnalyseToolStripMenuItem.ItemHeight = 20
        Me.AnalyseToolStripMenuItem.LngId = CType(50, Long)
        Me.AnalyseToolStripMenuItem.Location = New System.Drawing.Point(635, 0)
        Me.AnalyseToolStripMenuItem.MinimumSize = New System.Drawing.Size(23, 20)
        Me.AnalyseToolStripMenuItem.Name = "AnalyseToolStripMenuItem"
        Me.AnalyseToolStripMenuItem.PaintBorder = True
        Me.AnalyseToolStripMenuItem.SelectedItem = "Analyse"
        Me.AnalyseToolStripMenuItem.SelectedKey = ""
        Me.AnalyseToolStripMenuItem.ShowArrow = False
        Me.AnalyseToolStripMenuItem.ShowCheck = False
        Me.AnalyseToolStripMenuItem.ShowFocus = True
        Me.AnalyseToolStripMenuItem.ShowImage = True
        Me.AnalyseToolStripMenuItem.Size = New System.Drawing.Size(73, 22)
        Me.AnalyseToolStripMenuItem.TabIndex = 13
        Me.AnalyseToolStripMenuItem.Text = "Analyse"
        Me.AnalyseToolStripMenuItem.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Left
        Me.AnalyseToolStripMenuItem.ToolTip = ""
        Me.AnalyseToolStripMenuItem.UseFixedBackColor = False
        '
        'PatentSelectionToolStripMenuItem
        '
        Me.PatentSelectionToolStripMenuItem.AllowDrag = False
        Me.PatentSelectionToolStripMenuItem.BackColor = System.Drawing.Color.Transparent
        Me.PatentSelectionToolStripMenuItem.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.PatentSelectionToolStripMenuItem.BackGroundStyle = IxsaLix.Controls.SipToolStripDropDownButtonControl.SipToolButtonBGStyle.Nothing
        Me.PatentSelectionToolStripMenuItem.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.Nothing_Black
        Me.PatentSelectionToolStripMenuItem.ButtonText = "2321"
        Me.PatentSelectionToolStripMenuItem.Checked = False
        Me.PatentSelectionToolStripMenuItem.CheckStyle = IxsaLix.Controls.SipContextMenu.CheckType.RadioCheck
        Me.PatentSelectionToolStripMenuItem.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Simplified_Grey
        Me.PatentSelectionToolStripMenuItem.Dock = System.Windows.Forms.DockStyle.Left
        Me.PatentSelectionToolStripMenuItem.DrawEdge = True
        Me.PatentSelectionToolStripMenuItem.DropDownStyle = IxsaLix.Controls.SipDropDownButton.SipDropDownButtonStyle.DropDown
        Me.PatentSelectionToolStripMenuItem.FixedBackColor = System.Drawing.Color.Transparent
        Me.PatentSelectionToolStripMenuItem.FixedMStat = IxsaLix.Controls.Constants.MouseState.MouseLeave
        Me.PatentSelectionToolStripMenuItem.FixedText = True
        Me.PatentSelectionToolStripMenuItem.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PatentSelectionToolStripMenuItem.GlowEnabled = False
        Me.PatentSelectionToolStripMenuItem.Image = Nothing
        Me.PatentSelectionToolStripMenuItem.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Left
        Me.PatentSelectionToolStripMenuItem.IsForToolStrip = True
        Me.PatentSelectionToolStripMenuItem.ItemHeight = 20
        Me.PatentSelectionToolStripMenuItem.LngId = CType(2321, Long)
        Me.PatentSelectionToolStripMenuItem.Location = New System.Drawing.Point(527, 0)
        Me.PatentSelectionToolStripMenuItem.MinimumSize = New System.Drawing.Size(23, 20)
        Me.PatentSelectionToolStripMenuItem.Name = "PatentSelectionToolStripMenuItem"
        Me.PatentSelectionToolStripMenuItem.PaintBorder = True
        Me.PatentSelectionToolStripMenuItem.SelectedItem = "My patent list"
        Me.PatentSelectionToolStripMenuItem.SelectedKey = ""
        Me.PatentSelectionToolStripMenuItem.ShowArrow = False
        Me.PatentSelectionToolStripMenuItem.ShowCheck = True
        Me.PatentSelectionToolStripMenuItem.ShowFocus = True
        Me.PatentSelectionToolStripMenuItem.ShowImage = False
        Me.PatentSelectionToolStripMenuItem.Size = New System.Drawing.Size(108, 22)
        Me.PatentSelectionToolStripMenuItem.TabIndex = 8
        Me.PatentSelectionToolStripMenuItem.Text = "My patent list"
        Me.PatentSelectionToolStripMenuItem.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Left
        Me.PatentSelectionToolStripMenuItem.ToolTip = ""
        Me.PatentSelectionToolStripMenuItem.UseFixedBackColor = False
        '
        'ResultToolStripMenuItem
        '
        Me.ResultToolStripMenuItem.AllowDrag = False
        Me.ResultToolStripMenuItem.BackColor = System.Drawing.Color.Transparent
        Me.ResultToolStripMenuItem.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.ResultToolStripMenuItem.BackGroundStyle = IxsaLix.Controls.SipToolStripDropDownButtonControl.SipToolButtonBGStyle.Nothing
        Me.ResultToolStripMenuItem.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.Nothing_Black
        Me.ResultToolStripMenuItem.ButtonText = "842"
        Me.ResultToolStripMenuItem.Checked = False
        Me.ResultToolStripMenuItem.CheckStyle = IxsaLix.Controls.SipContextMenu.CheckType.RadioCheck
        Me.ResultToolStripMenuItem.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Simplified_Grey
        Me.ResultToolStripMenuItem.Dock = System.Windows.Forms.DockStyle.Left
        Me.ResultToolStripMenuItem.DrawEdge = True
        Me.ResultToolStripMenuItem.DropDownStyle = IxsaLix.Controls.SipDropDownButton.SipDropDownButtonStyle.DropDown
        Me.ResultToolStripMenuItem.FixedBackColor = System.Drawing.Color.Transparent
        Me.ResultToolStripMenuItem.FixedMStat = IxsaLix.Controls.Constants.MouseState.MouseLeave
        Me.ResultToolStripMenuItem.FixedText = True
        Me.ResultToolStripMenuItem.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ResultToolStripMenuItem.GlowEnabled = False
        Me.ResultToolStripMenuItem.Image = Nothing
        Me.ResultToolStripMenuItem.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Left
        Me.ResultToolStripMenuItem.IsForToolStrip = True
        Me.ResultToolStripMenuItem.ItemHeight = 20
        Me.ResultToolStripMenuItem.LngId = CType(842, Long)
        Me.ResultToolStripMenuItem.Location = New System.Drawing.Point(454, 0)
        Me.ResultToolStripMenuItem.MinimumSize = New System.Drawing.Size(23, 20)
        Me.ResultToolStripMenuItem.Name = "ResultToolStripMenuItem"
        Me.ResultToolStripMenuItem.PaintBorder = True
        Me.ResultToolStripMenuItem.SelectedItem = "Result"
        Me.ResultToolStripMenuItem.SelectedKey = ""
        Me.ResultToolStripMenuItem.ShowArrow = False
        Me.ResultToolStripMenuItem.ShowCheck = False
        Me.ResultToolStripMenuItem.ShowFocus = True
        Me.ResultToolStripMenuItem.ShowImage = True
        Me.ResultToolStripMenuItem.Size = New System.Drawing.Size(73, 22)
        Me.ResultToolStripMenuItem.TabIndex = 0
        Me.ResultToolStripMenuItem.Text = "Result"
        Me.ResultToolStripMenuItem.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Left
        Me.ResultToolStripMenuItem.ToolTip = ""
        Me.ResultToolStripMenuItem.UseFixedBackColor = False
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.AllowDrag = False
        Me.EditToolStripMenuItem.BackColor = System.Drawing.Color.Transparent
        Me.EditToolStripMenuItem.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.EditToolStripMenuItem.BackGroundStyle = IxsaLix.Controls.SipToolStripDropDownButtonControl.SipToolButtonBGStyle.Nothing
        Me.EditToolStripMenuItem.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.Nothing_Black
        Me.EditToolStripMenuItem.ButtonText = "84"
        Me.EditToolStripMenuItem.Checked = False
        Me.EditToolStripMenuItem.CheckStyle = IxsaLix.Controls.SipContextMenu.CheckType.RadioCheck
        Me.EditToolStripMenuItem.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Simplified_Grey
        Me.EditToolStripMenuItem.Dock = System.Windows.Forms.DockStyle.Left
        Me.EditToolStripMenuItem.DrawEdge = True
        Me.EditToolStripMenuItem.DropDownStyle = IxsaLix.Controls.SipDropDownButton.SipDropDownButtonStyle.DropDown
        Me.EditToolStripMenuItem.FixedBackColor = System.Drawing.Color.Transparent
        Me.EditToolStripMenuItem.FixedMStat = IxsaLix.Controls.Constants.MouseState.MouseLeave
        Me.EditToolStripMenuItem.FixedText = True
        Me.EditToolStripMenuItem.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EditToolStripMenuItem.GlowEnabled = False
        Me.EditToolStripMenuItem.Image = Nothing
        Me.EditToolStripMenuItem.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Left
        Me.EditToolStripMenuItem.IsForToolStrip = True
        Me.EditToolStripMenuItem.ItemHeight = 20
        Me.EditToolStripMenuItem.LngId = CType(84, Long)
        Me.EditToolStripMenuItem.Location = New System.Drawing.Point(363, 0)
        Me.EditToolStripMenuItem.MinimumSize = New System.Drawing.Size(23, 20)
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.PaintBorder = True
        Me.EditToolStripMenuItem.SelectedItem = "Edit"
        Me.EditToolStripMenuItem.SelectedKey = ""
        Me.EditToolStripMenuItem.ShowArrow = False
        Me.EditToolStripMenuItem.ShowCheck = False
        Me.EditToolStripMenuItem.ShowFocus = True
        Me.EditToolStripMenuItem.ShowImage = True
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(91, 22)
        Me.EditToolStripMenuItem.TabIndex = 6
        Me.EditToolStripMenuItem.Text = "Edit"
        Me.EditToolStripMenuItem.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Left
        Me.EditToolStripMenuItem.ToolTip = ""
        Me.EditToolStripMenuItem.UseFixedBackColor = False
        '
        'FilterToolStripMenuItem
        '
        Me.FilterToolStripMenuItem.AllowDrag = False
        Me.FilterToolStripMenuItem.BackColor = System.Drawing.Color.Transparent
        Me.FilterToolStripMenuItem.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.FilterToolStripMenuItem.BackGroundStyle = IxsaLix.Controls.SipToolStripDropDownButtonControl.SipToolButtonBGStyle.Nothing
        Me.FilterToolStripMenuItem.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.Nothing_Black
        Me.FilterToolStripMenuItem.ButtonText = "2413"
        Me.FilterToolStripMenuItem.Checked = False
        Me.FilterToolStripMenuItem.CheckStyle = IxsaLix.Controls.SipContextMenu.CheckType.RadioCheck
        Me.FilterToolStripMenuItem.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Simplified_Grey
        Me.FilterToolStripMenuItem.Dock = System.Windows.Forms.DockStyle.Left
        Me.FilterToolStripMenuItem.DrawEdge = True
        Me.FilterToolStripMenuItem.DropDownStyle = IxsaLix.Controls.SipDropDownButton.SipDropDownButtonStyle.DropDown
        Me.FilterToolStripMenuItem.FixedBackColor = System.Drawing.Color.Transparent
        Me.FilterToolStripMenuItem.FixedMStat = IxsaLix.Controls.Constants.MouseState.MouseLeave
        Me.FilterToolStripMenuItem.FixedText = True
        Me.FilterToolStripMenuItem.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FilterToolStripMenuItem.GlowEnabled = False
        Me.FilterToolStripMenuItem.Image = Nothing
        Me.FilterToolStripMenuItem.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Left
        Me.FilterToolStripMenuItem.IsForToolStrip = True
        Me.FilterToolStripMenuItem.ItemHeight = 20
        Me.FilterToolStripMenuItem.LngId = CType(2413, Long)
        Me.FilterToolStripMenuItem.Location = New System.Drawing.Point(278, 0)
        Me.FilterToolStripMenuItem.MinimumSize = New System.Drawing.Size(23, 20)
        Me.FilterToolStripMenuItem.Name = "FilterToolStripMenuItem"
        Me.FilterToolStripMenuItem.PaintBorder = True
        Me.FilterToolStripMenuItem.SelectedItem = "Filter"
        Me.FilterToolStripMenuItem.SelectedKey = ""
        Me.FilterToolStripMenuItem.ShowArrow = False
        Me.FilterToolStripMenuItem.ShowCheck = True
        Me.FilterToolStripMenuItem.ShowFocus = True
        Me.FilterToolStripMenuItem.ShowImage = False
        Me.FilterToolStripMenuItem.Size = New System.Drawing.Size(85, 22)
        Me.FilterToolStripMenuItem.TabIndex = 6
        Me.FilterToolStripMenuItem.Text = "Filter"
        Me.FilterToolStripMenuItem.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Left
        Me.FilterToolStripMenuItem.ToolTip = ""
        Me.FilterToolStripMenuItem.UseFixedBackColor = False
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.AllowDrag = False
        Me.ViewToolStripMenuItem.BackColor = System.Drawing.Color.Transparent
        Me.ViewToolStripMenuItem.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.ViewToolStripMenuItem.BackGroundStyle = IxsaLix.Controls.SipToolStripDropDownButtonControl.SipToolButtonBGStyle.Nothing
        Me.ViewToolStripMenuItem.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.Nothing_Black
        Me.ViewToolStripMenuItem.ButtonText = "994"
        Me.ViewToolStripMenuItem.Checked = False
        Me.ViewToolStripMenuItem.CheckStyle = IxsaLix.Controls.SipContextMenu.CheckType.RadioCheck
        Me.ViewToolStripMenuItem.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Simplified_Grey
        Me.ViewToolStripMenuItem.Dock = System.Windows.Forms.DockStyle.Left
        Me.ViewToolStripMenuItem.DrawEdge = True
        Me.ViewToolStripMenuItem.DropDownStyle = IxsaLix.Controls.SipDropDownButton.SipDropDownButtonStyle.DropDown
        Me.ViewToolStripMenuItem.FixedBackColor = System.Drawing.Color.Transparent
        Me.ViewToolStripMenuItem.FixedMStat = IxsaLix.Controls.Constants.MouseState.MouseLeave
        Me.ViewToolStripMenuItem.FixedText = True
        Me.ViewToolStripMenuItem.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ViewToolStripMenuItem.GlowEnabled = False
        Me.ViewToolStripMenuItem.Image = Nothing
        Me.ViewToolStripMenuItem.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Left
        Me.ViewToolStripMenuItem.IsForToolStrip = True
        Me.ViewToolStripMenuItem.ItemHeight = 20
        Me.ViewToolStripMenuItem.LngId = CType(994, Long)
        Me.ViewToolStripMenuItem.Location = New System.Drawing.Point(214, 0)
        Me.ViewToolStripMenuItem.MinimumSize = New System.Drawing.Size(23, 20)
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.PaintBorder = True
        Me.ViewToolStripMenuItem.SelectedItem = "View"
        Me.ViewToolStripMenuItem.SelectedKey = ""
        Me.ViewToolStripMenuItem.ShowArrow = False
        Me.ViewToolStripMenuItem.ShowCheck = True
        Me.ViewToolStripMenuItem.ShowFocus = True
        Me.ViewToolStripMenuItem.ShowImage = False
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(64, 22)
        Me.ViewToolStripMenuItem.TabIndex = 7
        Me.ViewToolStripMenuItem.Text = "View"
        Me.ViewToolStripMenuItem.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Left
        Me.ViewToolStripMenuItem.ToolTip = ""
        Me.ViewToolStripMenuItem.UseFixedBackColor = False
        '
        'FindToolStripMenuItem
        '
        Me.FindToolStripMenuItem.AllowDrag = False
        Me.FindToolStripMenuItem.BackColor = System.Drawing.Color.Transparent
        Me.FindToolStripMenuItem.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.FindToolStripMenuItem.BackGroundStyle = IxsaLix.Controls.SipToolStripDropDownButtonControl.SipToolButtonBGStyle.Nothing
        Me.FindToolStripMenuItem.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.Nothing_Black
        Me.FindToolStripMenuItem.ButtonText = "2402"
        Me.FindToolStripMenuItem.Checked = False
        Me.FindToolStripMenuItem.CheckStyle = IxsaLix.Controls.SipContextMenu.CheckType.RadioCheck
        Me.FindToolStripMenuItem.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Simplified_Grey
        Me.FindToolStripMenuItem.Dock = System.Windows.Forms.DockStyle.Left
        Me.FindToolStripMenuItem.DrawEdge = True
        Me.FindToolStripMenuItem.DropDownStyle = IxsaLix.Controls.SipDropDownButton.SipDropDownButtonStyle.DropDown
        Me.FindToolStripMenuItem.FixedBackColor = System.Drawing.Color.Transparent
        Me.FindToolStripMenuItem.FixedMStat = IxsaLix.Controls.Constants.MouseState.MouseLeave
        Me.FindToolStripMenuItem.FixedText = True
        Me.FindToolStripMenuItem.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FindToolStripMenuItem.GlowEnabled = False
        Me.FindToolStripMenuItem.Image = Nothing
        Me.FindToolStripMenuItem.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Left
        Me.FindToolStripMenuItem.IsForToolStrip = True
        Me.FindToolStripMenuItem.ItemHeight = 20
        Me.FindToolStripMenuItem.LngId = CType(2402, Long)
        Me.FindToolStripMenuItem.Location = New System.Drawing.Point(127, 0)
        Me.FindToolStripMenuItem.MinimumSize = New System.Drawing.Size(23, 20)
        Me.FindToolStripMenuItem.Name = "FindToolStripMenuItem"
        Me.FindToolStripMenuItem.PaintBorder = True
        Me.FindToolStripMenuItem.SelectedItem = "Search"
        Me.FindToolStripMenuItem.SelectedKey = ""
        Me.FindToolStripMenuItem.ShowArrow = False
        Me.FindToolStripMenuItem.ShowCheck = False
        Me.FindToolStripMenuItem.ShowFocus = True
        Me.FindToolStripMenuItem.ShowImage = True
        Me.FindToolStripMenuItem.Size = New System.Drawing.Size(87, 22)
        Me.FindToolStripMenuItem.TabIndex = 5
        Me.FindToolStripMenuItem.Text = "Search"
        Me.FindToolStripMenuItem.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Left
        Me.FindToolStripMenuItem.ToolTip = ""
        Me.FindToolStripMenuItem.UseFixedBackColor = False
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.AllowDrag = False
        Me.FileToolStripMenuItem.BackColor = System.Drawing.Color.Transparent
        Me.FileToolStripMenuItem.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.FileToolStripMenuItem.BackGroundStyle = IxsaLix.Controls.SipToolStripDropDownButtonControl.SipToolButtonBGStyle.Nothing
        Me.FileToolStripMenuItem.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.Nothing_Black
        Me.FileToolStripMenuItem.ButtonText = "327"
        Me.FileToolStripMenuItem.Checked = False
        Me.FileToolStripMenuItem.CheckStyle = IxsaLix.Controls.SipContextMenu.CheckType.RadioCheck
        Me.FileToolStripMenuItem.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Simplified_Grey
        Me.FileToolStripMenuItem.Dock = System.Windows.Forms.DockStyle.Left
        Me.FileToolStripMenuItem.DrawEdge = True
        Me.FileToolStripMenuItem.DropDownStyle = IxsaLix.Controls.SipDropDownButton.SipDropDownButtonStyle.DropDown
        Me.FileToolStripMenuItem.FixedBackColor = System.Drawing.Color.Transparent
        Me.FileToolStripMenuItem.FixedMStat = IxsaLix.Controls.Constants.MouseState.MouseLeave
        Me.FileToolStripMenuItem.FixedText = True
        Me.FileToolStripMenuItem.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FileToolStripMenuItem.GlowEnabled = False
        Me.FileToolStripMenuItem.Image = Nothing
        Me.FileToolStripMenuItem.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Left
        Me.FileToolStripMenuItem.IsForToolStrip = True
        Me.FileToolStripMenuItem.ItemHeight = 20
        Me.FileToolStripMenuItem.LngId = CType(327, Long)
        Me.FileToolStripMenuItem.Location = New System.Drawing.Point(76, 0)
        Me.FileToolStripMenuItem.MinimumSize = New System.Drawing.Size(23, 20)
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.PaintBorder = True
        Me.FileToolStripMenuItem.SelectedItem = "File"
        Me.FileToolStripMenuItem.SelectedKey = ""
        Me.FileToolStripMenuItem.ShowArrow = False
        Me.FileToolStripMenuItem.ShowCheck = False
        Me.FileToolStripMenuItem.ShowFocus = True
        Me.FileToolStripMenuItem.ShowImage = True
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
        Me.InitializeComponentPart5()
    End Sub

End Class
