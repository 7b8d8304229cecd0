<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSearchCitation
    Inherits IxsaLix.Forms.SipSimpleForm

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnCancel = New LngSelect.LocalisedControls.SipSimpleButton()
        Me.btnOK = New LngSelect.LocalisedControls.SipSimpleButton()
        Me.chkArticcle115 = New LngSelect.LocalisedControls.CheckBox()
        Me.chkRevealByOpp = New LngSelect.LocalisedControls.CheckBox()
        Me.chkRevealByExam = New LngSelect.LocalisedControls.CheckBox()
        Me.chkCitedByApp = New LngSelect.LocalisedControls.CheckBox()
        Me.chkSrchRpt = New LngSelect.LocalisedControls.CheckBox()
        Me.cmbLvl2 = New IxsaLix.Controls.SipDropDownButton()
        Me.lblLvl2 = New LngSelect.LocalisedControls.Label()
        Me.lblLvl1 = New LngSelect.LocalisedControls.Label()
        Me.cmbLvl1 = New IxsaLix.Controls.SipDropDownButton()
        Me.chkPatFam = New LngSelect.LocalisedControls.CheckBox()
        Me.chkCitedBy = New LngSelect.LocalisedControls.CheckBox()
        Me.chkCited = New LngSelect.LocalisedControls.CheckBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btnSelection = New IxsaLix.Controls.SipDropDownButton()
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnOK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbLvl2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbLvl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSelection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.AllowDrag = False
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnCancel.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnCancel.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.DrawAlways
        Me.btnCancel.ButtonText = "24"
        Me.btnCancel.Checked = False
        Me.btnCancel.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Custom
        Me.btnCancel.DrawEdge = True
        Me.btnCancel.FixedBackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnCancel.FixedMStat = IxsaLix.Controls.Constants.MouseState.None
        Me.btnCancel.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.GlowEnabled = False
        Me.btnCancel.Image = Nothing
        Me.btnCancel.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Center
        Me.btnCancel.Location = New System.Drawing.Point(206, 294)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.PaintBorder = True
        Me.btnCancel.ShowFocus = True
        Me.btnCancel.Size = New System.Drawing.Size(101, 23)
        Me.btnCancel.TabIndex = 31
        Me.btnCancel.LngId = 24
        Me.btnCancel.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Center
        Me.btnCancel.ToolTip = ""
        Me.btnCancel.UseFixedBackColor = False
        '
        'btnOK
        '
        Me.btnOK.AllowDrag = False
        Me.btnOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnOK.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnOK.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.DrawAlways
        Me.btnOK.ButtonText = "OK"
        Me.btnOK.Checked = False
        Me.btnOK.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Custom
        Me.btnOK.DrawEdge = True
        Me.btnOK.FixedBackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnOK.FixedMStat = IxsaLix.Controls.Constants.MouseState.None
        Me.btnOK.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.GlowEnabled = False
        Me.btnOK.Image = Nothing
        Me.btnOK.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Center
        Me.btnOK.Location = New System.Drawing.Point(70, 294)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PaintBorder = True
        Me.btnOK.ShowFocus = True
        Me.btnOK.Size = New System.Drawing.Size(98, 23)
        Me.btnOK.TabIndex = 30
        Me.btnOK.Text = "OK"
        Me.btnOK.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Center
        Me.btnOK.ToolTip = ""
        Me.btnOK.UseFixedBackColor = False
        '
        'chkArticcle115
        '
        Me.chkArticcle115.AutoSize = True
        Me.chkArticcle115.Checked = True
        Me.chkArticcle115.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkArticcle115.Location = New System.Drawing.Point(379, 220)
        Me.chkArticcle115.Name = "chkArticcle115"
        Me.chkArticcle115.Size = New System.Drawing.Size(47, 17)
        Me.chkArticcle115.TabIndex = 29
        Me.chkArticcle115.LngId = 983
        Me.chkArticcle115.UseVisualStyleBackColor = True
        '
        'chkRevealByOpp
        '
        Me.chkRevealByOpp.AutoSize = True
        Me.chkRevealByOpp.Checked = True
        Me.chkRevealByOpp.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRevealByOpp.Location = New System.Drawing.Point(379, 174)
        Me.chkRevealByOpp.Name = "chkRevealByOpp"
        Me.chkRevealByOpp.Size = New System.Drawing.Size(47, 17)
        Me.chkRevealByOpp.TabIndex = 28
        Me.chkRevealByOpp.LngId = 982
        Me.chkRevealByOpp.UseVisualStyleBackColor = True
        '
        'chkRevealByExam
        '
        Me.chkRevealByExam.AutoSize = True
        Me.chkRevealByExam.Checked = True
        Me.chkRevealByExam.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRevealByExam.Location = New System.Drawing.Point(379, 124)
        Me.chkRevealByExam.Name = "chkRevealByExam"
        Me.chkRevealByExam.Size = New System.Drawing.Size(47, 17)
        Me.chkRevealByExam.TabIndex = 27
        Me.chkRevealByExam.LngId = 981
        Me.chkRevealByExam.UseVisualStyleBackColor = True
        '
        'chkCitedByApp
        '
        Me.chkCitedByApp.AutoSize = True
        Me.chkCitedByApp.Checked = True
        Me.chkCitedByApp.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCitedByApp.Location = New System.Drawing.Point(379, 80)
        Me.chkCitedByApp.Name = "chkCitedByApp"
        Me.chkCitedByApp.Size = New System.Drawing.Size(47, 17)
        Me.chkCitedByApp.TabIndex = 26
        Me.chkCitedByApp.LngId = 980
        Me.chkCitedByApp.UseVisualStyleBackColor = True
        '
        'chkSrchRpt
        '
        Me.chkSrchRpt.AutoSize = True
        Me.chkSrchRpt.Checked = True
        Me.chkSrchRpt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSrchRpt.Location = New System.Drawing.Point(379, 33)
        Me.chkSrchRpt.Name = "chkSrchRpt"
        Me.chkSrchRpt.Size = New System.Drawing.Size(47, 17)
        Me.chkSrchRpt.TabIndex = 25
        Me.chkSrchRpt.LngId = 979
        Me.chkSrchRpt.UseVisualStyleBackColor = True
        '
        'cmbLvl2
        '
        Me.cmbLvl2.AllowDrag = False
        Me.cmbLvl2.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.cmbLvl2.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.cmbLvl2.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.DrawAlways
        Me.cmbLvl2.ButtonText = ""
        Me.cmbLvl2.Checked = False
        Me.cmbLvl2.CheckStyle = IxsaLix.Controls.SipContextMenu.CheckType.Show
        Me.cmbLvl2.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Custom
        Me.cmbLvl2.DrawEdge = True
        Me.cmbLvl2.DropDownStyle = IxsaLix.Controls.SipDropDownButton.SipDropDownButtonStyle.ItemPrefDim
        Me.cmbLvl2.FixedBackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.cmbLvl2.FixedMStat = IxsaLix.Controls.Constants.MouseState.None
        Me.cmbLvl2.FixedText = False
        Me.cmbLvl2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbLvl2.GlowEnabled = False
        Me.cmbLvl2.Image = Nothing
        Me.cmbLvl2.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Center
        Me.cmbLvl2.Location = New System.Drawing.Point(294, 260)
        Me.cmbLvl2.MinimumSize = New System.Drawing.Size(23, 20)
        Me.cmbLvl2.Name = "cmbLvl2"
        Me.cmbLvl2.PaintBorder = True
        Me.cmbLvl2.SelectedItem = ""
        Me.cmbLvl2.SelectedKey = ""
        Me.cmbLvl2.ShowArrow = False
        Me.cmbLvl2.ShowCheck = False
        Me.cmbLvl2.ShowFocus = True
        Me.cmbLvl2.ShowImage = False
        Me.cmbLvl2.Size = New System.Drawing.Size(51, 21)
        Me.cmbLvl2.TabIndex = 24
        Me.cmbLvl2.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Center
        Me.cmbLvl2.ToolTip = ""
        Me.cmbLvl2.UseFixedBackColor = False
        '
        'lblLvl2
        '
        Me.lblLvl2.AutoSize = True
        Me.lblLvl2.Location = New System.Drawing.Point(290, 240)
        Me.lblLvl2.Name = "lblLvl2"
        Me.lblLvl2.Size = New System.Drawing.Size(42, 13)
        Me.lblLvl2.TabIndex = 23
        Me.lblLvl2.Text = "Level:"
        '
        'lblLvl1
        '
        Me.lblLvl1.AutoSize = True
        Me.lblLvl1.Location = New System.Drawing.Point(30, 240)
        Me.lblLvl1.Name = "lblLvl1"
        Me.lblLvl1.Size = New System.Drawing.Size(42, 13)
        Me.lblLvl1.TabIndex = 22
        Me.lblLvl1.Text = "Level:"
        '
        'cmbLvl1
        '
        Me.cmbLvl1.AllowDrag = False
        Me.cmbLvl1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.cmbLvl1.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.cmbLvl1.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.DrawAlways
        Me.cmbLvl1.ButtonText = ""
        Me.cmbLvl1.Checked = False
        Me.cmbLvl1.CheckStyle = IxsaLix.Controls.SipContextMenu.CheckType.Show
        Me.cmbLvl1.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Custom
        Me.cmbLvl1.DrawEdge = True
        Me.cmbLvl1.DropDownStyle = IxsaLix.Controls.SipDropDownButton.SipDropDownButtonStyle.ItemPrefDim
        Me.cmbLvl1.FixedBackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.cmbLvl1.FixedMStat = IxsaLix.Controls.Constants.MouseState.None
        Me.cmbLvl1.FixedText = False
        Me.cmbLvl1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbLvl1.GlowEnabled = False
        Me.cmbLvl1.Image = Nothing
        Me.cmbLvl1.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Center
        Me.cmbLvl1.Location = New System.Drawing.Point(34, 260)
        Me.cmbLvl1.MinimumSize = New System.Drawing.Size(23, 20)
        Me.cmbLvl1.Name = "cmbLvl1"
        Me.cmbLvl1.PaintBorder = True
        Me.cmbLvl1.SelectedItem = ""
        Me.cmbLvl1.SelectedKey = ""
        Me.cmbLvl1.ShowArrow = False
        Me.cmbLvl1.ShowCheck = False
        Me.cmbLvl1.ShowFocus = True
        Me.cmbLvl1.ShowImage = False
        Me.cmbLvl1.Size = New System.Drawing.Size(51, 21)
        Me.cmbLvl1.TabIndex = 21
        Me.cmbLvl1.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Center
        Me.cmbLvl1.ToolTip = ""
        Me.cmbLvl1.UseFixedBackColor = False
        '
        'chkPatFam
        '
        Me.chkPatFam.AutoSize = True
        Me.chkPatFam.Location = New System.Drawing.Point(103, 240)
        Me.chkPatFam.Name = "chkPatFam"
        Me.chkPatFam.Size = New System.Drawing.Size(47, 17)
        Me.chkPatFam.TabIndex = 19
        Me.chkPatFam.LngId = 159
        Me.chkPatFam.UseVisualStyleBackColor = True
        '
        'chkCitedBy
        '
        Me.chkCitedBy.AutoSize = True
        Me.chkCitedBy.Checked = True
        Me.chkCitedBy.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCitedBy.Location = New System.Drawing.Point(269, 12)
        Me.chkCitedBy.Name = "chkCitedBy"
        Me.chkCitedBy.Size = New System.Drawing.Size(54, 17)
        Me.chkCitedBy.TabIndex = 18
        Me.chkCitedBy.LngId = 2136
        Me.chkCitedBy.UseVisualStyleBackColor = True
        '
        'chkCited
        '
        Me.chkCited.AutoSize = True
        Me.chkCited.Checked = True
        Me.chkCited.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCited.Location = New System.Drawing.Point(34, 12)
        Me.chkCited.Name = "chkCited"
        Me.chkCited.Size = New System.Drawing.Size(47, 17)
        Me.chkCited.TabIndex = 17
        Me.chkCited.LngId = 976
        Me.chkCited.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.bg_citations1
        Me.PictureBox1.Location = New System.Drawing.Point(20, 33)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(338, 204)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 16
        Me.PictureBox1.TabStop = False
        '
        'btnSelection
        '
        Me.btnSelection.AllowDrag = False
        Me.btnSelection.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnSelection.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnSelection.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.DrawAlways
        Me.btnSelection.ButtonText = ""
        Me.btnSelection.Checked = False
        Me.btnSelection.CheckStyle = IxsaLix.Controls.SipContextMenu.CheckType.Show
        Me.btnSelection.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Custom
        Me.btnSelection.DrawEdge = True
        Me.btnSelection.DropDownStyle = IxsaLix.Controls.SipDropDownButton.SipDropDownButtonStyle.ItemPrefDim
        Me.btnSelection.FixedBackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnSelection.FixedMStat = IxsaLix.Controls.Constants.MouseState.None
        Me.btnSelection.FixedText = False
        Me.btnSelection.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelection.GlowEnabled = False
        Me.btnSelection.Image = Nothing
        Me.btnSelection.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Center
        Me.btnSelection.Location = New System.Drawing.Point(103, 260)
        Me.btnSelection.MinimumSize = New System.Drawing.Size(23, 20)
        Me.btnSelection.Name = "btnSelection"
        Me.btnSelection.PaintBorder = True
        Me.btnSelection.SelectedItem = ""
        Me.btnSelection.SelectedKey = ""
        Me.btnSelection.ShowArrow = False
        Me.btnSelection.ShowCheck = False
        Me.btnSelection.ShowFocus = True
        Me.btnSelection.ShowImage = False
        Me.btnSelection.Size = New System.Drawing.Size(171, 21)
        Me.btnSelection.TabIndex = 32
        Me.btnSelection.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Center
        Me.btnSelection.ToolTip = ""
        Me.btnSelection.UseFixedBackColor = False
        '
        'FormSearchCitation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(783, 329)
        Me.Controls.Add(Me.btnSelection)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.chkArticcle115)
        Me.Controls.Add(Me.chkRevealByOpp)
        Me.Controls.Add(Me.chkRevealByExam)
        Me.Controls.Add(Me.chkCitedByApp)
        Me.Controls.Add(Me.chkSrchRpt)
        Me.Controls.Add(Me.cmbLvl2)
        Me.Controls.Add(Me.lblLvl2)
        Me.Controls.Add(Me.lblLvl1)
        Me.Controls.Add(Me.cmbLvl1)
        Me.Controls.Add(Me.chkPatFam)
        Me.Controls.Add(Me.chkCitedBy)
        Me.Controls.Add(Me.chkCited)
        Me.Controls.Add(Me.PictureBox1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSearchCitation"
        Me.Text = "2134"
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnOK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbLvl2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbLvl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSelection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As LngSelect.LocalisedControls.SipSimpleButton
    Friend WithEvents btnOK As LngSelect.LocalisedControls.SipSimpleButton
    Friend WithEvents chkArticcle115 As LngSelect.LocalisedControls.CheckBox
    Friend WithEvents chkRevealByOpp As LngSelect.LocalisedControls.CheckBox
    Friend WithEvents chkRevealByExam As LngSelect.LocalisedControls.CheckBox
    Friend WithEvents chkCitedByApp As LngSelect.LocalisedControls.CheckBox
    Friend WithEvents chkSrchRpt As LngSelect.LocalisedControls.CheckBox
    Friend WithEvents cmbLvl2 As IxsaLix.Controls.SipDropDownButton
    Friend WithEvents lblLvl2 As LngSelect.LocalisedControls.Label
    Friend WithEvents lblLvl1 As LngSelect.LocalisedControls.Label
    Friend WithEvents cmbLvl1 As IxsaLix.Controls.SipDropDownButton
    Friend WithEvents chkPatFam As LngSelect.LocalisedControls.CheckBox
    Friend WithEvents chkCitedBy As LngSelect.LocalisedControls.CheckBox
    Friend WithEvents chkCited As LngSelect.LocalisedControls.CheckBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnSelection As IxsaLix.Controls.SipDropDownButton
End Class
