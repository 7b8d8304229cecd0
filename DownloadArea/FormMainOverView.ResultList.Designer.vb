Partial Class FormMainOverView
    Inherits IxsaLix.Forms.SipSimpleForm

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DownloadArea.FormMainOverView))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.SipToolStripButtonControl10.TabIndex = 90
        Me.SipToolStripButtonControl10.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.MiddleCenter
        Me.SipToolStripButtonControl10.ToolTip = ""
        Me.SipToolStripButtonControl10.UseFixedBackColor = False
        '
        'pnlMainView
        '
        Me.pnlMainView.BackColor = System.Drawing.Color.Transparent
        Me.pnlMainView.Controls.Add(Me.ctrlDwnldLst)
        Me.pnlMainView.Controls.Add(Me.mnuSep3)
        Me.pnlMainView.Controls.Add(Me.tMnuMain)
        Me.pnlMainView.Controls.Add(Me.mnuSep2)
        Me.pnlMainView.Controls.Add(Me.mnuMain)
        Me.pnlMainView.Controls.Add(Me.mnuSep)
        Me.pnlMainView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMainView.Location = New System.Drawing.Point(0, 0)
        Me.pnlMainView.Name = "pnlMainView"
        Me.pnlMainView.Size = New System.Drawing.Size(1176, 706)
        Me.pnlMainView.TabIndex = 12
        '
        'ctrlDwnldLst
        '
        Me.ctrlDwnldLst.AllowDrop = True
        Me.ctrlDwnldLst.AllowUserToAddRows = False
        Me.ctrlDwnldLst.AllowUserToDeleteRows = False
        Me.ctrlDwnldLst.AllowUserToResizeRows = False
        Me.ctrlDwnldLst.AutoResizeCols = True
        Me.ctrlDwnldLst.BackgroundColor = System.Drawing.Color.White
        Me.ctrlDwnldLst.BorderColor = System.Drawing.Color.Gray
        Me.ctrlDwnldLst.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ctrlDwnldLst.CheckedMemIds = CType(resources.GetObject("ctrlDwnldLst.CheckedMemIds"), System.Collections.ArrayList)
        Me.ctrlDwnldLst.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.ctrlDwnldLst.ColorGradientSelection = False
        Me.ctrlDwnldLst.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ctrlDwnldLst.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colChkFam, Me.colVsn, Me.colRank, Me.colBlank, Me.colStat, Me.colDocCmt, Me.colDocNo, Me.colLs, Me.colPdf, Me.colDocLnk, Me.colFiled, Me.colApp, Me.colInv, Me.colAppNo, Me.colFamSgtUsr, Me.colFamSgt})
        Me.ctrlDwnldLst.ContextMenuStrip = Me.mnuList
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ctrlDwnldLst.DefaultCellStyle = DataGridViewCellStyle1
        Me.ctrlDwnldLst.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctrlDwnldLst.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.ctrlDwnldLst.GridColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ctrlDwnldLst.IsFilterEnabled = False
        Me.ctrlDwnldLst.Location = New System.Drawing.Point(0, 55)
        Me.ctrlDwnldLst.Name = "ctrlDwnldLst"
        Me.ctrlDwnldLst.ResizeColumn = -1
        Me.ctrlDwnldLst.RowHeadersVisible = False
        Me.ctrlDwnldLst.RowHeight = 20
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctrlDwnldLst.RowsDefaultCellStyle = DataGridViewCellStyle7
        Me.ctrlDwnldLst.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ctrlDwnldLst.ScrollPosition = 0
        Me.ctrlDwnldLst.SelectedKeys = CType(resources.GetObject("ctrlDwnldLst.SelectedKeys"), System.Collections.ArrayList)
        Me.ctrlDwnldLst.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.ctrlDwnldLst.ShowCellErrors = False
        Me.ctrlDwnldLst.ShowEditingIcon = False
        Me.ctrlDwnldLst.ShowRowErrors = False
        Me.ctrlDwnldLst.ShowSubText = False
        Me.ctrlDwnldLst.Size = New System.Drawing.Size(1176, 651)
        Me.ctrlDwnldLst.SubTextEndColumn = 8
        Me.ctrlDwnldLst.SubTextHeight = 20
        Me.ctrlDwnldLst.SubTextMultiline = False
        Me.ctrlDwnldLst.SubTextPositionY = 0
        Me.ctrlDwnldLst.SubTextStartColumn = 4
        Me.ctrlDwnldLst.TabIndex = 11
        Me.ctrlDwnldLst.VariantRowMarking = True
        Me.ctrlDwnldLst.ViewSettingName = "OverallViewShowSetting"
        '
        'mnuList
        '
        Me.mnuList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cntxMarkUnread, Me.cntxMarkRead, Me.cntxMarkNotRel})
        Me.mnuList.Name = "ContextMenuStrip1"
        Me.mnuList.Size = New System.Drawing.Size(182, 70)
        '
        'cntxMarkUnread
        '
        Me.cntxMarkUnread.LngId = CType(0, Long)
        Me.cntxMarkUnread.Name = "cntxMarkUnread"
        Me.cntxMarkUnread.Size = New System.Drawing.Size(181, 22)
        Me.cntxMarkUnread.Text = "Mark as unread"
        '
        'cntxMarkRead
        '
        Me.cntxMarkRead.LngId = CType(0, Long)
        Me.cntxMarkRead.Name = "cntxMarkRead"
        Me.cntxMarkRead.Size = New System.Drawing.Size(181, 22)
        Me.cntxMarkRead.Text = "Mark as read"
        '
        'cntxMarkNotRel
        '
        Me.cntxMarkNotRel.LngId = CType(0, Long)
        Me.cntxMarkNotRel.Name = "cntxMarkNotRel"
        Me.cntxMarkNotRel.Size = New System.Drawing.Size(181, 22)
        Me.cntxMarkNotRel.Text = "Mark as not relevant"
        '
        'mnuSep3
        '
        Me.mnuSep3.Dock = System.Windows.Forms.DockStyle.Top
        Me.mnuSep3.Location = New System.Drawing.Point(0, 50)
        Me.mnuSep3.Name = "mnuSep3"
        Me.mnuSep3.Size = New System.Drawing.Size(1176, 5)
        Me.mnuSep3.TabIndex = 13
        '
        'mnuSep2
        '
        Me.mnuSep2.Dock = System.Windows.Forms.DockStyle.Top
        Me.mnuSep2.Location = New System.Drawing.Point(0, 25)
        Me.mnuSep2.Name = "mnuSep2"
        Me.mnuSep2.Size = New System.Drawing.Size(1176, 3)
        Me.mnuSep2.TabIndex = 12
        '
        'mnuSep
        '
        Me.mnuSep.Dock = System.Windows.Forms.DockStyle.Top
        Me.mnuSep.Location = New System.Drawing.Point(0, 0)
        Me.mnuSep.Name = "mnuSep"
        Me.mnuSep.Size = New System.Drawing.Size(1176, 3)
        Me.mnuSep.TabIndex = 9
        '
        'TopAppToolStripMenuItem
        '
        Me.TopAppToolStripMenuItem.Image = My.Resources.Resources.listView
        Me.TopAppToolStripMenuItem.LngId = CType(0, Long)
        Me.TopAppToolStripMenuItem.Name = "TopAppToolStripMenuItem"
        Me.TopAppToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.TopAppToolStripMenuItem.Text = "Top Applicants"
        '
        'AppClsToolStripMenuItem
        '
        Me.AppClsToolStripMenuItem.Image = My.Resources.Resources.Head
        Me.AppClsToolStripMenuItem.LngId = CType(242, Long)
        Me.AppClsToolStripMenuItem.Name = "AppClsToolStripMenuItem"
        Me.AppClsToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.AppClsToolStripMenuItem.Text = "Applicant classification"
        '
        'GraphicalAnlToolStripMenuItem
        '
        Me.GraphicalAnlToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GraphicalAnlToolStripMenuItemAll, Me.GraphicalAnlToolStripMenuItemSelected, Me.GraphicalAnlToolStripMenuItemVisible, Me.GraphicalAnlToolStripMenuItemRead, Me.GraphicalAnlToolStripMenuItemNotRel, Me.GraphicalAnlToolStripMenuItemUnread})
        Me.GraphicalAnlToolStripMenuItem.Image = My.Resources.Resources.diagram4
        Me.GraphicalAnlToolStripMenuItem.LngId = CType(2656, Long)
        Me.GraphicalAnlToolStripMenuItem.Name = "GraphicalAnlToolStripMenuItem"
        Me.GraphicalAnlToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.GraphicalAnlToolStripMenuItem.Text = "Graphical analysis"
        '
        'GraphicalAnlToolStripMenuItemAll
        '
        Me.GraphicalAnlToolStripMenuItemAll.Image = My.Resources.Resources.tree
        Me.GraphicalAnlToolStripMenuItemAll.LngId = CType(2680, Long)
        Me.GraphicalAnlToolStripMenuItemAll.Name = "GraphicalAnlToolStripMenuItemAll"
        Me.GraphicalAnlToolStripMenuItemAll.Size = New System.Drawing.Size(176, 22)
        Me.GraphicalAnlToolStripMenuItemAll.Text = "All found results"
        '
        'GraphicalAnlToolStripMenuItemSelected
        '
        Me.GraphicalAnlToolStripMenuItemSelected.Image = My.Resources.Resources.tree
        Me.GraphicalAnlToolStripMenuItemSelected.LngId = CType(2681, Long)
        Me.GraphicalAnlToolStripMenuItemSelected.Name = "GraphicalAnlToolStripMenuItemSelected"
        Me.GraphicalAnlToolStripMenuItemSelected.Size = New System.Drawing.Size(176, 22)
        Me.GraphicalAnlToolStripMenuItemSelected.Text = "Selected results"
        '
        'GraphicalAnlToolStripMenuItemVisible
        '
        Me.GraphicalAnlToolStripMenuItemVisible.Image = My.Resources.Resources.tree
        Me.GraphicalAnlToolStripMenuItemVisible.LngId = CType(2682, Long)
        Me.GraphicalAnlToolStripMenuItemVisible.Name = "GraphicalAnlToolStripMenuItemVisible"
        Me.GraphicalAnlToolStripMenuItemVisible.Size = New System.Drawing.Size(176, 22)
        Me.GraphicalAnlToolStripMenuItemVisible.Text = "Displayed results"
        '
        'GraphicalAnlToolStripMenuItemRead
        '
        Me.GraphicalAnlToolStripMenuItemRead.Image = My.Resources.Resources.tree
        Me.GraphicalAnlToolStripMenuItemRead.LngId = CType(2683, Long)
        Me.GraphicalAnlToolStripMenuItemRead.Name = "GraphicalAnlToolStripMenuItemRead"
        Me.GraphicalAnlToolStripMenuItemRead.Size = New System.Drawing.Size(176, 22)
        Me.GraphicalAnlToolStripMenuItemRead.Text = "Read results"
        '
        'GraphicalAnlToolStripMenuItemNotRel
        '
        Me.GraphicalAnlToolStripMenuItemNotRel.Image = My.Resources.Resources.tree
        Me.GraphicalAnlToolStripMenuItemNotRel.LngId = CType(2684, Long)
        Me.GraphicalAnlToolStripMenuItemNotRel.Name = "GraphicalAnlToolStripMenuItemNotRel"
        Me.GraphicalAnlToolStripMenuItemNotRel.Size = New System.Drawing.Size(176, 22)
        Me.GraphicalAnlToolStripMenuItemNotRel.Text = "Not relevant results"
        '
        'GraphicalAnlToolStripMenuItemUnread
        '
        Me.GraphicalAnlToolStripMenuItemUnread.Image = My.Resources.Resources.tree
        Me.GraphicalAnlToolStripMenuItemUnread.LngId = CType(2685, Long)
        Me.GraphicalAnlToolStripMenuItemUnread.Name = "GraphicalAnlToolStripMenuItemUnread"
        Me.GraphicalAnlToolStripMenuItemUnread.Size = New System.Drawing.Size(176, 22)
        Me.GraphicalAnlToolStripMenuItemUnread.Text = "Unread results"
        '
        'TopIpcToolStripMenuItem
        '
        Me.TopIpcToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TopIpcToolStripMenuItemAll, Me.TopIpcToolStripMenuItemSelected, Me.TopIpcToolStripMenuItemVisible, Me.TopIpcToolStripMenuItemRead, Me.TopIpcToolStripMenuItemNotRel, Me.TopIpcToolStripMenuItemUnread})
        Me.TopIpcToolStripMenuItem.Image = My.Resources.Resources.tree
        Me.TopIpcToolStripMenuItem.LngId = CType(2655, Long)
        Me.TopIpcToolStripMenuItem.Name = "TopIpcToolStripMenuItem"
        Me.TopIpcToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.TopIpcToolStripMenuItem.Text = "Top IPC"
        '
        'TopIpcToolStripMenuItemAll
        '
        Me.TopIpcToolStripMenuItemAll.Image = My.Resources.Resources.tree
        Me.TopIpcToolStripMenuItemAll.LngId = CType(2680, Long)
        Me.TopIpcToolStripMenuItemAll.Name = "TopIpcToolStripMenuItemAll"
        Me.TopIpcToolStripMenuItemAll.Size = New System.Drawing.Size(176, 22)
        Me.TopIpcToolStripMenuItemAll.Text = "All found results"
        '
        'TopIpcToolStripMenuItemSelected
        '
        Me.TopIpcToolStripMenuItemSelected.Image = My.Resources.Resources.tree
        Me.TopIpcToolStripMenuItemSelected.LngId = CType(2681, Long)
        Me.TopIpcToolStripMenuItemSelected.Name = "TopIpcToolStripMenuItemSelected"
        Me.TopIpcToolStripMenuItemSelected.Size = New System.Drawing.Size(176, 22)
        Me.TopIpcToolStripMenuItemSelected.Text = "Selected results"
        '
        'TopIpcToolStripMenuItemVisible
        '
        Me.TopIpcToolStripMenuItemVisible.Image = My.Resources.Resources.tree
        Me.TopIpcToolStripMenuItemVisible.LngId = CType(2682, Long)
        Me.TopIpcToolStripMenuItemVisible.Name = "TopIpcToolStripMenuItemVisible"
        Me.TopIpcToolStripMenuItemVisible.Size = New System.Drawing.Size(176, 22)
        Me.TopIpcToolStripMenuItemVisible.Text = "Displayed results"
        '
        'TopIpcToolStripMenuItemRead
        '
        Me.TopIpcToolStripMenuItemRead.Image = My.Resources.Resources.check
        Me.TopIpcToolStripMenuItemRead.LngId = CType(2683, Long)
        Me.TopIpcToolStripMenuItemRead.Name = "TopIpcToolStripMenuItemRead"
        Me.TopIpcToolStripMenuItemRead.Size = New System.Drawing.Size(176, 22)
        Me.TopIpcToolStripMenuItemRead.Text = "Read results"
        '
        'TopIpcToolStripMenuItemNotRel
        '
        Me.TopIpcToolStripMenuItemNotRel.Image = My.Resources.Resources.delete
        Me.TopIpcToolStripMenuItemNotRel.LngId = CType(2684, Long)
        Me.TopIpcToolStripMenuItemNotRel.Name = "TopIpcToolStripMenuItemNotRel"
        Me.TopIpcToolStripMenuItemNotRel.Size = New System.Drawing.Size(176, 22)
        Me.TopIpcToolStripMenuItemNotRel.Text = "Not relevant results"
        '
        'TopIpcToolStripMenuItemUnread
        '
        Me.TopIpcToolStripMenuItemUnread.Image = My.Resources.Resources.delete
        Me.TopIpcToolStripMenuItemUnread.LngId = CType(2685, Long)
        Me.TopIpcToolStripMenuItemUnread.Name = "TopIpcToolStripMenuItemUnread"
        Me.TopIpcToolStripMenuItemUnread.Size = New System.Drawing.Size(176, 22)
        Me.TopIpcToolStripMenuItemUnread.Text = "Unread results"
        '
        'TopCpcToolStripMenuItem
        '
        Me.TopCpcToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TopCpcToolStripMenuItemAll, Me.TopCpcToolStripMenuItemSelected, Me.TopCpcToolStripMenuItemVisible, Me.TopCpcToolStripMenuItemRead, Me.TopCpcToolStripMenuItemNotRel, Me.TopCpcToolStripMenuItemUnread})
        Me.TopCpcToolStripMenuItem.Image = My.Resources.Resources.tree
        Me.TopCpcToolStripMenuItem.LngId = CType(0, Long)
        Me.TopCpcToolStripMenuItem.Name = "TopCpcToolStripMenuItem"
        Me.TopCpcToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.TopCpcToolStripMenuItem.Text = "Top CPC"
        '
        'TopCpcToolStripMenuItemAll
        '
        Me.TopCpcToolStripMenuItemAll.Image = My.Resources.Resources.tree
        Me.TopCpcToolStripMenuItemAll.LngId = CType(2680, Long)
        Me.TopCpcToolStripMenuItemAll.Name = "TopCpcToolStripMenuItemAll"
        Me.TopCpcToolStripMenuItemAll.Size = New System.Drawing.Size(176, 22)
        Me.TopCpcToolStripMenuItemAll.Text = "All found results"
        '
        'TopCpcToolStripMenuItemSelected
        '
        Me.TopCpcToolStripMenuItemSelected.Image = My.Resources.Resources.tree
        Me.TopCpcToolStripMenuItemSelected.LngId = CType(2681, Long)
        Me.TopCpcToolStripMenuItemSelected.Name = "TopCpcToolStripMenuItemSelected"
        Me.TopCpcToolStripMenuItemSelected.Size = New System.Drawing.Size(176, 22)
        Me.TopCpcToolStripMenuItemSelected.Text = "Selected results"
        '
        'TopCpcToolStripMenuItemVisible
        '
        Me.TopCpcToolStripMenuItemVisible.Image = My.Resources.Resources.tree
        Me.TopCpcToolStripMenuItemVisible.LngId = CType(2682, Long)
        Me.TopCpcToolStripMenuItemVisible.Name = "TopCpcToolStripMenuItemVisible"
        Me.TopCpcToolStripMenuItemVisible.Size = New System.Drawing.Size(176, 22)
        Me.TopCpcToolStripMenuItemVisible.Text = "Displayed results"
        '
        'TopCpcToolStripMenuItemRead
        '
        Me.TopCpcToolStripMenuItemRead.Image = My.Resources.Resources.tree
        Me.TopCpcToolStripMenuItemRead.LngId = CType(2683, Long)
        Me.TopCpcToolStripMenuItemRead.Name = "TopCpcToolStripMenuItemRead"
        Me.TopCpcToolStripMenuItemRead.Size = New System.Drawing.Size(176, 22)
        Me.TopCpcToolStripMenuItemRead.Text = "Read results"
        '
        'TopCpcToolStripMenuItemNotRel
        '
        Me.TopCpcToolStripMenuItemNotRel.Image = My.Resources.Resources.tree
        Me.TopCpcToolStripMenuItemNotRel.LngId = CType(2684, Long)
        Me.TopCpcToolStripMenuItemNotRel.Name = "TopCpcToolStripMenuItemNotRel"
        Me.TopCpcToolStripMenuItemNotRel.Size = New System.Drawing.Size(176, 22)
        Me.TopCpcToolStripMenuItemNotRel.Text = "Not relevant results"
        '
        'TopCpcToolStripMenuItemUnread
        '
        Me.TopCpcToolStripMenuItemUnread.Image = My.Resources.Resources.tree
        Me.TopCpcToolStripMenuItemUnread.LngId = CType(2685, Long)
        Me.TopCpcToolStripMenuItemUnread.Name = "TopCpcToolStripMenuItemUnread"
        Me.TopCpcToolStripMenuItemUnread.Size = New System.Drawing.Size(176, 22)
        Me.TopCpcToolStripMenuItemUnread.Text = "Unread results"
        '
        'colChkFam
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Verdana", 9.0!)
        DataGridViewCellStyle8.NullValue = False
        Me.colChkFam.DefaultCellStyle = DataGridViewCellStyle8
        Me.colChkFam.HeaderText = ""
        Me.colChkFam.Name = "colChkFam"
        Me.colChkFam.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colChkFam.Width = 30
        '
        'colVsn
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colVsn.DefaultCellStyle = DataGridViewCellStyle9
        Me.colVsn.HeaderText = "Lds"
        Me.colVsn.Name = "colVsn"
        Me.colVsn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colVsn.ToolTipText = "Local Database State"
        Me.colVsn.Width = 37
        '
        'colRank
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopRight
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.colRank.DefaultCellStyle = DataGridViewCellStyle10
        Me.colRank.HeaderText = "1021"
        Me.colRank.Name = "colRank"
        Me.colRank.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colRank.Width = 50
        '
        'colBlank
        '
        Me.colBlank.HeaderText = ""
        Me.colBlank.Name = "colBlank"
        Me.colBlank.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colStat
        '
        Me.colStat.Cursor = System.Windows.Forms.Cursors.Arrow
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.colStat.DefaultCellStyle = DataGridViewCellStyle11
        Me.colStat.HeaderText = "Stat"
        Me.colStat.Name = "colStat"
        Me.colStat.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colStat.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colStat.ToolTipText = "Read/Unread/Not Relevant"
        Me.colStat.Width = 35
        '
        'colDocCmt
        '
        Me.colDocCmt.Cursor = System.Windows.Forms.Cursors.Arrow
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.colDocCmt.DefaultCellStyle = DataGridViewCellStyle12
        Me.colDocCmt.HeaderText = ""
        Me.colDocCmt.Name = "colDocCmt"
        Me.colDocCmt.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colDocCmt.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colDocCmt.Visible = False
        Me.colDocCmt.Width = 35
        '
        'colDocNo
        '
        Me.colDocNo.Cursor = System.Windows.Forms.Cursors.Arrow
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.colDocNo.DefaultCellStyle = DataGridViewCellStyle13
        Me.colDocNo.HeaderText = "1022"
        Me.colDocNo.Name = "colDocNo"
        Me.colDocNo.ReadOnlyForeColor = System.Drawing.Color.Gray
        Me.colDocNo.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colDocNo.Width = 200
        '
        'colLs
        '
        Me.colLs.Cursor = System.Windows.Forms.Cursors.Arrow
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.colLs.DefaultCellStyle = DataGridViewCellStyle14
        Me.colLs.HeaderText = "LS"
        Me.colLs.Name = "colLs"
        Me.colLs.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colLs.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colLs.ToolTipText = "Legal Status"
        Me.colLs.Width = 30
        '
        'colPdf
        '
        Me.colPdf.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.colPdf.HeaderText = "Pdf"
        Me.colPdf.Name = "colPdf"
        Me.colPdf.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colPdf.Width = 30
        '
        'colDocLnk
        '
        Me.colDocLnk.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.colDocLnk.HeaderText = "Lnk"
        Me.colDocLnk.Name = "colDocLnk"
        Me.colDocLnk.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colDocLnk.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colDocLnk.Width = 30
        '
        'colFiled
        '
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.colFiled.DefaultCellStyle = DataGridViewCellStyle15
        Me.colFiled.HeaderText = "Filed"
        Me.colFiled.Name = "colFiled"
        Me.colFiled.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colFiled.Width = 180
        '
        'colApp
        '
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.colApp.DefaultCellStyle = DataGridViewCellStyle16
        Me.colApp.HeaderText = "120"
        Me.colApp.Name = "colApp"
        Me.colApp.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colApp.Width = 150
        '
        'colInv
        '
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.colInv.DefaultCellStyle = DataGridViewCellStyle17
        Me.colInv.HeaderText = "828"
        Me.colInv.Name = "colInv"
        Me.colInv.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colInv.Width = 150
        '
        'colAppNo
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colAppNo.DefaultCellStyle = DataGridViewCellStyle2
        Me.colAppNo.HeaderText = "App No"
        Me.colAppNo.Name = "colAppNo"
        Me.colAppNo.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colAppNo.Width = 150
        '
        'colFamSgtUsr
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colFamSgtUsr.DefaultCellStyle = DataGridViewCellStyle3
        Me.colFamSgtUsr.HeaderText = "Segment User"
        Me.colFamSgtUsr.Name = "colFamSgtUsr"
        Me.colFamSgtUsr.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colFamSgtUsr.Width = 150
        '
        'colFamSgt
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colFamSgt.DefaultCellStyle = DataGridViewCellStyle4
        Me.colFamSgt.HeaderText = "Segment Date"
        Me.colFamSgt.Name = "colFamSgt"
        Me.colFamSgt.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colFamSgt.Width = 150
        '
        'FormMainOverView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1176, 730)
        Me.Controls.Add(Me.pnlMainView)
        Me.Controls.Add(Me.statBar)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(347, 300)
        Me.Name = "FormMainOverView"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Search4ip"
        Me.mnuMain.ResumeLayout(False)
        CType(Me.AnalyseToolStripMenuItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PatentSelectionToolStripMenuItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ResultToolStripMenuItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EditToolStripMenuItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FilterToolStripMenuItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ViewToolStripMenuItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FindToolStripMenuItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FileToolStripMenuItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TestStartPageToolStripMenuItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SegmentToolStripMenuItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OptionsToolStripMenuItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HelpToolStripMenuItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.statBar.ResumeLayout(False)
        Me.statBar.PerformLayout()
        CType(Me.btnSrch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SipToolStripButtonControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnForward, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnBack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SipToolStripButtonControl5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SipToolStripButtonControl6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SipToolStripButtonControl20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnPatNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSrchPatNo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPatNo.ResumeLayout(False)
        CType(Me.txtPatNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnCitations, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSearchHistory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SipToolStripButtonControl2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSelect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnDownload, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SipToolStripButtonControl7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tMnuMain.ResumeLayout(False)
        CType(Me.btnSemantik, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnKeyWordsMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnHLMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SipToolStripButtonControl12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSgtAssign, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSgtSel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SipToolStripButtonControl9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnPlay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SipToolStripButtonControl8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnFilter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SipToolStripButtonControl3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnPatentSelection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SipToolStripButtonControl4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSearchMore, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnKeyWords, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SipToolStripButtonControl10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMainView.ResumeLayout(False)
        CType(Me.ctrlDwnldLst, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuList.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
