Partial Public Class FormMainOverView
    Inherits IxsaLix.Forms.SipSimpleForm

    Private Sub InitializeComponentPart4()
        '
        'btnDownload
        '
        Me.btnDownload.AllowDrag = False
        Me.btnDownload.BackColor = System.Drawing.Color.Transparent
        Me.btnDownload.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnDownload.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.SipButtonNone
        Me.btnDownload.ButtonText = ""
        Me.btnDownload.Checked = False
        Me.btnDownload.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.NoneStyle
        Me.btnDownload.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnDownload.DrawEdge = True
        Me.btnDownload.FixedBackColor = System.Drawing.Color.Transparent
        Me.btnDownload.FixedMStat = IxsaLix.Controls.Constants.MouseState.None
        Me.btnDownload.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDownload.GlowEnabled = False
        Me.btnDownload.Image = Global.DownloadArea.My.Resources.Resources.download
        Me.btnDownload.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.MiddleCenter
        Me.btnDownload.IsForToolStrip = True
        Me.btnDownload.LngId = CType(0, Long)
        Me.btnDownload.Location = New System.Drawing.Point(588, 0)
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.PaintBorder = True
        Me.btnDownload.ShowFocus = True
        Me.btnDownload.Size = New System.Drawing.Size(26, 22)
        Me.btnDownload.TabIndex = 62
        Me.btnDownload.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Right
        Me.btnDownload.ToolTip = ""
        Me.btnDownload.UseFixedBackColor = False
        '
        'SipToolStripButtonControl7
        '
        Me.SipToolStripButtonControl7.AllowDrag = False
        Me.SipToolStripButtonControl7.BackColor = System.Drawing.Color.Transparent
        Me.SipToolStripButtonControl7.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.SipToolStripButtonControl7.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.Separator_SipToolStripButtonStyleOverFlow
        Me.SipToolStripButtonControl7.ButtonText = ""
        Me.SipToolStripButtonControl7.Checked = False
        Me.SipToolStripButtonControl7.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.NoneStyle
        Me.SipToolStripButtonControl7.Dock = System.Windows.Forms.DockStyle.Left
        Me.SipToolStripButtonControl7.DrawEdge = True
        Me.SipToolStripButtonControl7.Enabled = False
        Me.SipToolStripButtonControl7.FixedBackColor = System.Drawing.Color.Transparent
        Me.SipToolStripButtonControl7.FixedMStat = IxsaLix.Controls.Constants.MouseState.None
        Me.SipToolStripButtonControl7.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.SipToolStripButtonControl7.GlowEnabled = False
        Me.SipToolStripButtonControl7.Image = Nothing
        Me.SipToolStripButtonControl7.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.MiddleCenter
        Me.SipToolStripButtonControl7.IsForToolStrip = True
        Me.SipToolStripButtonControl7.LngId = CType(0, Long)
        Me.SipToolStripButtonControl7.Location = New System.Drawing.Point(614, 0)
        Me.SipToolStripButtonControl7.Name = "SipToolStripButtonControl7"
        Me.SipToolStripButtonControl7.PaintBorder = True
        Me.SipToolStripButtonControl7.ShowFocus = True
        Me.SipToolStripButtonControl7.Size = New System.Drawing.Size(6, 22)
        Me.SipToolStripButtonControl7.TabIndex = 69
        Me.SipToolStripButtonControl7.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Right
        Me.SipToolStripButtonControl7.ToolTip = ""
        Me.SipToolStripButtonControl7.UseFixedBackColor = False
        '
        'tMnuMain
        '
        Me.tMnuMain.Controls.Add(Me.btnSemantik)
        Me.tMnuMain.Controls.Add(Me.btnKeyWordsMain)
        Me.tMnuMain.Controls.Add(Me.btnHLMenu)
        Me.tMnuMain.Controls.Add(Me.SipToolStripButtonControl12)
        Me.tMnuMain.Controls.Add(Me.btnSgtAssign)
        Me.tMnuMain.Controls.Add(Me.btnSgtSel)
        Me.tMnuMain.Controls.Add(Me.SipToolStripButtonControl9)
        Me.tMnuMain.Controls.Add(Me.btnPlay)
        Me.tMnuMain.Controls.Add(Me.SipToolStripButtonControl8)
        Me.tMnuMain.Controls.Add(Me.btnFilter)
        Me.tMnuMain.Controls.Add(Me.SipToolStripButtonControl3)
        Me.tMnuMain.Controls.Add(Me.btnPatentSelection)
        Me.tMnuMain.Controls.Add(Me.SipToolStripButtonControl4)
        Me.tMnuMain.Controls.Add(Me.btnSearchMore)
        Me.tMnuMain.Controls.Add(Me.SipToolStripButtonControl7)
        Me.tMnuMain.Controls.Add(Me.btnDownload)
        Me.tMnuMain.Controls.Add(Me.btnSelect)
        Me.tMnuMain.Controls.Add(Me.SipToolStripButtonControl2)
        Me.tMnuMain.Controls.Add(Me.btnSearchHistory)
        Me.tMnuMain.Controls.Add(Me.btnCitations)
        Me.tMnuMain.Controls.Add(Me.SipToolStripButtonControl20)
        Me.tMnuMain.Controls.Add(Me.pnlPatNo)
        Me.tMnuMain.Controls.Add(Me.SipToolStripButtonControl6)
        Me.tMnuMain.Controls.Add(Me.btnSrch)
        Me.tMnuMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.tMnuMain.Location = New System.Drawing.Point(0, 28)
        Me.tMnuMain.Name = "tMnuMain"
        Me.tMnuMain.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.tMnuMain.Size = New System.Drawing.Size(1176, 22)
        Me.tMnuMain.TabIndex = 10
        '
        'btnSemantik
        '
        Me.btnSemantik.AllowDrag = False
        Me.btnSemantik.BackColor = System.Drawing.Color.Transparent
        Me.btnSemantik.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnSemantik.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.SipButtonNone
        Me.btnSemantik.ButtonText = "Semantik Search"
        Me.btnSemantik.Checked = False
        Me.btnSemantik.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.NoneStyle
        Me.btnSemantik.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnSemantik.DrawEdge = True
        Me.btnSemantik.FixedBackColor = System.Drawing.Color.Transparent
        Me.btnSemantik.FixedMStat = IxsaLix.Controls.Constants.MouseState.None
        Me.btnSemantik.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSemantik.GlowEnabled = False
        Me.btnSemantik.Image = Nothing
        Me.btnSemantik.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.MiddleCenter
        Me.btnSemantik.IsForToolStrip = True
        Me.btnSemantik.LngId = CType(0, Long)
        Me.btnSemantik.Location = New System.Drawing.Point(1080, 0)
        Me.btnSemantik.Name = "btnSemantik"
        Me.btnSemantik.PaintBorder = True
        Me.btnSemantik.ShowFocus = True
        Me.btnSemantik.Size = New System.Drawing.Size(120, 22)
        Me.btnSemantik.TabIndex = 91
        Me.btnSemantik.Text = "Semantik Search"
        Me.btnSemantik.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Right
        Me.btnSemantik.ToolTip = ""
        Me.btnSemantik.UseFixedBackColor = False
        '
        'btnKeyWordsMain
        '
        Me.btnKeyWordsMain.AllowDrag = False
        Me.btnKeyWordsMain.BackColor = System.Drawing.Color.Transparent
        Me.btnKeyWordsMain.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnKeyWordsMain.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.SipButtonNone
        Me.btnKeyWordsMain.ButtonText = ""
        Me.btnKeyWordsMain.Checked = False
        Me.btnKeyWordsMain.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.NoneStyle
        Me.btnKeyWordsMain.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnKeyWordsMain.DrawEdge = True
        Me.btnKeyWordsMain.FixedBackColor = System.Drawing.Color.Transparent
        Me.btnKeyWordsMain.FixedMStat = IxsaLix.Controls.Constants.MouseState.None
        Me.btnKeyWordsMain.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnKeyWordsMain.GlowEnabled = False
        Me.btnKeyWordsMain.Image = Global.DownloadArea.My.Resources.Resources.WordStat
        Me.btnKeyWordsMain.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.MiddleCenter
        Me.btnKeyWordsMain.IsForToolStrip = True
        Me.btnKeyWordsMain.LngId = CType(0, Long)
        Me.btnKeyWordsMain.Location = New System.Drawing.Point(1056, 0)
        Me.btnKeyWordsMain.Name = "btnKeyWordsMain"
        Me.btnKeyWordsMain.PaintBorder = True
        Me.btnKeyWordsMain.ShowFocus = True
        Me.btnKeyWordsMain.Size = New System.Drawing.Size(24, 22)
        Me.btnKeyWordsMain.TabIndex = 90
        Me.btnKeyWordsMain.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Right
        Me.btnKeyWordsMain.ToolTip = ""
        Me.btnKeyWordsMain.UseFixedBackColor = False
        '
        'btnHLMenu
        '
        Me.btnHLMenu.AllowDrag = False
        Me.btnHLMenu.BackColor = System.Drawing.Color.Transparent
        Me.btnHLMenu.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnHLMenu.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.SipButtonNone
        Me.btnHLMenu.ButtonText = ""
        Me.btnHLMenu.Checked = False
        Me.btnHLMenu.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.NoneStyle
        Me.btnHLMenu.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnHLMenu.DrawEdge = True
        Me.btnHLMenu.FixedBackColor = System.Drawing.Color.Transparent
        Me.btnHLMenu.FixedMStat = IxsaLix.Controls.Constants.MouseState.None
        Me.btnHLMenu.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHLMenu.GlowEnabled = False
        Me.btnHLMenu.Image = Global.DownloadArea.My.Resources.Resources.HL
        Me.btnHLMenu.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.MiddleCenter
        Me.btnHLMenu.IsForToolStrip = True
        Me.btnHLMenu.LngId = CType(0, Long)
        Me.btnHLMenu.Location = New System.Drawing.Point(1030, 0)
        Me.btnHLMenu.Name = "btnHLMenu"
        Me.btnHLMenu.PaintBorder = True
        Me.btnHLMenu.ShowFocus = True
        Me.btnHLMenu.Size = New System.Drawing.Size(26, 22)
        Me.btnHLMenu.TabIndex = 88
        Me.btnHLMenu.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Right
        Me.btnHLMenu.ToolTip = ""
        Me.btnHLMenu.UseFixedBackColor = False
        '
        'SipToolStripButtonControl12
        '
        Me.SipToolStripButtonControl12.AllowDrag = False
        Me.SipToolStripButtonControl12.BackColor = System.Drawing.Color.Transparent
        Me.SipToolStripButtonControl12.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.SipToolStripButtonControl12.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.Separator_SipToolStripButtonStyleOverFlow
        Me.SipToolStripButtonControl12.ButtonText = ""
        Me.SipToolStripButtonControl12.Checked = False
        Me.SipToolStripButtonControl12.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.NoneStyle
        Me.SipToolStripButtonControl12.Dock = System.Windows.Forms.DockStyle.Left
        Me.SipToolStripButtonControl12.DrawEdge = True
        Me.SipToolStripButtonControl12.Enabled = False
        Me.SipToolStripButtonControl12.FixedBackColor = System.Drawing.Color.Transparent
        Me.SipToolStripButtonControl12.FixedMStat = IxsaLix.Controls.Constants.MouseState.None
        Me.SipToolStripButtonControl12.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.SipToolStripButtonControl12.GlowEnabled = False
        Me.SipToolStripButtonControl12.Image = Nothing
        Me.SipToolStripButtonControl12.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.MiddleCenter
        Me.SipToolStripButtonControl12.IsForToolStrip = True
        Me.SipToolStripButtonControl12.LngId = CType(0, Long)
        Me.SipToolStripButtonControl12.Location = New System.Drawing.Point(1024, 0)
        Me.SipToolStripButtonControl12.Name = "SipToolStripButtonControl12"
        Me.SipToolStripButtonControl12.PaintBorder = True
        Me.SipToolStripButtonControl12.ShowFocus = True
        Me.SipToolStripButtonControl12.Size = New System.Drawing.Size(6, 22)
        Me.SipToolStripButtonControl12.TabIndex = 87
        Me.SipToolStripButtonControl12.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Right
        Me.SipToolStripButtonControl12.ToolTip = ""
        Me.SipToolStripButtonControl12.UseFixedBackColor = False
        '
        'btnSgtAssign
        '
        Me.btnSgtAssign.AllowDrag = False
        Me.btnSgtAssign.BackColor = System.Drawing.Color.Transparent
        Me.btnSgtAssign.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnSgtAssign.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.SipButtonNone
        Me.btnSgtAssign.ButtonText = ""
        Me.btnSgtAssign.Checked = False
        Me.btnSgtAssign.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.NoneStyle
        Me.btnSgtAssign.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnSgtAssign.DrawEdge = True
        Me.btnSgtAssign.FixedBackColor = System.Drawing.Color.Transparent
        Me.btnSgtAssign.FixedMStat = IxsaLix.Controls.Constants.MouseState.None
        Me.btnSgtAssign.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSgtAssign.GlowEnabled = False
        Me.btnSgtAssign.Image = Global.DownloadArea.My.Resources.Resources.AssignFolder
        Me.btnSgtAssign.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.MiddleCenter
        Me.btnSgtAssign.IsForToolStrip = True
        Me.btnSgtAssign.LngId = CType(0, Long)
        Me.btnSgtAssign.Location = New System.Drawing.Point(996, 0)
        Me.btnSgtAssign.Name = "btnSgtAssign"
        Me.btnSgtAssign.PaintBorder = True
        Me.btnSgtAssign.ShowFocus = True
        Me.btnSgtAssign.Size = New System.Drawing.Size(28, 22)
        Me.btnSgtAssign.TabIndex = 86
        Me.btnSgtAssign.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Right
        Me.btnSgtAssign.ToolTip = ""
        Me.btnSgtAssign.UseFixedBackColor = False
        '
        'btnSgtSel
        '
        Me.btnSgtSel.AllowDrag = False
        Me.btnSgtSel.BackColor = System.Drawing.Color.Transparent
        Me.btnSgtSel.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnSgtSel.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.SipButtonNone
        Me.btnSgtSel.ButtonText = ""
        Me.btnSgtSel.Checked = False
        Me.btnSgtSel.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.NoneStyle
        Me.btnSgtSel.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnSgtSel.DrawEdge = True
        Me.btnSgtSel.FixedBackColor = System.Drawing.Color.Transparent
        Me.btnSgtSel.FixedMStat = IxsaLix.Controls.Constants.MouseState.None
        Me.btnSgtSel.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSgtSel.GlowEnabled = False
        Me.btnSgtSel.Image = Global.DownloadArea.My.Resources.Resources.SimpleFolder
        Me.btnSgtSel.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.MiddleCenter
        Me.btnSgtSel.IsForToolStrip = True
        Me.btnSgtSel.LngId = CType(0, Long)
        Me.btnSgtSel.Location = New System.Drawing.Point(968, 0)
        Me.btnSgtSel.Name = "btnSgtSel"
        Me.btnSgtSel.PaintBorder = True
        Me.btnSgtSel.ShowFocus = True
        Me.btnSgtSel.Size = New System.Drawing.Size(28, 22)
        Me.btnSgtSel.TabIndex = 85
        Me.btnSgtSel.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Right
        Me.btnSgtSel.ToolTip = ""
        Me.btnSgtSel.UseFixedBackColor = False
        '
        'SipToolStripButtonControl9
        '
        Me.SipToolStripButtonControl9.AllowDrag = False
        Me.SipToolStripButtonControl9.BackColor = System.Drawing.Color.Transparent
        Me.SipToolStripButtonControl9.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.SipToolStripButtonControl9.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.Separator_SipToolStripButtonStyleOverFlow
        Me.SipToolStripButtonControl9.ButtonText = ""
        Me.SipToolStripButtonControl9.Checked = False
        Me.SipToolStripButtonControl9.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.NoneStyle
        Me.SipToolStripButtonControl9.Dock = System.Windows.Forms.DockStyle.Left
        Me.SipToolStripButtonControl9.DrawEdge = True
        Me.SipToolStripButtonControl9.Enabled = False
        Me.SipToolStripButtonControl9.FixedBackColor = System.Drawing.Color.Transparent
        Me.SipToolStripButtonControl9.FixedMStat = IxsaLix.Controls.Constants.MouseState.None
        Me.SipToolStripButtonControl9.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.SipToolStripButtonControl9.GlowEnabled = False
        Me.SipToolStripButtonControl9.Image = Nothing
        Me.SipToolStripButtonControl9.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.MiddleCenter
        Me.SipToolStripButtonControl9.IsForToolStrip = True
        Me.SipToolStripButtonControl9.LngId = CType(0, Long)
        Me.SipToolStripButtonControl9.Location = New System.Drawing.Point(962, 0)
        Me.SipToolStripButtonControl9.Name = "SipToolStripButtonControl9"
        Me.SipToolStripButtonControl9.PaintBorder = True
        Me.SipToolStripButtonControl9.ShowFocus = True
        Me.SipToolStripButtonControl9.Size = New System.Drawing.Size(6, 22)
        Me.SipToolStripButtonControl9.TabIndex = 84
        Me.SipToolStripButtonControl9.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Right
        Me.SipToolStripButtonControl9.ToolTip = ""
        Me.SipToolStripButtonControl9.UseFixedBackColor = False
        '
        'btnPlay
        '
        Me.btnPlay.AllowDrag = False
        Me.btnPlay.BackColor = System.Drawing.Color.Transparent
        Me.btnPlay.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnPlay.BackGroundStyle = IxsaLix.Controls.SipToolStripDropDownButtonControl.SipToolButtonBGStyle.NetOffice
        Me.btnPlay.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.DropDown
        Me.btnPlay.ButtonText = ""
        Me.btnPlay.Checked = False
        Me.btnPlay.CheckStyle = IxsaLix.Controls.SipContextMenu.CheckType.RadioButton
        Me.btnPlay.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.NoneStyle
        Me.btnPlay.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnPlay.DrawEdge = True
        Me.btnPlay.DropDownStyle = IxsaLix.Controls.SipDropDownButton.SipDropDownButtonStyle.Normal
        Me.btnPlay.FixedBackColor = System.Drawing.Color.Transparent
        Me.btnPlay.FixedMStat = IxsaLix.Controls.Constants.MouseState.None
        Me.btnPlay.FixedText = True
        Me.btnPlay.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPlay.GlowEnabled = False
        Me.btnPlay.Image = Nothing
        Me.btnPlay.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.MiddleCenter
        Me.btnPlay.IsForToolStrip = True
        Me.btnPlay.ItemHeight = 20
        Me.btnPlay.LngId = CType(0, Long)
        Me.btnPlay.Location = New System.Drawing.Point(919, 0)
        Me.btnPlay.MinimumSize = New System.Drawing.Size(23, 20)
        Me.btnPlay.Name = "btnPlay"
        Me.btnPlay.PaintBorder = True
        Me.btnPlay.SelectedItem = ""
        Me.btnPlay.SelectedKey = ""
        Me.btnPlay.ShowArrow = True
        Me.btnPlay.ShowCheck = False
        Me.btnPlay.ShowFocus = True
        Me.btnPlay.ShowImage = False
        Me.btnPlay.Size = New System.Drawing.Size(43, 22)
        Me.btnPlay.TabIndex = 81
        Me.btnPlay.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Left
        Me.btnPlay.ToolTip = ""
        Me.btnPlay.UseFixedBackColor = False
        '
        'SipToolStripButtonControl8
        '
        Me.SipToolStripButtonControl8.AllowDrag = False
        Me.SipToolStripButtonControl8.BackColor = System.Drawing.Color.Transparent
        Me.SipToolStripButtonControl8.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.SipToolStripButtonControl8.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.Separator_SipToolStripButtonStyleOverFlow
        Me.SipToolStripButtonControl8.ButtonText = ""
        Me.SipToolStripButtonControl8.Checked = False
        Me.SipToolStripButtonControl8.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.NoneStyle
        Me.SipToolStripButtonControl8.Dock = System.Windows.Forms.DockStyle.Left
        Me.SipToolStripButtonControl8.DrawEdge = True
        Me.SipToolStripButtonControl8.Enabled = False
        Me.SipToolStripButtonControl8.FixedBackColor = System.Drawing.Color.Transparent
        Me.SipToolStripButtonControl8.FixedMStat = IxsaLix.Controls.Constants.MouseState.None
        Me.SipToolStripButtonControl8.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.SipToolStripButtonControl8.GlowEnabled = False
        Me.SipToolStripButtonControl8.Image = Nothing
        Me.SipToolStripButtonControl8.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.MiddleCenter
        Me.SipToolStripButtonControl8.IsForToolStrip = True
        Me.SipToolStripButtonControl8.LngId = CType(0, Long)
        Me.SipToolStripButtonControl8.Location = New System.Drawing.Point(913, 0)
        Me.SipToolStripButtonControl8.Name = "SipToolStripButtonControl8"
        Me.SipToolStripButtonControl8.PaintBorder = True
        Me.SipToolStripButtonControl8.ShowFocus = True
        Me.SipToolStripButtonControl8.Size = New System.Drawing.Size(6, 22)
        Me.SipToolStripButtonControl8.TabIndex = 83
        Me.SipToolStripButtonControl8.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Right
        Me.SipToolStripButtonControl8.ToolTip = ""
        Me.SipToolStripButtonControl8.UseFixedBackColor = False
        '
        'btnFilter
        '
        Me.btnFilter.AllowDrag = False
        Me.btnFilter.BackColor = System.Drawing.Color.Transparent
        Me.btnFilter.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnFilter.BackGroundStyle = IxsaLix.Controls.SipToolStripDropDownButtonControl.SipToolButtonBGStyle.NetOffice
        Me.btnFilter.ButtonStyle = CType(6, IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle)
        Me.btnFilter.ButtonText = "Filter"
        Me.btnFilter.Checked = False
        Me.btnFilter.CheckStyle = IxsaLix.Controls.SipContextMenu.CheckType.RadioCheck
        Me.btnFilter.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.NoneStyle
        Me.btnFilter.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnFilter.DrawEdge = True
        Me.btnFilter.DropDownStyle = IxsaLix.Controls.SipDropDownButton.SipDropDownButtonStyle.Normal
        Me.btnFilter.FixedBackColor = System.Drawing.Color.Transparent
        Me.btnFilter.FixedMStat = IxsaLix.Controls.Constants.MouseState.None
        Me.btnFilter.FixedText = True
        Me.btnFilter.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFilter.GlowEnabled = False
        Me.btnFilter.Image = Nothing
        Me.btnFilter.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.MiddleCenter
        Me.btnFilter.IsForToolStrip = True
        Me.btnFilter.ItemHeight = 20
        Me.btnFilter.LngId = CType(2105, Long)
        Me.btnFilter.Location = New System.Drawing.Point(829, 0)
        Me.btnFilter.MinimumSize = New System.Drawing.Size(23, 20)
        Me.btnFilter.Name = "btnFilter"
        Me.btnFilter.PaintBorder = True
        Me.btnFilter.SelectedItem = "Filter"
        Me.btnFilter.SelectedKey = ""
        Me.btnFilter.ShowArrow = True
        Me.btnFilter.ShowCheck = True
        Me.btnFilter.ShowFocus = True
        Me.btnFilter.ShowImage = False
        Me.btnFilter.Size = New System.Drawing.Size(84, 22)
        Me.btnFilter.TabIndex = 82
        Me.btnFilter.Text = "Filter"
        Me.btnFilter.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Right
        Me.btnFilter.ToolTip = ""
        Me.btnFilter.UseFixedBackColor = False
        '
        'SipToolStripButtonControl3
        '
        Me.SipToolStripButtonControl3.AllowDrag = False
        Me.SipToolStripButtonControl3.BackColor = System.Drawing.Color.Transparent
        Me.SipToolStripButtonControl3.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.SipToolStripButtonControl3.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.Separator_SipToolStripButtonStyleOverFlow
        Me.SipToolStripButtonControl3.ButtonText = ""
        Me.SipToolStripButtonControl3.Checked = False
        Me.SipToolStripButtonControl3.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.NoneStyle
        Me.SipToolStripButtonControl3.Dock = System.Windows.Forms.DockStyle.Left
        Me.SipToolStripButtonControl3.DrawEdge = True
        Me.SipToolStripButtonControl3.Enabled = False
        Me.SipToolStripButtonControl3.FixedBackColor = System.Drawing.Color.Transparent
        Me.SipToolStripButtonControl3.FixedMStat = IxsaLix.Controls.Constants.MouseState.None
        Me.SipToolStripButtonControl3.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.SipToolStripButtonControl3.GlowEnabled = False
        Me.SipToolStripButtonControl3.Image = Nothing
        Me.SipToolStripButtonControl3.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.MiddleCenter
        Me.SipToolStripButtonControl3.IsForToolStrip = True
        Me.SipToolStripButtonControl3.LngId = CType(0, Long)
        Me.SipToolStripButtonControl3.Location = New System.Drawing.Point(823, 0)
        Me.SipToolStripButtonControl3.Name = "SipToolStripButtonControl3"
        Me.SipToolStripButtonControl3.PaintBorder = True
        Me.SipToolStripButtonControl3.ShowFocus = True
        Me.SipToolStripButtonControl3.Size = New System.Drawing.Size(6, 22)
        Me.SipToolStripButtonControl3.TabIndex = 80
        Me.SipToolStripButtonControl3.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Right
        Me.SipToolStripButtonControl3.ToolTip = ""
        Me.SipToolStripButtonControl3.UseFixedBackColor = False
        '
        'btnPatentSelection
        '
        Me.btnPatentSelection.AllowDrag = False
        Me.btnPatentSelection.BackColor = System.Drawing.Color.Transparent
        Me.btnPatentSelection.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnPatentSelection.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.SipButtonToolStripCharacterTeri
        Me.btnPatentSelection.ButtonText = "My patent list"
        Me.btnPatentSelection.Checked = False
        Me.btnPatentSelection.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.NoneStyle
        Me.btnPatentSelection.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnPatentSelection.DrawEdge = True
        Me.btnPatentSelection.FixedBackColor = System.Drawing.Color.Transparent
        Me.btnPatentSelection.FixedMStat = IxsaLix.Controls.Constants.MouseState.None
        Me.btnPatentSelection.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPatentSelection.GlowEnabled = False
        Me.btnPatentSelection.Image = Nothing
        Me.btnPatentSelection.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.MiddleCenter
        Me.btnPatentSelection.IsForToolStrip = True
        Me.btnPatentSelection.LngId = CType(2321, Long)
        Me.btnPatentSelection.Location = New System.Drawing.Point(715, 0)
        Me.btnPatentSelection.Name = "btnPatentSelection"
        Me.btnPatentSelection.PaintBorder = True
        Me.btnPatentSelection.ShowFocus = True
        Me.btnPatentSelection.Size = New System.Drawing.Size(108, 22)
        Me.btnPatentSelection.TabIndex = 79
        Me.btnPatentSelection.Text = "My patent list"
        Me.btnPatentSelection.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Right
        Me.btnPatentSelection.ToolTip = ""
        Me.btnPatentSelection.UseFixedBackColor = False
        '
        'SipToolStripButtonControl4
        '
        Me.SipToolStripButtonControl4.AllowDrag = False
        Me.SipToolStripButtonControl4.BackColor = System.Drawing.Color.Transparent
        Me.SipToolStripButtonControl4.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.SipToolStripButtonControl4.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.Separator_SipToolStripButtonStyleOverFlow
        Me.SipToolStripButtonControl4.ButtonText = ""
        Me.SipToolStripButtonControl4.Checked = False
        Me.SipToolStripButtonControl4.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.NoneStyle
        Me.SipToolStripButtonControl4.Dock = System.Windows.Forms.DockStyle.Left
        Me.SipToolStripButtonControl4.DrawEdge = True
        Me.SipToolStripButtonControl4.Enabled = False
        Me.SipToolStripButtonControl4.FixedBackColor = System.Drawing.Color.Transparent
        Me.SipToolStripButtonControl4.FixedMStat = IxsaLix.Controls.Constants.MouseState.None
        Me.SipToolStripButtonControl4.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.SipToolStripButtonControl4.GlowEnabled = False
        Me.SipToolStripButtonControl4.Image = Nothing
        Me.SipToolStripButtonControl4.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.MiddleCenter
        Me.SipToolStripButtonControl4.IsForToolStrip = True
        Me.SipToolStripButtonControl4.LngId = CType(0, Long)
        Me.SipToolStripButtonControl4.Location = New System.Drawing.Point(709, 0)
        Me.SipToolStripButtonControl4.Name = "SipToolStripButtonControl4"
        Me.SipToolStripButtonControl4.PaintBorder = True
        Me.SipToolStripButtonControl4.ShowFocus = True
        Me.SipToolStripButtonControl4.Size = New System.Drawing.Size(6, 22)
        Me.SipToolStripButtonControl4.TabIndex = 77
        Me.SipToolStripButtonControl4.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Right
        Me.SipToolStripButtonControl4.ToolTip = ""
        Me.SipToolStripButtonControl4.UseFixedBackColor = False
        '
        'btnSearchMore
        '
        Me.btnSearchMore.AllowDrag = False
        Me.btnSearchMore.BackColor = System.Drawing.Color.Transparent
        Me.btnSearchMore.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnSearchMore.BackGroundStyle = IxsaLix.Controls.SipToolStripDropDownButtonControl.SipToolButtonBGStyle.NetOffice
        Me.btnSearchMore.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.SipButtonNone
        Me.btnSearchMore.ButtonText = "50 + Clipping"
        Me.btnSearchMore.Checked = False
        Me.btnSearchMore.CheckStyle = IxsaLix.Controls.SipContextMenu.CheckType.RadioButton
        Me.btnSearchMore.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.NoneStyle
        Me.btnSearchMore.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnSearchMore.DrawEdge = True
        Me.btnSearchMore.DropDownStyle = IxsaLix.Controls.SipDropDownButton.SipDropDownButtonStyle.Normal
        Me.btnSearchMore.FixedBackColor = System.Drawing.Color.Transparent
        Me.btnSearchMore.FixedMStat = IxsaLix.Controls.Constants.MouseState.None
        Me.btnSearchMore.FixedText = False
        Me.btnSearchMore.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearchMore.GlowEnabled = False
        Me.btnSearchMore.Image = Global.DownloadArea.My.Resources.Resources._next
        Me.btnSearchMore.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.MiddleCenter
        Me.btnSearchMore.IsForToolStrip = True
        Me.btnSearchMore.ItemHeight = 20
        Me.btnSearchMore.LngId = CType(0, Long)
        Me.btnSearchMore.Location = New System.Drawing.Point(620, 0)
        Me.btnSearchMore.MinimumSize = New System.Drawing.Size(23, 20)
        Me.btnSearchMore.Name = "btnSearchMore"
        Me.btnSearchMore.PaintBorder = True
        Me.btnSearchMore.SelectedItem = "50 + Clipping"
        Me.btnSearchMore.SelectedKey = ""
        Me.btnSearchMore.ShowArrow = True
        Me.btnSearchMore.ShowCheck = False
        Me.btnSearchMore.ShowFocus = True
        Me.btnSearchMore.ShowImage = True
        Me.btnSearchMore.Size = New System.Drawing.Size(89, 22)
        Me.btnSearchMore.TabIndex = 70
        Me.btnSearchMore.Text = "50 + Clipping"
        Me.btnSearchMore.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Left
        Me.btnSearchMore.ToolTip = ""
        Me.btnSearchMore.UseFixedBackColor = False
        '
        'btnKeyWords
        '
        Me.btnKeyWords.AllowDrag = False
        Me.btnKeyWords.BackColor = System.Drawing.Color.Transparent
        Me.btnKeyWords.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnKeyWords.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.SipButtonNone
        Me.btnKeyWords.ButtonText = ""
        Me.btnKeyWords.Checked = False
        Me.btnKeyWords.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.NoneStyle
        Me.btnKeyWords.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnKeyWords.DrawEdge = True
        Me.btnKeyWords.FixedBackColor = System.Drawing.Color.Transparent
        Me.btnKeyWords.FixedMStat = IxsaLix.Controls.Constants.MouseState.None
        Me.btnKeyWords.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnKeyWords.GlowEnabled = False
        Me.btnKeyWords.Image = Global.DownloadArea.My.Resources.Resources.WordStat
        Me.btnKeyWords.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.MiddleCenter
        Me.btnKeyWords.IsForToolStrip = True
        Me.btnKeyWords.LngId = CType(0, Long)
        Me.btnKeyWords.Location = New System.Drawing.Point(1032, 0)
        Me.btnKeyWords.Name = "btnKeyWords"
        Me.btnKeyWords.PaintBorder = True
        Me.btnKeyWords.ShowFocus = True
        Me.btnKeyWords.Size = New System.Drawing.Size(27, 22)
        Me.btnKeyWords.TabIndex = 88
        Me.btnKeyWords.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Right
        Me.btnKeyWords.ToolTip = ""
        Me.btnKeyWords.UseFixedBackColor = False
        '
        'SipToolStripButtonControl10
        '
        Me.SipToolStripButtonControl10.AllowDrag = False
        Me.SipToolStripButtonControl10.BackColor = System.Drawing.Color.Transparent
        Me.SipToolStripButtonControl10.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.SipToolStripButtonControl10.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.Separator_SipToolStripButtonStyleOverFlow
        Me.SipToolStripButtonControl10.ButtonText = ""
        Me.SipToolStripButtonControl10.Checked = False
        Me.SipToolStripButtonControl10.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.NoneStyle
        Me.SipToolStripButtonControl10.Dock = System.Windows.Forms.DockStyle.Left
        Me.SipToolStripButtonControl10.DrawEdge = True
        Me.SipToolStripButtonControl10.Enabled = False
        Me.SipToolStripButtonControl10.FixedBackColor = System.Drawing.Color.Transparent
        Me.SipToolStripButtonControl10.FixedMStat = IxsaLix.Controls.Constants.MouseState.None
        Me.SipToolStripButtonControl10.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.SipToolStripButtonControl10.GlowEnabled = False
        Me.SipToolStripButtonControl10.Image = Nothing
        Me.SipToolStripButtonControl10.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.MiddleCenter
        Me.SipToolStripButtonControl10.IsForToolStrip = True
        Me.SipToolStripButtonControl10.LngId = CType(0, Long)
        Me.SipToolStripButtonControl10.Location = New System.Drawing.Point(1026, 0)
        Me.SipToolStripButtonControl10.Name = "SipToolStripButtonControl10"
        Me.SipToolStripButtonControl10.PaintBorder = True
        Me.SipToolStripButtonControl10.ShowFocus = True
        Me.SipToolStripButtonControl10.Size = New System.Drawing.Size(6, 22)
    End Sub

End Class
