<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSearchHistoryView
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSearchHistoryView))
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.optHalfTransparent = New LngSelect.LocalisedControls.ToolStripMenuItem()
        Me.btnSaveSession = New LngSelect.LocalisedControls.ToolStripMenuItem()
        Me.btnClearSession = New LngSelect.LocalisedControls.ToolStripMenuItem()
        Me.btnOpenSession = New LngSelect.LocalisedControls.ToolStripMenuItem()
        Me.btnReport = New LngSelect.LocalisedControls.ToolStripMenuItem()
        Me.pnlTopBar = New System.Windows.Forms.Panel()
        Me.optSession = New LngSelect.LocalisedControls.SipToolStripDropDownButtonControl()
        Me.optSplitButton = New LngSelect.LocalisedControls.SipToolStripDropDownButtonControl()
        Me.ctrlSHList = New IxsaLix.Controls.SipExtendedView()
        Me.colImg = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colRes = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAction = New IxsaLix.Controls.SipDropDownColumn()
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.txtResultSetCompare = New SearchHistoryCompareBox()
        Me.pnlCompare = New System.Windows.Forms.Panel()
        Me.btnCompare = New LngSelect.LocalisedControls.SipSimpleButton()
        Me.lblCombineTipp = New LngSelect.LocalisedControls.Label()
        Me.pnlTopBar.SuspendLayout()
        CType(Me.optSession, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optSplitButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctrlSHList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCompare.SuspendLayout()
        CType(Me.btnCompare, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'optHalfTransparent
        '
        Me.optHalfTransparent.LngId = CType(2324, Long)
        Me.optHalfTransparent.Name = "optHalfTransparent"
        Me.optHalfTransparent.Size = New System.Drawing.Size(214, 22)
        Me.optHalfTransparent.Text = "Semitransparent if inactive"
        '
        'btnSaveSession
        '
        Me.btnSaveSession.Image = My.Resources.Resources.disk
        Me.btnSaveSession.LngId = CType(1509, Long)
        Me.btnSaveSession.Name = "btnSaveSession"
        Me.btnSaveSession.Size = New System.Drawing.Size(81, 20)
        Me.btnSaveSession.Text = "Save as"
        '
        'btnClearSession
        '
        Me.btnClearSession.Image = My.Resources.Resources.clearlist
        Me.btnClearSession.LngId = CType(270, Long)
        Me.btnClearSession.Name = "btnClearSession"
        Me.btnClearSession.Size = New System.Drawing.Size(81, 20)
        Me.btnClearSession.Text = "Clear"
        '
        'btnOpenSession
        '
        Me.btnOpenSession.Image = My.Resources.Resources.folder_horizontal_open
        Me.btnOpenSession.LngId = CType(13, Long)
        Me.btnOpenSession.Name = "btnOpenSession"
        Me.btnOpenSession.Size = New System.Drawing.Size(81, 20)
        Me.btnOpenSession.Text = "Open"
        '
        'btnReport
        '
        Me.btnReport.Image = My.Resources.Resources.history
        Me.btnReport.LngId = CType(1766, Long)
        Me.btnReport.Name = "btnReport"
        Me.btnReport.Size = New System.Drawing.Size(81, 20)
        Me.btnReport.Text = "Search report"
        '
        'pnlTopBar
        '
        Me.pnlTopBar.BackColor = System.Drawing.SystemColors.Control
        Me.pnlTopBar.Controls.Add(Me.optSession)
        Me.pnlTopBar.Controls.Add(Me.optSplitButton)
        Me.pnlTopBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopBar.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopBar.Name = "pnlTopBar"
        Me.pnlTopBar.Size = New System.Drawing.Size(712, 20)
        Me.pnlTopBar.TabIndex = 5
        Me.pnlTopBar.Text = "ToolStrip2"
        '
        'optSession
        '
        Me.optSession.AllowDrag = False
        Me.optSession.BackColor = System.Drawing.Color.Transparent
        Me.optSession.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.optSession.BackGroundStyle = LngSelect.LocalisedControls.SipToolStripDropDownButtonControl.SipToolButtonBGStyle.DropArrowStandardColorStraigt
        Me.optSession.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.DropDownContextMenu
        Me.optSession.ButtonText = "2325"
        Me.optSession.Checked = False
        Me.optSession.CheckStyle = IxsaLix.Controls.SipContextMenu.CheckType.Single
        Me.optSession.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.StandardColor
        Me.optSession.Dock = System.Windows.Forms.DockStyle.Left
        Me.optSession.DrawEdge = True
        Me.optSession.DropDownStyle = IxsaLix.Controls.SipDropDownButton.SipDropDownButtonStyle.DropDownContextMenu
        Me.optSession.FixedBackColor = System.Drawing.Color.Transparent
        Me.optSession.FixedMStat = IxsaLix.Controls.Constants.MouseState.Null
        Me.optSession.FixedText = True
        Me.optSession.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSession.GlowEnabled = False
        Me.optSession.Image = Nothing
        Me.optSession.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.ImageLeft
        Me.optSession.IsForToolStrip = True
        Me.optSession.ItemHeight = 20
        Me.optSession.LngId = 2325
        Me.optSession.Location = New System.Drawing.Point(90, 0)
        Me.optSession.Margin = New System.Windows.Forms.Padding(0)
        Me.optSession.MinimumSize = New System.Drawing.Size(23, 20)
        Me.optSession.Name = "optSession"
        Me.optSession.PaintBorder = True
        Me.optSession.SelectedItem = "Session"
        Me.optSession.SelectedKey = ""
        Me.optSession.ShowArrow = True
        Me.optSession.ShowCheck = False
        Me.optSession.ShowFocus = True
        Me.optSession.ShowImage = True
        Me.optSession.Size = New System.Drawing.Size(90, 20)
        Me.optSession.TabIndex = 15
        Me.optSession.Text = "Session"
        Me.optSession.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Right
        Me.optSession.ToolTip = ""
        Me.optSession.UseFixedBackColor = False
        '
        'optSplitButton
        '
        Me.optSplitButton.AllowDrag = False
        Me.optSplitButton.BackColor = System.Drawing.Color.Transparent
        Me.optSplitButton.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.optSplitButton.BackGroundStyle = LngSelect.LocalisedControls.SipToolStripDropDownButtonControl.SipToolButtonBGStyle.DropArrowStandardColorStraigt
        Me.optSplitButton.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.DropDownContextMenu
        Me.optSplitButton.ButtonText = "8"
        Me.optSplitButton.Checked = False
        Me.optSplitButton.CheckStyle = IxsaLix.Controls.SipContextMenu.CheckType.Single
        Me.optSplitButton.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.StandardColor
        Me.optSplitButton.Dock = System.Windows.Forms.DockStyle.Left
        Me.optSplitButton.DrawEdge = True
        Me.optSplitButton.DropDownStyle = IxsaLix.Controls.SipDropDownButton.SipDropDownButtonStyle.DropDownContextMenu
        Me.optSplitButton.FixedBackColor = System.Drawing.Color.Transparent
        Me.optSplitButton.FixedMStat = IxsaLix.Controls.Constants.MouseState.Null
        Me.optSplitButton.FixedText = True
        Me.optSplitButton.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSplitButton.GlowEnabled = False
        Me.optSplitButton.Image = Nothing
        Me.optSplitButton.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.ImageLeft
        Me.optSplitButton.IsForToolStrip = True
        Me.optSplitButton.ItemHeight = 20
        Me.optSplitButton.LngId = 8
        Me.optSplitButton.Location = New System.Drawing.Point(0, 0)
        Me.optSplitButton.Margin = New System.Windows.Forms.Padding(0)
        Me.optSplitButton.MinimumSize = New System.Drawing.Size(23, 20)
        Me.optSplitButton.Name = "optSplitButton"
        Me.optSplitButton.PaintBorder = True
        Me.optSplitButton.SelectedItem = "Options"
        Me.optSplitButton.SelectedKey = ""
        Me.optSplitButton.ShowArrow = True
        Me.optSplitButton.ShowCheck = True
        Me.optSplitButton.ShowFocus = True
        Me.optSplitButton.ShowImage = False
        Me.optSplitButton.Size = New System.Drawing.Size(90, 20)
        Me.optSplitButton.TabIndex = 13
        Me.optSplitButton.Text = "Options"
        Me.optSplitButton.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Right
        Me.optSplitButton.ToolTip = ""
        Me.optSplitButton.UseFixedBackColor = False
        Me.optSplitButton.Visible = False
        '
        'ctrlSHList
        '
        Me.ctrlSHList.AllowUserToAddRows = False
        Me.ctrlSHList.AllowUserToDeleteRows = False
        Me.ctrlSHList.AllowUserToResizeRows = False
        Me.ctrlSHList.AutoResizeCols = True
        Me.ctrlSHList.BackgroundColor = System.Drawing.Color.White
        Me.ctrlSHList.BorderColor = System.Drawing.Color.Gray
        Me.ctrlSHList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ctrlSHList.ColorGradientSelection = True
        Me.ctrlSHList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ctrlSHList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colImg, Me.colRes, Me.colName, Me.colTime, Me.colCount, Me.colAction})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ctrlSHList.DefaultCellStyle = DataGridViewCellStyle1
        Me.ctrlSHList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctrlSHList.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.ctrlSHList.GridColor = System.Drawing.Color.White
        Me.ctrlSHList.Location = New System.Drawing.Point(0, 20)
        Me.ctrlSHList.Name = "ctrlSHList"
        Me.ctrlSHList.ResizeColumn = 2
        Me.ctrlSHList.RowHeadersVisible = False
        Me.ctrlSHList.RowHeight = 55
        Me.ctrlSHList.ScrollPosition = 0
        Me.ctrlSHList.SelectedKeys = CType(resources.GetObject("ctrlSHList.SelectedKeys"), System.Collections.ArrayList)
        Me.ctrlSHList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.ctrlSHList.ShowSubText = True
        Me.ctrlSHList.Size = New System.Drawing.Size(712, 335)
        Me.ctrlSHList.SubTextEndColumn = 6
        Me.ctrlSHList.SubTextHeight = 40
        Me.ctrlSHList.SubTextMultiline = False
        Me.ctrlSHList.SubTextPositionY = 15
        Me.ctrlSHList.SubTextStartColumn = 2
        Me.ctrlSHList.TabIndex = 6
        Me.ctrlSHList.VariantRowMarking = False
        '
        'colImg
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopRight
        DataGridViewCellStyle2.NullValue = CType(resources.GetObject("DataGridViewCellStyle1.NullValue"), Object)
        Me.colImg.DefaultCellStyle = DataGridViewCellStyle2
        Me.colImg.HeaderText = ""
        Me.colImg.Name = "colImg"
        Me.colImg.ReadOnly = True
        Me.colImg.Width = 20
        '
        'colRes
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        Me.colRes.DefaultCellStyle = DataGridViewCellStyle3
        Me.colRes.HeaderText = "842"
        Me.colRes.Name = "colRes"
        Me.colRes.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colRes.Width = 80
        '
        'colName
        '
        Me.colName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        Me.colName.DefaultCellStyle = DataGridViewCellStyle4
        Me.colName.HeaderText = "Name"
        Me.colName.Name = "colName"
        Me.colName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colTime
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        Me.colTime.DefaultCellStyle = DataGridViewCellStyle5
        Me.colTime.HeaderText = "Time"
        Me.colTime.Name = "colTime"
        Me.colTime.ReadOnly = True
        Me.colTime.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colTime.Width = 180
        '
        'colCount
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopRight
        Me.colCount.DefaultCellStyle = DataGridViewCellStyle6
        Me.colCount.HeaderText = "1050"
        Me.colCount.Name = "colCount"
        Me.colCount.ReadOnly = True
        Me.colCount.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colAction
        '
        Me.colAction.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.colAction.HeaderText = ""
        Me.colAction.Name = "colAction"
        Me.colAction.ReadOnlyForeColor = System.Drawing.Color.Gray
        '
        'imgList
        '
        Me.imgList.ImageStream = CType(resources.GetObject("imgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList.TransparentColor = System.Drawing.Color.Transparent
        Me.imgList.Images.SetKeyName(0, "citations.png")
        Me.imgList.Images.SetKeyName(1, "set.png")
        Me.imgList.Images.SetKeyName(2, "patNo.png")
        Me.imgList.Images.SetKeyName(3, "download.png")
        Me.imgList.Images.SetKeyName(4, "loupe.png")
        Me.imgList.Images.SetKeyName(5, "upload_1.png")
        '
        'txtResultSetCompare
        '
        Me.txtResultSetCompare.AutomatikScrollManagment = True
        Me.txtResultSetCompare.AutoUpdateLinks = True
        Me.txtResultSetCompare.BackColor = System.Drawing.SystemColors.Window
        Me.txtResultSetCompare.BorderColor = System.Drawing.Color.Gray
        Me.txtResultSetCompare.DetectUrls = True
        Me.txtResultSetCompare.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtResultSetCompare.DrawBorder = True
        Me.txtResultSetCompare.HideSelection = False
        Me.txtResultSetCompare.Location = New System.Drawing.Point(0, 0)
        Me.txtResultSetCompare.Multiline = False
        Me.txtResultSetCompare.Name = "txtResultSetCompare"
        Me.txtResultSetCompare.ReadOnly = False
        Me.txtResultSetCompare.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1031{\fonttbl{\f0\fnil\fcharset0 Verdana;}}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "\viewkind4\uc1\pard\f0\fs17\par" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.txtResultSetCompare.ScrollBars = IxsaLix.Controls.SipFlatTextBox.SipScrollBars.HScrollBar
        Me.txtResultSetCompare.ScrollPosition = 0
        Me.txtResultSetCompare.SelectedRtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1031\uc1 }" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.txtResultSetCompare.SelectedText = ""
        Me.txtResultSetCompare.SelectionBackColor = System.Drawing.Color.White
        Me.txtResultSetCompare.SelectionColor = System.Drawing.Color.Black
        Me.txtResultSetCompare.SelectionFont = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResultSetCompare.SelectionLength = 0
        Me.txtResultSetCompare.SelectionStart = 0
        Me.txtResultSetCompare.SimpleSearchEnabled = False
        Me.txtResultSetCompare.Size = New System.Drawing.Size(504, 30)
        Me.txtResultSetCompare.TabIndex = 7
        Me.txtResultSetCompare.TextBoxWhiteBorder = CType(3, Long)
        '
        'pnlCompare
        '
        Me.pnlCompare.Controls.Add(Me.txtResultSetCompare)
        Me.pnlCompare.Controls.Add(Me.btnCompare)
        Me.pnlCompare.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlCompare.Location = New System.Drawing.Point(0, 390)
        Me.pnlCompare.Name = "pnlCompare"
        Me.pnlCompare.Size = New System.Drawing.Size(712, 30)
        Me.pnlCompare.TabIndex = 8
        '
        'btnCompare
        '
        Me.btnCompare.AllowDrag = False
        Me.btnCompare.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnCompare.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnCompare.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.DropDownContextMenu
        Me.btnCompare.ButtonText = "2569"
        Me.btnCompare.Checked = False
        Me.btnCompare.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.StandardColor
        Me.btnCompare.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnCompare.DrawEdge = True
        Me.btnCompare.FixedBackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnCompare.FixedMStat = IxsaLix.Controls.Constants.MouseState.Null
        Me.btnCompare.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCompare.GlowEnabled = False
        Me.btnCompare.Image = Nothing
        Me.btnCompare.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.ImageLeft
        Me.btnCompare.LngId = 2569
        Me.btnCompare.Location = New System.Drawing.Point(504, 0)
        Me.btnCompare.Name = "btnCompare"
        Me.btnCompare.PaintBorder = True
        Me.btnCompare.ShowFocus = True
        Me.btnCompare.Size = New System.Drawing.Size(208, 30)
        Me.btnCompare.TabIndex = 8
        Me.btnCompare.Text = "Combine Result"
        Me.btnCompare.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Right
        Me.btnCompare.ToolTip = ""
        Me.btnCompare.UseFixedBackColor = False
        '
        'lblCombineTipp
        '
        Me.lblCombineTipp.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblCombineTipp.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.lblCombineTipp.LngId = 2571
        Me.lblCombineTipp.Location = New System.Drawing.Point(0, 355)
        Me.lblCombineTipp.Name = "lblCombineTipp"
        Me.lblCombineTipp.Size = New System.Drawing.Size(712, 35)
        Me.lblCombineTipp.TabIndex = 9
        Me.lblCombineTipp.Text = "To combine result lists please create a search using Boolean Operators and the re" & _
    "sult list number like: (R1 or R2) not R3 "
        Me.lblCombineTipp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormSearchHistoryView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(712, 420)
        Me.Controls.Add(Me.ctrlSHList)
        Me.Controls.Add(Me.lblCombineTipp)
        Me.Controls.Add(Me.pnlCompare)
        Me.Controls.Add(Me.pnlTopBar)
        Me.DoNotUnloadOnClose = True
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "FormSearchHistoryView"
        Me.Text = "2255"
        Me.pnlTopBar.ResumeLayout(False)
        CType(Me.optSession, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optSplitButton, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctrlSHList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCompare.ResumeLayout(False)
        CType(Me.btnCompare, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTopBar As System.Windows.Forms.Panel
    Friend WithEvents optSplitButton As LngSelect.LocalisedControls.SipToolStripDropDownButtonControl
    Friend WithEvents ctrlSHList As IxsaLix.Controls.SipExtendedView
    Friend WithEvents optSession As LngSelect.LocalisedControls.SipToolStripDropDownButtonControl
    Friend WithEvents optHalfTransparent As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents btnSaveSession As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents btnClearSession As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents btnReport As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents btnOpenSession As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents imgList As System.Windows.Forms.ImageList
    Friend WithEvents colImg As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colRes As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCount As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAction As IxsaLix.Controls.SipDropDownColumn
    Friend WithEvents txtResultSetCompare As SearchHistoryCompareBox
    Friend WithEvents pnlCompare As System.Windows.Forms.Panel
    Friend WithEvents btnCompare As LngSelect.LocalisedControls.SipSimpleButton
    Friend WithEvents lblCombineTipp As LngSelect.LocalisedControls.Label
End Class
