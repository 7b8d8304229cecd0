<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSortOrder
    Inherits System.Windows.Forms.Form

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
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSortOrder))
        Me.lstSortOrder = New IxsaLix.Controls.SipExtendedView()
        Me.btnDown = New LngSelect.LocalisedControls.SipSimpleButton()
        Me.btnUp = New LngSelect.LocalisedControls.SipSimpleButton()
        Me.btnOk = New LngSelect.LocalisedControls.SipSimpleButton()
        Me.btnCancel = New LngSelect.LocalisedControls.SipSimpleButton()
        Me.colIdx = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDirection = New IxsaLix.Controls.SipDropDownColumn()
        CType(Me.lstSortOrder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnUp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnOk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstSortOrder
        '
        Me.lstSortOrder.AllowUserToAddRows = False
        Me.lstSortOrder.AllowUserToDeleteRows = False
        Me.lstSortOrder.AllowUserToResizeRows = False
        Me.lstSortOrder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lstSortOrder.AutoResizeCols = True
        Me.lstSortOrder.BackgroundColor = System.Drawing.Color.White
        Me.lstSortOrder.BorderColor = System.Drawing.Color.Gray
        Me.lstSortOrder.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstSortOrder.ColorGradientSelection = True
        Me.lstSortOrder.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.lstSortOrder.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colIdx, Me.colName, Me.colDirection})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.lstSortOrder.DefaultCellStyle = DataGridViewCellStyle2
        Me.lstSortOrder.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.lstSortOrder.GridColor = System.Drawing.Color.White
        Me.lstSortOrder.Location = New System.Drawing.Point(12, 12)
        Me.lstSortOrder.Name = "lstSortOrder"
        Me.lstSortOrder.ResizeColumn = -1
        Me.lstSortOrder.RowHeadersVisible = False
        Me.lstSortOrder.RowHeight = 20
        Me.lstSortOrder.ScrollPosition = 0
        Me.lstSortOrder.SelectedKeys = CType(resources.GetObject("lstSortOrder.SelectedKeys"), System.Collections.ArrayList)
        Me.lstSortOrder.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.lstSortOrder.ShowSubText = False
        Me.lstSortOrder.Size = New System.Drawing.Size(390, 419)
        Me.lstSortOrder.SubTextEndColumn = 0
        Me.lstSortOrder.SubTextHeight = 0
        Me.lstSortOrder.SubTextMultiline = False
        Me.lstSortOrder.SubTextPositionY = 0
        Me.lstSortOrder.SubTextStartColumn = 0
        Me.lstSortOrder.TabIndex = 0
        Me.lstSortOrder.VariantRowMarking = False
        '
        'btnDown
        '
        Me.btnDown.AllowDrag = False
        Me.btnDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDown.BackColor = System.Drawing.SystemColors.Control
        Me.btnDown.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnDown.ButtonStyle = LngSelect.LocalisedControls.SipSimpleButton.SipSimpleButtonStyle.NoOval
        Me.btnDown.ButtonText = ""
        Me.btnDown.Checked = False
        Me.btnDown.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.AppSpecific
        Me.btnDown.DrawEdge = True
        Me.btnDown.FixedBackColor = System.Drawing.SystemColors.Control
        Me.btnDown.FixedMStat = IxsaLix.Controls.Constants.MouseState.NORMAL
        Me.btnDown.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.btnDown.GlowEnabled = False
        Me.btnDown.Image = My.Resources.Resources.ArrowDown
        Me.btnDown.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Center
        Me.btnDown.Location = New System.Drawing.Point(414, 40)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.PaintBorder = True
        Me.btnDown.ShowFocus = True
        Me.btnDown.Size = New System.Drawing.Size(20, 22)
        Me.btnDown.TabIndex = 2
        Me.btnDown.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Left
        Me.btnDown.ToolTip = ""
        Me.btnDown.UseFixedBackColor = False
        '
        'btnUp
        '
        Me.btnUp.AllowDrag = False
        Me.btnUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUp.BackColor = System.Drawing.SystemColors.Control
        Me.btnUp.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnUp.ButtonStyle = LngSelect.LocalisedControls.SipSimpleButton.SipSimpleButtonStyle.NoOval
        Me.btnUp.ButtonText = ""
        Me.btnUp.Checked = False
        Me.btnUp.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.AppSpecific
        Me.btnUp.DrawEdge = True
        Me.btnUp.FixedBackColor = System.Drawing.SystemColors.Control
        Me.btnUp.FixedMStat = IxsaLix.Controls.Constants.MouseState.NORMAL
        Me.btnUp.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.btnUp.GlowEnabled = False
        Me.btnUp.Image = My.Resources.Resources.ArrowUp
        Me.btnUp.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Center
        Me.btnUp.Location = New System.Drawing.Point(414, 12)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.PaintBorder = True
        Me.btnUp.ShowFocus = True
        Me.btnUp.Size = New System.Drawing.Size(20, 22)
        Me.btnUp.TabIndex = 1
        Me.btnUp.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Left
        Me.btnUp.ToolTip = ""
        Me.btnUp.UseFixedBackColor = False
        '
        'btnOk
        '
        Me.btnOk.AllowDrag = False
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.BackColor = System.Drawing.SystemColors.Control
        Me.btnOk.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnOk.ButtonStyle = LngSelect.LocalisedControls.SipSimpleButton.SipSimpleButtonStyle.NoOval
        Me.btnOk.ButtonText = "OK"
        Me.btnOk.Checked = False
        Me.btnOk.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.AppSpecific
        Me.btnOk.DrawEdge = True
        Me.btnOk.FixedBackColor = System.Drawing.SystemColors.Control
        Me.btnOk.FixedMStat = IxsaLix.Controls.Constants.MouseState.NORMAL
        Me.btnOk.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.btnOk.GlowEnabled = False
        Me.btnOk.Image = Nothing
        Me.btnOk.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Center
        Me.btnOk.Location = New System.Drawing.Point(323, 442)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.PaintBorder = True
        Me.btnOk.ShowFocus = True
        Me.btnOk.Size = New System.Drawing.Size(79, 22)
        Me.btnOk.TabIndex = 3
        Me.btnOk.Text = "OK"
        Me.btnOk.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Left
        Me.btnOk.ToolTip = ""
        Me.btnOk.UseFixedBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.AllowDrag = False
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnCancel.ButtonStyle = LngSelect.LocalisedControls.SipSimpleButton.SipSimpleButtonStyle.NoOval
        Me.btnCancel.ButtonText = "Cancel"
        Me.btnCancel.Checked = False
        Me.btnCancel.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.AppSpecific
        Me.btnCancel.DrawEdge = True
        Me.btnCancel.FixedBackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.FixedMStat = IxsaLix.Controls.Constants.MouseState.NORMAL
        Me.btnCancel.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.btnCancel.GlowEnabled = False
        Me.btnCancel.Image = Nothing
        Me.btnCancel.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.Center
        Me.btnCancel.Location = New System.Drawing.Point(229, 442)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.PaintBorder = True
        Me.btnCancel.ShowFocus = True
        Me.btnCancel.Size = New System.Drawing.Size(79, 22)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Left
        Me.btnCancel.ToolTip = ""
        Me.btnCancel.UseFixedBackColor = False
        '
        'colIdx
        '
        Me.colIdx.HeaderText = ""
        Me.colIdx.Name = "colIdx"
        Me.colIdx.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colIdx.Width = 30
        '
        'colName
        '
        Me.colName.HeaderText = "Sort Order"
        Me.colName.Name = "colName"
        Me.colName.Width = 200
        '
        'colDirection
        '
        Me.colDirection.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.colDirection.HeaderText = "Direction"
        Me.colDirection.Name = "colDirection"
        Me.colDirection.ReadOnlyForeColor = System.Drawing.Color.Gray
        Me.colDirection.Width = 120
        '
        'FormSortOrder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(446, 476)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnDown)
        Me.Controls.Add(Me.btnUp)
        Me.Controls.Add(Me.lstSortOrder)
        Me.Name = "FormSortOrder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Sort Order"
        CType(Me.lstSortOrder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnUp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnOk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstSortOrder As IxsaLix.Controls.SipExtendedView
    Friend WithEvents btnUp As LngSelect.LocalisedControls.SipSimpleButton
    Friend WithEvents btnDown As LngSelect.LocalisedControls.SipSimpleButton
    Friend WithEvents btnOk As LngSelect.LocalisedControls.SipSimpleButton
    Friend WithEvents btnCancel As LngSelect.LocalisedControls.SipSimpleButton
    Friend WithEvents colIdx As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDirection As IxsaLix.Controls.SipDropDownColumn
End Class
