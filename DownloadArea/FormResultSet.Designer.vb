<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormResultSet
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
        Me.pnlTopBar = New System.Windows.Forms.Panel()
        Me.btnPublish = New LngSelect.LocalisedControls.SipSimpleButton()
        Me.btnDelete = New LngSelect.LocalisedControls.SipSimpleButton()
        Me.btnOpen = New LngSelect.LocalisedControls.SipSimpleButton()
        Me.lstResults = New IxsaLix.Controls.SipExtendedView()
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOwner = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLMod = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pnlTopBar.SuspendLayout()
        CType(Me.lstResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTopBar
        '
        Me.pnlTopBar.Controls.Add(Me.btnPublish)
        Me.pnlTopBar.Controls.Add(Me.btnDelete)
        Me.pnlTopBar.Controls.Add(Me.btnOpen)
        Me.pnlTopBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopBar.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopBar.Name = "pnlTopBar"
        Me.pnlTopBar.Size = New System.Drawing.Size(560, 22)
        Me.pnlTopBar.TabIndex = 0
        '
        'btnPublish
        '
        Me.btnPublish.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnPublish.Image = My.Resources.Resources.set_2
        Me.btnPublish.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.ImageLeft
        Me.btnPublish.LngId = CType(1051, Long)
        Me.btnPublish.Name = "btnPublish"
        Me.btnPublish.ShowFocus = True
        Me.btnPublish.Size = New System.Drawing.Size(120, 22)
        Me.btnPublish.TabIndex = 3
        '
        'btnDelete
        '
        Me.btnDelete.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnDelete.Image = My.Resources.Resources.delete
        Me.btnDelete.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.ImageLeft
        Me.btnDelete.LngId = CType(1223, Long)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.ShowFocus = True
        Me.btnDelete.Size = New System.Drawing.Size(90, 22)
        Me.btnDelete.TabIndex = 2
        '
        'btnOpen
        '
        Me.btnOpen.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnOpen.Image = My.Resources.Resources.Open
        Me.btnOpen.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.ImageLeft
        Me.btnOpen.LngId = CType(13, Long)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.ShowFocus = True
        Me.btnOpen.Size = New System.Drawing.Size(90, 22)
        Me.btnOpen.TabIndex = 1
        '
        'lstResults
        '
        Me.lstResults.AllowUserToDeleteRows = False
        Me.lstResults.AllowUserToResizeRows = False
        Me.lstResults.BackgroundColor = System.Drawing.Color.White
        Me.lstResults.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstResults.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colName, Me.colCount, Me.colOwner, Me.colLMod})
        Me.lstResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstResults.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnF2
        Me.lstResults.Location = New System.Drawing.Point(0, 22)
        Me.lstResults.MultiSelect = False
        Me.lstResults.Name = "lstResults"
        Me.lstResults.ResizeColumn = 0
        Me.lstResults.RowHeadersVisible = False
        Me.lstResults.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.lstResults.Size = New System.Drawing.Size(560, 298)
        Me.lstResults.TabIndex = 4
        '
        'colName
        '
        Me.colName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colName.HeaderText = "842"
        Me.colName.Name = "colName"
        '
        'colCount
        '
        Me.colCount.HeaderText = "1050"
        Me.colCount.Name = "colCount"
        Me.colCount.ReadOnly = True
        Me.colCount.Width = 70
        '
        'colOwner
        '
        Me.colOwner.HeaderText = "1649"
        Me.colOwner.Name = "colOwner"
        Me.colOwner.ReadOnly = True
        '
        'colLMod
        '
        Me.colLMod.HeaderText = "2426"
        Me.colLMod.Name = "colLMod"
        Me.colLMod.ReadOnly = True
        Me.colLMod.Width = 120
        '
        'FormResultSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 320)
        Me.Controls.Add(Me.lstResults)
        Me.Controls.Add(Me.pnlTopBar)
        Me.DoNotUnloadOnClose = True
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "FormResultSet"
        Me.RememberPosition = True
        Me.Text = "2478"
        Me.pnlTopBar.ResumeLayout(False)
        CType(Me.lstResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTopBar As System.Windows.Forms.Panel
    Friend WithEvents btnOpen As LngSelect.LocalisedControls.SipSimpleButton
    Friend WithEvents btnDelete As LngSelect.LocalisedControls.SipSimpleButton
    Friend WithEvents btnPublish As LngSelect.LocalisedControls.SipSimpleButton
    Friend WithEvents lstResults As IxsaLix.Controls.SipExtendedView
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCount As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colOwner As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLMod As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
