<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormChangePw
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormChangePw))
        Me.lblOldPw = New LngSelect.LocalisedControls.Label()
        Me.lblNewPw = New LngSelect.LocalisedControls.Label()
        Me.lblConfirmPw = New LngSelect.LocalisedControls.Label()
        Me.txtPwConfirm = New System.Windows.Forms.MaskedTextBox()
        Me.txtNewPw = New System.Windows.Forms.MaskedTextBox()
        Me.txtOldPw = New System.Windows.Forms.MaskedTextBox()
        Me.btnCancel = New LngSelect.LocalisedControls.SipSimpleButton()
        Me.btnOk = New LngSelect.LocalisedControls.SipSimpleButton()
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnOk, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblOldPw
        '
        Me.lblOldPw.AutoSize = True
        Me.lblOldPw.Location = New System.Drawing.Point(24, 30)
        Me.lblOldPw.Name = "lblOldPw"
        Me.lblOldPw.Size = New System.Drawing.Size(28, 13)
        Me.lblOldPw.TabIndex = 3
        Me.lblOldPw.LngId = 126
        '
        'lblNewPw
        '
        Me.lblNewPw.AutoSize = True
        Me.lblNewPw.Location = New System.Drawing.Point(24, 71)
        Me.lblNewPw.Name = "lblNewPw"
        Me.lblNewPw.Size = New System.Drawing.Size(28, 13)
        Me.lblNewPw.TabIndex = 4
        Me.lblNewPw.LngId = 127
        '
        'lblConfirmPw
        '
        Me.lblConfirmPw.AutoSize = True
        Me.lblConfirmPw.Location = New System.Drawing.Point(24, 97)
        Me.lblConfirmPw.Name = "lblConfirmPw"
        Me.lblConfirmPw.Size = New System.Drawing.Size(28, 13)
        Me.lblConfirmPw.TabIndex = 5
        Me.lblConfirmPw.LngId = 128
        '
        'txtPwConfirm
        '
        Me.txtPwConfirm.Location = New System.Drawing.Point(170, 94)
        Me.txtPwConfirm.Name = "txtPwConfirm"
        Me.txtPwConfirm.Size = New System.Drawing.Size(159, 21)
        Me.txtPwConfirm.TabIndex = 3
        Me.txtPwConfirm.UseSystemPasswordChar = True
        '
        'txtNewPw
        '
        Me.txtNewPw.Location = New System.Drawing.Point(170, 68)
        Me.txtNewPw.Name = "txtNewPw"
        Me.txtNewPw.Size = New System.Drawing.Size(159, 21)
        Me.txtNewPw.TabIndex = 2
        Me.txtNewPw.UseSystemPasswordChar = True
        '
        'txtOldPw
        '
        Me.txtOldPw.Location = New System.Drawing.Point(170, 27)
        Me.txtOldPw.Name = "txtOldPw"
        Me.txtOldPw.Size = New System.Drawing.Size(159, 21)
        Me.txtOldPw.TabIndex = 1
        Me.txtOldPw.UseSystemPasswordChar = True
        '
        'btnCancel
        '
        Me.btnCancel.AllowDrag = False
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnCancel.ButtonStyle = CType(1024, IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle)
        Me.btnCancel.Checked = False
        Me.btnCancel.ColorStyle = CType(1, IxsaLix.Controls.Constants.Colors.ColorStyle)
        Me.btnCancel.DrawEdge = True
        Me.btnCancel.FixedBackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.FixedMStat = CType(0, IxsaLix.Controls.Constants.MouseState)
        Me.btnCancel.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.GlowEnabled = False
        Me.btnCancel.Image = Nothing
        Me.btnCancel.ImageAlign = CType(2, IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign)
        Me.btnCancel.Location = New System.Drawing.Point(337, 93)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.PaintBorder = True
        Me.btnCancel.ShowFocus = True
        Me.btnCancel.Size = New System.Drawing.Size(90, 21)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.LngId = 24
        Me.btnCancel.TextAlign = CType(2, IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign)
        Me.btnCancel.ToolTip = ""
        Me.btnCancel.UseFixedBackColor = False
        '
        'btnOk
        '
        Me.btnOk.AllowDrag = False
        Me.btnOk.BackColor = System.Drawing.SystemColors.Control
        Me.btnOk.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnOk.ButtonStyle = CType(1024, IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle)
        Me.btnOk.Checked = False
        Me.btnOk.ColorStyle = CType(1, IxsaLix.Controls.Constants.Colors.ColorStyle)
        Me.btnOk.DrawEdge = True
        Me.btnOk.FixedBackColor = System.Drawing.SystemColors.Control
        Me.btnOk.FixedMStat = CType(0, IxsaLix.Controls.Constants.MouseState)
        Me.btnOk.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOk.GlowEnabled = False
        Me.btnOk.Image = Nothing
        Me.btnOk.ImageAlign = CType(2, IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign)
        Me.btnOk.Location = New System.Drawing.Point(337, 67)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.PaintBorder = True
        Me.btnOk.ShowFocus = True
        Me.btnOk.Size = New System.Drawing.Size(90, 21)
        Me.btnOk.TabIndex = 9
        Me.btnOk.LngId = 122
        Me.btnOk.TextAlign = CType(2, IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign)
        Me.btnOk.ToolTip = ""
        Me.btnOk.UseFixedBackColor = False
        '
        'FormChangePw
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(469, 143)
        Me.Controls.Add(Me.txtOldPw)
        Me.Controls.Add(Me.txtNewPw)
        Me.Controls.Add(Me.txtPwConfirm)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.lblConfirmPw)
        Me.Controls.Add(Me.lblNewPw)
        Me.Controls.Add(Me.lblOldPw)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(485, 181)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(485, 181)
        Me.Name = "FormChangePw"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Change Password"
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnOk, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblOldPw As LngSelect.LocalisedControls.Label
    Friend WithEvents lblNewPw As LngSelect.LocalisedControls.Label
    Friend WithEvents lblConfirmPw As LngSelect.LocalisedControls.Label
    Friend WithEvents btnOk As LngSelect.LocalisedControls.SipSimpleButton
    Friend WithEvents btnCancel As LngSelect.LocalisedControls.SipSimpleButton
    Friend WithEvents txtPwConfirm As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtNewPw As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtOldPw As System.Windows.Forms.MaskedTextBox
End Class
