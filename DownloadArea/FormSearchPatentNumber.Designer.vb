<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSearchPatentNumber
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblPatNo = New LngSelect.LocalisedControls.Label()
        Me.txtPatNo = New System.Windows.Forms.TextBox()
        Me.chkFamily = New LngSelect.LocalisedControls.CheckBox()
        Me.btnOk = New LngSelect.LocalisedControls.SipSimpleButton()
        Me.btnCancel = New LngSelect.LocalisedControls.SipSimpleButton()
        Me.SuspendLayout()
        '
        'lblPatNo
        '
        Me.lblPatNo.AutoSize = True
        Me.lblPatNo.LngId = CType(2293, Long)
        Me.lblPatNo.Location = New System.Drawing.Point(12, 9)
        Me.lblPatNo.Name = "lblPatNo"
        Me.lblPatNo.TabIndex = 0
        '
        'txtPatNo
        '
        Me.txtPatNo.AcceptsReturn = True
        Me.txtPatNo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPatNo.Location = New System.Drawing.Point(12, 28)
        Me.txtPatNo.Multiline = True
        Me.txtPatNo.Name = "txtPatNo"
        Me.txtPatNo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtPatNo.Size = New System.Drawing.Size(316, 190)
        Me.txtPatNo.TabIndex = 1
        '
        'chkFamily
        '
        Me.chkFamily.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkFamily.AutoSize = True
        Me.chkFamily.LngId = CType(159, Long)
        Me.chkFamily.Location = New System.Drawing.Point(12, 226)
        Me.chkFamily.Name = "chkFamily"
        Me.chkFamily.TabIndex = 2
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.RoundedButton
        Me.btnOk.LngId = CType(305, Long)
        Me.btnOk.Location = New System.Drawing.Point(142, 252)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.ShowFocus = True
        Me.btnOk.Size = New System.Drawing.Size(90, 21)
        Me.btnOk.TabIndex = 3
        Me.btnOk.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Center
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.RoundedButton
        Me.btnCancel.LngId = CType(24, Long)
        Me.btnCancel.Location = New System.Drawing.Point(238, 252)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.ShowFocus = True
        Me.btnCancel.Size = New System.Drawing.Size(90, 21)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Center
        '
        'FormSearchPatentNumber
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(340, 285)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.chkFamily)
        Me.Controls.Add(Me.txtPatNo)
        Me.Controls.Add(Me.lblPatNo)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSearchPatentNumber"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "2404"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPatNo As LngSelect.LocalisedControls.Label
    Friend WithEvents txtPatNo As System.Windows.Forms.TextBox
    Friend WithEvents chkFamily As LngSelect.LocalisedControls.CheckBox
    Friend WithEvents btnOk As LngSelect.LocalisedControls.SipSimpleButton
    Friend WithEvents btnCancel As LngSelect.LocalisedControls.SipSimpleButton
End Class
