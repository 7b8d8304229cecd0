Partial Class FormAnalyse
    Inherits System.Windows.Forms.Form

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAnalyse))
        Me.tlpFamSegYear = New System.Windows.Forms.TableLayoutPanel()
        Me.lblFamSegYear = New LngSelect.LocalisedControls.Label()
        Me.imgFamSegYear = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel8 = New System.Windows.Forms.TableLayoutPanel()
        Me.nudFromFamSegYear = New System.Windows.Forms.NumericUpDown()
        Me.lblToFamSegYear = New LngSelect.LocalisedControls.Label()
        Me.nudToFamSegYear = New System.Windows.Forms.NumericUpDown()
        Me.tlpCntrYear = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCntrYear = New LngSelect.LocalisedControls.Label()
        Me.imgCntrYear = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.nudToCntrYear = New System.Windows.Forms.NumericUpDown()
        Me.nudFromCntrYear = New System.Windows.Forms.NumericUpDown()
        Me.lblToCntrYear = New LngSelect.LocalisedControls.Label()
        Me.tlpFamSegPie = New System.Windows.Forms.TableLayoutPanel()
        Me.lblFamSegPie = New LngSelect.LocalisedControls.Label()
        Me.imgFamSegPie = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label5 = New LngSelect.LocalisedControls.Label()
        Me.imgPrioCc = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel17 = New System.Windows.Forms.TableLayoutPanel()
        Me.nudFromPrioCc = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New LngSelect.LocalisedControls.Label()
        Me.nudToPrioCc = New System.Windows.Forms.NumericUpDown()
        Me.TableLayoutPanel14 = New System.Windows.Forms.TableLayoutPanel()
        Me.optRead = New LngSelect.LocalisedControls.RadioButton()
        Me.optNotRel = New LngSelect.LocalisedControls.RadioButton()
        Me.optUnread = New LngSelect.LocalisedControls.RadioButton()
        Me.optAll = New LngSelect.LocalisedControls.RadioButton()
        Me.optSelected = New LngSelect.LocalisedControls.RadioButton()
        Me.optDisplayed = New LngSelect.LocalisedControls.RadioButton()
        Me.btnHelp = New LngSelect.LocalisedControls.SipSimpleButton()
        Me.TableLayoutPanel12 = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpTopEvYr = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel11 = New System.Windows.Forms.TableLayoutPanel()
        Me.nudToEvYear = New System.Windows.Forms.NumericUpDown()
        Me.nudFromEvYear = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New LngSelect.LocalisedControls.Label()
        Me.lblTopEvPerYear = New LngSelect.LocalisedControls.Label()
        Me.imgTopEvPerYear = New System.Windows.Forms.PictureBox()
        Me.tlpTopEv = New System.Windows.Forms.TableLayoutPanel()
        Me.imgTopEv = New System.Windows.Forms.PictureBox()
        Me.lblTopEv = New LngSelect.LocalisedControls.Label()
        Me.tlpAppYear = New System.Windows.Forms.TableLayoutPanel()
        Me.lblAppYear = New LngSelect.LocalisedControls.Label()
        Me.imgAppYear = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel9 = New System.Windows.Forms.TableLayoutPanel()
        Me.nudToAppYear = New System.Windows.Forms.NumericUpDown()
        Me.nudFromAppYear = New System.Windows.Forms.NumericUpDown()
        Me.lblToAppYear = New LngSelect.LocalisedControls.Label()
        Me.tlpPatYear = New System.Windows.Forms.TableLayoutPanel()
        Me.lblPatYear = New LngSelect.LocalisedControls.Label()
        Me.imgPatYear = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel()
        Me.nudToPatYear = New System.Windows.Forms.NumericUpDown()
        Me.nudFromPatYear = New System.Windows.Forms.NumericUpDown()
        Me.lblToPatYear = New LngSelect.LocalisedControls.Label()
        Me.cmdCancel = New LngSelect.LocalisedControls.SipSimpleButton()
        Me.TableLayoutPanel15 = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpFamSeg = New System.Windows.Forms.TableLayoutPanel()
        Me.lblFamSeg = New LngSelect.LocalisedControls.Label()
        Me.imgFamSeg = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel13 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblRs = New LngSelect.LocalisedControls.Label()
        Me.imgTopRs = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label2 = New LngSelect.LocalisedControls.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel10 = New System.Windows.Forms.TableLayoutPanel()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New LngSelect.LocalisedControls.Label()
        Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown()
        Me.TableLayoutPanel16 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New LngSelect.LocalisedControls.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel18 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label7 = New LngSelect.LocalisedControls.Label()
        Me.imgNamedCc = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel19 = New System.Windows.Forms.TableLayoutPanel()
        Me.nudFromNamedCc = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New LngSelect.LocalisedControls.Label()
        Me.nudToNamedCc = New System.Windows.Forms.NumericUpDown()
        Me.tlpFamSegYear.SuspendLayout()
        CType(Me.imgFamSegYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel8.SuspendLayout()
        CType(Me.nudFromFamSegYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudToFamSegYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpCntrYear.SuspendLayout()
        CType(Me.imgCntrYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel5.SuspendLayout()
        CType(Me.nudToCntrYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudFromCntrYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpFamSegPie.SuspendLayout()
        CType(Me.imgFamSegPie, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel4.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.imgPrioCc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel17.SuspendLayout()
        CType(Me.nudFromPrioCc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudToPrioCc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel14.SuspendLayout()
        CType(Me.btnHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel12.SuspendLayout()
        Me.tlpTopEvYr.SuspendLayout()
        Me.TableLayoutPanel11.SuspendLayout()
        CType(Me.nudToEvYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudFromEvYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgTopEvPerYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpTopEv.SuspendLayout()
        CType(Me.imgTopEv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpAppYear.SuspendLayout()
        CType(Me.imgAppYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel9.SuspendLayout()
        CType(Me.nudToAppYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudFromAppYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpPatYear.SuspendLayout()
        CType(Me.imgPatYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel7.SuspendLayout()
        CType(Me.nudToPatYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudFromPatYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel15.SuspendLayout()
        Me.tlpFamSeg.SuspendLayout()
        CType(Me.imgFamSeg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel13.SuspendLayout()
        CType(Me.imgTopRs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel6.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel10.SuspendLayout()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel16.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel18.SuspendLayout()
        CType(Me.imgNamedCc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel19.SuspendLayout()
        CType(Me.nudFromNamedCc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudToNamedCc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpFamSegYear
        '
        Me.tlpFamSegYear.ColumnCount = 1
        Me.tlpFamSegYear.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFamSegYear.Controls.Add(Me.lblFamSegYear, 0, 0)
        Me.tlpFamSegYear.Controls.Add(Me.imgFamSegYear, 0, 1)
        Me.tlpFamSegYear.Controls.Add(Me.TableLayoutPanel8, 0, 2)
        Me.tlpFamSegYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpFamSegYear.Location = New System.Drawing.Point(461, 3)
        Me.tlpFamSegYear.Name = "tlpFamSegYear"
        Me.tlpFamSegYear.RowCount = 3
        Me.tlpFamSegYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpFamSegYear.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFamSegYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpFamSegYear.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpFamSegYear.Size = New System.Drawing.Size(223, 172)
        Me.tlpFamSegYear.TabIndex = 2
        '
        'lblFamSegYear
        '
        Me.lblFamSegYear.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblFamSegYear.AutoSize = True
        Me.lblFamSegYear.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.lblFamSegYear.LngId = 2659
        Me.lblFamSegYear.Location = New System.Drawing.Point(20, 0)
        Me.lblFamSegYear.Name = "lblFamSegYear"
        Me.lblFamSegYear.Size = New System.Drawing.Size(183, 13)
        Me.lblFamSegYear.TabIndex = 24
        Me.lblFamSegYear.Text = "Familien pro Segment pro Jahr"
        '
        'imgFamSegYear
        '
        Me.imgFamSegYear.BackColor = System.Drawing.Color.WhiteSmoke
        Me.imgFamSegYear.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.imgFamSegYear.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imgFamSegYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.imgFamSegYear.Image = My.Resources.Resources.FamsPerSegPerYear
        Me.imgFamSegYear.Location = New System.Drawing.Point(3, 16)
        Me.imgFamSegYear.Name = "imgFamSegYear"
        Me.imgFamSegYear.Size = New System.Drawing.Size(217, 118)
        Me.imgFamSegYear.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgFamSegYear.TabIndex = 24
        Me.imgFamSegYear.TabStop = False
        '
        'TableLayoutPanel8
        '
        Me.TableLayoutPanel8.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TableLayoutPanel8.AutoSize = True
        Me.TableLayoutPanel8.ColumnCount = 3
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel8.Controls.Add(Me.nudFromFamSegYear, 0, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.lblToFamSegYear, 1, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.nudToFamSegYear, 2, 0)
        Me.TableLayoutPanel8.Location = New System.Drawing.Point(23, 140)
        Me.TableLayoutPanel8.Name = "TableLayoutPanel8"
        Me.TableLayoutPanel8.RowCount = 1
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.TableLayoutPanel8.Size = New System.Drawing.Size(177, 29)
        Me.TableLayoutPanel8.TabIndex = 24
        '
        'nudFromFamSegYear
        '
        Me.nudFromFamSegYear.Location = New System.Drawing.Point(3, 3)
        Me.nudFromFamSegYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudFromFamSegYear.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.nudFromFamSegYear.Name = "nudFromFamSegYear"
        Me.nudFromFamSegYear.Size = New System.Drawing.Size(62, 22)
        Me.nudFromFamSegYear.TabIndex = 15
        Me.nudFromFamSegYear.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'lblToFamSegYear
        '
        Me.lblToFamSegYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblToFamSegYear.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.lblToFamSegYear.LngId = 245
        Me.lblToFamSegYear.Location = New System.Drawing.Point(71, 0)
        Me.lblToFamSegYear.Name = "lblToFamSegYear"
        Me.lblToFamSegYear.Size = New System.Drawing.Size(35, 29)
        Me.lblToFamSegYear.TabIndex = 13
        Me.lblToFamSegYear.Text = "bis"
        Me.lblToFamSegYear.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'nudToFamSegYear
        '
        Me.nudToFamSegYear.Location = New System.Drawing.Point(112, 3)
        Me.nudToFamSegYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudToFamSegYear.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.nudToFamSegYear.Name = "nudToFamSegYear"
        Me.nudToFamSegYear.Size = New System.Drawing.Size(62, 22)
        Me.nudToFamSegYear.TabIndex = 16
        Me.nudToFamSegYear.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'tlpCntrYear
        '
        Me.tlpCntrYear.ColumnCount = 1
        Me.tlpCntrYear.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpCntrYear.Controls.Add(Me.lblCntrYear, 0, 0)
        Me.tlpCntrYear.Controls.Add(Me.imgCntrYear, 0, 1)
        Me.tlpCntrYear.Controls.Add(Me.TableLayoutPanel5, 0, 2)
        Me.tlpCntrYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpCntrYear.Location = New System.Drawing.Point(3, 3)
        Me.tlpCntrYear.Name = "tlpCntrYear"
        Me.tlpCntrYear.RowCount = 3
        Me.tlpCntrYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpCntrYear.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpCntrYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpCntrYear.Size = New System.Drawing.Size(223, 172)
        Me.tlpCntrYear.TabIndex = 0
        '
        'lblCntrYear
        '
        Me.lblCntrYear.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblCntrYear.AutoSize = True
        Me.lblCntrYear.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.lblCntrYear.LngId = 2657
        Me.lblCntrYear.Location = New System.Drawing.Point(63, 0)
        Me.lblCntrYear.Name = "lblCntrYear"
        Me.lblCntrYear.Size = New System.Drawing.Size(97, 13)
        Me.lblCntrYear.TabIndex = 24
        Me.lblCntrYear.Text = "Länder pro Jahr"
        '
        'imgCntrYear
        '
        Me.imgCntrYear.BackColor = System.Drawing.Color.WhiteSmoke
        Me.imgCntrYear.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.imgCntrYear.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imgCntrYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.imgCntrYear.Image = My.Resources.Resources.CcPerYear
        Me.imgCntrYear.Location = New System.Drawing.Point(3, 16)
        Me.imgCntrYear.Name = "imgCntrYear"
        Me.imgCntrYear.Size = New System.Drawing.Size(217, 118)
        Me.imgCntrYear.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgCntrYear.TabIndex = 24
        Me.imgCntrYear.TabStop = False
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TableLayoutPanel5.AutoSize = True
        Me.TableLayoutPanel5.ColumnCount = 3
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel5.Controls.Add(Me.nudToCntrYear, 2, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.nudFromCntrYear, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.lblToCntrYear, 1, 0)
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(23, 140)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 1
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(177, 29)
        Me.TableLayoutPanel5.TabIndex = 24
        '
        'nudToCntrYear
        '
        Me.nudToCntrYear.Location = New System.Drawing.Point(112, 3)
        Me.nudToCntrYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudToCntrYear.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.nudToCntrYear.Name = "nudToCntrYear"
        Me.nudToCntrYear.Size = New System.Drawing.Size(62, 22)
        Me.nudToCntrYear.TabIndex = 16
        Me.nudToCntrYear.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'nudFromCntrYear
        '
        Me.nudFromCntrYear.Location = New System.Drawing.Point(3, 3)
        Me.nudFromCntrYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudFromCntrYear.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.nudFromCntrYear.Name = "nudFromCntrYear"
        Me.nudFromCntrYear.Size = New System.Drawing.Size(62, 22)
        Me.nudFromCntrYear.TabIndex = 15
        Me.nudFromCntrYear.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'lblToCntrYear
        '
        Me.lblToCntrYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblToCntrYear.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.lblToCntrYear.LngId = 245
        Me.lblToCntrYear.Location = New System.Drawing.Point(71, 0)
        Me.lblToCntrYear.Name = "lblToCntrYear"
        Me.lblToCntrYear.Size = New System.Drawing.Size(35, 29)
        Me.lblToCntrYear.TabIndex = 13
        Me.lblToCntrYear.Text = "bis"
        Me.lblToCntrYear.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tlpFamSegPie
        '
        Me.tlpFamSegPie.ColumnCount = 1
        Me.tlpFamSegPie.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFamSegPie.Controls.Add(Me.lblFamSegPie, 0, 0)
        Me.tlpFamSegPie.Controls.Add(Me.imgFamSegPie, 0, 1)
        Me.tlpFamSegPie.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpFamSegPie.Location = New System.Drawing.Point(690, 3)
        Me.tlpFamSegPie.Name = "tlpFamSegPie"
        Me.tlpFamSegPie.RowCount = 3
        Me.tlpFamSegPie.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpFamSegPie.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFamSegPie.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.tlpFamSegPie.Size = New System.Drawing.Size(226, 172)
        Me.tlpFamSegPie.TabIndex = 3
        '
        'lblFamSegPie
        '
        Me.lblFamSegPie.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblFamSegPie.AutoSize = True
        Me.lblFamSegPie.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.lblFamSegPie.LngId = 2665
        Me.lblFamSegPie.Location = New System.Drawing.Point(45, 0)
        Me.lblFamSegPie.Name = "lblFamSegPie"
        Me.lblFamSegPie.Size = New System.Drawing.Size(136, 26)
        Me.lblFamSegPie.TabIndex = 25
        Me.lblFamSegPie.Text = "Familien pro Segment (Kuchen-Diagramm)"
        '
        'imgFamSegPie
        '
        Me.imgFamSegPie.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.imgFamSegPie.Dock = System.Windows.Forms.DockStyle.Fill
        Me.imgFamSegPie.Image = My.Resources.Resources.PieChart
        Me.imgFamSegPie.Location = New System.Drawing.Point(3, 29)
        Me.imgFamSegPie.Name = "imgFamSegPie"
        Me.imgFamSegPie.Size = New System.Drawing.Size(220, 105)
        Me.imgFamSegPie.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgFamSegPie.TabIndex = 0
        Me.imgFamSegPie.TabStop = False
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TableLayoutPanel4.AutoSize = True
        Me.TableLayoutPanel4.ColumnCount = 3
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel4.Controls.Add(Me.NumericUpDown1, 2, 0)
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(200, 100)
        Me.TableLayoutPanel4.TabIndex = 0
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(3, 3)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(54, 20)
        Me.NumericUpDown1.TabIndex = 16
        Me.NumericUpDown1.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(3, 3)
        Me.NumericUpDown2.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.NumericUpDown2.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(54, 20)
        Me.NumericUpDown2.TabIndex = 15
        Me.NumericUpDown2.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel3, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel14, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel12, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdCancel, 0, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel15, 0, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel2, 0, 6)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 8
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33444!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33444!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33112!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(925, 672)
        Me.TableLayoutPanel2.TabIndex = 24
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TableLayoutPanel3.ColumnCount = 4
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel1, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.tlpFamSegPie, 3, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.tlpFamSegYear, 2, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.tlpCntrYear, 0, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 83)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(919, 178)
        Me.TableLayoutPanel3.TabIndex = 24
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.imgPrioCc, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel17, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(232, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(223, 172)
        Me.TableLayoutPanel1.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label5.LngId = 2736
        Me.Label5.Location = New System.Drawing.Point(111, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(0, 13)
        Me.Label5.TabIndex = 24
        '
        'imgPrioCc
        '
        Me.imgPrioCc.BackColor = System.Drawing.Color.WhiteSmoke
        Me.imgPrioCc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.imgPrioCc.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imgPrioCc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.imgPrioCc.Image = My.Resources.Resources.CcPerYear
        Me.imgPrioCc.Location = New System.Drawing.Point(3, 16)
        Me.imgPrioCc.Name = "imgPrioCc"
        Me.imgPrioCc.Size = New System.Drawing.Size(217, 118)
        Me.imgPrioCc.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgPrioCc.TabIndex = 24
        Me.imgPrioCc.TabStop = False
        '
        'TableLayoutPanel17
        '
        Me.TableLayoutPanel17.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TableLayoutPanel17.AutoSize = True
        Me.TableLayoutPanel17.ColumnCount = 3
        Me.TableLayoutPanel17.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel17.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel17.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel17.Controls.Add(Me.nudFromPrioCc, 0, 0)
        Me.TableLayoutPanel17.Controls.Add(Me.Label6, 1, 0)
        Me.TableLayoutPanel17.Controls.Add(Me.nudToPrioCc, 2, 0)
        Me.TableLayoutPanel17.Location = New System.Drawing.Point(23, 140)
        Me.TableLayoutPanel17.Name = "TableLayoutPanel17"
        Me.TableLayoutPanel17.RowCount = 1
        Me.TableLayoutPanel17.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel17.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.TableLayoutPanel17.Size = New System.Drawing.Size(177, 29)
        Me.TableLayoutPanel17.TabIndex = 24
        '
        'nudFromPrioCc
        '
        Me.nudFromPrioCc.Location = New System.Drawing.Point(3, 3)
        Me.nudFromPrioCc.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudFromPrioCc.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.nudFromPrioCc.Name = "nudFromPrioCc"
        Me.nudFromPrioCc.Size = New System.Drawing.Size(62, 22)
        Me.nudFromPrioCc.TabIndex = 15
        Me.nudFromPrioCc.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label6.LngId = 245
        Me.Label6.Location = New System.Drawing.Point(71, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(35, 29)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "bis"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'nudToPrioCc
        '
        Me.nudToPrioCc.Location = New System.Drawing.Point(112, 3)
        Me.nudToPrioCc.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudToPrioCc.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.nudToPrioCc.Name = "nudToPrioCc"
        Me.nudToPrioCc.Size = New System.Drawing.Size(62, 22)
        Me.nudToPrioCc.TabIndex = 16
        Me.nudToPrioCc.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'TableLayoutPanel14
        '
        Me.TableLayoutPanel14.ColumnCount = 5
        Me.TableLayoutPanel14.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 220.0!))
        Me.TableLayoutPanel14.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TableLayoutPanel14.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TableLayoutPanel14.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel14.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.TableLayoutPanel14.Controls.Add(Me.optRead, 0, 1)
        Me.TableLayoutPanel14.Controls.Add(Me.optNotRel, 1, 1)
        Me.TableLayoutPanel14.Controls.Add(Me.optUnread, 2, 1)
        Me.TableLayoutPanel14.Controls.Add(Me.optAll, 0, 0)
        Me.TableLayoutPanel14.Controls.Add(Me.optSelected, 1, 0)
        Me.TableLayoutPanel14.Controls.Add(Me.optDisplayed, 2, 0)
        Me.TableLayoutPanel14.Controls.Add(Me.btnHelp, 4, 0)
        Me.TableLayoutPanel14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel14.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel14.Name = "TableLayoutPanel14"
        Me.TableLayoutPanel14.RowCount = 2
        Me.TableLayoutPanel14.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel14.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel14.Size = New System.Drawing.Size(919, 54)
        Me.TableLayoutPanel14.TabIndex = 1
        '
        'optRead
        '
        Me.optRead.AutoSize = True
        Me.optRead.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.optRead.LngId = 2683
        Me.optRead.Location = New System.Drawing.Point(3, 33)
        Me.optRead.Name = "optRead"
        Me.optRead.Size = New System.Drawing.Size(144, 17)
        Me.optRead.TabIndex = 8
        Me.optRead.TabStop = True
        Me.optRead.Text = "Gelesene Ergebnisse"
        Me.optRead.UseVisualStyleBackColor = True
        '
        'optNotRel
        '
        Me.optNotRel.AutoSize = True
        Me.optNotRel.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.optNotRel.LngId = 2684
        Me.optNotRel.Location = New System.Drawing.Point(223, 33)
        Me.optNotRel.Name = "optNotRel"
        Me.optNotRel.Size = New System.Drawing.Size(177, 17)
        Me.optNotRel.TabIndex = 9
        Me.optNotRel.TabStop = True
        Me.optNotRel.Text = "Nicht relevante Ergebnisse"
        Me.optNotRel.UseVisualStyleBackColor = True
        '
        'optUnread
        '
        Me.optUnread.AutoSize = True
        Me.optUnread.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.optUnread.LngId = 2685
        Me.optUnread.Location = New System.Drawing.Point(423, 33)
        Me.optUnread.Name = "optUnread"
        Me.optUnread.Size = New System.Drawing.Size(157, 17)
        Me.optUnread.TabIndex = 10
        Me.optUnread.TabStop = True
        Me.optUnread.Text = "Ungelesene Ergebnisse"
        Me.optUnread.UseVisualStyleBackColor = True
        '
        'optAll
        '
        Me.optAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.optAll.AutoSize = True
        Me.optAll.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.optAll.LngId = 2680
        Me.optAll.Location = New System.Drawing.Point(3, 10)
        Me.optAll.Name = "optAll"
        Me.optAll.Size = New System.Drawing.Size(183, 17)
        Me.optAll.TabIndex = 5
        Me.optAll.TabStop = True
        Me.optAll.Text = "Alle gefundenen Ergebnisse"
        Me.optAll.UseVisualStyleBackColor = True
        '
        'optSelected
        '
        Me.optSelected.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.optSelected.AutoSize = True
        Me.optSelected.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.optSelected.LngId = 2681
        Me.optSelected.Location = New System.Drawing.Point(223, 10)
        Me.optSelected.Name = "optSelected"
        Me.optSelected.Size = New System.Drawing.Size(163, 17)
        Me.optSelected.TabIndex = 6
        Me.optSelected.TabStop = True
        Me.optSelected.Text = "Ausgewählte Ergebnisse"
        Me.optSelected.UseVisualStyleBackColor = True
        '
        'optDisplayed
        '
        Me.optDisplayed.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.optDisplayed.AutoSize = True
        Me.optDisplayed.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.optDisplayed.LngId = 2682
        Me.optDisplayed.Location = New System.Drawing.Point(423, 10)
        Me.optDisplayed.Name = "optDisplayed"
        Me.optDisplayed.Size = New System.Drawing.Size(154, 17)
        Me.optDisplayed.TabIndex = 7
        Me.optDisplayed.TabStop = True
        Me.optDisplayed.Text = "Angezeigte Ergebnisse"
        Me.optDisplayed.UseVisualStyleBackColor = True
        '
        'btnHelp
        '
        Me.btnHelp.AllowDrag = False
        Me.btnHelp.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnHelp.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnHelp.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnHelp.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.RoundedButton
        Me.btnHelp.ButtonText = ""
        Me.btnHelp.Checked = False
        Me.btnHelp.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Light
        Me.btnHelp.DrawEdge = True
        Me.btnHelp.FixedBackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnHelp.FixedMStat = IxsaLix.Controls.Constants.MouseState.Out
        Me.btnHelp.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.btnHelp.GlowEnabled = False
        Me.btnHelp.Image = Nothing
        Me.btnHelp.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.MiddleRight
        Me.btnHelp.LngId = CType(0, Long)
        Me.btnHelp.Location = New System.Drawing.Point(889, 3)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.PaintBorder = True
        Me.btnHelp.ShowFocus = True
        Me.btnHelp.Size = New System.Drawing.Size(23, 23)
        Me.btnHelp.TabIndex = 25
        Me.btnHelp.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.MiddleCenter
        Me.btnHelp.ToolTip = ""
        Me.btnHelp.UseFixedBackColor = False
        '
        'TableLayoutPanel12
        '
        Me.TableLayoutPanel12.ColumnCount = 4
        Me.TableLayoutPanel12.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel12.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel12.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel12.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel12.Controls.Add(Me.tlpTopEvYr, 3, 0)
        Me.TableLayoutPanel12.Controls.Add(Me.tlpTopEv, 2, 0)
        Me.TableLayoutPanel12.Controls.Add(Me.tlpAppYear, 1, 0)
        Me.TableLayoutPanel12.Controls.Add(Me.tlpPatYear, 0, 0)
        Me.TableLayoutPanel12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel12.Location = New System.Drawing.Point(3, 267)
        Me.TableLayoutPanel12.Name = "TableLayoutPanel12"
        Me.TableLayoutPanel12.RowCount = 1
        Me.TableLayoutPanel12.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel12.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 178.0!))
        Me.TableLayoutPanel12.Size = New System.Drawing.Size(919, 178)
        Me.TableLayoutPanel12.TabIndex = 26
        '
        'tlpTopEvYr
        '
        Me.tlpTopEvYr.ColumnCount = 1
        Me.tlpTopEvYr.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTopEvYr.Controls.Add(Me.TableLayoutPanel11, 0, 2)
        Me.tlpTopEvYr.Controls.Add(Me.lblTopEvPerYear, 0, 0)
        Me.tlpTopEvYr.Controls.Add(Me.imgTopEvPerYear, 0, 1)
        Me.tlpTopEvYr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpTopEvYr.Location = New System.Drawing.Point(690, 3)
        Me.tlpTopEvYr.Name = "tlpTopEvYr"
        Me.tlpTopEvYr.RowCount = 3
        Me.tlpTopEvYr.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpTopEvYr.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTopEvYr.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpTopEvYr.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpTopEvYr.Size = New System.Drawing.Size(226, 172)
        Me.tlpTopEvYr.TabIndex = 4
        '
        'TableLayoutPanel11
        '
        Me.TableLayoutPanel11.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TableLayoutPanel11.AutoSize = True
        Me.TableLayoutPanel11.ColumnCount = 3
        Me.TableLayoutPanel11.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel11.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel11.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel11.Controls.Add(Me.nudToEvYear, 2, 0)
        Me.TableLayoutPanel11.Controls.Add(Me.nudFromEvYear, 0, 0)
        Me.TableLayoutPanel11.Controls.Add(Me.Label4, 1, 0)
        Me.TableLayoutPanel11.Location = New System.Drawing.Point(11, 140)
        Me.TableLayoutPanel11.Name = "TableLayoutPanel11"
        Me.TableLayoutPanel11.RowCount = 1
        Me.TableLayoutPanel11.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel11.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.TableLayoutPanel11.Size = New System.Drawing.Size(204, 29)
        Me.TableLayoutPanel11.TabIndex = 25
        '
        'nudToEvYear
        '
        Me.nudToEvYear.Location = New System.Drawing.Point(139, 3)
        Me.nudToEvYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudToEvYear.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.nudToEvYear.Name = "nudToEvYear"
        Me.nudToEvYear.Size = New System.Drawing.Size(62, 22)
        Me.nudToEvYear.TabIndex = 16
        Me.nudToEvYear.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'nudFromEvYear
        '
        Me.nudFromEvYear.Location = New System.Drawing.Point(3, 3)
        Me.nudFromEvYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudFromEvYear.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.nudFromEvYear.Name = "nudFromEvYear"
        Me.nudFromEvYear.Size = New System.Drawing.Size(62, 22)
        Me.nudFromEvYear.TabIndex = 15
        Me.nudFromEvYear.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label4.LngId = 245
        Me.Label4.Location = New System.Drawing.Point(71, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 29)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "bis"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTopEvPerYear
        '
        Me.lblTopEvPerYear.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblTopEvPerYear.AutoSize = True
        Me.lblTopEvPerYear.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.lblTopEvPerYear.LngId = 2686
        Me.lblTopEvPerYear.Location = New System.Drawing.Point(46, 0)
        Me.lblTopEvPerYear.Name = "lblTopEvPerYear"
        Me.lblTopEvPerYear.Size = New System.Drawing.Size(133, 13)
        Me.lblTopEvPerYear.TabIndex = 2
        Me.lblTopEvPerYear.Text = "Bewertungen pro Jahr"
        Me.lblTopEvPerYear.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'imgTopEvPerYear
        '
        Me.imgTopEvPerYear.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.imgTopEvPerYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.imgTopEvPerYear.Image = My.Resources.Resources.ApplicantPerYear
        Me.imgTopEvPerYear.InitialImage = Nothing
        Me.imgTopEvPerYear.Location = New System.Drawing.Point(3, 16)
        Me.imgTopEvPerYear.Name = "imgTopEvPerYear"
        Me.imgTopEvPerYear.Size = New System.Drawing.Size(220, 118)
        Me.imgTopEvPerYear.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgTopEvPerYear.TabIndex = 3
        Me.imgTopEvPerYear.TabStop = False
        '
        'tlpTopEv
        '
        Me.tlpTopEv.ColumnCount = 1
        Me.tlpTopEv.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTopEv.Controls.Add(Me.imgTopEv, 0, 1)
        Me.tlpTopEv.Controls.Add(Me.lblTopEv, 0, 0)
        Me.tlpTopEv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpTopEv.Location = New System.Drawing.Point(461, 3)
        Me.tlpTopEv.Name = "tlpTopEv"
        Me.tlpTopEv.RowCount = 3
        Me.tlpTopEv.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpTopEv.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTopEv.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.tlpTopEv.Size = New System.Drawing.Size(223, 172)
        Me.tlpTopEv.TabIndex = 3
        '
        'imgTopEv
        '
        Me.imgTopEv.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.imgTopEv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.imgTopEv.Image = My.Resources.Resources.EvaluationPie
        Me.imgTopEv.Location = New System.Drawing.Point(3, 16)
        Me.imgTopEv.Name = "imgTopEv"
        Me.imgTopEv.Size = New System.Drawing.Size(217, 118)
        Me.imgTopEv.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgTopEv.TabIndex = 1
        Me.imgTopEv.TabStop = False
        '
        'lblTopEv
        '
        Me.lblTopEv.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblTopEv.AutoSize = True
        Me.lblTopEv.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.lblTopEv.LngId = 138
        Me.lblTopEv.Location = New System.Drawing.Point(77, 0)
        Me.lblTopEv.Name = "lblTopEv"
        Me.lblTopEv.Size = New System.Drawing.Size(68, 13)
        Me.lblTopEv.TabIndex = 0
        Me.lblTopEv.Text = "Bewertung"
        Me.lblTopEv.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'tlpAppYear
        '
        Me.tlpAppYear.ColumnCount = 1
        Me.tlpAppYear.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpAppYear.Controls.Add(Me.lblAppYear, 0, 0)
        Me.tlpAppYear.Controls.Add(Me.imgAppYear, 0, 1)
        Me.tlpAppYear.Controls.Add(Me.TableLayoutPanel9, 0, 2)
        Me.tlpAppYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpAppYear.Location = New System.Drawing.Point(232, 3)
        Me.tlpAppYear.Name = "tlpAppYear"
        Me.tlpAppYear.RowCount = 3
        Me.tlpAppYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpAppYear.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpAppYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpAppYear.Size = New System.Drawing.Size(223, 172)
        Me.tlpAppYear.TabIndex = 2
        '
        'lblAppYear
        '
        Me.lblAppYear.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblAppYear.AutoSize = True
        Me.lblAppYear.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.lblAppYear.LngId = 2661
        Me.lblAppYear.Location = New System.Drawing.Point(55, 0)
        Me.lblAppYear.Name = "lblAppYear"
        Me.lblAppYear.Size = New System.Drawing.Size(113, 13)
        Me.lblAppYear.TabIndex = 24
        Me.lblAppYear.Text = "Anmelder pro Jahr"
        '
        'imgAppYear
        '
        Me.imgAppYear.BackColor = System.Drawing.Color.WhiteSmoke
        Me.imgAppYear.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.imgAppYear.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imgAppYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.imgAppYear.Image = My.Resources.Resources.ApplicantPerYear
        Me.imgAppYear.Location = New System.Drawing.Point(3, 16)
        Me.imgAppYear.Name = "imgAppYear"
        Me.imgAppYear.Size = New System.Drawing.Size(217, 118)
        Me.imgAppYear.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgAppYear.TabIndex = 24
        Me.imgAppYear.TabStop = False
        '
        'TableLayoutPanel9
        '
        Me.TableLayoutPanel9.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TableLayoutPanel9.AutoSize = True
        Me.TableLayoutPanel9.ColumnCount = 3
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel9.Controls.Add(Me.nudToAppYear, 2, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.nudFromAppYear, 0, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.lblToAppYear, 1, 0)
        Me.TableLayoutPanel9.Location = New System.Drawing.Point(9, 140)
        Me.TableLayoutPanel9.Name = "TableLayoutPanel9"
        Me.TableLayoutPanel9.RowCount = 1
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.TableLayoutPanel9.Size = New System.Drawing.Size(204, 29)
        Me.TableLayoutPanel9.TabIndex = 24
        '
        'nudToAppYear
        '
        Me.nudToAppYear.Location = New System.Drawing.Point(139, 3)
        Me.nudToAppYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudToAppYear.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.nudToAppYear.Name = "nudToAppYear"
        Me.nudToAppYear.Size = New System.Drawing.Size(62, 22)
        Me.nudToAppYear.TabIndex = 16
        Me.nudToAppYear.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'nudFromAppYear
        '
        Me.nudFromAppYear.Location = New System.Drawing.Point(3, 3)
        Me.nudFromAppYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudFromAppYear.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.nudFromAppYear.Name = "nudFromAppYear"
        Me.nudFromAppYear.Size = New System.Drawing.Size(62, 22)
        Me.nudFromAppYear.TabIndex = 15
        Me.nudFromAppYear.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'lblToAppYear
        '
        Me.lblToAppYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblToAppYear.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.lblToAppYear.LngId = 245
        Me.lblToAppYear.Location = New System.Drawing.Point(71, 0)
        Me.lblToAppYear.Name = "lblToAppYear"
        Me.lblToAppYear.Size = New System.Drawing.Size(62, 29)
        Me.lblToAppYear.TabIndex = 13
        Me.lblToAppYear.Text = "bis"
        Me.lblToAppYear.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tlpPatYear
        '
        Me.tlpPatYear.ColumnCount = 1
        Me.tlpPatYear.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPatYear.Controls.Add(Me.lblPatYear, 0, 0)
        Me.tlpPatYear.Controls.Add(Me.imgPatYear, 0, 1)
        Me.tlpPatYear.Controls.Add(Me.TableLayoutPanel7, 0, 2)
        Me.tlpPatYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpPatYear.Location = New System.Drawing.Point(3, 3)
        Me.tlpPatYear.Name = "tlpPatYear"
        Me.tlpPatYear.RowCount = 3
        Me.tlpPatYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpPatYear.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPatYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpPatYear.Size = New System.Drawing.Size(223, 172)
        Me.tlpPatYear.TabIndex = 1
        '
        'lblPatYear
        '
        Me.lblPatYear.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblPatYear.AutoSize = True
        Me.lblPatYear.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.lblPatYear.LngId = 2660
        Me.lblPatYear.Location = New System.Drawing.Point(61, 0)
        Me.lblPatYear.Name = "lblPatYear"
        Me.lblPatYear.Size = New System.Drawing.Size(101, 13)
        Me.lblPatYear.TabIndex = 24
        Me.lblPatYear.Text = "Patente pro Jahr"
        '
        'imgPatYear
        '
        Me.imgPatYear.BackColor = System.Drawing.Color.WhiteSmoke
        Me.imgPatYear.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.imgPatYear.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imgPatYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.imgPatYear.Image = My.Resources.Resources.PatPerYear
        Me.imgPatYear.Location = New System.Drawing.Point(3, 16)
        Me.imgPatYear.Name = "imgPatYear"
        Me.imgPatYear.Size = New System.Drawing.Size(217, 118)
        Me.imgPatYear.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgPatYear.TabIndex = 24
        Me.imgPatYear.TabStop = False
        '
        'TableLayoutPanel7
        '
        Me.TableLayoutPanel7.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TableLayoutPanel7.AutoSize = True
        Me.TableLayoutPanel7.ColumnCount = 3
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel7.Controls.Add(Me.nudToPatYear, 2, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.nudFromPatYear, 0, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.lblToPatYear, 1, 0)
        Me.TableLayoutPanel7.Location = New System.Drawing.Point(23, 140)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        Me.TableLayoutPanel7.RowCount = 1
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel7.Size = New System.Drawing.Size(177, 29)
        Me.TableLayoutPanel7.TabIndex = 24
        '
        'nudToPatYear
        '
        Me.nudToPatYear.Location = New System.Drawing.Point(112, 3)
        Me.nudToPatYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudToPatYear.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.nudToPatYear.Name = "nudToPatYear"
        Me.nudToPatYear.Size = New System.Drawing.Size(62, 22)
        Me.nudToPatYear.TabIndex = 16
        Me.nudToPatYear.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'nudFromPatYear
        '
        Me.nudFromPatYear.Location = New System.Drawing.Point(3, 3)
        Me.nudFromPatYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudFromPatYear.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.nudFromPatYear.Name = "nudFromPatYear"
        Me.nudFromPatYear.Size = New System.Drawing.Size(62, 22)
        Me.nudFromPatYear.TabIndex = 15
        Me.nudFromPatYear.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'lblToPatYear
        '
        Me.lblToPatYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblToPatYear.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.lblToPatYear.LngId = 245
        Me.lblToPatYear.Location = New System.Drawing.Point(71, 0)
        Me.lblToPatYear.Name = "lblToPatYear"
        Me.lblToPatYear.Size = New System.Drawing.Size(35, 29)
        Me.lblToPatYear.TabIndex = 13
        Me.lblToPatYear.Text = "bis"
        Me.lblToPatYear.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdCancel
        '
        Me.cmdCancel.AllowDrag = False
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.BackColor = System.Drawing.Color.White
        Me.cmdCancel.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.cmdCancel.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.RoundedButton
        Me.cmdCancel.ButtonText = "1999"
        Me.cmdCancel.Checked = False
        Me.cmdCancel.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Light
        Me.cmdCancel.DrawEdge = True
        Me.cmdCancel.FixedBackColor = System.Drawing.Color.White
        Me.cmdCancel.FixedMStat = IxsaLix.Controls.Constants.MouseState.Out
        Me.cmdCancel.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.cmdCancel.GlowEnabled = False
        Me.cmdCancel.Image = My.Resources.Resources.door_open_in
        Me.cmdCancel.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.MiddleRight
        Me.cmdCancel.LngId = CType(1999, Long)
        Me.cmdCancel.Location = New System.Drawing.Point(803, 643)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.PaintBorder = True
        Me.cmdCancel.ShowFocus = True
        Me.cmdCancel.Size = New System.Drawing.Size(119, 23)
        Me.cmdCancel.TabIndex = 25
        Me.cmdCancel.Text = "Schließen"
        Me.cmdCancel.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.MiddleRight
        Me.cmdCancel.ToolTip = ""
        Me.cmdCancel.UseFixedBackColor = False
        '
        'TableLayoutPanel15
        '
        Me.TableLayoutPanel15.ColumnCount = 4
        Me.TableLayoutPanel15.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel15.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel15.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel15.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel15.Controls.Add(Me.TableLayoutPanel18, 2, 0)
        Me.TableLayoutPanel15.Controls.Add(Me.tlpFamSeg, 1, 0)
        Me.TableLayoutPanel15.Controls.Add(Me.TableLayoutPanel13, 0, 0)
        Me.TableLayoutPanel15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel15.Location = New System.Drawing.Point(3, 451)
        Me.TableLayoutPanel15.Name = "TableLayoutPanel15"
        Me.TableLayoutPanel15.RowCount = 1
        Me.TableLayoutPanel15.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel15.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 178.0!))
        Me.TableLayoutPanel15.Size = New System.Drawing.Size(919, 178)
        Me.TableLayoutPanel15.TabIndex = 27
        '
        'tlpFamSeg
        '
        Me.tlpFamSeg.ColumnCount = 1
        Me.tlpFamSeg.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFamSeg.Controls.Add(Me.lblFamSeg, 0, 0)
        Me.tlpFamSeg.Controls.Add(Me.imgFamSeg, 0, 1)
        Me.tlpFamSeg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpFamSeg.Location = New System.Drawing.Point(232, 3)
        Me.tlpFamSeg.Name = "tlpFamSeg"
        Me.tlpFamSeg.RowCount = 3
        Me.tlpFamSeg.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpFamSeg.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFamSeg.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.tlpFamSeg.Size = New System.Drawing.Size(223, 172)
        Me.tlpFamSeg.TabIndex = 2
        '
        'lblFamSeg
        '
        Me.lblFamSeg.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblFamSeg.AutoSize = True
        Me.lblFamSeg.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.lblFamSeg.LngId = 2658
        Me.lblFamSeg.Location = New System.Drawing.Point(31, 0)
        Me.lblFamSeg.Name = "lblFamSeg"
        Me.lblFamSeg.Size = New System.Drawing.Size(161, 26)
        Me.lblFamSeg.TabIndex = 24
        Me.lblFamSeg.Text = "Familien pro Segment (Mit Rechtstand)"
        '
        'imgFamSeg
        '
        Me.imgFamSeg.BackColor = System.Drawing.Color.WhiteSmoke
        Me.imgFamSeg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.imgFamSeg.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imgFamSeg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.imgFamSeg.Image = My.Resources.Resources.FamsPerSeg
        Me.imgFamSeg.Location = New System.Drawing.Point(3, 29)
        Me.imgFamSeg.Name = "imgFamSeg"
        Me.imgFamSeg.Size = New System.Drawing.Size(217, 105)
        Me.imgFamSeg.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgFamSeg.TabIndex = 24
        Me.imgFamSeg.TabStop = False
        '
        'TableLayoutPanel13
        '
        Me.TableLayoutPanel13.ColumnCount = 1
        Me.TableLayoutPanel13.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel13.Controls.Add(Me.lblRs, 0, 0)
        Me.TableLayoutPanel13.Controls.Add(Me.imgTopRs, 0, 1)
        Me.TableLayoutPanel13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel13.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel13.Name = "TableLayoutPanel13"
        Me.TableLayoutPanel13.RowCount = 3
        Me.TableLayoutPanel13.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel13.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel13.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel13.Size = New System.Drawing.Size(223, 172)
        Me.TableLayoutPanel13.TabIndex = 0
        '
        'lblRs
        '
        Me.lblRs.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblRs.AutoSize = True
        Me.lblRs.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.lblRs.LngId = 72
        Me.lblRs.Location = New System.Drawing.Point(73, 0)
        Me.lblRs.Name = "lblRs"
        Me.lblRs.Size = New System.Drawing.Size(76, 13)
        Me.lblRs.TabIndex = 26
        Me.lblRs.Text = "Rechtsstand"
        Me.lblRs.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'imgTopRs
        '
        Me.imgTopRs.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.imgTopRs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.imgTopRs.Image = My.Resources.Resources.RsPie
        Me.imgTopRs.Location = New System.Drawing.Point(3, 16)
        Me.imgTopRs.Name = "imgTopRs"
        Me.imgTopRs.Size = New System.Drawing.Size(217, 118)
        Me.imgTopRs.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgTopRs.TabIndex = 1
        Me.imgTopRs.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.DimGray
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 63)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(919, 2)
        Me.Panel1.TabIndex = 29
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.DimGray
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 635)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(919, 2)
        Me.Panel2.TabIndex = 30
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.ColumnCount = 1
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel6.Controls.Add(Me.Label2, 0, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.PictureBox1, 0, 1)
        Me.TableLayoutPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 3
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(200, 100)
        Me.TableLayoutPanel6.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label2.LngId = 2659
        Me.Label2.Location = New System.Drawing.Point(8, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(183, 13)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "Familien pro Segment pro Jahr"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Image = My.Resources.Resources.FamsPerSegPerYear
        Me.PictureBox1.Location = New System.Drawing.Point(3, 23)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(194, 14)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 24
        Me.PictureBox1.TabStop = False
        '
        'TableLayoutPanel10
        '
        Me.TableLayoutPanel10.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TableLayoutPanel10.AutoSize = True
        Me.TableLayoutPanel10.ColumnCount = 3
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel10.Controls.Add(Me.NumericUpDown3, 0, 0)
        Me.TableLayoutPanel10.Controls.Add(Me.Label3, 1, 0)
        Me.TableLayoutPanel10.Controls.Add(Me.NumericUpDown4, 2, 0)
        Me.TableLayoutPanel10.Location = New System.Drawing.Point(30, -18)
        Me.TableLayoutPanel10.Name = "TableLayoutPanel10"
        Me.TableLayoutPanel10.RowCount = 1
        Me.TableLayoutPanel10.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel10.Size = New System.Drawing.Size(177, 29)
        Me.TableLayoutPanel10.TabIndex = 24
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.Location = New System.Drawing.Point(3, 3)
        Me.NumericUpDown3.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.NumericUpDown3.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(62, 20)
        Me.NumericUpDown3.TabIndex = 15
        Me.NumericUpDown3.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label3.LngId = 245
        Me.Label3.Location = New System.Drawing.Point(71, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 29)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "bis"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown4
        '
        Me.NumericUpDown4.Location = New System.Drawing.Point(112, 3)
        Me.NumericUpDown4.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.NumericUpDown4.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.NumericUpDown4.Name = "NumericUpDown4"
        Me.NumericUpDown4.Size = New System.Drawing.Size(62, 20)
        Me.NumericUpDown4.TabIndex = 16
        Me.NumericUpDown4.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'TableLayoutPanel16
        '
        Me.TableLayoutPanel16.ColumnCount = 1
        Me.TableLayoutPanel16.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel16.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel16.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel16.Name = "TableLayoutPanel16"
        Me.TableLayoutPanel16.RowCount = 3
        Me.TableLayoutPanel16.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel16.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel16.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel16.Size = New System.Drawing.Size(200, 100)
        Me.TableLayoutPanel16.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label1.LngId = 2658
        Me.Label1.Location = New System.Drawing.Point(19, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(161, 20)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "Familien pro Segment (Mit Rechtstand)"
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox2.Image = My.Resources.Resources.FamsPerSeg
        Me.PictureBox2.Location = New System.Drawing.Point(3, 16)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(217, 1)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox2.TabIndex = 24
        Me.PictureBox2.TabStop = False
        '
        'TableLayoutPanel18
        '
        Me.TableLayoutPanel18.ColumnCount = 1
        Me.TableLayoutPanel18.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel18.Controls.Add(Me.Label7, 0, 0)
        Me.TableLayoutPanel18.Controls.Add(Me.imgNamedCc, 0, 1)
        Me.TableLayoutPanel18.Controls.Add(Me.TableLayoutPanel19, 0, 2)
        Me.TableLayoutPanel18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel18.Location = New System.Drawing.Point(461, 3)
        Me.TableLayoutPanel18.Name = "TableLayoutPanel18"
        Me.TableLayoutPanel18.RowCount = 3
        Me.TableLayoutPanel18.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel18.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel18.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel18.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel18.Size = New System.Drawing.Size(223, 172)
        Me.TableLayoutPanel18.TabIndex = 5
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label7.LngId = 0
        Me.Label7.Location = New System.Drawing.Point(58, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(106, 13)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "Named Countries"
        '
        'imgNamedCc
        '
        Me.imgNamedCc.BackColor = System.Drawing.Color.WhiteSmoke
        Me.imgNamedCc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.imgNamedCc.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imgNamedCc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.imgNamedCc.Image = My.Resources.Resources.CcPerYear
        Me.imgNamedCc.Location = New System.Drawing.Point(3, 16)
        Me.imgNamedCc.Name = "imgNamedCc"
        Me.imgNamedCc.Size = New System.Drawing.Size(217, 118)
        Me.imgNamedCc.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgNamedCc.TabIndex = 24
        Me.imgNamedCc.TabStop = False
        '
        'TableLayoutPanel19
        '
        Me.TableLayoutPanel19.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TableLayoutPanel19.AutoSize = True
        Me.TableLayoutPanel19.ColumnCount = 3
        Me.TableLayoutPanel19.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel19.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel19.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel19.Controls.Add(Me.nudFromNamedCc, 0, 0)
        Me.TableLayoutPanel19.Controls.Add(Me.Label8, 1, 0)
        Me.TableLayoutPanel19.Controls.Add(Me.nudToNamedCc, 2, 0)
        Me.TableLayoutPanel19.Location = New System.Drawing.Point(23, 140)
        Me.TableLayoutPanel19.Name = "TableLayoutPanel19"
        Me.TableLayoutPanel19.RowCount = 1
        Me.TableLayoutPanel19.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel19.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.TableLayoutPanel19.Size = New System.Drawing.Size(177, 29)
        Me.TableLayoutPanel19.TabIndex = 24
        '
        'nudFromNamedCc
        '
        Me.nudFromNamedCc.Location = New System.Drawing.Point(3, 3)
        Me.nudFromNamedCc.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudFromNamedCc.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.nudFromNamedCc.Name = "nudFromNamedCc"
        Me.nudFromNamedCc.Size = New System.Drawing.Size(62, 22)
        Me.nudFromNamedCc.TabIndex = 15
        Me.nudFromNamedCc.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'Label8
        '
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label8.LngId = 245
        Me.Label8.Location = New System.Drawing.Point(71, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(35, 29)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "bis"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'nudToNamedCc
        '
        Me.nudToNamedCc.Location = New System.Drawing.Point(112, 3)
        Me.nudToNamedCc.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudToNamedCc.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.nudToNamedCc.Name = "nudToNamedCc"
        Me.nudToNamedCc.Size = New System.Drawing.Size(62, 22)
        Me.nudToNamedCc.TabIndex = 16
        Me.nudToNamedCc.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'FormAnalyse
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(925, 672)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormAnalyse"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "50"
        Me.tlpFamSegYear.ResumeLayout(False)
        Me.tlpFamSegYear.PerformLayout()
        CType(Me.imgFamSegYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel8.ResumeLayout(False)
        CType(Me.nudFromFamSegYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudToFamSegYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpCntrYear.ResumeLayout(False)
        Me.tlpCntrYear.PerformLayout()
        CType(Me.imgCntrYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel5.ResumeLayout(False)
        CType(Me.nudToCntrYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudFromCntrYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpFamSegPie.ResumeLayout(False)
        Me.tlpFamSegPie.PerformLayout()
        CType(Me.imgFamSegPie, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel4.ResumeLayout(False)
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.imgPrioCc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel17.ResumeLayout(False)
        CType(Me.nudFromPrioCc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudToPrioCc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel14.ResumeLayout(False)
        Me.TableLayoutPanel14.PerformLayout()
        CType(Me.btnHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel12.ResumeLayout(False)
        Me.tlpTopEvYr.ResumeLayout(False)
        Me.tlpTopEvYr.PerformLayout()
        Me.TableLayoutPanel11.ResumeLayout(False)
        CType(Me.nudToEvYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudFromEvYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgTopEvPerYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpTopEv.ResumeLayout(False)
        Me.tlpTopEv.PerformLayout()
        CType(Me.imgTopEv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpAppYear.ResumeLayout(False)
        Me.tlpAppYear.PerformLayout()
        CType(Me.imgAppYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel9.ResumeLayout(False)
        CType(Me.nudToAppYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudFromAppYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpPatYear.ResumeLayout(False)
        Me.tlpPatYear.PerformLayout()
        CType(Me.imgPatYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel7.ResumeLayout(False)
        CType(Me.nudToPatYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudFromPatYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdCancel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel15.ResumeLayout(False)
        Me.tlpFamSeg.ResumeLayout(False)
        Me.tlpFamSeg.PerformLayout()
        CType(Me.imgFamSeg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel13.ResumeLayout(False)
        Me.TableLayoutPanel13.PerformLayout()
        CType(Me.imgTopRs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.TableLayoutPanel6.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel10.ResumeLayout(False)
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel16.ResumeLayout(False)
        Me.TableLayoutPanel16.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel18.ResumeLayout(False)
        Me.TableLayoutPanel18.PerformLayout()
        CType(Me.imgNamedCc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel19.ResumeLayout(False)
        CType(Me.nudFromNamedCc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudToNamedCc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
