Partial Class FormMainOverView
    Inherits IxsaLix.Forms.SipSimpleForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMainOverView))
        '
        'WordExportToolStripMenuItem
        '
        Me.WordExportToolStripMenuItem.Name = "WordExportToolStripMenuItem"
        Me.WordExportToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.WordExportToolStripMenuItem.Text = "Word Export"
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DownloadCSVToolStripMenuItem, Me.ExcelExportToolStripMenuItem, Me.WordExportToolStripMenuItem})
        Me.ExportToolStripMenuItem.Image = My.Resources.Resources.File_Export
        Me.ExportToolStripMenuItem.LngId = 178
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.ExportToolStripMenuItem.Text = "Export"
        '
        'SetLclFilterToolStripMenuItem
        '
        Me.SetLclFilterToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MarkedLclFilterToolStripItem, Me.ComplLclFilterToolStripItem})
        Me.SetLclFilterToolStripMenuItem.Image = My.Resources.Resources.download
        Me.SetLclFilterToolStripMenuItem.LngId = 1003
        Me.SetLclFilterToolStripMenuItem.Name = "SetLclFilterToolStripMenuItem"
        Me.SetLclFilterToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.SetLclFilterToolStripMenuItem.Text = "Set local database filter"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Image = My.Resources.Resources.LogOFF
        Me.ExitToolStripMenuItem.LngId = 2401
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.ExitToolStripMenuItem.Text = "Log off"
        '
        'OpenFileToolStripMenuItem
        '
        Me.OpenFileToolStripMenuItem.Image = My.Resources.Resources.Inav_File_Open
        Me.OpenFileToolStripMenuItem.LngId = 0
        Me.OpenFileToolStripMenuItem.Name = "OpenFileToolStripMenuItem"
        Me.OpenFileToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.OpenFileToolStripMenuItem.Text = "Open ..."
        '
        'CloseFileToolStripMenuItem
        '
        Me.CloseFileToolStripMenuItem.Image = My.Resources.Resources.Inav_File_Close
        Me.CloseFileToolStripMenuItem.LngId = 0
        Me.CloseFileToolStripMenuItem.Name = "CloseFileToolStripMenuItem"
        Me.CloseFileToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.CloseFileToolStripMenuItem.Text = "Close"
        '
        'optOnePerFam
        '
        Me.optOnePerFam.LngId = 2316
        Me.optOnePerFam.Name = "optOnePerFam"
        Me.optOnePerFam.Size = New System.Drawing.Size(152, 22)
        Me.optOnePerFam.Text = "One per family"
        '
        'btnSelectNew
        '
        Me.btnSelectNew.Image = My.Resources.Resources.check
        Me.btnSelectNew.LngId = 0
        Me.btnSelectNew.Name = "btnSelectNew"
        Me.btnSelectNew.Size = New System.Drawing.Size(94, 22)
        Me.btnSelectNew.Text = "New"
        '
        'btnSelectUpdated
        '
        Me.btnSelectUpdated.Image = My.Resources.Resources.check
        Me.btnSelectUpdated.LngId = 1007
        Me.btnSelectUpdated.Name = "btnSelectUpdated"
        Me.btnSelectUpdated.Size = New System.Drawing.Size(94, 22)
        Me.btnSelectUpdated.Text = "Updated"
        '
        'btnSelectMarked
        '
        Me.btnSelectMarked.Image = My.Resources.Resources.check
        Me.btnSelectMarked.LngId = 1011
        Me.btnSelectMarked.Name = "btnSelectMarked"
        Me.btnSelectMarked.Size = New System.Drawing.Size(94, 22)
        Me.btnSelectMarked.Text = "Marked"
        '
        'btn50
        '
        Me.btn50.Image = My.Resources.Resources._next
        Me.btn50.LngId = 0
        Me.btn50.Name = "btn50"
        Me.btn50.Size = New System.Drawing.Size(120, 22)
        Me.btn50.Text = "50 + Clipping"
        '
        'btn500
        '
        Me.btn500.Image = My.Resources.Resources._next
        Me.btn500.LngId = 500
        Me.btn500.Name = "btn500"
        Me.btn500.Size = New System.Drawing.Size(120, 22)
        Me.btn500.Text = "Necessary system resource in use. Please try again later."
        '
        'btnNextComplete
        '
        Me.btnNextComplete.Image = My.Resources.Resources._next
        Me.btnNextComplete.LngId = 2377
        Me.btnNextComplete.Name = "btnNextComplete"
        Me.btnNextComplete.Size = New System.Drawing.Size(120, 22)
        Me.btnNextComplete.Text = "Complete result"
        '
        'btn5000
        '
        Me.btn5000.Image = My.Resources.Resources._next
        Me.btn5000.LngId = 5000
        Me.btn5000.Name = "btn5000"
        Me.btn5000.Size = New System.Drawing.Size(120, 22)
        '
        'btnPlay2
        '
        Me.btnPlay2.LngId = 2249
        Me.btnPlay2.Name = "btnPlay2"
        Me.btnPlay2.Size = New System.Drawing.Size(73, 22)
        Me.btnPlay2.Text = "Auto page every 2 seconds"
        '
        'btnPlay3
        '
        Me.btnPlay3.LngId = 2250
        Me.btnPlay3.Name = "btnPlay3"
        Me.btnPlay3.Size = New System.Drawing.Size(73, 22)
        Me.btnPlay3.Text = "Auto page every 3 seconds"
        '
        'btnPlay4
        '
        Me.btnPlay4.LngId = 2251
        Me.btnPlay4.Name = "btnPlay4"
        Me.btnPlay4.Size = New System.Drawing.Size(73, 22)
        Me.btnPlay4.Text = "Auto page every 4 seconds"
        '
        'btnPlay5
        '
        Me.btnPlay5.LngId = 2252
        Me.btnPlay5.Name = "btnPlay5"
        Me.btnPlay5.Size = New System.Drawing.Size(73, 22)
        Me.btnPlay5.Text = "Auto page every 5 seconds"
        '
        'btnPlay7
        '
        Me.btnPlay7.LngId = 2252
        Me.btnPlay7.Name = "btnPlay7"
        Me.btnPlay7.Size = New System.Drawing.Size(73, 22)
        Me.btnPlay7.Text = "Auto page every 5 seconds"
        '
        'btnPlay9
        '
        Me.btnPlay9.LngId = 2252
        Me.btnPlay9.Name = "btnPlay9"
        Me.btnPlay9.Size = New System.Drawing.Size(73, 22)
        Me.btnPlay9.Text = "Auto page every 5 seconds"
        '
        'optShowImage
        '
        Me.optShowImage.LngId = 2315
        Me.optShowImage.Name = "optShowImage"
        Me.optShowImage.Size = New System.Drawing.Size(94, 22)
        Me.optShowImage.Text = "Image"
        '
        'optShowClipping
        '
        Me.optShowClipping.LngId = 0
        Me.optShowClipping.Name = "optShowClipping"
        Me.optShowClipping.Size = New System.Drawing.Size(94, 22)
        Me.optShowClipping.Text = "Clipping"
        '
        'optShowAbstract
        '
        Me.optShowAbstract.LngId = 81
        Me.optShowAbstract.Name = "optShowAbstract"
        Me.optShowAbstract.Size = New System.Drawing.Size(94, 22)
        Me.optShowAbstract.Text = "Abstract"
        '
        'mainBigImageList
        '
        Me.mainBigImageList.ImageStream = CType(resources.GetObject("mainBigImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.mainBigImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.mainBigImageList.Images.SetKeyName(0, "NoPicture.jpg")
        '
        'statBar
        '
        Me.statBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStat, Me.lblTarDb, Me.lblResult, Me.lblLoaded, Me.lblShown, Me.lblSelected})
        Me.statBar.Location = New System.Drawing.Point(0, 706)
        Me.statBar.Name = "statBar"
        Me.statBar.Padding = New System.Windows.Forms.Padding(1, 0, 16, 0)
        Me.statBar.Size = New System.Drawing.Size(1176, 24)
        Me.statBar.TabIndex = 7
        '
        'lblStat
        '
        Me.lblStat.AutoSize = False
        Me.lblStat.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.lblStat.GrayPercent = 0
        Me.lblStat.GreenPercent = 0
        Me.lblStat.Name = "lblStat"
        Me.lblStat.RedPercent = 0
        Me.lblStat.Size = New System.Drawing.Size(250, 19)
        Me.lblStat.Text = "Ready"
        Me.lblStat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTarDb
        '
        Me.lblTarDb.AutoSize = False
        Me.lblTarDb.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.lblTarDb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.lblTarDb.Name = "lblTarDb"
        Me.lblTarDb.Size = New System.Drawing.Size(275, 19)
        Me.lblTarDb.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblResult
        '
        Me.lblResult.AutoSize = False
        Me.lblResult.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.lblResult.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(120, 19)
        Me.lblResult.Text = "Result"
        Me.lblResult.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLoaded
        '
        Me.lblLoaded.AutoSize = False
        Me.lblLoaded.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.lblLoaded.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoaded.Name = "lblLoaded"
        Me.lblLoaded.Size = New System.Drawing.Size(120, 19)
        Me.lblLoaded.Text = "Loaded"
        Me.lblLoaded.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblShown
        '
        Me.lblShown.AutoSize = False
        Me.lblShown.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.lblShown.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblShown.Name = "lblShown"
        Me.lblShown.Size = New System.Drawing.Size(120, 19)
        Me.lblShown.Text = "Shown"
        Me.lblShown.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSelected
        '
        Me.lblSelected.AutoSize = False
        Me.lblSelected.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.lblSelected.Name = "lblSelected"
        Me.lblSelected.Size = New System.Drawing.Size(110, 19)
        Me.lblSelected.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'mainSmallImageList
        '
        Me.mainSmallImageList.ImageStream = CType(resources.GetObject("mainSmallImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.mainSmallImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.mainSmallImageList.Images.SetKeyName(0, "0.tiff")
        Me.mainSmallImageList.Images.SetKeyName(1, "1.tiff")
        Me.mainSmallImageList.Images.SetKeyName(2, "2.tiff")
        Me.mainSmallImageList.Images.SetKeyName(3, "Wait_Cursor.png")
        Me.mainSmallImageList.Images.SetKeyName(4, "UnReadBIG.png")
        Me.mainSmallImageList.Images.SetKeyName(5, "ReadBIG.png")
        Me.mainSmallImageList.Images.SetKeyName(6, "NotRelevantBIG.png")
        '
        'btnSrch
        '
        Me.btnSrch.AllowDrag = False
        Me.btnSrch.BackColor = System.Drawing.Color.Transparent
        Me.btnSrch.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnSrch.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.Cell
        Me.btnSrch.ButtonText = "Search"
        Me.btnSrch.Checked = False
        Me.btnSrch.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Standard
        Me.btnSrch.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnSrch.DrawEdge = True
        Me.btnSrch.FixedBackColor = System.Drawing.Color.Transparent
        Me.btnSrch.FixedMStat = IxsaLix.Controls.Constants.MouseState.out
        Me.btnSrch.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSrch.GlowEnabled = False
        Me.btnSrch.Image = My.Resources.Resources.magnifier
        Me.btnSrch.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Left
        Me.btnSrch.IsForToolStrip = True
        Me.btnSrch.LngId = 2492
        Me.btnSrch.Location = New System.Drawing.Point(0, 0)
        Me.btnSrch.Name = "btnSrch"
        Me.btnSrch.PaintBorder = True
        Me.btnSrch.ShowFocus = True
        Me.btnSrch.Size = New System.Drawing.Size(106, 22)
        Me.btnSrch.TabIndex = 0
        Me.btnSrch.Text = "Search"
        Me.btnSrch.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Left
        Me.btnSrch.ToolTip = ""
        Me.btnSrch.UseFixedBackColor = False
        '
        'SipToolStripButtonControl1
        '
        Me.SipToolStripButtonControl1.AllowDrag = False
        Me.SipToolStripButtonControl1.BackColor = System.Drawing.Color.Transparent
        Me.SipToolStripButtonControl1.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.SipToolStripButtonControl1.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.Empty
        Me.SipToolStripButtonControl1.ButtonText = ""
        Me.SipToolStripButtonControl1.Checked = False
        Me.SipToolStripButtonControl1.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Standard
        Me.SipToolStripButtonControl1.Dock = System.Windows.Forms.DockStyle.Right
        Me.SipToolStripButtonControl1.DrawEdge = True
        Me.SipToolStripButtonControl1.Enabled = False
        Me.SipToolStripButtonControl1.FixedBackColor = System.Drawing.Color.Transparent
        Me.SipToolStripButtonControl1.FixedMStat = IxsaLix.Controls.Constants.MouseState.out
        Me.SipToolStripButtonControl1.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.SipToolStripButtonControl1.GlowEnabled = False
        Me.SipToolStripButtonControl1.Image = Nothing
        Me.SipToolStripButtonControl1.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Left
        Me.SipToolStripButtonControl1.IsForToolStrip = True
        Me.SipToolStripButtonControl1.LngId = 0
        Me.SipToolStripButtonControl1.Location = New System.Drawing.Point(1003, 0)
        Me.SipToolStripButtonControl1.Name = "SipToolStripButtonControl1"
        Me.SipToolStripButtonControl1.PaintBorder = True
        Me.SipToolStripButtonControl1.ShowFocus = True
        Me.SipToolStripButtonControl1.Size = New System.Drawing.Size(5, 22)
        Me.SipToolStripButtonControl1.TabIndex = 12
        Me.SipToolStripButtonControl1.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Left
        Me.SipToolStripButtonControl1.ToolTip = ""
        Me.SipToolStripButtonControl1.UseFixedBackColor = False
        '
        'btnForward
        '
        Me.btnForward.AllowDrag = False
        Me.btnForward.BackColor = System.Drawing.Color.Transparent
        Me.btnForward.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnForward.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.Cell
        Me.btnForward.ButtonText = ""
        Me.btnForward.Checked = False
        Me.btnForward.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Standard
        Me.btnForward.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnForward.DrawEdge = True
        Me.btnForward.FixedBackColor = System.Drawing.Color.Transparent
        Me.btnForward.FixedMStat = IxsaLix.Controls.Constants.MouseState.out
        Me.btnForward.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.btnForward.GlowEnabled = False
        Me.btnForward.Image = My.Resources.Resources.forward
        Me.btnForward.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Left
        Me.btnForward.IsForToolStrip = True
        Me.btnForward.LngId = 0
        Me.btnForward.Location = New System.Drawing.Point(981, 0)
        Me.btnForward.Name = "btnForward"
        Me.btnForward.PaintBorder = True
        Me.btnForward.ShowFocus = True
        Me.btnForward.Size = New System.Drawing.Size(22, 22)
        Me.btnForward.TabIndex = 13
        Me.btnForward.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Left
        Me.btnForward.ToolTip = ""
        Me.btnForward.UseFixedBackColor = False
        '
        'btnBack
        '
        Me.btnBack.AllowDrag = False
        Me.btnBack.BackColor = System.Drawing.Color.Transparent
        Me.btnBack.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnBack.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.Cell
        Me.btnBack.ButtonText = ""
        Me.btnBack.Checked = False
        Me.btnBack.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Standard
        Me.btnBack.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnBack.DrawEdge = True
        Me.btnBack.FixedBackColor = System.Drawing.Color.Transparent
        Me.btnBack.FixedMStat = IxsaLix.Controls.Constants.MouseState.out
        Me.btnBack.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.btnBack.GlowEnabled = False
        Me.btnBack.Image = My.Resources.Resources.back
        Me.btnBack.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Left
        Me.btnBack.IsForToolStrip = True
        Me.btnBack.LngId = 0
        Me.btnBack.Location = New System.Drawing.Point(959, 0)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.PaintBorder = True
        Me.btnBack.ShowFocus = True
        Me.btnBack.Size = New System.Drawing.Size(22, 22)
        Me.btnBack.TabIndex = 14
        Me.btnBack.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Left
        Me.btnBack.ToolTip = ""
        Me.btnBack.UseFixedBackColor = False
        '
        'SipToolStripButtonControl5
        '
        Me.SipToolStripButtonControl5.AllowDrag = False
        Me.SipToolStripButtonControl5.BackColor = System.Drawing.Color.Transparent
        Me.SipToolStripButtonControl5.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.SipToolStripButtonControl5.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.Empty
        Me.SipToolStripButtonControl5.ButtonText = ""
        Me.SipToolStripButtonControl5.Checked = False
        Me.SipToolStripButtonControl5.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Standard
        Me.SipToolStripButtonControl5.Dock = System.Windows.Forms.DockStyle.Right
        Me.SipToolStripButtonControl5.DrawEdge = True
        Me.SipToolStripButtonControl5.Enabled = False
        Me.SipToolStripButtonControl5.FixedBackColor = System.Drawing.Color.Transparent
        Me.SipToolStripButtonControl5.FixedMStat = IxsaLix.Controls.Constants.MouseState.out
        Me.SipToolStripButtonControl5.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.SipToolStripButtonControl5.GlowEnabled = False
        Me.SipToolStripButtonControl5.Image = Nothing
        Me.SipToolStripButtonControl5.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Left
        Me.SipToolStripButtonControl5.IsForToolStrip = True
        Me.SipToolStripButtonControl5.LngId = 0
        Me.SipToolStripButtonControl5.Location = New System.Drawing.Point(954, 0)
        Me.SipToolStripButtonControl5.Name = "SipToolStripButtonControl5"
        Me.SipToolStripButtonControl5.PaintBorder = True
        Me.SipToolStripButtonControl5.ShowFocus = True
        Me.SipToolStripButtonControl5.Size = New System.Drawing.Size(5, 22)
        Me.SipToolStripButtonControl5.TabIndex = 30
        Me.SipToolStripButtonControl5.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Left
        Me.SipToolStripButtonControl5.ToolTip = ""
        Me.SipToolStripButtonControl5.UseFixedBackColor = False
        '
        'SipToolStripButtonControl6
        '
        Me.SipToolStripButtonControl6.AllowDrag = False
        Me.SipToolStripButtonControl6.BackColor = System.Drawing.Color.Transparent
        Me.SipToolStripButtonControl6.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.SipToolStripButtonControl6.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.Empty
        Me.SipToolStripButtonControl6.ButtonText = ""
        Me.SipToolStripButtonControl6.Checked = False
        Me.SipToolStripButtonControl6.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Standard
        Me.SipToolStripButtonControl6.Dock = System.Windows.Forms.DockStyle.Left
        Me.SipToolStripButtonControl6.DrawEdge = True
        Me.SipToolStripButtonControl6.Enabled = False
        Me.SipToolStripButtonControl6.FixedBackColor = System.Drawing.Color.Transparent
        Me.SipToolStripButtonControl6.FixedMStat = IxsaLix.Controls.Constants.MouseState.out
        Me.SipToolStripButtonControl6.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.SipToolStripButtonControl6.GlowEnabled = False
        Me.SipToolStripButtonControl6.Image = Nothing
        Me.SipToolStripButtonControl6.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Left
        Me.SipToolStripButtonControl6.IsForToolStrip = True
        Me.SipToolStripButtonControl6.LngId = 0
        Me.SipToolStripButtonControl6.Location = New System.Drawing.Point(106, 0)
        Me.SipToolStripButtonControl6.Name = "SipToolStripButtonControl6"
        Me.SipToolStripButtonControl6.PaintBorder = True
        Me.SipToolStripButtonControl6.ShowFocus = True
        Me.SipToolStripButtonControl6.Size = New System.Drawing.Size(6, 22)
        Me.SipToolStripButtonControl6.TabIndex = 39
        Me.SipToolStripButtonControl6.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Left
        Me.SipToolStripButtonControl6.ToolTip = ""
        Me.SipToolStripButtonControl6.UseFixedBackColor = False
        '
        'SipToolStripButtonControl20
        '
        Me.SipToolStripButtonControl20.AllowDrag = False
        Me.SipToolStripButtonControl20.BackColor = System.Drawing.Color.Transparent
        Me.SipToolStripButtonControl20.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.SipToolStripButtonControl20.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.Empty
        Me.SipToolStripButtonControl20.ButtonText = ""
        Me.SipToolStripButtonControl20.Checked = False
        Me.SipToolStripButtonControl20.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Standard
        Me.SipToolStripButtonControl20.Dock = System.Windows.Forms.DockStyle.Left
        Me.SipToolStripButtonControl20.DrawEdge = True
        Me.SipToolStripButtonControl20.Enabled = False
        Me.SipToolStripButtonControl20.FixedBackColor = System.Drawing.Color.Transparent
        Me.SipToolStripButtonControl20.FixedMStat = IxsaLix.Controls.Constants.MouseState.out
        Me.SipToolStripButtonControl20.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.SipToolStripButtonControl20.GlowEnabled = False
        Me.SipToolStripButtonControl20.Image = Nothing
        Me.SipToolStripButtonControl20.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Left
        Me.SipToolStripButtonControl20.IsForToolStrip = True
        Me.SipToolStripButtonControl20.LngId = 0
        Me.SipToolStripButtonControl20.Location = New System.Drawing.Point(278, 0)
        Me.SipToolStripButtonControl20.Name = "SipToolStripButtonControl20"
        Me.SipToolStripButtonControl20.PaintBorder = True
        Me.SipToolStripButtonControl20.ShowFocus = True
        Me.SipToolStripButtonControl20.Size = New System.Drawing.Size(6, 22)
        Me.SipToolStripButtonControl20.TabIndex = 39
        Me.SipToolStripButtonControl20.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Left
        Me.SipToolStripButtonControl20.ToolTip = ""
        Me.SipToolStripButtonControl20.UseFixedBackColor = False
        '
        'btnPatNo
        '
        Me.btnPatNo.AllowDrag = False
        Me.btnPatNo.BackColor = System.Drawing.Color.Transparent
        Me.btnPatNo.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnPatNo.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.Cell
        Me.btnPatNo.ButtonText = ""
        Me.btnPatNo.Checked = False
        Me.btnPatNo.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Standard
        Me.btnPatNo.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnPatNo.DrawEdge = True
        Me.btnPatNo.FixedBackColor = System.Drawing.Color.Transparent
        Me.btnPatNo.FixedMStat = IxsaLix.Controls.Constants.MouseState.out
        Me.btnPatNo.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPatNo.GlowEnabled = False
        Me.btnPatNo.Image = My.Resources.Resources.patNo
        Me.btnPatNo.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Left
        Me.btnPatNo.IsForToolStrip = True
        Me.btnPatNo.LngId = 0
        Me.btnPatNo.Location = New System.Drawing.Point(140, 0)
        Me.btnPatNo.Name = "btnPatNo"
        Me.btnPatNo.PaintBorder = True
        Me.btnPatNo.ShowFocus = True
        Me.btnPatNo.Size = New System.Drawing.Size(26, 22)
        Me.btnPatNo.TabIndex = 41
        Me.btnPatNo.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Left
        Me.btnPatNo.ToolTip = ""
        Me.btnPatNo.UseFixedBackColor = False
        '
        'btnSrchPatNo
        '
        Me.btnSrchPatNo.AllowDrag = False
        Me.btnSrchPatNo.BackColor = System.Drawing.Color.Transparent
        Me.btnSrchPatNo.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnSrchPatNo.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.Cell
        Me.btnSrchPatNo.ButtonText = ""
        Me.btnSrchPatNo.Checked = False
        Me.btnSrchPatNo.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Standard
        Me.btnSrchPatNo.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnSrchPatNo.DrawEdge = True
        Me.btnSrchPatNo.FixedBackColor = System.Drawing.Color.Transparent
        Me.btnSrchPatNo.FixedMStat = IxsaLix.Controls.Constants.MouseState.out
        Me.btnSrchPatNo.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSrchPatNo.GlowEnabled = False
        Me.btnSrchPatNo.Image = My.Resources.Resources.ZoomLoupe
        Me.btnSrchPatNo.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Left
        Me.btnSrchPatNo.IsForToolStrip = True
        Me.btnSrchPatNo.LngId = 0
        Me.btnSrchPatNo.Location = New System.Drawing.Point(114, 0)
        Me.btnSrchPatNo.Name = "btnSrchPatNo"
        Me.btnSrchPatNo.PaintBorder = True
        Me.btnSrchPatNo.ShowFocus = True
        Me.btnSrchPatNo.Size = New System.Drawing.Size(26, 22)
        Me.btnSrchPatNo.TabIndex = 41
        Me.btnSrchPatNo.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Left
        Me.btnSrchPatNo.ToolTip = ""
        Me.btnSrchPatNo.UseFixedBackColor = False
        '
        'pnlPatNo
        '
        Me.pnlPatNo.Controls.Add(Me.txtPatNo)
        Me.pnlPatNo.Controls.Add(Me.btnSrchPatNo)
        Me.pnlPatNo.Controls.Add(Me.btnPatNo)
        Me.pnlPatNo.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlPatNo.Location = New System.Drawing.Point(112, 0)
        Me.pnlPatNo.Name = "pnlPatNo"
        Me.pnlPatNo.Size = New System.Drawing.Size(166, 22)
        Me.pnlPatNo.TabIndex = 89
        '
        'txtPatNo
        '
        Me.txtPatNo.AutomatikScrollManagment = True
        Me.txtPatNo.AutoUpdateLinks = True
        Me.txtPatNo.BackColor = System.Drawing.SystemColors.Window
        Me.txtPatNo.BorderColor = System.Drawing.Color.LightGray
        Me.txtPatNo.DetectUrls = True
        Me.txtPatNo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtPatNo.DrawBorder = True
        Me.txtPatNo.HideSelection = False
        Me.txtPatNo.Location = New System.Drawing.Point(0, 0)
        Me.txtPatNo.Multiline = False
        Me.txtPatNo.Name = "txtPatNo"
        Me.txtPatNo.ReadOnly = False
        Me.txtPatNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPatNo.Rtf = "{\rtf1\ansi\deff0{\fonttbl{\f0\fnil\fcharset0 Verdana;}}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "\viewkind4\uc1\pard\lang1031\f0\fs17 Patent num" & _
            "ber\par" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.txtPatNo.ScrollBars = IxsaLix.Controls.SipFlatTextBox.SipScrollBars.None
        Me.txtPatNo.ScrollPosition = 0
        Me.txtPatNo.SelectedRtf = "{\rtf1\ansi\deff0\uc1 }" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.txtPatNo.SelectedText = ""
        Me.txtPatNo.SelectionBackColor = System.Drawing.SystemColors.Window
        Me.txtPatNo.SelectionColor = System.Drawing.Color.Black
        Me.txtPatNo.SelectionFont = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPatNo.SelectionLength = 0
        Me.txtPatNo.SelectionStart = 0
        Me.txtPatNo.SimpleSearchEnabled = False
        Me.txtPatNo.Size = New System.Drawing.Size(114, 22)
        Me.txtPatNo.TabIndex = 0
        Me.txtPatNo.TextBoxWhiteBorder = CType(3, Long)
        '
        'btnCitations
        '
        Me.btnCitations.AllowDrag = False
        Me.btnCitations.BackColor = System.Drawing.Color.Transparent
        Me.btnCitations.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnCitations.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.Cell
        Me.btnCitations.ButtonText = "Citations"
        Me.btnCitations.Checked = False
        Me.btnCitations.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Standard
        Me.btnCitations.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnCitations.DrawEdge = True
        Me.btnCitations.FixedBackColor = System.Drawing.Color.Transparent
        Me.btnCitations.FixedMStat = IxsaLix.Controls.Constants.MouseState.out
        Me.btnCitations.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCitations.GlowEnabled = False
        Me.btnCitations.Image = My.Resources.Resources.citations
        Me.btnCitations.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Left
        Me.btnCitations.IsForToolStrip = True
        Me.btnCitations.LngId = 978
        Me.btnCitations.Location = New System.Drawing.Point(284, 0)
        Me.btnCitations.Name = "btnCitations"
        Me.btnCitations.PaintBorder = True
        Me.btnCitations.ShowFocus = False
        Me.btnCitations.Size = New System.Drawing.Size(110, 22)
        Me.btnCitations.TabIndex = 42
        Me.btnCitations.Text = "Citations"
        Me.btnCitations.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Left
        Me.btnCitations.ToolTip = ""
        Me.btnCitations.UseFixedBackColor = False
        '
        'btnSearchHistory
        '
        Me.btnSearchHistory.AllowDrag = False
        Me.btnSearchHistory.BackColor = System.Drawing.Color.Transparent
        Me.btnSearchHistory.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnSearchHistory.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.Cell
        Me.btnSearchHistory.ButtonText = "History"
        Me.btnSearchHistory.Checked = False
        Me.btnSearchHistory.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Standard
        Me.btnSearchHistory.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnSearchHistory.DrawEdge = True
        Me.btnSearchHistory.FixedBackColor = System.Drawing.Color.Transparent
        Me.btnSearchHistory.FixedMStat = IxsaLix.Controls.Constants.MouseState.out
        Me.btnSearchHistory.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearchHistory.GlowEnabled = False
        Me.btnSearchHistory.Image = My.Resources.Resources.history
        Me.btnSearchHistory.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Left
        Me.btnSearchHistory.IsForToolStrip = True
        Me.btnSearchHistory.LngId = 2255
        Me.btnSearchHistory.Location = New System.Drawing.Point(394, 0)
        Me.btnSearchHistory.Name = "btnSearchHistory"
        Me.btnSearchHistory.PaintBorder = True
        Me.btnSearchHistory.ShowFocus = True
        Me.btnSearchHistory.Size = New System.Drawing.Size(86, 22)
        Me.btnSearchHistory.TabIndex = 51
        Me.btnSearchHistory.Text = "History"
        Me.btnSearchHistory.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Left
        Me.btnSearchHistory.ToolTip = ""
        Me.btnSearchHistory.UseFixedBackColor = False
        '
        'SipToolStripButtonControl2
        '
        Me.SipToolStripButtonControl2.AllowDrag = False
        Me.SipToolStripButtonControl2.BackColor = System.Drawing.Color.Transparent
        Me.SipToolStripButtonControl2.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.SipToolStripButtonControl2.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.Empty
        Me.SipToolStripButtonControl2.ButtonText = ""
        Me.SipToolStripButtonControl2.Checked = False
        Me.SipToolStripButtonControl2.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Standard
        Me.SipToolStripButtonControl2.Dock = System.Windows.Forms.DockStyle.Left
        Me.SipToolStripButtonControl2.DrawEdge = True
        Me.SipToolStripButtonControl2.Enabled = False
        Me.SipToolStripButtonControl2.FixedBackColor = System.Drawing.Color.Transparent
        Me.SipToolStripButtonControl2.FixedMStat = IxsaLix.Controls.Constants.MouseState.out
        Me.SipToolStripButtonControl2.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.SipToolStripButtonControl2.GlowEnabled = False
        Me.SipToolStripButtonControl2.Image = Nothing
        Me.SipToolStripButtonControl2.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Left
        Me.SipToolStripButtonControl2.IsForToolStrip = True
        Me.SipToolStripButtonControl2.LngId = 0
        Me.SipToolStripButtonControl2.Location = New System.Drawing.Point(480, 0)
        Me.SipToolStripButtonControl2.Name = "SipToolStripButtonControl2"
        Me.SipToolStripButtonControl2.PaintBorder = True
        Me.SipToolStripButtonControl2.ShowFocus = True
        Me.SipToolStripButtonControl2.Size = New System.Drawing.Size(6, 22)
        Me.SipToolStripButtonControl2.TabIndex = 52
        Me.SipToolStripButtonControl2.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Left
        Me.SipToolStripButtonControl2.ToolTip = ""
        Me.SipToolStripButtonControl2.UseFixedBackColor = False
        '
        'btnSelect
        '
        Me.btnSelect.AllowDrag = False
        Me.btnSelect.BackColor = System.Drawing.Color.Transparent
        Me.btnSelect.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnSelect.BackGroundStyle = IxsaLix.Controls.SipToolStripDropDownButtonControl.SipToolButtonBGStyle.Row
        Me.btnSelect.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.Cell
        Me.btnSelect.ButtonText = "New"
        Me.btnSelect.Checked = False
        Me.btnSelect.CheckStyle = IxsaLix.Controls.SipContextMenu.CheckType.RadioButton
        Me.btnSelect.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Standard
        Me.btnSelect.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnSelect.DrawEdge = True
        Me.btnSelect.DropDownStyle = IxsaLix.Controls.SipDropDownButton.SipDropDownButtonStyle.List
        Me.btnSelect.FixedBackColor = System.Drawing.Color.Transparent
        Me.btnSelect.FixedMStat = IxsaLix.Controls.Constants.MouseState.out
        Me.btnSelect.FixedText = False
        Me.btnSelect.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelect.GlowEnabled = False
        Me.btnSelect.Image = My.Resources.Resources.check
        Me.btnSelect.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Left
        Me.btnSelect.IsForToolStrip = True
        Me.btnSelect.ItemHeight = 20
        Me.btnSelect.LngId = 0
        Me.btnSelect.Location = New System.Drawing.Point(486, 0)
        Me.btnSelect.MinimumSize = New System.Drawing.Size(23, 20)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.PaintBorder = True
        Me.btnSelect.SelectedItem = "New"
        Me.btnSelect.SelectedKey = ""
        Me.btnSelect.ShowArrow = True
        Me.btnSelect.ShowCheck = False
        Me.btnSelect.ShowFocus = True
        Me.btnSelect.ShowImage = True
        Me.btnSelect.Size = New System.Drawing.Size(102, 22)
        Me.btnSelect.TabIndex = 55
        Me.btnSelect.Text = "New"
        Me.btnSelect.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Center
        Me.btnSelect.ToolTip = ""
        Me.btnSelect.UseFixedBackColor = False

    End Sub


End Class
