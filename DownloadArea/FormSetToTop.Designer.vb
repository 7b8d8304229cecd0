<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSetToTop
    Inherits IxsaLix.Forms.SipSimpleForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSetToTop))
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.splitLeft = New System.Windows.Forms.SplitContainer
        Me.ctrlCCList = New IxsaLix.Controls.SipExtendedView
        Me.colCC = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCountry = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.pnlOKButtonContainer = New System.Windows.Forms.Panel
        Me.btnOk = New LngSelect.LocalisedControls.SipSimpleButton
        Me.lblAllEtys = New LngSelect.LocalisedControls.Label
        Me.splitRight = New System.Windows.Forms.SplitContainer
        Me.btnLeft = New LngSelect.LocalisedControls.SipSimpleButton
        Me.btnRight = New LngSelect.LocalisedControls.SipSimpleButton
        Me.ctrlTopList = New IxsaLix.Controls.SipExtendedView
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.pnlRight = New System.Windows.Forms.Panel
        Me.btnBottom = New LngSelect.LocalisedControls.SipSimpleButton
        Me.btnDown = New LngSelect.LocalisedControls.SipSimpleButton
        Me.btnUp = New LngSelect.LocalisedControls.SipSimpleButton
        Me.btnTop = New LngSelect.LocalisedControls.SipSimpleButton
        Me.pnlCancelButtonContainer = New System.Windows.Forms.Panel
        Me.btnCancel = New LngSelect.LocalisedControls.SipSimpleButton
        Me.lblTopList = New LngSelect.LocalisedControls.Label
        Me.splitLeft.Panel1.SuspendLayout()
        Me.splitLeft.Panel2.SuspendLayout()
        Me.splitLeft.SuspendLayout()
        CType(Me.ctrlCCList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOKButtonContainer.SuspendLayout()
        CType(Me.btnOk, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitRight.Panel1.SuspendLayout()
        Me.splitRight.Panel2.SuspendLayout()
        Me.splitRight.SuspendLayout()
        CType(Me.btnLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctrlTopList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlRight.SuspendLayout()
        CType(Me.btnBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnUp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCancelButtonContainer.SuspendLayout()
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "1544"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "CC"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.Width = 30
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "1544"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "CC"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.Width = 30
        '
        'splitLeft
        '
        Me.splitLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitLeft.IsSplitterFixed = True
        Me.splitLeft.Location = New System.Drawing.Point(0, 0)
        Me.splitLeft.Name = "splitLeft"
        '
        'splitLeft.Panel1
        '
        Me.splitLeft.Panel1.Controls.Add(Me.ctrlCCList)
        Me.splitLeft.Panel1.Controls.Add(Me.pnlOKButtonContainer)
        Me.splitLeft.Panel1.Controls.Add(Me.lblAllEtys)
        '
        'splitLeft.Panel2
        '
        Me.splitLeft.Panel2.Controls.Add(Me.splitRight)
        Me.splitLeft.Size = New System.Drawing.Size(898, 502)
        Me.splitLeft.SplitterDistance = 396
        Me.splitLeft.SplitterWidth = 5
        Me.splitLeft.TabIndex = 27
        '
        'ctrlCCList
        '
        Me.ctrlCCList.AllowDrop = True
        Me.ctrlCCList.AllowUserToAddRows = False
        Me.ctrlCCList.AllowUserToDeleteRows = False
        Me.ctrlCCList.AllowUserToResizeColumns = False
        Me.ctrlCCList.AllowUserToResizeRows = False
        Me.ctrlCCList.AutoResizeCols = True
        Me.ctrlCCList.BackgroundColor = System.Drawing.Color.White
        Me.ctrlCCList.BorderColor = System.Drawing.Color.Gray
        Me.ctrlCCList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ctrlCCList.ColorGradientSelection = True
        Me.ctrlCCList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ctrlCCList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colCC, Me.colCountry})
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle21.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle21.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle21.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle21.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle21.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle21.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ctrlCCList.DefaultCellStyle = DataGridViewCellStyle21
        Me.ctrlCCList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctrlCCList.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.ctrlCCList.GridColor = System.Drawing.Color.White
        Me.ctrlCCList.Location = New System.Drawing.Point(0, 13)
        Me.ctrlCCList.Name = "ctrlCCList"
        Me.ctrlCCList.ReadOnly = True
        Me.ctrlCCList.ResizeColumn = 1
        Me.ctrlCCList.RowHeadersVisible = False
        Me.ctrlCCList.RowHeight = 20
        Me.ctrlCCList.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ctrlCCList.ScrollPosition = 0
        Me.ctrlCCList.SelectedKeys = CType(resources.GetObject("ctrlCCList.SelectedKeys"), System.Collections.ArrayList)
        Me.ctrlCCList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.ctrlCCList.ShowSubText = False
        Me.ctrlCCList.Size = New System.Drawing.Size(396, 457)
        Me.ctrlCCList.SubTextEndColumn = 0
        Me.ctrlCCList.SubTextHeight = 0
        Me.ctrlCCList.SubTextMultiline = False
        Me.ctrlCCList.SubTextPositionY = 0
        Me.ctrlCCList.SubTextStartColumn = 0
        Me.ctrlCCList.TabIndex = 27
        Me.ctrlCCList.VariantRowMarking = False
        '
        'colCC
        '
        Me.colCC.HeaderText = "CC"
        Me.colCC.Name = "colCC"
        Me.colCC.ReadOnly = True
        Me.colCC.Width = 60
        '
        'colCountry
        '
        Me.colCountry.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colCountry.HeaderText = "1544"
        Me.colCountry.Name = "colCountry"
        Me.colCountry.ReadOnly = True
        '
        'pnlOKButtonContainer
        '
        Me.pnlOKButtonContainer.Controls.Add(Me.btnOk)
        Me.pnlOKButtonContainer.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlOKButtonContainer.Location = New System.Drawing.Point(0, 470)
        Me.pnlOKButtonContainer.Name = "pnlOKButtonContainer"
        Me.pnlOKButtonContainer.Size = New System.Drawing.Size(396, 32)
        Me.pnlOKButtonContainer.TabIndex = 26
        '
        'btnOk
        '
        Me.btnOk.AllowDrag = False
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.BackColor = System.Drawing.Color.Transparent
        Me.btnOk.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnOk.ButtonStyle = CType(1024, IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle)
        Me.btnOk.ButtonText = "OK"
        Me.btnOk.Checked = False
        Me.btnOk.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.COLORSTYLE_OFFICE2007_BLUE
        Me.btnOk.DrawEdge = True
        Me.btnOk.FixedBackColor = System.Drawing.Color.Transparent
        Me.btnOk.FixedMStat = IxsaLix.Controls.Constants.MouseState.OFF
        Me.btnOk.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOk.GlowEnabled = False
        Me.btnOk.Image = Nothing
        Me.btnOk.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Center
        Me.btnOk.Location = New System.Drawing.Point(319, 5)
        Me.btnOk.MinimumSize = New System.Drawing.Size(23, 20)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.PaintBorder = True
        Me.btnOk.ShowFocus = True
        Me.btnOk.Size = New System.Drawing.Size(77, 22)
        Me.btnOk.TabIndex = 23
        Me.btnOk.Text = "OK"
        Me.btnOk.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Center
        Me.btnOk.ToolTip = ""
        Me.btnOk.UseFixedBackColor = False
        '
        'lblAllEtys
        '
        Me.lblAllEtys.AutoSize = True
        Me.lblAllEtys.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblAllEtys.Location = New System.Drawing.Point(0, 0)
        Me.lblAllEtys.Name = "lblAllEtys"
        Me.lblAllEtys.Size = New System.Drawing.Size(28, 13)
        Me.lblAllEtys.TabIndex = 25
        Me.lblAllEtys.LngId = 268
        '
        'splitRight
        '
        Me.splitRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitRight.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splitRight.IsSplitterFixed = True
        Me.splitRight.Location = New System.Drawing.Point(0, 0)
        Me.splitRight.Name = "splitRight"
        '
        'splitRight.Panel1
        '
        Me.splitRight.Panel1.Controls.Add(Me.btnLeft)
        Me.splitRight.Panel1.Controls.Add(Me.btnRight)
        '
        'splitRight.Panel2
        '
        Me.splitRight.Panel2.Controls.Add(Me.ctrlTopList)
        Me.splitRight.Panel2.Controls.Add(Me.pnlRight)
        Me.splitRight.Panel2.Controls.Add(Me.pnlCancelButtonContainer)
        Me.splitRight.Panel2.Controls.Add(Me.lblTopList)
        Me.splitRight.Size = New System.Drawing.Size(497, 502)
        Me.splitRight.SplitterDistance = 25
        Me.splitRight.SplitterWidth = 5
        Me.splitRight.TabIndex = 0
        '
        'btnLeft
        '
        Me.btnLeft.AllowDrag = False
        Me.btnLeft.BackColor = System.Drawing.Color.Transparent
        Me.btnLeft.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnLeft.ButtonStyle = CType(1024, IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle)
        Me.btnLeft.ButtonText = ""
        Me.btnLeft.Checked = False
        Me.btnLeft.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.COLORSTYLE_OFFICE2007_BLUE
        Me.btnLeft.DrawEdge = True
        Me.btnLeft.FixedBackColor = System.Drawing.Color.Transparent
        Me.btnLeft.FixedMStat = IxsaLix.Controls.Constants.MouseState.OFF
        Me.btnLeft.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.btnLeft.GlowEnabled = False
        Me.btnLeft.Image = Global.DownloadArea.My.Resources.Resources.Arrow_Left
        Me.btnLeft.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Center
        Me.btnLeft.Location = New System.Drawing.Point(0, 44)
        Me.btnLeft.MinimumSize = New System.Drawing.Size(23, 20)
        Me.btnLeft.Name = "btnLeft"
        Me.btnLeft.PaintBorder = True
        Me.btnLeft.ShowFocus = True
        Me.btnLeft.Size = New System.Drawing.Size(23, 25)
        Me.btnLeft.TabIndex = 19
        Me.btnLeft.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Center
        Me.btnLeft.ToolTip = ""
        Me.btnLeft.UseFixedBackColor = False
        '
        'btnRight
        '
        Me.btnRight.AllowDrag = False
        Me.btnRight.BackColor = System.Drawing.Color.Transparent
        Me.btnRight.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnRight.ButtonStyle = CType(1024, IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle)
        Me.btnRight.ButtonText = ""
        Me.btnRight.Checked = False
        Me.btnRight.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.COLORSTYLE_OFFICE2007_BLUE
        Me.btnRight.DrawEdge = True
        Me.btnRight.FixedBackColor = System.Drawing.Color.Transparent
        Me.btnRight.FixedMStat = IxsaLix.Controls.Constants.MouseState.OFF
        Me.btnRight.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.btnRight.GlowEnabled = False
        Me.btnRight.Image = Global.DownloadArea.My.Resources.Resources.Arrow_Right
        Me.btnRight.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Center
        Me.btnRight.Location = New System.Drawing.Point(0, 13)
        Me.btnRight.MinimumSize = New System.Drawing.Size(23, 20)
        Me.btnRight.Name = "btnRight"
        Me.btnRight.PaintBorder = True
        Me.btnRight.ShowFocus = True
        Me.btnRight.Size = New System.Drawing.Size(23, 25)
        Me.btnRight.TabIndex = 18
        Me.btnRight.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Center
        Me.btnRight.ToolTip = ""
        Me.btnRight.UseFixedBackColor = False
        '
        'ctrlTopList
        '
        Me.ctrlTopList.AllowDrop = True
        Me.ctrlTopList.AllowUserToAddRows = False
        Me.ctrlTopList.AllowUserToDeleteRows = False
        Me.ctrlTopList.AllowUserToResizeColumns = False
        Me.ctrlTopList.AllowUserToResizeRows = False
        Me.ctrlTopList.AutoResizeCols = True
        Me.ctrlTopList.BackgroundColor = System.Drawing.Color.White
        Me.ctrlTopList.BorderColor = System.Drawing.Color.Gray
        Me.ctrlTopList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ctrlTopList.ColorGradientSelection = True
        Me.ctrlTopList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ctrlTopList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6})
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle22.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle22.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle22.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle22.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle22.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle22.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ctrlTopList.DefaultCellStyle = DataGridViewCellStyle22
        Me.ctrlTopList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctrlTopList.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.ctrlTopList.GridColor = System.Drawing.Color.White
        Me.ctrlTopList.Location = New System.Drawing.Point(0, 13)
        Me.ctrlTopList.Name = "ctrlTopList"
        Me.ctrlTopList.ReadOnly = True
        Me.ctrlTopList.ResizeColumn = 1
        Me.ctrlTopList.RowHeadersVisible = False
        Me.ctrlTopList.RowHeight = 20
        Me.ctrlTopList.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ctrlTopList.ScrollPosition = 0
        Me.ctrlTopList.SelectedKeys = CType(resources.GetObject("ctrlTopList.SelectedKeys"), System.Collections.ArrayList)
        Me.ctrlTopList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.ctrlTopList.ShowSubText = False
        Me.ctrlTopList.Size = New System.Drawing.Size(426, 457)
        Me.ctrlTopList.SubTextEndColumn = 0
        Me.ctrlTopList.SubTextHeight = 0
        Me.ctrlTopList.SubTextMultiline = False
        Me.ctrlTopList.SubTextPositionY = 0
        Me.ctrlTopList.SubTextStartColumn = 0
        Me.ctrlTopList.TabIndex = 29
        Me.ctrlTopList.VariantRowMarking = False
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.HeaderText = "CC"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.Width = 60
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn6.HeaderText = "1544"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        '
        'pnlRight
        '
        Me.pnlRight.Controls.Add(Me.btnBottom)
        Me.pnlRight.Controls.Add(Me.btnDown)
        Me.pnlRight.Controls.Add(Me.btnUp)
        Me.pnlRight.Controls.Add(Me.btnTop)
        Me.pnlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlRight.Location = New System.Drawing.Point(426, 13)
        Me.pnlRight.Name = "pnlRight"
        Me.pnlRight.Size = New System.Drawing.Size(41, 457)
        Me.pnlRight.TabIndex = 28
        '
        'btnBottom
        '
        Me.btnBottom.AllowDrag = False
        Me.btnBottom.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBottom.BackColor = System.Drawing.Color.Transparent
        Me.btnBottom.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnBottom.ButtonStyle = CType(1024, IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle)
        Me.btnBottom.ButtonText = ""
        Me.btnBottom.Checked = False
        Me.btnBottom.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.COLORSTYLE_OFFICE2007_BLUE
        Me.btnBottom.DrawEdge = True
        Me.btnBottom.FixedBackColor = System.Drawing.Color.Transparent
        Me.btnBottom.FixedMStat = IxsaLix.Controls.Constants.MouseState.OFF
        Me.btnBottom.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.btnBottom.GlowEnabled = False
        Me.btnBottom.Image = Global.DownloadArea.My.Resources.Resources.Arrow_Down_F
        Me.btnBottom.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Center
        Me.btnBottom.Location = New System.Drawing.Point(7, 93)
        Me.btnBottom.MinimumSize = New System.Drawing.Size(23, 20)
        Me.btnBottom.Name = "btnBottom"
        Me.btnBottom.PaintBorder = True
        Me.btnBottom.ShowFocus = True
        Me.btnBottom.Size = New System.Drawing.Size(28, 25)
        Me.btnBottom.TabIndex = 25
        Me.btnBottom.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Center
        Me.btnBottom.ToolTip = ""
        Me.btnBottom.UseFixedBackColor = False
        '
        'btnDown
        '
        Me.btnDown.AllowDrag = False
        Me.btnDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDown.BackColor = System.Drawing.Color.Transparent
        Me.btnDown.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnDown.ButtonStyle = CType(1024, IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle)
        Me.btnDown.ButtonText = ""
        Me.btnDown.Checked = False
        Me.btnDown.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.COLORSTYLE_OFFICE2007_BLUE
        Me.btnDown.DrawEdge = True
        Me.btnDown.FixedBackColor = System.Drawing.Color.Transparent
        Me.btnDown.FixedMStat = IxsaLix.Controls.Constants.MouseState.OFF
        Me.btnDown.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.btnDown.GlowEnabled = False
        Me.btnDown.Image = Global.DownloadArea.My.Resources.Resources.Arrow_Down
        Me.btnDown.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Center
        Me.btnDown.Location = New System.Drawing.Point(7, 62)
        Me.btnDown.MinimumSize = New System.Drawing.Size(23, 20)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.PaintBorder = True
        Me.btnDown.ShowFocus = True
        Me.btnDown.Size = New System.Drawing.Size(28, 25)
        Me.btnDown.TabIndex = 24
        Me.btnDown.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Center
        Me.btnDown.ToolTip = ""
        Me.btnDown.UseFixedBackColor = False
        '
        'btnUp
        '
        Me.btnUp.AllowDrag = False
        Me.btnUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUp.BackColor = System.Drawing.Color.Transparent
        Me.btnUp.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnUp.ButtonStyle = CType(1024, IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle)
        Me.btnUp.ButtonText = ""
        Me.btnUp.Checked = False
        Me.btnUp.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.COLORSTYLE_OFFICE2007_BLUE
        Me.btnUp.DrawEdge = True
        Me.btnUp.FixedBackColor = System.Drawing.Color.Transparent
        Me.btnUp.FixedMStat = IxsaLix.Controls.Constants.MouseState.OFF
        Me.btnUp.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.btnUp.GlowEnabled = False
        Me.btnUp.Image = Global.DownloadArea.My.Resources.Resources.Arrow_Up
        Me.btnUp.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Center
        Me.btnUp.Location = New System.Drawing.Point(7, 31)
        Me.btnUp.MinimumSize = New System.Drawing.Size(23, 20)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.PaintBorder = True
        Me.btnUp.ShowFocus = True
        Me.btnUp.Size = New System.Drawing.Size(28, 25)
        Me.btnUp.TabIndex = 23
        Me.btnUp.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Center
        Me.btnUp.ToolTip = ""
        Me.btnUp.UseFixedBackColor = False
        '
        'btnTop
        '
        Me.btnTop.AllowDrag = False
        Me.btnTop.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTop.BackColor = System.Drawing.Color.Transparent
        Me.btnTop.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnTop.ButtonStyle = CType(1024, IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle)
        Me.btnTop.ButtonText = ""
        Me.btnTop.Checked = False
        Me.btnTop.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.COLORSTYLE_OFFICE2007_BLUE
        Me.btnTop.DrawEdge = True
        Me.btnTop.FixedBackColor = System.Drawing.Color.Transparent
        Me.btnTop.FixedMStat = IxsaLix.Controls.Constants.MouseState.OFF
        Me.btnTop.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.btnTop.GlowEnabled = False
        Me.btnTop.Image = Global.DownloadArea.My.Resources.Resources.Arrow_Up_F
        Me.btnTop.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Center
        Me.btnTop.Location = New System.Drawing.Point(7, 0)
        Me.btnTop.MinimumSize = New System.Drawing.Size(23, 20)
        Me.btnTop.Name = "btnTop"
        Me.btnTop.PaintBorder = True
        Me.btnTop.ShowFocus = True
        Me.btnTop.Size = New System.Drawing.Size(28, 25)
        Me.btnTop.TabIndex = 22
        Me.btnTop.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Center
        Me.btnTop.ToolTip = ""
        Me.btnTop.UseFixedBackColor = False
        '
        'pnlCancelButtonContainer
        '
        Me.pnlCancelButtonContainer.Controls.Add(Me.btnCancel)
        Me.pnlCancelButtonContainer.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlCancelButtonContainer.Location = New System.Drawing.Point(0, 470)
        Me.pnlCancelButtonContainer.Name = "pnlCancelButtonContainer"
        Me.pnlCancelButtonContainer.Size = New System.Drawing.Size(467, 32)
        Me.pnlCancelButtonContainer.TabIndex = 27
        '
        'btnCancel
        '
        Me.btnCancel.AllowDrag = False
        Me.btnCancel.BackColor = System.Drawing.Color.Transparent
        Me.btnCancel.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnCancel.ButtonStyle = CType(1024, IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle)
        Me.btnCancel.ButtonText = "24"
        Me.btnCancel.Checked = False
        Me.btnCancel.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.COLORSTYLE_OFFICE2007_BLUE
        Me.btnCancel.DrawEdge = True
        Me.btnCancel.FixedBackColor = System.Drawing.Color.Transparent
        Me.btnCancel.FixedMStat = IxsaLix.Controls.Constants.MouseState.OFF
        Me.btnCancel.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.GlowEnabled = False
        Me.btnCancel.Image = Nothing
        Me.btnCancel.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Center
        Me.btnCancel.Location = New System.Drawing.Point(0, 5)
        Me.btnCancel.MinimumSize = New System.Drawing.Size(23, 20)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.PaintBorder = True
        Me.btnCancel.ShowFocus = True
        Me.btnCancel.Size = New System.Drawing.Size(109, 22)
        Me.btnCancel.TabIndex = 24
        Me.btnCancel.LngId = 24
        Me.btnCancel.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Center
        Me.btnCancel.ToolTip = ""
        Me.btnCancel.UseFixedBackColor = False
        '
        'lblTopList
        '
        Me.lblTopList.AutoSize = True
        Me.lblTopList.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTopList.Location = New System.Drawing.Point(0, 0)
        Me.lblTopList.Name = "lblTopList"
        Me.lblTopList.Size = New System.Drawing.Size(35, 13)
        Me.lblTopList.TabIndex = 26
        Me.lblTopList.LngId = 2327
        '
        'FormSetToTop
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(898, 502)
        Me.Controls.Add(Me.splitLeft)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSetToTop"
        Me.Text = "54"
        Me.splitLeft.Panel1.ResumeLayout(False)
        Me.splitLeft.Panel1.PerformLayout()
        Me.splitLeft.Panel2.ResumeLayout(False)
        Me.splitLeft.ResumeLayout(False)
        CType(Me.ctrlCCList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOKButtonContainer.ResumeLayout(False)
        CType(Me.btnOk, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitRight.Panel1.ResumeLayout(False)
        Me.splitRight.Panel2.ResumeLayout(False)
        Me.splitRight.Panel2.PerformLayout()
        Me.splitRight.ResumeLayout(False)
        CType(Me.btnLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctrlTopList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlRight.ResumeLayout(False)
        CType(Me.btnBottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnUp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCancelButtonContainer.ResumeLayout(False)
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ctrlCCList As IxsaLix.Controls.SipExtendedView
    Friend WithEvents pnlOKButtonContainer As System.Windows.Forms.Panel
    Friend WithEvents btnOk As LngSelect.LocalisedControls.SipSimpleButton
    Friend WithEvents lblAllEtys As LngSelect.LocalisedControls.Label
    Friend WithEvents splitRight As System.Windows.Forms.SplitContainer
    Friend WithEvents btnLeft As LngSelect.LocalisedControls.SipSimpleButton
    Friend WithEvents btnRight As LngSelect.LocalisedControls.SipSimpleButton
    Friend WithEvents ctrlTopList As IxsaLix.Controls.SipExtendedView
    Friend WithEvents pnlRight As System.Windows.Forms.Panel
    Friend WithEvents btnBottom As LngSelect.LocalisedControls.SipSimpleButton
    Friend WithEvents btnDown As LngSelect.LocalisedControls.SipSimpleButton
    Friend WithEvents btnUp As LngSelect.LocalisedControls.SipSimpleButton
    Friend WithEvents btnTop As LngSelect.LocalisedControls.SipSimpleButton
    Friend WithEvents pnlCancelButtonContainer As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As LngSelect.LocalisedControls.SipSimpleButton
    Friend WithEvents lblTopList As LngSelect.LocalisedControls.Label
    Friend WithEvents splitLeft As System.Windows.Forms.SplitContainer
    Friend WithEvents colCC As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCountry As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
