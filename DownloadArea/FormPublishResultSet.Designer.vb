Imports IxsaLix.Controls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormPublishResultSet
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormPublishResultSet))
        Me.lstOrgUsrLst = New IxsaLix.Controls.SipExtendedView()
        Me.colUsrNme = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPreNme = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCmp = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPms = New IxsaLix.Controls.SipDropDownColumn()
        CType(Me.lstOrgUsrLst, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstOrgUsrLst
        '
        Me.lstOrgUsrLst.AllowUserToAddRows = False
        Me.lstOrgUsrLst.AllowUserToDeleteRows = False
        Me.lstOrgUsrLst.AllowUserToResizeRows = False
        Me.lstOrgUsrLst.AutoResizeCols = True
        Me.lstOrgUsrLst.BackgroundColor = System.Drawing.Color.White
        Me.lstOrgUsrLst.BorderColor = System.Drawing.Color.Gray
        Me.lstOrgUsrLst.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstOrgUsrLst.ColorGradientSelection = True
        Me.lstOrgUsrLst.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.lstOrgUsrLst.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colUsrNme, Me.colName, Me.colPreNme, Me.colCmp, Me.colPms})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.lstOrgUsrLst.DefaultCellStyle = DataGridViewCellStyle1
        Me.lstOrgUsrLst.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstOrgUsrLst.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.lstOrgUsrLst.GridColor = System.Drawing.Color.White
        Me.lstOrgUsrLst.Location = New System.Drawing.Point(0, 0)
        Me.lstOrgUsrLst.Name = "lstOrgUsrLst"
        Me.lstOrgUsrLst.ResizeColumn = 0
        Me.lstOrgUsrLst.RowHeadersVisible = False
        Me.lstOrgUsrLst.RowHeight = 20
        Me.lstOrgUsrLst.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.lstOrgUsrLst.ScrollPosition = 0
        Me.lstOrgUsrLst.SelectedKeys = CType(resources.GetObject("lstOrgUsrLst.SelectedKeys"), System.Collections.ArrayList)
        Me.lstOrgUsrLst.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.lstOrgUsrLst.ShowSubText = False
        Me.lstOrgUsrLst.Size = New System.Drawing.Size(658, 251)
        Me.lstOrgUsrLst.SubTextEndColumn = 0
        Me.lstOrgUsrLst.SubTextHeight = 0
        Me.lstOrgUsrLst.SubTextMultiline = False
        Me.lstOrgUsrLst.SubTextPositionY = 0
        Me.lstOrgUsrLst.SubTextStartColumn = 0
        Me.lstOrgUsrLst.TabIndex = 1
        Me.lstOrgUsrLst.VariantRowMarking = False
        '
        'colUsrNme
        '
        Me.colUsrNme.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colUsrNme.HeaderText = "1649"
        Me.colUsrNme.Name = "colUsrNme"
        '
        'colName
        '
        Me.colName.HeaderText = "1480"
        Me.colName.Name = "colName"
        '
        'colPreNme
        '
        Me.colPreNme.HeaderText = "1481"
        Me.colPreNme.Name = "colPreNme"
        '
        'colCmp
        '
        Me.colCmp.HeaderText = "1714"
        Me.colCmp.Name = "colCmp"
        '
        'colPms
        '
        Me.colPms.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.colPms.HeaderText = "1051"
        Me.colPms.Name = "colPms"
        Me.colPms.ReadOnlyForeColor = System.Drawing.Color.Gray
        '
        'FormPublishResultSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(658, 251)
        Me.Controls.Add(Me.lstOrgUsrLst)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormPublishResultSet"
        Me.Text = "Publish Result Set"
        CType(Me.lstOrgUsrLst, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstOrgUsrLst As IxsaLix.Controls.SipExtendedView
    Friend WithEvents colUsrNme As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPreNme As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCmp As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPms As IxsaLix.Controls.SipDropDownColumn
End Class
