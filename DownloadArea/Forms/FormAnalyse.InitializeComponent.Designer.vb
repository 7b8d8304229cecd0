Namespace Forms
Partial Class FormAnalyse
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAnalyse))
        Me.fam_tlpFamSegYear = New System.Windows.Forms.TableLayoutPanel()
        Me.fam_imgFamSegYear = New System.Windows.Forms.PictureBox()
        Me.fam_tlpNudFamsPerSegPerYr = New System.Windows.Forms.TableLayoutPanel()
        Me.fam_nudFromFamSegYear = New System.Windows.Forms.NumericUpDown()
        Me.fam_lblToFamPerSegPrYr = New LngSelect.LocalisedControls.Label()
        Me.fam_nudToFamSegYear = New System.Windows.Forms.NumericUpDown()
        Me.fam_lblFamSegYear = New LngSelect.LocalisedControls.Label()
        Me.fam_tlpCntrYear = New System.Windows.Forms.TableLayoutPanel()
        Me.fam_lblCntrYear = New LngSelect.LocalisedControls.Label()
        Me.fam_imgCntrYear = New System.Windows.Forms.PictureBox()
        Me.fam_tlpNudCtrPerYr = New System.Windows.Forms.TableLayoutPanel()
        Me.fam_nudToCntrYear = New System.Windows.Forms.NumericUpDown()
        Me.fam_nudFromCntrYear = New System.Windows.Forms.NumericUpDown()
        Me.fam_lblToCtrPrYr = New LngSelect.LocalisedControls.Label()
        Me.fam_comboCountrysPerYear = New System.Windows.Forms.ComboBox()
        Me.fam_tlpFamSegPie = New System.Windows.Forms.TableLayoutPanel()
        Me.fam_lblFamSegPie = New LngSelect.LocalisedControls.Label()
        Me.fam_imgFamSegPie = New System.Windows.Forms.PictureBox()
        Me.fam_tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.fam_tlpLegalStatus = New System.Windows.Forms.TableLayoutPanel()
        Me.fam_lblRs = New LngSelect.LocalisedControls.Label()
        Me.fam_imgTopRs = New System.Windows.Forms.PictureBox()
        Me.fam_tlpTopEv = New System.Windows.Forms.TableLayoutPanel()
        Me.fam_imgTopEv = New System.Windows.Forms.PictureBox()
        Me.fam_lblTopEv = New LngSelect.LocalisedControls.Label()
        Me.fam_tlpPatYear = New System.Windows.Forms.TableLayoutPanel()
        Me.fam_lblPatYear = New LngSelect.LocalisedControls.Label()
        Me.fam_imgPatYear = New System.Windows.Forms.PictureBox()
        Me.fam_tlpNudPatentsPerYr = New System.Windows.Forms.TableLayoutPanel()
        Me.fam_nudToPatYear = New System.Windows.Forms.NumericUpDown()
        Me.fam_nudFromPatYear = New System.Windows.Forms.NumericUpDown()
        Me.fam_lblToPatPrYr = New LngSelect.LocalisedControls.Label()
        Me.fam_tlpFamSeg = New System.Windows.Forms.TableLayoutPanel()
        Me.fam_lblFamSeg = New LngSelect.LocalisedControls.Label()
        Me.fam_imgFamSeg = New System.Windows.Forms.PictureBox()
        Me.fam_tlpCntrPie = New System.Windows.Forms.TableLayoutPanel()
        Me.fam_comboCountrys = New System.Windows.Forms.ComboBox()
        Me.fam_lblCtrPie = New LngSelect.LocalisedControls.Label()
        Me.fam_imgCntrCake = New System.Windows.Forms.PictureBox()
        Me.fam_tlpAppYear = New System.Windows.Forms.TableLayoutPanel()
        Me.fam_lblAppYear = New LngSelect.LocalisedControls.Label()
        Me.fam_imgAppYear = New System.Windows.Forms.PictureBox()
        Me.fam_tlpNudAppPerYear = New System.Windows.Forms.TableLayoutPanel()
        Me.fam_nudToAppYear = New System.Windows.Forms.NumericUpDown()
        Me.fam_nudFromAppYear = New System.Windows.Forms.NumericUpDown()
        Me.fam_lblToApp = New LngSelect.LocalisedControls.Label()
        Me.fam_comboApplicantsPerYear = New System.Windows.Forms.ComboBox()
        Me.fam_tlpTopEvYr = New System.Windows.Forms.TableLayoutPanel()
        Me.fam_tlpNudEvPerYr = New System.Windows.Forms.TableLayoutPanel()
        Me.fam_nudToEvYear = New System.Windows.Forms.NumericUpDown()
        Me.fam_nudFromEvYear = New System.Windows.Forms.NumericUpDown()
        Me.fam_lblToEv = New LngSelect.LocalisedControls.Label()
        Me.fam_imgTopEvPerYear = New System.Windows.Forms.PictureBox()
        Me.fam_lblTopEvPerYear = New LngSelect.LocalisedControls.Label()
        Me.fam_tlpTopClassYear = New System.Windows.Forms.TableLayoutPanel()
        Me.fam_lblTopClassYear = New LngSelect.LocalisedControls.Label()
        Me.fam_imgTopClassYear = New System.Windows.Forms.PictureBox()
        Me.fam_tlpNudTopClass = New System.Windows.Forms.TableLayoutPanel()
        Me.fam_nudToTopClassYear = New System.Windows.Forms.NumericUpDown()
        Me.fam_nudFromTopClassYear = New System.Windows.Forms.NumericUpDown()
        Me.fam_lblToTopClass = New LngSelect.LocalisedControls.Label()
        Me.fam_comboTopClassYear = New System.Windows.Forms.ComboBox()
        Me.fam_tlpTopClass = New System.Windows.Forms.TableLayoutPanel()
        Me.fam_lblTopCls = New LngSelect.LocalisedControls.Label()
        Me.fam_ComboTopClass = New System.Windows.Forms.ComboBox()
        Me.fam_imgTopClass = New System.Windows.Forms.PictureBox()
        Me.panlSeperatorLineBottom = New System.Windows.Forms.Panel()
        Me.tlpTopOptions = New System.Windows.Forms.TableLayoutPanel()
        Me.optRead = New LngSelect.LocalisedControls.RadioButton()
        Me.optNotRel = New LngSelect.LocalisedControls.RadioButton()
        Me.optUnread = New LngSelect.LocalisedControls.RadioButton()
        Me.optAll = New LngSelect.LocalisedControls.RadioButton()
        Me.optSelected = New LngSelect.LocalisedControls.RadioButton()
        Me.optDisplayed = New LngSelect.LocalisedControls.RadioButton()
        Me.btnHelp = New LngSelect.LocalisedControls.SipSimpleButton()
        Me.comboDate = New System.Windows.Forms.ComboBox()
        Me.lblDate = New LngSelect.LocalisedControls.Label()
        Me.btnOpen = New LngSelect.LocalisedControls.Button()
        Me.tabCtrl = New System.Windows.Forms.TabControl()
        Me.tabPgFam = New LngSelect.LocalisedControls.TabPage()
        Me.tabPgMem = New LngSelect.LocalisedControls.TabPage()
        Me.mem_tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.mem_tlpCntrYear = New System.Windows.Forms.TableLayoutPanel()
        Me.mem_tlpNudCtrPerYr = New System.Windows.Forms.TableLayoutPanel()
        Me.mem_nudToCntrYear = New System.Windows.Forms.NumericUpDown()
        Me.mem_nudFromCntrYear = New System.Windows.Forms.NumericUpDown()
        Me.mem_lblToCtrPrYr = New LngSelect.LocalisedControls.Label()
        Me.mem_imgCntrYear = New System.Windows.Forms.PictureBox()
        Me.mem_comboCountrysPerYear = New System.Windows.Forms.ComboBox()
        Me.mem_lblCntrYear = New LngSelect.LocalisedControls.Label()
        Me.mem_tlpCntrPie = New System.Windows.Forms.TableLayoutPanel()
        Me.mem_comboCountrys = New System.Windows.Forms.ComboBox()
        Me.mem_lblCtrPie = New LngSelect.LocalisedControls.Label()
        Me.mem_imgCntrCake = New System.Windows.Forms.PictureBox()
        Me.mem_tlpPatYear = New System.Windows.Forms.TableLayoutPanel()
        Me.mem_lblPatYear = New LngSelect.LocalisedControls.Label()
        Me.mem_imgPatYear = New System.Windows.Forms.PictureBox()
        Me.mem_tlpNudPatentsPerYr = New System.Windows.Forms.TableLayoutPanel()
        Me.mem_nudToPatYear = New System.Windows.Forms.NumericUpDown()
        Me.mem_nudFromPatYear = New System.Windows.Forms.NumericUpDown()
        Me.mem_lblToPatPrYr = New LngSelect.LocalisedControls.Label()
        Me.mem_tlpAppYear = New System.Windows.Forms.TableLayoutPanel()
        Me.mem_lblAppYear = New LngSelect.LocalisedControls.Label()
        Me.mem_imgAppYear = New System.Windows.Forms.PictureBox()
        Me.mem_tlpNudAppPerYear = New System.Windows.Forms.TableLayoutPanel()
        Me.mem_nudToAppYear = New System.Windows.Forms.NumericUpDown()
        Me.mem_nudFromAppYear = New System.Windows.Forms.NumericUpDown()
        Me.mem_lblToApp = New LngSelect.LocalisedControls.Label()
        Me.mem_comboApplicantsPerYear = New System.Windows.Forms.ComboBox()
        Me.mem_tlpLegalStatus = New System.Windows.Forms.TableLayoutPanel()
        Me.mem_lblRs = New LngSelect.LocalisedControls.Label()
        Me.mem_imgTopRs = New System.Windows.Forms.PictureBox()
        Me.mem_tlpTopClassYear = New System.Windows.Forms.TableLayoutPanel()
        Me.mem_lblTopClassYear = New LngSelect.LocalisedControls.Label()
        Me.mem_imgTopClassYear = New System.Windows.Forms.PictureBox()
        Me.mem_tlpNudTopClass = New System.Windows.Forms.TableLayoutPanel()
        Me.mem_nudToTopClassYear = New System.Windows.Forms.NumericUpDown()
        Me.mem_nudFromTopClassYear = New System.Windows.Forms.NumericUpDown()
        Me.mem_lblTopClassTo = New LngSelect.LocalisedControls.Label()
        Me.mem_comboTopClassYear = New System.Windows.Forms.ComboBox()
        Me.mem_tlpTopClass = New System.Windows.Forms.TableLayoutPanel()
        Me.mem_lblTopClass = New LngSelect.LocalisedControls.Label()
        Me.mem_comboTopClass = New System.Windows.Forms.ComboBox()
        Me.mem_imgTopClass = New System.Windows.Forms.PictureBox()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.panlSeperatorLineTop = New System.Windows.Forms.Panel()
        Me.cmdCancel = New LngSelect.LocalisedControls.SipSimpleButton()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.fam_tlpFamSegYear.SuspendLayout()
        CType(Me.fam_imgFamSegYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fam_tlpNudFamsPerSegPerYr.SuspendLayout()
        CType(Me.fam_nudFromFamSegYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fam_nudToFamSegYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fam_tlpCntrYear.SuspendLayout()
        CType(Me.fam_imgCntrYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fam_tlpNudCtrPerYr.SuspendLayout()
        CType(Me.fam_nudToCntrYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fam_nudFromCntrYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fam_tlpFamSegPie.SuspendLayout()
        CType(Me.fam_imgFamSegPie, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fam_tlpMain.SuspendLayout()
        Me.fam_tlpLegalStatus.SuspendLayout()
        CType(Me.fam_imgTopRs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fam_tlpTopEv.SuspendLayout()
        CType(Me.fam_imgTopEv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fam_tlpPatYear.SuspendLayout()
        CType(Me.fam_imgPatYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fam_tlpNudPatentsPerYr.SuspendLayout()
        CType(Me.fam_nudToPatYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fam_nudFromPatYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fam_tlpFamSeg.SuspendLayout()
        CType(Me.fam_imgFamSeg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fam_tlpCntrPie.SuspendLayout()
        CType(Me.fam_imgCntrCake, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fam_tlpAppYear.SuspendLayout()
        CType(Me.fam_imgAppYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fam_tlpNudAppPerYear.SuspendLayout()
        CType(Me.fam_nudToAppYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fam_nudFromAppYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fam_tlpTopEvYr.SuspendLayout()
        Me.fam_tlpNudEvPerYr.SuspendLayout()
        CType(Me.fam_nudToEvYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fam_nudFromEvYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fam_imgTopEvPerYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fam_tlpTopClassYear.SuspendLayout()
        CType(Me.fam_imgTopClassYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fam_tlpNudTopClass.SuspendLayout()
        CType(Me.fam_nudToTopClassYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fam_nudFromTopClassYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fam_tlpTopClass.SuspendLayout()
        CType(Me.fam_imgTopClass, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpTopOptions.SuspendLayout()
        CType(Me.btnHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabCtrl.SuspendLayout()
        Me.tabPgFam.SuspendLayout()
        Me.tabPgMem.SuspendLayout()
        Me.mem_tlpMain.SuspendLayout()
        Me.mem_tlpCntrYear.SuspendLayout()
        Me.mem_tlpNudCtrPerYr.SuspendLayout()
        CType(Me.mem_nudToCntrYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mem_nudFromCntrYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mem_imgCntrYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mem_tlpCntrPie.SuspendLayout()
        CType(Me.mem_imgCntrCake, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mem_tlpPatYear.SuspendLayout()
        CType(Me.mem_imgPatYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mem_tlpNudPatentsPerYr.SuspendLayout()
        CType(Me.mem_nudToPatYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mem_nudFromPatYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mem_tlpAppYear.SuspendLayout()
        CType(Me.mem_imgAppYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mem_tlpNudAppPerYear.SuspendLayout()
        CType(Me.mem_nudToAppYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mem_nudFromAppYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mem_tlpLegalStatus.SuspendLayout()
        CType(Me.mem_imgTopRs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mem_tlpTopClassYear.SuspendLayout()
        CType(Me.mem_imgTopClassYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mem_tlpNudTopClass.SuspendLayout()
        CType(Me.mem_nudToTopClassYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mem_nudFromTopClassYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mem_tlpTopClass.SuspendLayout()
        CType(Me.mem_imgTopClass, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpMain.SuspendLayout()
        CType(Me.cmdCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fam_tlpFamSegYear
        '
        Me.fam_tlpFamSegYear.ColumnCount = 1
        Me.fam_tlpFamSegYear.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.fam_tlpFamSegYear.Controls.Add(Me.fam_imgFamSegYear, 0, 1)
        Me.fam_tlpFamSegYear.Controls.Add(Me.fam_tlpNudFamsPerSegPerYr, 0, 2)
        Me.fam_tlpFamSegYear.Controls.Add(Me.fam_lblFamSegYear, 0, 0)
        Me.fam_tlpFamSegYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_tlpFamSegYear.Location = New System.Drawing.Point(3, 173)
        Me.fam_tlpFamSegYear.Name = "fam_tlpFamSegYear"
        Me.fam_tlpFamSegYear.RowCount = 3
        Me.fam_tlpFamSegYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.fam_tlpFamSegYear.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.fam_tlpFamSegYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.fam_tlpFamSegYear.Size = New System.Drawing.Size(216, 164)
        Me.fam_tlpFamSegYear.TabIndex = 2
        '
        'fam_imgFamSegYear
        '
        Me.fam_imgFamSegYear.BackColor = System.Drawing.Color.WhiteSmoke
        Me.fam_imgFamSegYear.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.fam_imgFamSegYear.Cursor = System.Windows.Forms.Cursors.Hand
        Me.fam_imgFamSegYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_imgFamSegYear.Image = Global.DownloadArea.My.Resources.Resources.FamsPerSegPerYear
        Me.fam_imgFamSegYear.Location = New System.Drawing.Point(3, 16)
        Me.fam_imgFamSegYear.Name = "fam_imgFamSegYear"
        Me.fam_imgFamSegYear.Size = New System.Drawing.Size(210, 110)
        Me.fam_imgFamSegYear.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.fam_imgFamSegYear.TabIndex = 24
        Me.fam_imgFamSegYear.TabStop = False
        '
        'fam_tlpNudFamsPerSegPerYr
        '
        Me.fam_tlpNudFamsPerSegPerYr.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.fam_tlpNudFamsPerSegPerYr.AutoSize = True
        Me.fam_tlpNudFamsPerSegPerYr.ColumnCount = 3
        Me.fam_tlpNudFamsPerSegPerYr.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.fam_tlpNudFamsPerSegPerYr.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.fam_tlpNudFamsPerSegPerYr.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.fam_tlpNudFamsPerSegPerYr.Controls.Add(Me.fam_nudFromFamSegYear, 0, 0)
        Me.fam_tlpNudFamsPerSegPerYr.Controls.Add(Me.fam_lblToFamPerSegPrYr, 1, 0)
        Me.fam_tlpNudFamsPerSegPerYr.Controls.Add(Me.fam_nudToFamSegYear, 2, 0)
        Me.fam_tlpNudFamsPerSegPerYr.Location = New System.Drawing.Point(19, 132)
        Me.fam_tlpNudFamsPerSegPerYr.Name = "fam_tlpNudFamsPerSegPerYr"
        Me.fam_tlpNudFamsPerSegPerYr.RowCount = 1
        Me.fam_tlpNudFamsPerSegPerYr.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.fam_tlpNudFamsPerSegPerYr.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.fam_tlpNudFamsPerSegPerYr.Size = New System.Drawing.Size(177, 29)
        Me.fam_tlpNudFamsPerSegPerYr.TabIndex = 24
        '
        'fam_nudFromFamSegYear
        '
        Me.fam_nudFromFamSegYear.Location = New System.Drawing.Point(3, 3)
        Me.fam_nudFromFamSegYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.fam_nudFromFamSegYear.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.fam_nudFromFamSegYear.Name = "fam_nudFromFamSegYear"
        Me.fam_nudFromFamSegYear.Size = New System.Drawing.Size(62, 21)
        Me.fam_nudFromFamSegYear.TabIndex = 15
        Me.fam_nudFromFamSegYear.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'fam_lblToFamPerSegPrYr
        '
        Me.fam_lblToFamPerSegPrYr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_lblToFamPerSegPrYr.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fam_lblToFamPerSegPrYr.LngId = CType(245, Long)
        Me.fam_lblToFamPerSegPrYr.Location = New System.Drawing.Point(71, 0)
        Me.fam_lblToFamPerSegPrYr.Name = "fam_lblToFamPerSegPrYr"
        Me.fam_lblToFamPerSegPrYr.Size = New System.Drawing.Size(35, 29)
        Me.fam_lblToFamPerSegPrYr.TabIndex = 13
        Me.fam_lblToFamPerSegPrYr.Text = "bis"
        Me.fam_lblToFamPerSegPrYr.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'fam_nudToFamSegYear
        '
        Me.fam_nudToFamSegYear.Location = New System.Drawing.Point(112, 3)
        Me.fam_nudToFamSegYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.fam_nudToFamSegYear.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.fam_nudToFamSegYear.Name = "fam_nudToFamSegYear"
        Me.fam_nudToFamSegYear.Size = New System.Drawing.Size(62, 21)
        Me.fam_nudToFamSegYear.TabIndex = 16
        Me.fam_nudToFamSegYear.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'fam_lblFamSegYear
        '
        Me.fam_lblFamSegYear.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.fam_lblFamSegYear.AutoSize = True
        Me.fam_lblFamSegYear.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fam_lblFamSegYear.LngId = CType(2659, Long)
        Me.fam_lblFamSegYear.Location = New System.Drawing.Point(16, 0)
        Me.fam_lblFamSegYear.Name = "fam_lblFamSegYear"
        Me.fam_lblFamSegYear.Size = New System.Drawing.Size(183, 13)
        Me.fam_lblFamSegYear.TabIndex = 24
        Me.fam_lblFamSegYear.Text = "Familien pro Segment pro Jahr"
        '
        'fam_tlpCntrYear
        '
        Me.fam_tlpCntrYear.ColumnCount = 1
        Me.fam_tlpCntrYear.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.fam_tlpCntrYear.Controls.Add(Me.fam_lblCntrYear, 0, 0)
        Me.fam_tlpCntrYear.Controls.Add(Me.fam_imgCntrYear, 0, 2)
        Me.fam_tlpCntrYear.Controls.Add(Me.fam_tlpNudCtrPerYr, 0, 3)
        Me.fam_tlpCntrYear.Controls.Add(Me.fam_comboCountrysPerYear, 0, 1)
        Me.fam_tlpCntrYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_tlpCntrYear.Location = New System.Drawing.Point(3, 3)
        Me.fam_tlpCntrYear.Name = "fam_tlpCntrYear"
        Me.fam_tlpCntrYear.RowCount = 4
        Me.fam_tlpCntrYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.fam_tlpCntrYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.fam_tlpCntrYear.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.fam_tlpCntrYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.fam_tlpCntrYear.Size = New System.Drawing.Size(216, 164)
        Me.fam_tlpCntrYear.TabIndex = 0
        '
        'fam_lblCntrYear
        '
        Me.fam_lblCntrYear.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.fam_lblCntrYear.AutoSize = True
        Me.fam_lblCntrYear.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fam_lblCntrYear.LngId = CType(2781, Long)
        Me.fam_lblCntrYear.Location = New System.Drawing.Point(10, 0)
        Me.fam_lblCntrYear.Name = "fam_lblCntrYear"
        Me.fam_lblCntrYear.Size = New System.Drawing.Size(195, 13)
        Me.fam_lblCntrYear.TabIndex = 24
        Me.fam_lblCntrYear.Text = "Länder (familienbasiert) pro Jahr"
        '
        'fam_imgCntrYear
        '
        Me.fam_imgCntrYear.BackColor = System.Drawing.Color.WhiteSmoke
        Me.fam_imgCntrYear.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.fam_imgCntrYear.Cursor = System.Windows.Forms.Cursors.Hand
        Me.fam_imgCntrYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_imgCntrYear.Image = Global.DownloadArea.My.Resources.Resources.CcPerYear
        Me.fam_imgCntrYear.Location = New System.Drawing.Point(3, 43)
        Me.fam_imgCntrYear.Name = "fam_imgCntrYear"
        Me.fam_imgCntrYear.Size = New System.Drawing.Size(210, 83)
        Me.fam_imgCntrYear.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.fam_imgCntrYear.TabIndex = 24
        Me.fam_imgCntrYear.TabStop = False
        '
        'fam_tlpNudCtrPerYr
        '
        Me.fam_tlpNudCtrPerYr.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.fam_tlpNudCtrPerYr.AutoSize = True
        Me.fam_tlpNudCtrPerYr.ColumnCount = 3
        Me.fam_tlpNudCtrPerYr.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.fam_tlpNudCtrPerYr.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.fam_tlpNudCtrPerYr.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.fam_tlpNudCtrPerYr.Controls.Add(Me.fam_nudToCntrYear, 2, 0)
        Me.fam_tlpNudCtrPerYr.Controls.Add(Me.fam_nudFromCntrYear, 0, 0)
        Me.fam_tlpNudCtrPerYr.Controls.Add(Me.fam_lblToCtrPrYr, 1, 0)
        Me.fam_tlpNudCtrPerYr.Location = New System.Drawing.Point(19, 132)
        Me.fam_tlpNudCtrPerYr.Name = "fam_tlpNudCtrPerYr"
        Me.fam_tlpNudCtrPerYr.RowCount = 1
        Me.fam_tlpNudCtrPerYr.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.fam_tlpNudCtrPerYr.Size = New System.Drawing.Size(177, 29)
        Me.fam_tlpNudCtrPerYr.TabIndex = 24
        '
        'fam_nudToCntrYear
        '
        Me.fam_nudToCntrYear.Location = New System.Drawing.Point(112, 3)
        Me.fam_nudToCntrYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.fam_nudToCntrYear.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.fam_nudToCntrYear.Name = "fam_nudToCntrYear"
        Me.fam_nudToCntrYear.Size = New System.Drawing.Size(62, 21)
        Me.fam_nudToCntrYear.TabIndex = 16
        Me.fam_nudToCntrYear.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'fam_nudFromCntrYear
        '
        Me.fam_nudFromCntrYear.Location = New System.Drawing.Point(3, 3)
        Me.fam_nudFromCntrYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.fam_nudFromCntrYear.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.fam_nudFromCntrYear.Name = "fam_nudFromCntrYear"
        Me.fam_nudFromCntrYear.Size = New System.Drawing.Size(62, 21)
        Me.fam_nudFromCntrYear.TabIndex = 15
        Me.fam_nudFromCntrYear.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'fam_lblToCtrPrYr
        '
        Me.fam_lblToCtrPrYr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_lblToCtrPrYr.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fam_lblToCtrPrYr.LngId = CType(245, Long)
        Me.fam_lblToCtrPrYr.Location = New System.Drawing.Point(71, 0)
        Me.fam_lblToCtrPrYr.Name = "fam_lblToCtrPrYr"
        Me.fam_lblToCtrPrYr.Size = New System.Drawing.Size(35, 29)
        Me.fam_lblToCtrPrYr.TabIndex = 13
        Me.fam_lblToCtrPrYr.Text = "bis"
        Me.fam_lblToCtrPrYr.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'fam_comboCountrysPerYear
        '
        Me.fam_comboCountrysPerYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_comboCountrysPerYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.fam_comboCountrysPerYear.FormattingEnabled = True
        Me.fam_comboCountrysPerYear.Location = New System.Drawing.Point(3, 16)
        Me.fam_comboCountrysPerYear.Name = "fam_comboCountrysPerYear"
        Me.fam_comboCountrysPerYear.Size = New System.Drawing.Size(210, 21)
        Me.fam_comboCountrysPerYear.TabIndex = 25
        '
        'fam_tlpFamSegPie
        '
        Me.fam_tlpFamSegPie.ColumnCount = 1
        Me.fam_tlpFamSegPie.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.fam_tlpFamSegPie.Controls.Add(Me.fam_lblFamSegPie, 0, 0)
        Me.fam_tlpFamSegPie.Controls.Add(Me.fam_imgFamSegPie, 0, 1)
        Me.fam_tlpFamSegPie.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_tlpFamSegPie.Location = New System.Drawing.Point(225, 173)
        Me.fam_tlpFamSegPie.Name = "fam_tlpFamSegPie"
        Me.fam_tlpFamSegPie.RowCount = 3
        Me.fam_tlpFamSegPie.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.fam_tlpFamSegPie.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.fam_tlpFamSegPie.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.fam_tlpFamSegPie.Size = New System.Drawing.Size(216, 164)
        Me.fam_tlpFamSegPie.TabIndex = 3
        '
        'fam_lblFamSegPie
        '
        Me.fam_lblFamSegPie.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.fam_lblFamSegPie.AutoSize = True
        Me.fam_lblFamSegPie.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fam_lblFamSegPie.LngId = CType(2665, Long)
        Me.fam_lblFamSegPie.Location = New System.Drawing.Point(42, 0)
        Me.fam_lblFamSegPie.Name = "fam_lblFamSegPie"
        Me.fam_lblFamSegPie.Size = New System.Drawing.Size(132, 13)
        Me.fam_lblFamSegPie.TabIndex = 25
        Me.fam_lblFamSegPie.Text = "Familien pro Segment"
        '
        'fam_imgFamSegPie
        '
        Me.fam_imgFamSegPie.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.fam_imgFamSegPie.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_imgFamSegPie.Image = Global.DownloadArea.My.Resources.Resources.PieChart
        Me.fam_imgFamSegPie.Location = New System.Drawing.Point(3, 16)
        Me.fam_imgFamSegPie.Name = "fam_imgFamSegPie"
        Me.fam_imgFamSegPie.Size = New System.Drawing.Size(210, 110)
        Me.fam_imgFamSegPie.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.fam_imgFamSegPie.TabIndex = 0
        Me.fam_imgFamSegPie.TabStop = False
        '
        'fam_tlpMain
        '
        Me.fam_tlpMain.BackColor = System.Drawing.Color.WhiteSmoke
        Me.fam_tlpMain.ColumnCount = 4
        Me.fam_tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.fam_tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.fam_tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.fam_tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.fam_tlpMain.Controls.Add(Me.fam_tlpLegalStatus, 3, 1)
        Me.fam_tlpMain.Controls.Add(Me.fam_tlpTopEv, 1, 2)
        Me.fam_tlpMain.Controls.Add(Me.fam_tlpFamSegPie, 1, 1)
        Me.fam_tlpMain.Controls.Add(Me.fam_tlpPatYear, 2, 0)
        Me.fam_tlpMain.Controls.Add(Me.fam_tlpFamSeg, 2, 1)
        Me.fam_tlpMain.Controls.Add(Me.fam_tlpCntrPie, 1, 0)
        Me.fam_tlpMain.Controls.Add(Me.fam_tlpAppYear, 3, 0)
        Me.fam_tlpMain.Controls.Add(Me.fam_tlpCntrYear, 0, 0)
        Me.fam_tlpMain.Controls.Add(Me.fam_tlpFamSegYear, 0, 1)
        Me.fam_tlpMain.Controls.Add(Me.fam_tlpTopEvYr, 0, 2)
        Me.fam_tlpMain.Controls.Add(Me.fam_tlpTopClassYear, 2, 2)
        Me.fam_tlpMain.Controls.Add(Me.fam_tlpTopClass, 3, 2)
        Me.fam_tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_tlpMain.Location = New System.Drawing.Point(3, 3)
        Me.fam_tlpMain.Name = "fam_tlpMain"
        Me.fam_tlpMain.RowCount = 3
        Me.fam_tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33444!))
        Me.fam_tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33444!))
        Me.fam_tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33112!))
        Me.fam_tlpMain.Size = New System.Drawing.Size(890, 511)
        Me.fam_tlpMain.TabIndex = 24
        '
        'fam_tlpLegalStatus
        '
        Me.fam_tlpLegalStatus.ColumnCount = 1
        Me.fam_tlpLegalStatus.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.fam_tlpLegalStatus.Controls.Add(Me.fam_lblRs, 0, 0)
        Me.fam_tlpLegalStatus.Controls.Add(Me.fam_imgTopRs, 0, 1)
        Me.fam_tlpLegalStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_tlpLegalStatus.Location = New System.Drawing.Point(669, 173)
        Me.fam_tlpLegalStatus.Name = "fam_tlpLegalStatus"
        Me.fam_tlpLegalStatus.RowCount = 3
        Me.fam_tlpLegalStatus.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.fam_tlpLegalStatus.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.fam_tlpLegalStatus.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.fam_tlpLegalStatus.Size = New System.Drawing.Size(218, 164)
        Me.fam_tlpLegalStatus.TabIndex = 0
        '
        'fam_lblRs
        '
        Me.fam_lblRs.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.fam_lblRs.AutoSize = True
        Me.fam_lblRs.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fam_lblRs.LngId = CType(2786, Long)
        Me.fam_lblRs.Location = New System.Drawing.Point(21, 0)
        Me.fam_lblRs.Name = "fam_lblRs"
        Me.fam_lblRs.Size = New System.Drawing.Size(176, 13)
        Me.fam_lblRs.TabIndex = 26
        Me.fam_lblRs.Text = "Rechtsstand (Familienbasiert)"
        Me.fam_lblRs.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'fam_imgTopRs
        '
        Me.fam_imgTopRs.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.fam_imgTopRs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_imgTopRs.Image = Global.DownloadArea.My.Resources.Resources.RsPie
        Me.fam_imgTopRs.Location = New System.Drawing.Point(3, 16)
        Me.fam_imgTopRs.Name = "fam_imgTopRs"
        Me.fam_imgTopRs.Size = New System.Drawing.Size(212, 110)
        Me.fam_imgTopRs.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.fam_imgTopRs.TabIndex = 1
        Me.fam_imgTopRs.TabStop = False
        '
        'fam_tlpTopEv
        '
        Me.fam_tlpTopEv.ColumnCount = 1
        Me.fam_tlpTopEv.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.fam_tlpTopEv.Controls.Add(Me.fam_imgTopEv, 0, 1)
        Me.fam_tlpTopEv.Controls.Add(Me.fam_lblTopEv, 0, 0)
        Me.fam_tlpTopEv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_tlpTopEv.Location = New System.Drawing.Point(225, 343)
        Me.fam_tlpTopEv.Name = "fam_tlpTopEv"
        Me.fam_tlpTopEv.RowCount = 3
        Me.fam_tlpTopEv.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.fam_tlpTopEv.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.fam_tlpTopEv.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.fam_tlpTopEv.Size = New System.Drawing.Size(216, 165)
        Me.fam_tlpTopEv.TabIndex = 3
        '
        'fam_imgTopEv
        '
        Me.fam_imgTopEv.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.fam_imgTopEv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_imgTopEv.Image = Global.DownloadArea.My.Resources.Resources.EvaluationPie
        Me.fam_imgTopEv.Location = New System.Drawing.Point(3, 16)
        Me.fam_imgTopEv.Name = "fam_imgTopEv"
        Me.fam_imgTopEv.Size = New System.Drawing.Size(210, 111)
        Me.fam_imgTopEv.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.fam_imgTopEv.TabIndex = 1
        Me.fam_imgTopEv.TabStop = False
        '
        'fam_lblTopEv
        '
        Me.fam_lblTopEv.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.fam_lblTopEv.AutoSize = True
        Me.fam_lblTopEv.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fam_lblTopEv.LngId = CType(2789, Long)
        Me.fam_lblTopEv.Location = New System.Drawing.Point(33, 0)
        Me.fam_lblTopEv.Name = "fam_lblTopEv"
        Me.fam_lblTopEv.Size = New System.Drawing.Size(149, 13)
        Me.fam_lblTopEv.TabIndex = 0
        Me.fam_lblTopEv.Text = "Bewertungen pro Familie"
        Me.fam_lblTopEv.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'fam_tlpPatYear
        '
        Me.fam_tlpPatYear.ColumnCount = 1
        Me.fam_tlpPatYear.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.fam_tlpPatYear.Controls.Add(Me.fam_lblPatYear, 0, 0)
        Me.fam_tlpPatYear.Controls.Add(Me.fam_imgPatYear, 0, 1)
        Me.fam_tlpPatYear.Controls.Add(Me.fam_tlpNudPatentsPerYr, 0, 2)
        Me.fam_tlpPatYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_tlpPatYear.Location = New System.Drawing.Point(447, 3)
        Me.fam_tlpPatYear.Name = "fam_tlpPatYear"
        Me.fam_tlpPatYear.RowCount = 3
        Me.fam_tlpPatYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.fam_tlpPatYear.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.fam_tlpPatYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.fam_tlpPatYear.Size = New System.Drawing.Size(216, 164)
        Me.fam_tlpPatYear.TabIndex = 1
        '
        'fam_lblPatYear
        '
        Me.fam_lblPatYear.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.fam_lblPatYear.AutoSize = True
        Me.fam_lblPatYear.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fam_lblPatYear.LngId = CType(2783, Long)
        Me.fam_lblPatYear.Location = New System.Drawing.Point(55, 0)
        Me.fam_lblPatYear.Name = "fam_lblPatYear"
        Me.fam_lblPatYear.Size = New System.Drawing.Size(105, 13)
        Me.fam_lblPatYear.TabIndex = 24
        Me.fam_lblPatYear.Text = "Familien pro Jahr"
        '
        'fam_imgPatYear
        '
        Me.fam_imgPatYear.BackColor = System.Drawing.Color.WhiteSmoke
        Me.fam_imgPatYear.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.fam_imgPatYear.Cursor = System.Windows.Forms.Cursors.Hand
        Me.fam_imgPatYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_imgPatYear.Image = Global.DownloadArea.My.Resources.Resources.PatPerYear
        Me.fam_imgPatYear.Location = New System.Drawing.Point(3, 16)
        Me.fam_imgPatYear.Name = "fam_imgPatYear"
        Me.fam_imgPatYear.Size = New System.Drawing.Size(210, 110)
        Me.fam_imgPatYear.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.fam_imgPatYear.TabIndex = 24
        Me.fam_imgPatYear.TabStop = False
        '
        'fam_tlpNudPatentsPerYr
        '
        Me.fam_tlpNudPatentsPerYr.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.fam_tlpNudPatentsPerYr.AutoSize = True
        Me.fam_tlpNudPatentsPerYr.ColumnCount = 3
        Me.fam_tlpNudPatentsPerYr.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.fam_tlpNudPatentsPerYr.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.fam_tlpNudPatentsPerYr.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.fam_tlpNudPatentsPerYr.Controls.Add(Me.fam_nudToPatYear, 2, 0)
        Me.fam_tlpNudPatentsPerYr.Controls.Add(Me.fam_nudFromPatYear, 0, 0)
        Me.fam_tlpNudPatentsPerYr.Controls.Add(Me.fam_lblToPatPrYr, 1, 0)
        Me.fam_tlpNudPatentsPerYr.Location = New System.Drawing.Point(19, 132)
        Me.fam_tlpNudPatentsPerYr.Name = "fam_tlpNudPatentsPerYr"
        Me.fam_tlpNudPatentsPerYr.RowCount = 1
        Me.fam_tlpNudPatentsPerYr.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.fam_tlpNudPatentsPerYr.Size = New System.Drawing.Size(177, 29)
        Me.fam_tlpNudPatentsPerYr.TabIndex = 24
        '
        'fam_nudToPatYear
        '
        Me.fam_nudToPatYear.Location = New System.Drawing.Point(112, 3)
        Me.fam_nudToPatYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.fam_nudToPatYear.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.fam_nudToPatYear.Name = "fam_nudToPatYear"
        Me.fam_nudToPatYear.Size = New System.Drawing.Size(62, 21)
        Me.fam_nudToPatYear.TabIndex = 16
        Me.fam_nudToPatYear.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'fam_nudFromPatYear
        '
        Me.fam_nudFromPatYear.Location = New System.Drawing.Point(3, 3)
        Me.fam_nudFromPatYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.fam_nudFromPatYear.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.fam_nudFromPatYear.Name = "fam_nudFromPatYear"
        Me.fam_nudFromPatYear.Size = New System.Drawing.Size(62, 21)
        Me.fam_nudFromPatYear.TabIndex = 15
        Me.fam_nudFromPatYear.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'fam_lblToPatPrYr
        '
        Me.fam_lblToPatPrYr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_lblToPatPrYr.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fam_lblToPatPrYr.LngId = CType(245, Long)
        Me.fam_lblToPatPrYr.Location = New System.Drawing.Point(71, 0)
        Me.fam_lblToPatPrYr.Name = "fam_lblToPatPrYr"
        Me.fam_lblToPatPrYr.Size = New System.Drawing.Size(35, 29)
        Me.fam_lblToPatPrYr.TabIndex = 13
        Me.fam_lblToPatPrYr.Text = "bis"
        Me.fam_lblToPatPrYr.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'fam_tlpFamSeg
        '
        Me.fam_tlpFamSeg.ColumnCount = 1
        Me.fam_tlpFamSeg.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.fam_tlpFamSeg.Controls.Add(Me.fam_lblFamSeg, 0, 0)
        Me.fam_tlpFamSeg.Controls.Add(Me.fam_imgFamSeg, 0, 1)
        Me.fam_tlpFamSeg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_tlpFamSeg.Location = New System.Drawing.Point(447, 173)
        Me.fam_tlpFamSeg.Name = "fam_tlpFamSeg"
        Me.fam_tlpFamSeg.RowCount = 3
        Me.fam_tlpFamSeg.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.fam_tlpFamSeg.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.fam_tlpFamSeg.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.fam_tlpFamSeg.Size = New System.Drawing.Size(216, 164)
        Me.fam_tlpFamSeg.TabIndex = 2
        '
        'fam_lblFamSeg
        '
        Me.fam_lblFamSeg.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.fam_lblFamSeg.AutoSize = True
        Me.fam_lblFamSeg.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fam_lblFamSeg.LngId = CType(2658, Long)
        Me.fam_lblFamSeg.Location = New System.Drawing.Point(26, 0)
        Me.fam_lblFamSeg.Name = "fam_lblFamSeg"
        Me.fam_lblFamSeg.Size = New System.Drawing.Size(163, 26)
        Me.fam_lblFamSeg.TabIndex = 24
        Me.fam_lblFamSeg.Text = "Familien pro Segment (mit Rechtsstand)"
        '
        'fam_imgFamSeg
        '
        Me.fam_imgFamSeg.BackColor = System.Drawing.Color.WhiteSmoke
        Me.fam_imgFamSeg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.fam_imgFamSeg.Cursor = System.Windows.Forms.Cursors.Hand
        Me.fam_imgFamSeg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_imgFamSeg.Image = Global.DownloadArea.My.Resources.Resources.FamsPerSeg
        Me.fam_imgFamSeg.Location = New System.Drawing.Point(3, 29)
        Me.fam_imgFamSeg.Name = "fam_imgFamSeg"
        Me.fam_imgFamSeg.Size = New System.Drawing.Size(210, 97)
        Me.fam_imgFamSeg.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.fam_imgFamSeg.TabIndex = 24
        Me.fam_imgFamSeg.TabStop = False
        '
        'fam_tlpCntrPie
        '
        Me.fam_tlpCntrPie.ColumnCount = 1
        Me.fam_tlpCntrPie.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.fam_tlpCntrPie.Controls.Add(Me.fam_comboCountrys, 0, 1)
        Me.fam_tlpCntrPie.Controls.Add(Me.fam_lblCtrPie, 0, 0)
        Me.fam_tlpCntrPie.Controls.Add(Me.fam_imgCntrCake, 0, 2)
        Me.fam_tlpCntrPie.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_tlpCntrPie.Location = New System.Drawing.Point(225, 3)
        Me.fam_tlpCntrPie.Name = "fam_tlpCntrPie"
        Me.fam_tlpCntrPie.RowCount = 4
        Me.fam_tlpCntrPie.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.fam_tlpCntrPie.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.fam_tlpCntrPie.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.fam_tlpCntrPie.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.fam_tlpCntrPie.Size = New System.Drawing.Size(216, 164)
        Me.fam_tlpCntrPie.TabIndex = 4
        '
        'fam_comboCountrys
        '
        Me.fam_comboCountrys.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_comboCountrys.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.fam_comboCountrys.FormattingEnabled = True
        Me.fam_comboCountrys.Location = New System.Drawing.Point(3, 16)
        Me.fam_comboCountrys.Name = "fam_comboCountrys"
        Me.fam_comboCountrys.Size = New System.Drawing.Size(210, 21)
        Me.fam_comboCountrys.TabIndex = 0
        '
        'fam_lblCtrPie
        '
        Me.fam_lblCtrPie.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.fam_lblCtrPie.AutoSize = True
        Me.fam_lblCtrPie.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fam_lblCtrPie.LngId = CType(2782, Long)
        Me.fam_lblCtrPie.Location = New System.Drawing.Point(36, 0)
        Me.fam_lblCtrPie.Name = "fam_lblCtrPie"
        Me.fam_lblCtrPie.Size = New System.Drawing.Size(144, 13)
        Me.fam_lblCtrPie.TabIndex = 1
        Me.fam_lblCtrPie.Text = "Länder (familienbasiert)"
        '
        'fam_imgCntrCake
        '
        Me.fam_imgCntrCake.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.fam_imgCntrCake.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_imgCntrCake.Image = Global.DownloadArea.My.Resources.Resources.PieChart
        Me.fam_imgCntrCake.Location = New System.Drawing.Point(3, 43)
        Me.fam_imgCntrCake.Name = "fam_imgCntrCake"
        Me.fam_imgCntrCake.Size = New System.Drawing.Size(210, 83)
        Me.fam_imgCntrCake.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.fam_imgCntrCake.TabIndex = 2
        Me.fam_imgCntrCake.TabStop = False
        '
        'fam_tlpAppYear
        '
        Me.fam_tlpAppYear.ColumnCount = 1
        Me.fam_tlpAppYear.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.fam_tlpAppYear.Controls.Add(Me.fam_lblAppYear, 0, 0)
        Me.fam_tlpAppYear.Controls.Add(Me.fam_imgAppYear, 0, 2)
        Me.fam_tlpAppYear.Controls.Add(Me.fam_tlpNudAppPerYear, 0, 3)
        Me.fam_tlpAppYear.Controls.Add(Me.fam_comboApplicantsPerYear, 0, 1)
        Me.fam_tlpAppYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_tlpAppYear.Location = New System.Drawing.Point(669, 3)
        Me.fam_tlpAppYear.Name = "fam_tlpAppYear"
        Me.fam_tlpAppYear.RowCount = 4
        Me.fam_tlpAppYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.fam_tlpAppYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.fam_tlpAppYear.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.fam_tlpAppYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.fam_tlpAppYear.Size = New System.Drawing.Size(218, 164)
        Me.fam_tlpAppYear.TabIndex = 2
        '
        'fam_lblAppYear
        '
        Me.fam_lblAppYear.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.fam_lblAppYear.AutoSize = True
        Me.fam_lblAppYear.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fam_lblAppYear.LngId = CType(2784, Long)
        Me.fam_lblAppYear.Location = New System.Drawing.Point(19, 0)
        Me.fam_lblAppYear.Name = "fam_lblAppYear"
        Me.fam_lblAppYear.Size = New System.Drawing.Size(180, 13)
        Me.fam_lblAppYear.TabIndex = 24
        Me.fam_lblAppYear.Text = "Anmelder pro Familie pro Jahr"
        '
        'fam_imgAppYear
        '
        Me.fam_imgAppYear.BackColor = System.Drawing.Color.WhiteSmoke
        Me.fam_imgAppYear.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.fam_imgAppYear.Cursor = System.Windows.Forms.Cursors.Hand
        Me.fam_imgAppYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_imgAppYear.Image = Global.DownloadArea.My.Resources.Resources.ApplicantPerYear
        Me.fam_imgAppYear.Location = New System.Drawing.Point(3, 43)
        Me.fam_imgAppYear.Name = "fam_imgAppYear"
        Me.fam_imgAppYear.Size = New System.Drawing.Size(212, 83)
        Me.fam_imgAppYear.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.fam_imgAppYear.TabIndex = 24
        Me.fam_imgAppYear.TabStop = False
        '
        'fam_tlpNudAppPerYear
        '
        Me.fam_tlpNudAppPerYear.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.fam_tlpNudAppPerYear.AutoSize = True
        Me.fam_tlpNudAppPerYear.ColumnCount = 3
        Me.fam_tlpNudAppPerYear.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.fam_tlpNudAppPerYear.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.fam_tlpNudAppPerYear.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.fam_tlpNudAppPerYear.Controls.Add(Me.fam_nudToAppYear, 2, 0)
        Me.fam_tlpNudAppPerYear.Controls.Add(Me.fam_nudFromAppYear, 0, 0)
        Me.fam_tlpNudAppPerYear.Controls.Add(Me.fam_lblToApp, 1, 0)
        Me.fam_tlpNudAppPerYear.Location = New System.Drawing.Point(20, 132)
        Me.fam_tlpNudAppPerYear.Name = "fam_tlpNudAppPerYear"
        Me.fam_tlpNudAppPerYear.RowCount = 1
        Me.fam_tlpNudAppPerYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.fam_tlpNudAppPerYear.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.fam_tlpNudAppPerYear.Size = New System.Drawing.Size(177, 29)
        Me.fam_tlpNudAppPerYear.TabIndex = 24
        '
        'fam_nudToAppYear
        '
        Me.fam_nudToAppYear.Location = New System.Drawing.Point(112, 3)
        Me.fam_nudToAppYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.fam_nudToAppYear.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.fam_nudToAppYear.Name = "fam_nudToAppYear"
        Me.fam_nudToAppYear.Size = New System.Drawing.Size(62, 21)
        Me.fam_nudToAppYear.TabIndex = 16
        Me.fam_nudToAppYear.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'fam_nudFromAppYear
        '
        Me.fam_nudFromAppYear.Location = New System.Drawing.Point(3, 3)
        Me.fam_nudFromAppYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.fam_nudFromAppYear.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.fam_nudFromAppYear.Name = "fam_nudFromAppYear"
        Me.fam_nudFromAppYear.Size = New System.Drawing.Size(62, 21)
        Me.fam_nudFromAppYear.TabIndex = 15
        Me.fam_nudFromAppYear.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'fam_lblToApp
        '
        Me.fam_lblToApp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_lblToApp.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fam_lblToApp.LngId = CType(245, Long)
        Me.fam_lblToApp.Location = New System.Drawing.Point(71, 0)
        Me.fam_lblToApp.Name = "fam_lblToApp"
        Me.fam_lblToApp.Size = New System.Drawing.Size(35, 29)
        Me.fam_lblToApp.TabIndex = 13
        Me.fam_lblToApp.Text = "bis"
        Me.fam_lblToApp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'fam_comboApplicantsPerYear
        '
        Me.fam_comboApplicantsPerYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_comboApplicantsPerYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.fam_comboApplicantsPerYear.FormattingEnabled = True
        Me.fam_comboApplicantsPerYear.Location = New System.Drawing.Point(3, 16)
        Me.fam_comboApplicantsPerYear.Name = "fam_comboApplicantsPerYear"
        Me.fam_comboApplicantsPerYear.Size = New System.Drawing.Size(212, 21)
        Me.fam_comboApplicantsPerYear.TabIndex = 25
        '
        'fam_tlpTopEvYr
        '
        Me.fam_tlpTopEvYr.ColumnCount = 1
        Me.fam_tlpTopEvYr.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.fam_tlpTopEvYr.Controls.Add(Me.fam_tlpNudEvPerYr, 0, 2)
        Me.fam_tlpTopEvYr.Controls.Add(Me.fam_imgTopEvPerYear, 0, 1)
        Me.fam_tlpTopEvYr.Controls.Add(Me.fam_lblTopEvPerYear, 0, 0)
        Me.fam_tlpTopEvYr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_tlpTopEvYr.Location = New System.Drawing.Point(3, 343)
        Me.fam_tlpTopEvYr.Name = "fam_tlpTopEvYr"
        Me.fam_tlpTopEvYr.RowCount = 3
        Me.fam_tlpTopEvYr.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.fam_tlpTopEvYr.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.fam_tlpTopEvYr.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.fam_tlpTopEvYr.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.fam_tlpTopEvYr.Size = New System.Drawing.Size(216, 165)
        Me.fam_tlpTopEvYr.TabIndex = 4
        '
        'fam_tlpNudEvPerYr
        '
        Me.fam_tlpNudEvPerYr.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.fam_tlpNudEvPerYr.AutoSize = True
        Me.fam_tlpNudEvPerYr.ColumnCount = 3
        Me.fam_tlpNudEvPerYr.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.fam_tlpNudEvPerYr.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.fam_tlpNudEvPerYr.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.fam_tlpNudEvPerYr.Controls.Add(Me.fam_nudToEvYear, 2, 0)
        Me.fam_tlpNudEvPerYr.Controls.Add(Me.fam_nudFromEvYear, 0, 0)
        Me.fam_tlpNudEvPerYr.Controls.Add(Me.fam_lblToEv, 1, 0)
        Me.fam_tlpNudEvPerYr.Location = New System.Drawing.Point(6, 133)
        Me.fam_tlpNudEvPerYr.Name = "fam_tlpNudEvPerYr"
        Me.fam_tlpNudEvPerYr.RowCount = 1
        Me.fam_tlpNudEvPerYr.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.fam_tlpNudEvPerYr.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.fam_tlpNudEvPerYr.Size = New System.Drawing.Size(204, 29)
        Me.fam_tlpNudEvPerYr.TabIndex = 25
        '
        'fam_nudToEvYear
        '
        Me.fam_nudToEvYear.Location = New System.Drawing.Point(139, 3)
        Me.fam_nudToEvYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.fam_nudToEvYear.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.fam_nudToEvYear.Name = "fam_nudToEvYear"
        Me.fam_nudToEvYear.Size = New System.Drawing.Size(62, 21)
        Me.fam_nudToEvYear.TabIndex = 16
        Me.fam_nudToEvYear.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'fam_nudFromEvYear
        '
        Me.fam_nudFromEvYear.Location = New System.Drawing.Point(3, 3)
        Me.fam_nudFromEvYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.fam_nudFromEvYear.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.fam_nudFromEvYear.Name = "fam_nudFromEvYear"
        Me.fam_nudFromEvYear.Size = New System.Drawing.Size(62, 21)
        Me.fam_nudFromEvYear.TabIndex = 15
        Me.fam_nudFromEvYear.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'fam_lblToEv
        '
        Me.fam_lblToEv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_lblToEv.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fam_lblToEv.LngId = CType(245, Long)
        Me.fam_lblToEv.Location = New System.Drawing.Point(71, 0)
        Me.fam_lblToEv.Name = "fam_lblToEv"
        Me.fam_lblToEv.Size = New System.Drawing.Size(62, 29)
        Me.fam_lblToEv.TabIndex = 13
        Me.fam_lblToEv.Text = "bis"
        Me.fam_lblToEv.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'fam_imgTopEvPerYear
        '
        Me.fam_imgTopEvPerYear.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.fam_imgTopEvPerYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_imgTopEvPerYear.Image = Global.DownloadArea.My.Resources.Resources.ApplicantPerYear
        Me.fam_imgTopEvPerYear.InitialImage = Nothing
        Me.fam_imgTopEvPerYear.Location = New System.Drawing.Point(3, 16)
        Me.fam_imgTopEvPerYear.Name = "fam_imgTopEvPerYear"
        Me.fam_imgTopEvPerYear.Size = New System.Drawing.Size(210, 111)
        Me.fam_imgTopEvPerYear.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.fam_imgTopEvPerYear.TabIndex = 3
        Me.fam_imgTopEvPerYear.TabStop = False
        '
        'fam_lblTopEvPerYear
        '
        Me.fam_lblTopEvPerYear.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.fam_lblTopEvPerYear.AutoSize = True
        Me.fam_lblTopEvPerYear.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fam_lblTopEvPerYear.LngId = CType(2788, Long)
        Me.fam_lblTopEvPerYear.Location = New System.Drawing.Point(8, 0)
        Me.fam_lblTopEvPerYear.Name = "fam_lblTopEvPerYear"
        Me.fam_lblTopEvPerYear.Size = New System.Drawing.Size(200, 13)
        Me.fam_lblTopEvPerYear.TabIndex = 2
        Me.fam_lblTopEvPerYear.Text = "Bewertungen pro Familie pro Jahr"
        Me.fam_lblTopEvPerYear.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'fam_tlpTopClassYear
        '
        Me.fam_tlpTopClassYear.ColumnCount = 1
        Me.fam_tlpTopClassYear.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.fam_tlpTopClassYear.Controls.Add(Me.fam_lblTopClassYear, 0, 0)
        Me.fam_tlpTopClassYear.Controls.Add(Me.fam_imgTopClassYear, 0, 2)
        Me.fam_tlpTopClassYear.Controls.Add(Me.fam_tlpNudTopClass, 0, 3)
        Me.fam_tlpTopClassYear.Controls.Add(Me.fam_comboTopClassYear, 0, 1)
        Me.fam_tlpTopClassYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_tlpTopClassYear.Location = New System.Drawing.Point(447, 343)
        Me.fam_tlpTopClassYear.Name = "fam_tlpTopClassYear"
        Me.fam_tlpTopClassYear.RowCount = 4
        Me.fam_tlpTopClassYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.fam_tlpTopClassYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.fam_tlpTopClassYear.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.fam_tlpTopClassYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.fam_tlpTopClassYear.Size = New System.Drawing.Size(216, 165)
        Me.fam_tlpTopClassYear.TabIndex = 5
        '
        'fam_lblTopClassYear
        '
        Me.fam_lblTopClassYear.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.fam_lblTopClassYear.AutoSize = True
        Me.fam_lblTopClassYear.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fam_lblTopClassYear.LngId = CType(2802, Long)
        Me.fam_lblTopClassYear.Location = New System.Drawing.Point(38, 0)
        Me.fam_lblTopClassYear.Name = "fam_lblTopClassYear"
        Me.fam_lblTopClassYear.Size = New System.Drawing.Size(140, 13)
        Me.fam_lblTopClassYear.TabIndex = 24
        Me.fam_lblTopClassYear.Text = "Klassifizierung pro Jahr"
        '
        'fam_imgTopClassYear
        '
        Me.fam_imgTopClassYear.BackColor = System.Drawing.Color.WhiteSmoke
        Me.fam_imgTopClassYear.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.fam_imgTopClassYear.Cursor = System.Windows.Forms.Cursors.Hand
        Me.fam_imgTopClassYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_imgTopClassYear.Image = Global.DownloadArea.My.Resources.Resources.CcPerYear
        Me.fam_imgTopClassYear.Location = New System.Drawing.Point(3, 43)
        Me.fam_imgTopClassYear.Name = "fam_imgTopClassYear"
        Me.fam_imgTopClassYear.Size = New System.Drawing.Size(210, 84)
        Me.fam_imgTopClassYear.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.fam_imgTopClassYear.TabIndex = 24
        Me.fam_imgTopClassYear.TabStop = False
        '
        'fam_tlpNudTopClass
        '
        Me.fam_tlpNudTopClass.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.fam_tlpNudTopClass.AutoSize = True
        Me.fam_tlpNudTopClass.ColumnCount = 3
        Me.fam_tlpNudTopClass.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.fam_tlpNudTopClass.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.fam_tlpNudTopClass.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.fam_tlpNudTopClass.Controls.Add(Me.fam_nudToTopClassYear, 2, 0)
        Me.fam_tlpNudTopClass.Controls.Add(Me.fam_nudFromTopClassYear, 0, 0)
        Me.fam_tlpNudTopClass.Controls.Add(Me.fam_lblToTopClass, 1, 0)
        Me.fam_tlpNudTopClass.Location = New System.Drawing.Point(19, 133)
        Me.fam_tlpNudTopClass.Name = "fam_tlpNudTopClass"
        Me.fam_tlpNudTopClass.RowCount = 1
        Me.fam_tlpNudTopClass.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.fam_tlpNudTopClass.Size = New System.Drawing.Size(177, 29)
        Me.fam_tlpNudTopClass.TabIndex = 24
        '
        'fam_nudToTopClassYear
        '
        Me.fam_nudToTopClassYear.Location = New System.Drawing.Point(112, 3)
        Me.fam_nudToTopClassYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.fam_nudToTopClassYear.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.fam_nudToTopClassYear.Name = "fam_nudToTopClassYear"
        Me.fam_nudToTopClassYear.Size = New System.Drawing.Size(62, 21)
        Me.fam_nudToTopClassYear.TabIndex = 16
        Me.fam_nudToTopClassYear.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'fam_nudFromTopClassYear
        '
        Me.fam_nudFromTopClassYear.Location = New System.Drawing.Point(3, 3)
        Me.fam_nudFromTopClassYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.fam_nudFromTopClassYear.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.fam_nudFromTopClassYear.Name = "fam_nudFromTopClassYear"
        Me.fam_nudFromTopClassYear.Size = New System.Drawing.Size(62, 21)
        Me.fam_nudFromTopClassYear.TabIndex = 15
        Me.fam_nudFromTopClassYear.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'fam_lblToTopClass
        '
        Me.fam_lblToTopClass.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_lblToTopClass.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fam_lblToTopClass.LngId = CType(245, Long)
        Me.fam_lblToTopClass.Location = New System.Drawing.Point(71, 0)
        Me.fam_lblToTopClass.Name = "fam_lblToTopClass"
        Me.fam_lblToTopClass.Size = New System.Drawing.Size(35, 29)
        Me.fam_lblToTopClass.TabIndex = 13
        Me.fam_lblToTopClass.Text = "bis"
        Me.fam_lblToTopClass.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'fam_comboTopClassYear
        '
        Me.fam_comboTopClassYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_comboTopClassYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.fam_comboTopClassYear.FormattingEnabled = True
        Me.fam_comboTopClassYear.Location = New System.Drawing.Point(3, 16)
        Me.fam_comboTopClassYear.Name = "fam_comboTopClassYear"
        Me.fam_comboTopClassYear.Size = New System.Drawing.Size(210, 21)
        Me.fam_comboTopClassYear.TabIndex = 25
        '
        'fam_tlpTopClass
        '
        Me.fam_tlpTopClass.ColumnCount = 1
        Me.fam_tlpTopClass.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.fam_tlpTopClass.Controls.Add(Me.fam_lblTopCls, 0, 0)
        Me.fam_tlpTopClass.Controls.Add(Me.fam_ComboTopClass, 0, 1)
        Me.fam_tlpTopClass.Controls.Add(Me.fam_imgTopClass, 0, 2)
        Me.fam_tlpTopClass.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_tlpTopClass.Location = New System.Drawing.Point(669, 343)
        Me.fam_tlpTopClass.Name = "fam_tlpTopClass"
        Me.fam_tlpTopClass.RowCount = 4
        Me.fam_tlpTopClass.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.fam_tlpTopClass.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.fam_tlpTopClass.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.fam_tlpTopClass.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.fam_tlpTopClass.Size = New System.Drawing.Size(218, 165)
        Me.fam_tlpTopClass.TabIndex = 6
        '
        'fam_lblTopCls
        '
        Me.fam_lblTopCls.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.fam_lblTopCls.AutoSize = True
        Me.fam_lblTopCls.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fam_lblTopCls.LngId = CType(2392, Long)
        Me.fam_lblTopCls.Location = New System.Drawing.Point(64, 0)
        Me.fam_lblTopCls.Name = "fam_lblTopCls"
        Me.fam_lblTopCls.Size = New System.Drawing.Size(89, 13)
        Me.fam_lblTopCls.TabIndex = 25
        Me.fam_lblTopCls.Text = "Klassifizierung"
        '
        'fam_ComboTopClass
        '
        Me.fam_ComboTopClass.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_ComboTopClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.fam_ComboTopClass.FormattingEnabled = True
        Me.fam_ComboTopClass.Location = New System.Drawing.Point(3, 16)
        Me.fam_ComboTopClass.Name = "fam_ComboTopClass"
        Me.fam_ComboTopClass.Size = New System.Drawing.Size(212, 21)
        Me.fam_ComboTopClass.TabIndex = 26
        '
        'fam_imgTopClass
        '
        Me.fam_imgTopClass.BackColor = System.Drawing.Color.WhiteSmoke
        Me.fam_imgTopClass.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.fam_imgTopClass.Cursor = System.Windows.Forms.Cursors.Hand
        Me.fam_imgTopClass.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fam_imgTopClass.Image = Global.DownloadArea.My.Resources.Resources.PatPerYear
        Me.fam_imgTopClass.Location = New System.Drawing.Point(3, 43)
        Me.fam_imgTopClass.Name = "fam_imgTopClass"
        Me.fam_imgTopClass.Size = New System.Drawing.Size(212, 84)
        Me.fam_imgTopClass.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.fam_imgTopClass.TabIndex = 27
        Me.fam_imgTopClass.TabStop = False
        '
        'panlSeperatorLineBottom
        '
        Me.panlSeperatorLineBottom.BackColor = System.Drawing.Color.DimGray
        Me.panlSeperatorLineBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panlSeperatorLineBottom.Location = New System.Drawing.Point(3, 625)
        Me.panlSeperatorLineBottom.Name = "panlSeperatorLineBottom"
        Me.panlSeperatorLineBottom.Size = New System.Drawing.Size(904, 2)
        Me.panlSeperatorLineBottom.TabIndex = 30
        '
        'tlpTopOptions
        '
        Me.tlpTopOptions.BackColor = System.Drawing.SystemColors.Control
        Me.tlpTopOptions.ColumnCount = 6
        Me.tlpTopOptions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.tlpTopOptions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 190.0!))
        Me.tlpTopOptions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 180.0!))
        Me.tlpTopOptions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTopOptions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 215.0!))
        Me.tlpTopOptions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.tlpTopOptions.Controls.Add(Me.optRead, 0, 1)
        Me.tlpTopOptions.Controls.Add(Me.optNotRel, 1, 1)
        Me.tlpTopOptions.Controls.Add(Me.optUnread, 2, 1)
        Me.tlpTopOptions.Controls.Add(Me.optAll, 0, 0)
        Me.tlpTopOptions.Controls.Add(Me.optSelected, 1, 0)
        Me.tlpTopOptions.Controls.Add(Me.optDisplayed, 2, 0)
        Me.tlpTopOptions.Controls.Add(Me.btnHelp, 5, 0)
        Me.tlpTopOptions.Controls.Add(Me.comboDate, 4, 0)
        Me.tlpTopOptions.Controls.Add(Me.lblDate, 3, 0)
        Me.tlpTopOptions.Controls.Add(Me.btnOpen, 4, 1)
        Me.tlpTopOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpTopOptions.Location = New System.Drawing.Point(3, 3)
        Me.tlpTopOptions.Name = "tlpTopOptions"
        Me.tlpTopOptions.RowCount = 2
        Me.tlpTopOptions.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpTopOptions.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTopOptions.Size = New System.Drawing.Size(904, 58)
        Me.tlpTopOptions.TabIndex = 1
        '
        'optRead
        '
        Me.optRead.AutoSize = True
        Me.optRead.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.optRead.LngId = CType(2683, Long)
        Me.optRead.Location = New System.Drawing.Point(3, 33)
        Me.optRead.Name = "optRead"
        Me.optRead.Size = New System.Drawing.Size(144, 17)
        Me.optRead.TabIndex = 8
        Me.optRead.Text = "Gelesene Ergebnisse"
        Me.optRead.UseVisualStyleBackColor = True
        '
        'optNotRel
        '
        Me.optNotRel.AutoSize = True
        Me.optNotRel.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.optNotRel.LngId = CType(2684, Long)
        Me.optNotRel.Location = New System.Drawing.Point(203, 33)
        Me.optNotRel.Name = "optNotRel"
        Me.optNotRel.Size = New System.Drawing.Size(177, 17)
        Me.optNotRel.TabIndex = 9
        Me.optNotRel.Text = "Nicht relevante Ergebnisse"
        Me.optNotRel.UseVisualStyleBackColor = True
        '
        'optUnread
        '
        Me.optUnread.AutoSize = True
        Me.optUnread.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.optUnread.LngId = CType(2685, Long)
        Me.optUnread.Location = New System.Drawing.Point(393, 33)
        Me.optUnread.Name = "optUnread"
        Me.optUnread.Size = New System.Drawing.Size(157, 17)
        Me.optUnread.TabIndex = 10
        Me.optUnread.Text = "Ungelesene Ergebnisse"
        Me.optUnread.UseVisualStyleBackColor = True
        '
        'optAll
        '
        Me.optAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.optAll.AutoSize = True
        Me.optAll.Checked = True
        Me.optAll.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.optAll.LngId = CType(2680, Long)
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
        Me.optSelected.LngId = CType(2681, Long)
        Me.optSelected.Location = New System.Drawing.Point(203, 10)
        Me.optSelected.Name = "optSelected"
        Me.optSelected.Size = New System.Drawing.Size(163, 17)
        Me.optSelected.TabIndex = 6
        Me.optSelected.Text = "Ausgewählte Ergebnisse"
        Me.optSelected.UseVisualStyleBackColor = True
        '
        'optDisplayed
        '
        Me.optDisplayed.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.optDisplayed.AutoSize = True
        Me.optDisplayed.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.optDisplayed.LngId = CType(2682, Long)
        Me.optDisplayed.Location = New System.Drawing.Point(393, 10)
        Me.optDisplayed.Name = "optDisplayed"
        Me.optDisplayed.Size = New System.Drawing.Size(154, 17)
        Me.optDisplayed.TabIndex = 7
        Me.optDisplayed.Text = "Angezeigte Ergebnisse"
        Me.optDisplayed.UseVisualStyleBackColor = True
        '
        'btnHelp
        '
        Me.btnHelp.AllowDrag = False
        Me.btnHelp.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnHelp.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnHelp.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnHelp.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.System
        Me.btnHelp.ButtonText = ""
        Me.btnHelp.Checked = False
        Me.btnHelp.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.PatBlue
        Me.btnHelp.DrawEdge = True
        Me.btnHelp.FixedBackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnHelp.FixedMStat = IxsaLix.Controls.Constants.MouseState.None
        Me.btnHelp.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.btnHelp.GlowEnabled = False
        Me.btnHelp.Image = Nothing
        Me.btnHelp.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.MiddleRight
        Me.btnHelp.LngId = CType(0, Long)
        Me.btnHelp.Location = New System.Drawing.Point(874, 3)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.PaintBorder = True
        Me.btnHelp.ShowFocus = True
        Me.btnHelp.Size = New System.Drawing.Size(23, 23)
        Me.btnHelp.TabIndex = 25
        Me.btnHelp.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Centered
        Me.btnHelp.ToolTip = ""
        Me.btnHelp.UseFixedBackColor = False
        '
        'comboDate
        '
        Me.comboDate.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.comboDate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboDate.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.comboDate.FormattingEnabled = True
        Me.comboDate.Location = New System.Drawing.Point(656, 4)
        Me.comboDate.Name = "comboDate"
        Me.comboDate.Size = New System.Drawing.Size(209, 21)
        Me.comboDate.TabIndex = 26
        '
        'lblDate
        '
        Me.lblDate.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblDate.AutoSize = True
        Me.lblDate.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.lblDate.LngId = CType(1049, Long)
        Me.lblDate.Location = New System.Drawing.Point(605, 8)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(45, 13)
        Me.lblDate.TabIndex = 27
        Me.lblDate.Text = "Datum"
        '
        'btnOpen
        '
        Me.btnOpen.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnOpen.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.btnOpen.LngId = CType(2810, Long)
        Me.btnOpen.Location = New System.Drawing.Point(656, 33)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(209, 22)
        Me.btnOpen.TabIndex = 28
        Me.btnOpen.Text = "Gespeichertes Diagramm öffnen"
        Me.btnOpen.UseVisualStyleBackColor = True
        '
        'tabCtrl
        '
        Me.tabCtrl.Controls.Add(Me.tabPgFam)
        Me.tabCtrl.Controls.Add(Me.tabPgMem)
        Me.tabCtrl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabCtrl.Location = New System.Drawing.Point(3, 75)
        Me.tabCtrl.Name = "tabCtrl"
        Me.tabCtrl.SelectedIndex = 0
        Me.tabCtrl.Size = New System.Drawing.Size(904, 544)
        Me.tabCtrl.TabIndex = 25
        '
        'tabPgFam
        '
        Me.tabPgFam.BackColor = System.Drawing.SystemColors.Control
        Me.tabPgFam.Controls.Add(Me.fam_tlpMain)
        Me.tabPgFam.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.tabPgFam.LngId = CType(2743, Long)
        Me.tabPgFam.Location = New System.Drawing.Point(4, 23)
        Me.tabPgFam.Name = "tabPgFam"
        Me.tabPgFam.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPgFam.Size = New System.Drawing.Size(896, 517)
        Me.tabPgFam.TabIndex = 0
        Me.tabPgFam.Text = "Familienbasiert"
        '
        'tabPgMem
        '
        Me.tabPgMem.BackColor = System.Drawing.SystemColors.Control
        Me.tabPgMem.Controls.Add(Me.mem_tlpMain)
        Me.tabPgMem.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.tabPgMem.LngId = CType(2744, Long)
        Me.tabPgMem.Location = New System.Drawing.Point(4, 23)
        Me.tabPgMem.Name = "tabPgMem"
        Me.tabPgMem.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPgMem.Size = New System.Drawing.Size(896, 517)
        Me.tabPgMem.TabIndex = 1
        Me.tabPgMem.Text = "Patentbasiert"
        '
        'mem_tlpMain
        '
        Me.mem_tlpMain.ColumnCount = 4
        Me.mem_tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.mem_tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.mem_tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.mem_tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.mem_tlpMain.Controls.Add(Me.mem_tlpCntrYear, 0, 0)
        Me.mem_tlpMain.Controls.Add(Me.mem_tlpCntrPie, 1, 0)
        Me.mem_tlpMain.Controls.Add(Me.mem_tlpPatYear, 2, 0)
        Me.mem_tlpMain.Controls.Add(Me.mem_tlpAppYear, 3, 0)
        Me.mem_tlpMain.Controls.Add(Me.mem_tlpLegalStatus, 0, 1)
        Me.mem_tlpMain.Controls.Add(Me.mem_tlpTopClassYear, 1, 1)
        Me.mem_tlpMain.Controls.Add(Me.mem_tlpTopClass, 2, 1)
        Me.mem_tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mem_tlpMain.Location = New System.Drawing.Point(3, 3)
        Me.mem_tlpMain.Name = "mem_tlpMain"
        Me.mem_tlpMain.RowCount = 3
        Me.mem_tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.mem_tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.mem_tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.mem_tlpMain.Size = New System.Drawing.Size(890, 511)
        Me.mem_tlpMain.TabIndex = 0
        '
        'mem_tlpCntrYear
        '
        Me.mem_tlpCntrYear.ColumnCount = 1
        Me.mem_tlpCntrYear.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mem_tlpCntrYear.Controls.Add(Me.mem_tlpNudCtrPerYr, 0, 3)
        Me.mem_tlpCntrYear.Controls.Add(Me.mem_imgCntrYear, 0, 2)
        Me.mem_tlpCntrYear.Controls.Add(Me.mem_comboCountrysPerYear, 0, 1)
        Me.mem_tlpCntrYear.Controls.Add(Me.mem_lblCntrYear, 0, 0)
        Me.mem_tlpCntrYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mem_tlpCntrYear.Location = New System.Drawing.Point(3, 3)
        Me.mem_tlpCntrYear.Name = "mem_tlpCntrYear"
        Me.mem_tlpCntrYear.RowCount = 4
        Me.mem_tlpCntrYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.mem_tlpCntrYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.mem_tlpCntrYear.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mem_tlpCntrYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.mem_tlpCntrYear.Size = New System.Drawing.Size(216, 164)
        Me.mem_tlpCntrYear.TabIndex = 0
        '
        'mem_tlpNudCtrPerYr
        '
        Me.mem_tlpNudCtrPerYr.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.mem_tlpNudCtrPerYr.AutoSize = True
        Me.mem_tlpNudCtrPerYr.ColumnCount = 3
        Me.mem_tlpNudCtrPerYr.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.mem_tlpNudCtrPerYr.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.mem_tlpNudCtrPerYr.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.mem_tlpNudCtrPerYr.Controls.Add(Me.mem_nudToCntrYear, 2, 0)
        Me.mem_tlpNudCtrPerYr.Controls.Add(Me.mem_nudFromCntrYear, 0, 0)
        Me.mem_tlpNudCtrPerYr.Controls.Add(Me.mem_lblToCtrPrYr, 1, 0)
        Me.mem_tlpNudCtrPerYr.Location = New System.Drawing.Point(19, 132)
        Me.mem_tlpNudCtrPerYr.Name = "mem_tlpNudCtrPerYr"
        Me.mem_tlpNudCtrPerYr.RowCount = 1
        Me.mem_tlpNudCtrPerYr.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.mem_tlpNudCtrPerYr.Size = New System.Drawing.Size(177, 29)
        Me.mem_tlpNudCtrPerYr.TabIndex = 28
        '
        'mem_nudToCntrYear
        '
        Me.mem_nudToCntrYear.Location = New System.Drawing.Point(112, 3)
        Me.mem_nudToCntrYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.mem_nudToCntrYear.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.mem_nudToCntrYear.Name = "mem_nudToCntrYear"
        Me.mem_nudToCntrYear.Size = New System.Drawing.Size(62, 21)
        Me.mem_nudToCntrYear.TabIndex = 16
        Me.mem_nudToCntrYear.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'mem_nudFromCntrYear
        '
        Me.mem_nudFromCntrYear.Location = New System.Drawing.Point(3, 3)
        Me.mem_nudFromCntrYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.mem_nudFromCntrYear.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.mem_nudFromCntrYear.Name = "mem_nudFromCntrYear"
        Me.mem_nudFromCntrYear.Size = New System.Drawing.Size(62, 21)
        Me.mem_nudFromCntrYear.TabIndex = 15
        Me.mem_nudFromCntrYear.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'mem_lblToCtrPrYr
        '
        Me.mem_lblToCtrPrYr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mem_lblToCtrPrYr.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.mem_lblToCtrPrYr.LngId = CType(245, Long)
        Me.mem_lblToCtrPrYr.Location = New System.Drawing.Point(71, 0)
        Me.mem_lblToCtrPrYr.Name = "mem_lblToCtrPrYr"
        Me.mem_lblToCtrPrYr.Size = New System.Drawing.Size(35, 29)
        Me.mem_lblToCtrPrYr.TabIndex = 13
        Me.mem_lblToCtrPrYr.Text = "bis"
        Me.mem_lblToCtrPrYr.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'mem_imgCntrYear
        '
        Me.mem_imgCntrYear.BackColor = System.Drawing.Color.WhiteSmoke
        Me.mem_imgCntrYear.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mem_imgCntrYear.Cursor = System.Windows.Forms.Cursors.Hand
        Me.mem_imgCntrYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mem_imgCntrYear.Image = Global.DownloadArea.My.Resources.Resources.CcPerYear
        Me.mem_imgCntrYear.Location = New System.Drawing.Point(3, 43)
        Me.mem_imgCntrYear.Name = "mem_imgCntrYear"
        Me.mem_imgCntrYear.Size = New System.Drawing.Size(210, 83)
        Me.mem_imgCntrYear.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.mem_imgCntrYear.TabIndex = 27
        Me.mem_imgCntrYear.TabStop = False
        '
        'mem_comboCountrysPerYear
        '
        Me.mem_comboCountrysPerYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mem_comboCountrysPerYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.mem_comboCountrysPerYear.FormattingEnabled = True
        Me.mem_comboCountrysPerYear.Location = New System.Drawing.Point(3, 16)
        Me.mem_comboCountrysPerYear.Name = "mem_comboCountrysPerYear"
        Me.mem_comboCountrysPerYear.Size = New System.Drawing.Size(210, 21)
        Me.mem_comboCountrysPerYear.TabIndex = 26
        '
        'mem_lblCntrYear
        '
        Me.mem_lblCntrYear.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.mem_lblCntrYear.AutoSize = True
        Me.mem_lblCntrYear.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.mem_lblCntrYear.LngId = CType(2790, Long)
        Me.mem_lblCntrYear.Location = New System.Drawing.Point(15, 0)
        Me.mem_lblCntrYear.Name = "mem_lblCntrYear"
        Me.mem_lblCntrYear.Size = New System.Drawing.Size(186, 13)
        Me.mem_lblCntrYear.TabIndex = 25
        Me.mem_lblCntrYear.Text = "Länder (patentbasiert) pro Jahr"
        '
        'mem_tlpCntrPie
        '
        Me.mem_tlpCntrPie.ColumnCount = 1
        Me.mem_tlpCntrPie.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mem_tlpCntrPie.Controls.Add(Me.mem_comboCountrys, 0, 1)
        Me.mem_tlpCntrPie.Controls.Add(Me.mem_lblCtrPie, 0, 0)
        Me.mem_tlpCntrPie.Controls.Add(Me.mem_imgCntrCake, 0, 2)
        Me.mem_tlpCntrPie.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mem_tlpCntrPie.Location = New System.Drawing.Point(225, 3)
        Me.mem_tlpCntrPie.Name = "mem_tlpCntrPie"
        Me.mem_tlpCntrPie.RowCount = 4
        Me.mem_tlpCntrPie.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.mem_tlpCntrPie.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.mem_tlpCntrPie.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mem_tlpCntrPie.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.mem_tlpCntrPie.Size = New System.Drawing.Size(216, 164)
        Me.mem_tlpCntrPie.TabIndex = 5
        '
        'mem_comboCountrys
        '
        Me.mem_comboCountrys.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mem_comboCountrys.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.mem_comboCountrys.FormattingEnabled = True
        Me.mem_comboCountrys.Location = New System.Drawing.Point(3, 16)
        Me.mem_comboCountrys.Name = "mem_comboCountrys"
        Me.mem_comboCountrys.Size = New System.Drawing.Size(210, 21)
        Me.mem_comboCountrys.TabIndex = 0
        '
        'mem_lblCtrPie
        '
        Me.mem_lblCtrPie.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.mem_lblCtrPie.AutoSize = True
        Me.mem_lblCtrPie.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.mem_lblCtrPie.LngId = CType(2791, Long)
        Me.mem_lblCtrPie.Location = New System.Drawing.Point(40, 0)
        Me.mem_lblCtrPie.Name = "mem_lblCtrPie"
        Me.mem_lblCtrPie.Size = New System.Drawing.Size(135, 13)
        Me.mem_lblCtrPie.TabIndex = 1
        Me.mem_lblCtrPie.Text = "Länder (patentbasiert)"
        '
        'mem_imgCntrCake
        '
        Me.mem_imgCntrCake.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mem_imgCntrCake.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mem_imgCntrCake.Image = Global.DownloadArea.My.Resources.Resources.PieChart
        Me.mem_imgCntrCake.Location = New System.Drawing.Point(3, 43)
        Me.mem_imgCntrCake.Name = "mem_imgCntrCake"
        Me.mem_imgCntrCake.Size = New System.Drawing.Size(210, 83)
        Me.mem_imgCntrCake.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.mem_imgCntrCake.TabIndex = 2
        Me.mem_imgCntrCake.TabStop = False
        '
        'mem_tlpPatYear
        '
        Me.mem_tlpPatYear.ColumnCount = 1
        Me.mem_tlpPatYear.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mem_tlpPatYear.Controls.Add(Me.mem_lblPatYear, 0, 0)
        Me.mem_tlpPatYear.Controls.Add(Me.mem_imgPatYear, 0, 1)
        Me.mem_tlpPatYear.Controls.Add(Me.mem_tlpNudPatentsPerYr, 0, 2)
        Me.mem_tlpPatYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mem_tlpPatYear.Location = New System.Drawing.Point(447, 3)
        Me.mem_tlpPatYear.Name = "mem_tlpPatYear"
        Me.mem_tlpPatYear.RowCount = 3
        Me.mem_tlpPatYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.mem_tlpPatYear.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mem_tlpPatYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.mem_tlpPatYear.Size = New System.Drawing.Size(216, 164)
        Me.mem_tlpPatYear.TabIndex = 6
        '
        'mem_lblPatYear
        '
        Me.mem_lblPatYear.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.mem_lblPatYear.AutoSize = True
        Me.mem_lblPatYear.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.mem_lblPatYear.LngId = CType(2660, Long)
        Me.mem_lblPatYear.Location = New System.Drawing.Point(57, 0)
        Me.mem_lblPatYear.Name = "mem_lblPatYear"
        Me.mem_lblPatYear.Size = New System.Drawing.Size(101, 13)
        Me.mem_lblPatYear.TabIndex = 24
        Me.mem_lblPatYear.Text = "Patente pro Jahr"
        '
        'mem_imgPatYear
        '
        Me.mem_imgPatYear.BackColor = System.Drawing.Color.WhiteSmoke
        Me.mem_imgPatYear.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mem_imgPatYear.Cursor = System.Windows.Forms.Cursors.Hand
        Me.mem_imgPatYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mem_imgPatYear.Image = Global.DownloadArea.My.Resources.Resources.PatPerYear
        Me.mem_imgPatYear.Location = New System.Drawing.Point(3, 16)
        Me.mem_imgPatYear.Name = "mem_imgPatYear"
        Me.mem_imgPatYear.Size = New System.Drawing.Size(210, 110)
        Me.mem_imgPatYear.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.mem_imgPatYear.TabIndex = 24
        Me.mem_imgPatYear.TabStop = False
        '
        'mem_tlpNudPatentsPerYr
        '
        Me.mem_tlpNudPatentsPerYr.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.mem_tlpNudPatentsPerYr.AutoSize = True
        Me.mem_tlpNudPatentsPerYr.ColumnCount = 3
        Me.mem_tlpNudPatentsPerYr.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.mem_tlpNudPatentsPerYr.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.mem_tlpNudPatentsPerYr.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.mem_tlpNudPatentsPerYr.Controls.Add(Me.mem_nudToPatYear, 2, 0)
        Me.mem_tlpNudPatentsPerYr.Controls.Add(Me.mem_nudFromPatYear, 0, 0)
        Me.mem_tlpNudPatentsPerYr.Controls.Add(Me.mem_lblToPatPrYr, 1, 0)
        Me.mem_tlpNudPatentsPerYr.Location = New System.Drawing.Point(19, 132)
        Me.mem_tlpNudPatentsPerYr.Name = "mem_tlpNudPatentsPerYr"
        Me.mem_tlpNudPatentsPerYr.RowCount = 1
        Me.mem_tlpNudPatentsPerYr.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.mem_tlpNudPatentsPerYr.Size = New System.Drawing.Size(177, 29)
        Me.mem_tlpNudPatentsPerYr.TabIndex = 24
        '
        'mem_nudToPatYear
        '
        Me.mem_nudToPatYear.Location = New System.Drawing.Point(112, 3)
        Me.mem_nudToPatYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.mem_nudToPatYear.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.mem_nudToPatYear.Name = "mem_nudToPatYear"
        Me.mem_nudToPatYear.Size = New System.Drawing.Size(62, 21)
        Me.mem_nudToPatYear.TabIndex = 16
        Me.mem_nudToPatYear.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'mem_nudFromPatYear
        '
        Me.mem_nudFromPatYear.Location = New System.Drawing.Point(3, 3)
        Me.mem_nudFromPatYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.mem_nudFromPatYear.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.mem_nudFromPatYear.Name = "mem_nudFromPatYear"
        Me.mem_nudFromPatYear.Size = New System.Drawing.Size(62, 21)
        Me.mem_nudFromPatYear.TabIndex = 15
        Me.mem_nudFromPatYear.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'mem_lblToPatPrYr
        '
        Me.mem_lblToPatPrYr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mem_lblToPatPrYr.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.mem_lblToPatPrYr.LngId = CType(245, Long)
        Me.mem_lblToPatPrYr.Location = New System.Drawing.Point(71, 0)
        Me.mem_lblToPatPrYr.Name = "mem_lblToPatPrYr"
        Me.mem_lblToPatPrYr.Size = New System.Drawing.Size(35, 29)
        Me.mem_lblToPatPrYr.TabIndex = 13
        Me.mem_lblToPatPrYr.Text = "bis"
        Me.mem_lblToPatPrYr.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'mem_tlpAppYear
        '
        Me.mem_tlpAppYear.ColumnCount = 1
        Me.mem_tlpAppYear.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mem_tlpAppYear.Controls.Add(Me.mem_lblAppYear, 0, 0)
        Me.mem_tlpAppYear.Controls.Add(Me.mem_imgAppYear, 0, 2)
        Me.mem_tlpAppYear.Controls.Add(Me.mem_tlpNudAppPerYear, 0, 3)
        Me.mem_tlpAppYear.Controls.Add(Me.mem_comboApplicantsPerYear, 0, 1)
        Me.mem_tlpAppYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mem_tlpAppYear.Location = New System.Drawing.Point(669, 3)
        Me.mem_tlpAppYear.Name = "mem_tlpAppYear"
        Me.mem_tlpAppYear.RowCount = 4
        Me.mem_tlpAppYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.mem_tlpAppYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.mem_tlpAppYear.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mem_tlpAppYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.mem_tlpAppYear.Size = New System.Drawing.Size(218, 164)
        Me.mem_tlpAppYear.TabIndex = 7
        '
        'mem_lblAppYear
        '
        Me.mem_lblAppYear.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.mem_lblAppYear.AutoSize = True
        Me.mem_lblAppYear.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.mem_lblAppYear.LngId = CType(2785, Long)
        Me.mem_lblAppYear.Location = New System.Drawing.Point(21, 0)
        Me.mem_lblAppYear.Name = "mem_lblAppYear"
        Me.mem_lblAppYear.Size = New System.Drawing.Size(176, 13)
        Me.mem_lblAppYear.TabIndex = 24
        Me.mem_lblAppYear.Text = "Anmelder pro Patent pro Jahr"
        '
        'mem_imgAppYear
        '
        Me.mem_imgAppYear.BackColor = System.Drawing.Color.WhiteSmoke
        Me.mem_imgAppYear.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mem_imgAppYear.Cursor = System.Windows.Forms.Cursors.Hand
        Me.mem_imgAppYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mem_imgAppYear.Image = Global.DownloadArea.My.Resources.Resources.ApplicantPerYear
        Me.mem_imgAppYear.Location = New System.Drawing.Point(3, 43)
        Me.mem_imgAppYear.Name = "mem_imgAppYear"
        Me.mem_imgAppYear.Size = New System.Drawing.Size(212, 83)
        Me.mem_imgAppYear.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.mem_imgAppYear.TabIndex = 24
        Me.mem_imgAppYear.TabStop = False
        '
        'mem_tlpNudAppPerYear
        '
        Me.mem_tlpNudAppPerYear.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.mem_tlpNudAppPerYear.AutoSize = True
        Me.mem_tlpNudAppPerYear.ColumnCount = 3
        Me.mem_tlpNudAppPerYear.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.mem_tlpNudAppPerYear.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.mem_tlpNudAppPerYear.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.mem_tlpNudAppPerYear.Controls.Add(Me.mem_nudToAppYear, 2, 0)
        Me.mem_tlpNudAppPerYear.Controls.Add(Me.mem_nudFromAppYear, 0, 0)
        Me.mem_tlpNudAppPerYear.Controls.Add(Me.mem_lblToApp, 1, 0)
        Me.mem_tlpNudAppPerYear.Location = New System.Drawing.Point(20, 132)
        Me.mem_tlpNudAppPerYear.Name = "mem_tlpNudAppPerYear"
        Me.mem_tlpNudAppPerYear.RowCount = 1
        Me.mem_tlpNudAppPerYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.mem_tlpNudAppPerYear.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.mem_tlpNudAppPerYear.Size = New System.Drawing.Size(177, 29)
        Me.mem_tlpNudAppPerYear.TabIndex = 24
        '
        'mem_nudToAppYear
        '
        Me.mem_nudToAppYear.Location = New System.Drawing.Point(112, 3)
        Me.mem_nudToAppYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.mem_nudToAppYear.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.mem_nudToAppYear.Name = "mem_nudToAppYear"
        Me.mem_nudToAppYear.Size = New System.Drawing.Size(62, 21)
        Me.mem_nudToAppYear.TabIndex = 16
        Me.mem_nudToAppYear.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'mem_nudFromAppYear
        '
        Me.mem_nudFromAppYear.Location = New System.Drawing.Point(3, 3)
        Me.mem_nudFromAppYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.mem_nudFromAppYear.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.mem_nudFromAppYear.Name = "mem_nudFromAppYear"
        Me.mem_nudFromAppYear.Size = New System.Drawing.Size(62, 21)
        Me.mem_nudFromAppYear.TabIndex = 15
        Me.mem_nudFromAppYear.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'mem_lblToApp
        '
        Me.mem_lblToApp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mem_lblToApp.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.mem_lblToApp.LngId = CType(245, Long)
        Me.mem_lblToApp.Location = New System.Drawing.Point(71, 0)
        Me.mem_lblToApp.Name = "mem_lblToApp"
        Me.mem_lblToApp.Size = New System.Drawing.Size(35, 29)
        Me.mem_lblToApp.TabIndex = 13
        Me.mem_lblToApp.Text = "bis"
        Me.mem_lblToApp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'mem_comboApplicantsPerYear
        '
        Me.mem_comboApplicantsPerYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mem_comboApplicantsPerYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.mem_comboApplicantsPerYear.FormattingEnabled = True
        Me.mem_comboApplicantsPerYear.Location = New System.Drawing.Point(3, 16)
        Me.mem_comboApplicantsPerYear.Name = "mem_comboApplicantsPerYear"
        Me.mem_comboApplicantsPerYear.Size = New System.Drawing.Size(212, 21)
        Me.mem_comboApplicantsPerYear.TabIndex = 25
        '
        'mem_tlpLegalStatus
        '
        Me.mem_tlpLegalStatus.ColumnCount = 1
        Me.mem_tlpLegalStatus.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mem_tlpLegalStatus.Controls.Add(Me.mem_lblRs, 0, 0)
        Me.mem_tlpLegalStatus.Controls.Add(Me.mem_imgTopRs, 0, 1)
        Me.mem_tlpLegalStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mem_tlpLegalStatus.Location = New System.Drawing.Point(3, 173)
        Me.mem_tlpLegalStatus.Name = "mem_tlpLegalStatus"
        Me.mem_tlpLegalStatus.RowCount = 3
        Me.mem_tlpLegalStatus.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.mem_tlpLegalStatus.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mem_tlpLegalStatus.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.mem_tlpLegalStatus.Size = New System.Drawing.Size(216, 164)
        Me.mem_tlpLegalStatus.TabIndex = 8
        '
        'mem_lblRs
        '
        Me.mem_lblRs.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.mem_lblRs.AutoSize = True
        Me.mem_lblRs.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.mem_lblRs.LngId = CType(2787, Long)
        Me.mem_lblRs.Location = New System.Drawing.Point(25, 0)
        Me.mem_lblRs.Name = "mem_lblRs"
        Me.mem_lblRs.Size = New System.Drawing.Size(165, 13)
        Me.mem_lblRs.TabIndex = 26
        Me.mem_lblRs.Text = "Rechtsstand (Patentbasiert)"
        Me.mem_lblRs.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'mem_imgTopRs
        '
        Me.mem_imgTopRs.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mem_imgTopRs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mem_imgTopRs.Image = Global.DownloadArea.My.Resources.Resources.RsPie
        Me.mem_imgTopRs.Location = New System.Drawing.Point(3, 16)
        Me.mem_imgTopRs.Name = "mem_imgTopRs"
        Me.mem_imgTopRs.Size = New System.Drawing.Size(210, 110)
        Me.mem_imgTopRs.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.mem_imgTopRs.TabIndex = 1
        Me.mem_imgTopRs.TabStop = False
        '
        'mem_tlpTopClassYear
        '
        Me.mem_tlpTopClassYear.ColumnCount = 1
        Me.mem_tlpTopClassYear.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mem_tlpTopClassYear.Controls.Add(Me.mem_lblTopClassYear, 0, 0)
        Me.mem_tlpTopClassYear.Controls.Add(Me.mem_imgTopClassYear, 0, 2)
        Me.mem_tlpTopClassYear.Controls.Add(Me.mem_tlpNudTopClass, 0, 3)
        Me.mem_tlpTopClassYear.Controls.Add(Me.mem_comboTopClassYear, 0, 1)
        Me.mem_tlpTopClassYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mem_tlpTopClassYear.Location = New System.Drawing.Point(225, 173)
        Me.mem_tlpTopClassYear.Name = "mem_tlpTopClassYear"
        Me.mem_tlpTopClassYear.RowCount = 4
        Me.mem_tlpTopClassYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.mem_tlpTopClassYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.mem_tlpTopClassYear.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mem_tlpTopClassYear.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.mem_tlpTopClassYear.Size = New System.Drawing.Size(216, 164)
        Me.mem_tlpTopClassYear.TabIndex = 9
        '
        'mem_lblTopClassYear
        '
        Me.mem_lblTopClassYear.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.mem_lblTopClassYear.AutoSize = True
        Me.mem_lblTopClassYear.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.mem_lblTopClassYear.LngId = CType(2802, Long)
        Me.mem_lblTopClassYear.Location = New System.Drawing.Point(38, 0)
        Me.mem_lblTopClassYear.Name = "mem_lblTopClassYear"
        Me.mem_lblTopClassYear.Size = New System.Drawing.Size(140, 13)
        Me.mem_lblTopClassYear.TabIndex = 24
        Me.mem_lblTopClassYear.Text = "Klassifizierung pro Jahr"
        '
        'mem_imgTopClassYear
        '
        Me.mem_imgTopClassYear.BackColor = System.Drawing.Color.WhiteSmoke
        Me.mem_imgTopClassYear.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mem_imgTopClassYear.Cursor = System.Windows.Forms.Cursors.Hand
        Me.mem_imgTopClassYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mem_imgTopClassYear.Image = Global.DownloadArea.My.Resources.Resources.CcPerYear
        Me.mem_imgTopClassYear.Location = New System.Drawing.Point(3, 43)
        Me.mem_imgTopClassYear.Name = "mem_imgTopClassYear"
        Me.mem_imgTopClassYear.Size = New System.Drawing.Size(210, 83)
        Me.mem_imgTopClassYear.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.mem_imgTopClassYear.TabIndex = 24
        Me.mem_imgTopClassYear.TabStop = False
        '
        'mem_tlpNudTopClass
        '
        Me.mem_tlpNudTopClass.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.mem_tlpNudTopClass.AutoSize = True
        Me.mem_tlpNudTopClass.ColumnCount = 3
        Me.mem_tlpNudTopClass.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.mem_tlpNudTopClass.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.mem_tlpNudTopClass.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.mem_tlpNudTopClass.Controls.Add(Me.mem_nudToTopClassYear, 2, 0)
        Me.mem_tlpNudTopClass.Controls.Add(Me.mem_nudFromTopClassYear, 0, 0)
        Me.mem_tlpNudTopClass.Controls.Add(Me.mem_lblTopClassTo, 1, 0)
        Me.mem_tlpNudTopClass.Location = New System.Drawing.Point(19, 132)
        Me.mem_tlpNudTopClass.Name = "mem_tlpNudTopClass"
        Me.mem_tlpNudTopClass.RowCount = 1
        Me.mem_tlpNudTopClass.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.mem_tlpNudTopClass.Size = New System.Drawing.Size(177, 29)
        Me.mem_tlpNudTopClass.TabIndex = 24
        '
        'mem_nudToTopClassYear
        '
        Me.mem_nudToTopClassYear.Location = New System.Drawing.Point(112, 3)
        Me.mem_nudToTopClassYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.mem_nudToTopClassYear.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.mem_nudToTopClassYear.Name = "mem_nudToTopClassYear"
        Me.mem_nudToTopClassYear.Size = New System.Drawing.Size(62, 21)
        Me.mem_nudToTopClassYear.TabIndex = 16
        Me.mem_nudToTopClassYear.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'mem_nudFromTopClassYear
        '
        Me.mem_nudFromTopClassYear.Location = New System.Drawing.Point(3, 3)
        Me.mem_nudFromTopClassYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.mem_nudFromTopClassYear.Minimum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.mem_nudFromTopClassYear.Name = "mem_nudFromTopClassYear"
        Me.mem_nudFromTopClassYear.Size = New System.Drawing.Size(62, 21)
        Me.mem_nudFromTopClassYear.TabIndex = 15
        Me.mem_nudFromTopClassYear.Value = New Decimal(New Integer() {1900, 0, 0, 0})
        '
        'mem_lblTopClassTo
        '
        Me.mem_lblTopClassTo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mem_lblTopClassTo.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.mem_lblTopClassTo.LngId = CType(245, Long)
        Me.mem_lblTopClassTo.Location = New System.Drawing.Point(71, 0)
        Me.mem_lblTopClassTo.Name = "mem_lblTopClassTo"
        Me.mem_lblTopClassTo.Size = New System.Drawing.Size(35, 29)
        Me.mem_lblTopClassTo.TabIndex = 13
        Me.mem_lblTopClassTo.Text = "bis"
        Me.mem_lblTopClassTo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'mem_comboTopClassYear
        '
        Me.mem_comboTopClassYear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mem_comboTopClassYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.mem_comboTopClassYear.FormattingEnabled = True
        Me.mem_comboTopClassYear.Location = New System.Drawing.Point(3, 16)
        Me.mem_comboTopClassYear.Name = "mem_comboTopClassYear"
        Me.mem_comboTopClassYear.Size = New System.Drawing.Size(210, 21)
        Me.mem_comboTopClassYear.TabIndex = 25
        '
        'mem_tlpTopClass
        '
        Me.mem_tlpTopClass.ColumnCount = 1
        Me.mem_tlpTopClass.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mem_tlpTopClass.Controls.Add(Me.mem_lblTopClass, 0, 0)
        Me.mem_tlpTopClass.Controls.Add(Me.mem_comboTopClass, 0, 1)
        Me.mem_tlpTopClass.Controls.Add(Me.mem_imgTopClass, 0, 2)
        Me.mem_tlpTopClass.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mem_tlpTopClass.Location = New System.Drawing.Point(447, 173)
        Me.mem_tlpTopClass.Name = "mem_tlpTopClass"
        Me.mem_tlpTopClass.RowCount = 4
        Me.mem_tlpTopClass.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.mem_tlpTopClass.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.mem_tlpTopClass.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mem_tlpTopClass.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.mem_tlpTopClass.Size = New System.Drawing.Size(216, 164)
        Me.mem_tlpTopClass.TabIndex = 10
        '
        'mem_lblTopClass
        '
        Me.mem_lblTopClass.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.mem_lblTopClass.AutoSize = True
        Me.mem_lblTopClass.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.mem_lblTopClass.LngId = CType(2392, Long)
        Me.mem_lblTopClass.Location = New System.Drawing.Point(63, 0)
        Me.mem_lblTopClass.Name = "mem_lblTopClass"
        Me.mem_lblTopClass.Size = New System.Drawing.Size(89, 13)
        Me.mem_lblTopClass.TabIndex = 25
        Me.mem_lblTopClass.Text = "Klassifizierung"
        '
        'mem_comboTopClass
        '
        Me.mem_comboTopClass.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mem_comboTopClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.mem_comboTopClass.FormattingEnabled = True
        Me.mem_comboTopClass.Location = New System.Drawing.Point(3, 16)
        Me.mem_comboTopClass.Name = "mem_comboTopClass"
        Me.mem_comboTopClass.Size = New System.Drawing.Size(210, 21)
        Me.mem_comboTopClass.TabIndex = 26
        '
        'mem_imgTopClass
        '
        Me.mem_imgTopClass.BackColor = System.Drawing.Color.WhiteSmoke
        Me.mem_imgTopClass.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mem_imgTopClass.Cursor = System.Windows.Forms.Cursors.Hand
        Me.mem_imgTopClass.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mem_imgTopClass.Image = Global.DownloadArea.My.Resources.Resources.PatPerYear
        Me.mem_imgTopClass.Location = New System.Drawing.Point(3, 43)
        Me.mem_imgTopClass.Name = "mem_imgTopClass"
        Me.mem_imgTopClass.Size = New System.Drawing.Size(210, 83)
        Me.mem_imgTopClass.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.mem_imgTopClass.TabIndex = 27
        Me.mem_imgTopClass.TabStop = False
        '
        'tlpMain
        '
        Me.tlpMain.BackColor = System.Drawing.SystemColors.Control
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.Controls.Add(Me.panlSeperatorLineTop, 0, 1)
        Me.tlpMain.Controls.Add(Me.tlpTopOptions, 0, 0)
        Me.tlpMain.Controls.Add(Me.cmdCancel, 0, 4)
        Me.tlpMain.Controls.Add(Me.tabCtrl, 0, 2)
        Me.tlpMain.Controls.Add(Me.panlSeperatorLineBottom, 0, 3)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 5
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpMain.Size = New System.Drawing.Size(910, 660)
        Me.tlpMain.TabIndex = 26
        '
        'panlSeperatorLineTop
        '
        Me.panlSeperatorLineTop.BackColor = System.Drawing.Color.DimGray
        Me.panlSeperatorLineTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panlSeperatorLineTop.Location = New System.Drawing.Point(3, 67)
        Me.panlSeperatorLineTop.Name = "panlSeperatorLineTop"
        Me.panlSeperatorLineTop.Size = New System.Drawing.Size(904, 2)
        Me.panlSeperatorLineTop.TabIndex = 31
        '
        'cmdCancel
        '
        Me.cmdCancel.AllowDrag = False
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.BackColor = System.Drawing.Color.White
        Me.cmdCancel.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.cmdCancel.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.System
        Me.cmdCancel.ButtonText = ""
        Me.cmdCancel.Checked = False
        Me.cmdCancel.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.PatBlue
        Me.cmdCancel.DrawEdge = True
        Me.cmdCancel.FixedBackColor = System.Drawing.Color.White
        Me.cmdCancel.FixedMStat = IxsaLix.Controls.Constants.MouseState.None
        Me.cmdCancel.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.cmdCancel.GlowEnabled = False
        Me.cmdCancel.Image = Global.DownloadArea.My.Resources.Resources.door_open_in
        Me.cmdCancel.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.MiddleRight
        Me.cmdCancel.LngId = CType(1999, Long)
        Me.cmdCancel.Location = New System.Drawing.Point(788, 633)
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
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'FormAnalyse
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(910, 660)
        Me.Controls.Add(Me.tlpMain)
        Me.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormAnalyse"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.fam_tlpFamSegYear.ResumeLayout(False)
        Me.fam_tlpFamSegYear.PerformLayout()
        CType(Me.fam_imgFamSegYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fam_tlpNudFamsPerSegPerYr.ResumeLayout(False)
        CType(Me.fam_nudFromFamSegYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fam_nudToFamSegYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fam_tlpCntrYear.ResumeLayout(False)
        Me.fam_tlpCntrYear.PerformLayout()
        CType(Me.fam_imgCntrYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fam_tlpNudCtrPerYr.ResumeLayout(False)
        CType(Me.fam_nudToCntrYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fam_nudFromCntrYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fam_tlpFamSegPie.ResumeLayout(False)
        Me.fam_tlpFamSegPie.PerformLayout()
        CType(Me.fam_imgFamSegPie, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fam_tlpMain.ResumeLayout(False)
        Me.fam_tlpLegalStatus.ResumeLayout(False)
        Me.fam_tlpLegalStatus.PerformLayout()
        CType(Me.fam_imgTopRs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fam_tlpTopEv.ResumeLayout(False)
        Me.fam_tlpTopEv.PerformLayout()
        CType(Me.fam_imgTopEv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fam_tlpPatYear.ResumeLayout(False)
        Me.fam_tlpPatYear.PerformLayout()
        CType(Me.fam_imgPatYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fam_tlpNudPatentsPerYr.ResumeLayout(False)
        CType(Me.fam_nudToPatYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fam_nudFromPatYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fam_tlpFamSeg.ResumeLayout(False)
        Me.fam_tlpFamSeg.PerformLayout()
        CType(Me.fam_imgFamSeg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fam_tlpCntrPie.ResumeLayout(False)
        Me.fam_tlpCntrPie.PerformLayout()
        CType(Me.fam_imgCntrCake, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fam_tlpAppYear.ResumeLayout(False)
        Me.fam_tlpAppYear.PerformLayout()
        CType(Me.fam_imgAppYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fam_tlpNudAppPerYear.ResumeLayout(False)
        CType(Me.fam_nudToAppYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fam_nudFromAppYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fam_tlpTopEvYr.ResumeLayout(False)
        Me.fam_tlpTopEvYr.PerformLayout()
        Me.fam_tlpNudEvPerYr.ResumeLayout(False)
        CType(Me.fam_nudToEvYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fam_nudFromEvYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fam_imgTopEvPerYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fam_tlpTopClassYear.ResumeLayout(False)
        Me.fam_tlpTopClassYear.PerformLayout()
        CType(Me.fam_imgTopClassYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fam_tlpNudTopClass.ResumeLayout(False)
        CType(Me.fam_nudToTopClassYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fam_nudFromTopClassYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fam_tlpTopClass.ResumeLayout(False)
        Me.fam_tlpTopClass.PerformLayout()
        CType(Me.fam_imgTopClass, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpTopOptions.ResumeLayout(False)
        Me.tlpTopOptions.PerformLayout()
        CType(Me.btnHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabCtrl.ResumeLayout(False)
        Me.tabPgFam.ResumeLayout(False)
        Me.tabPgMem.ResumeLayout(False)
        Me.mem_tlpMain.ResumeLayout(False)
        Me.mem_tlpCntrYear.ResumeLayout(False)
        Me.mem_tlpCntrYear.PerformLayout()
        Me.mem_tlpNudCtrPerYr.ResumeLayout(False)
        CType(Me.mem_nudToCntrYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mem_nudFromCntrYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mem_imgCntrYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mem_tlpCntrPie.ResumeLayout(False)
        Me.mem_tlpCntrPie.PerformLayout()
        CType(Me.mem_imgCntrCake, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mem_tlpPatYear.ResumeLayout(False)
        Me.mem_tlpPatYear.PerformLayout()
        CType(Me.mem_imgPatYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mem_tlpNudPatentsPerYr.ResumeLayout(False)
        CType(Me.mem_nudToPatYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mem_nudFromPatYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mem_tlpAppYear.ResumeLayout(False)
        Me.mem_tlpAppYear.PerformLayout()
        CType(Me.mem_imgAppYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mem_tlpNudAppPerYear.ResumeLayout(False)
        CType(Me.mem_nudToAppYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mem_nudFromAppYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mem_tlpLegalStatus.ResumeLayout(False)
        Me.mem_tlpLegalStatus.PerformLayout()
        CType(Me.mem_imgTopRs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mem_tlpTopClassYear.ResumeLayout(False)
        Me.mem_tlpTopClassYear.PerformLayout()
        CType(Me.mem_imgTopClassYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mem_tlpNudTopClass.ResumeLayout(False)
        CType(Me.mem_nudToTopClassYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mem_nudFromTopClassYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mem_tlpTopClass.ResumeLayout(False)
        Me.mem_tlpTopClass.PerformLayout()
        CType(Me.mem_imgTopClass, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpMain.ResumeLayout(False)
        CType(Me.cmdCancel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
