<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSearchTreeView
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
        Me.pnlTopBar = New System.Windows.Forms.Panel
        Me.btnCancel = New LngSelect.LocalisedControls.SipToolStripButtonControl
        Me.btnOptions = New LngSelect.LocalisedControls.SipToolStripDropDownButtonControl
        Me.optHalfTransparent = New LngSelect.LocalisedControls.ToolStripMenuItem
        Me.ctrlMainTree = New System.Windows.Forms.TreeView
        Me.pnlTopBar.SuspendLayout()
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTopBar
        '
        Me.pnlTopBar.BackColor = System.Drawing.SystemColors.Control
        Me.pnlTopBar.Controls.Add(Me.btnCancel)
        Me.pnlTopBar.Controls.Add(Me.btnOptions)
        Me.pnlTopBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopBar.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopBar.Name = "pnlTopBar"
        Me.pnlTopBar.Size = New System.Drawing.Size(513, 20)
        Me.pnlTopBar.TabIndex = 5
        Me.pnlTopBar.Text = "ToolStrip2"
        Me.pnlTopBar.Visible = False
        '
        'btnCancel
        '
        Me.btnCancel.AllowDrag = False
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnCancel.ButtonStyle = CType(1024, IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle)
        Me.btnCancel.ButtonText = "24"
        Me.btnCancel.Checked = False
        Me.btnCancel.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Tools
        Me.btnCancel.DrawEdge = True
        Me.btnCancel.Enabled = False
        Me.btnCancel.FixedBackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.FixedMStat = CType(0, IxsaLix.Controls.Constants.MouseState)
        Me.btnCancel.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.GlowEnabled = False
        Me.btnCancel.Image = Nothing
        Me.btnCancel.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.MiddleLeft
        Me.btnCancel.IsForToolStrip = True
        Me.btnCancel.Location = New System.Drawing.Point(426, 0)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.PaintBorder = True
        Me.btnCancel.ShowFocus = True
        Me.btnCancel.Size = New System.Drawing.Size(87, 20)
        Me.btnCancel.TabIndex = 14
        Me.btnCancel.LngId = 24
        Me.btnCancel.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.MiddleCenter
        Me.btnCancel.ToolTip = ""
        Me.btnCancel.UseFixedBackColor = False
        '
        'btnOptions
        '
        Me.btnOptions.AllowDrag = False
        Me.btnOptions.BackColor = System.Drawing.Color.Transparent
        Me.btnOptions.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnOptions.BackGroundStyle = IxsaLix.Controls.SipToolStripDropDownButtonControl.SipToolButtonBGStyle.Light
        Me.btnOptions.ButtonStyle = CType(1024, IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle)
        Me.btnOptions.ButtonText = "8"
        Me.btnOptions.Checked = False
        Me.btnOptions.CheckStyle = IxsaLix.Controls.SipContextMenu.CheckType.ByImage
        Me.btnOptions.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Tools
        Me.btnOptions.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnOptions.DrawEdge = True
        Me.btnOptions.DropDownStyle = IxsaLix.Controls.SipDropDownButton.SipDropDownButtonStyle.JustArrow
        Me.btnOptions.FixedBackColor = System.Drawing.Color.Transparent
        Me.btnOptions.FixedMStat = CType(0, IxsaLix.Controls.Constants.MouseState)
        Me.btnOptions.FixedText = True
        Me.btnOptions.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOptions.GlowEnabled = False
        Me.btnOptions.Image = Nothing
        Me.btnOptions.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.MiddleLeft
        Me.btnOptions.IsForToolStrip = True
        Me.btnOptions.Location = New System.Drawing.Point(0, 0)
        Me.btnOptions.Margin = New System.Windows.Forms.Padding(0)
        Me.btnOptions.MinimumSize = New System.Drawing.Size(23, 20)
        Me.btnOptions.Name = "btnOptions"
        Me.btnOptions.PaintBorder = True
        Me.btnOptions.SelectedItem = "8"
        Me.btnOptions.SelectedKey = ""
        Me.btnOptions.ShowArrow = True
        Me.btnOptions.ShowCheck = True
        Me.btnOptions.ShowFocus = True
        Me.btnOptions.ShowImage = False
        Me.btnOptions.Size = New System.Drawing.Size(90, 20)
        Me.btnOptions.TabIndex = 13
        Me.btnOptions.LngId = 8
        Me.btnOptions.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.MiddleCenter
        Me.btnOptions.ToolTip = ""
        Me.btnOptions.UseFixedBackColor = False
        '
        'optHalfTransparent
        '
        Me.optHalfTransparent.Name = "optHalfTransparent"
        Me.optHalfTransparent.Size = New System.Drawing.Size(214, 22)
        Me.optHalfTransparent.LngId = 2324
        '
        'ctrlMainTree
        '
        Me.ctrlMainTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctrlMainTree.Location = New System.Drawing.Point(0, 20)
        Me.ctrlMainTree.Name = "ctrlMainTree"
        Me.ctrlMainTree.ShowNodeToolTips = True
        Me.ctrlMainTree.Size = New System.Drawing.Size(513, 359)
        Me.ctrlMainTree.TabIndex = 6
        '
        'FormSearchTreeView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(513, 379)
        Me.Controls.Add(Me.ctrlMainTree)
        Me.Controls.Add(Me.pnlTopBar)
        Me.DoNotUnloadOnClose = True
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "FormSearchTreeView"
        Me.Text = "Search Tree"
        Me.pnlTopBar.ResumeLayout(False)
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTopBar As System.Windows.Forms.Panel
    Friend WithEvents btnOptions As LngSelect.LocalisedControls.SipToolStripDropDownButtonControl
    Friend WithEvents optHalfTransparent As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents ctrlMainTree As System.Windows.Forms.TreeView
    Friend WithEvents btnCancel As LngSelect.LocalisedControls.SipToolStripButtonControl

End Class
