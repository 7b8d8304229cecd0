Partial Class FormMainOverView
    Inherits IxsaLix.Forms.SipSimpleForm


    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMainOverView))
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(51, 22)
        Me.FileToolStripMenuItem.TabIndex = 0
        Me.FileToolStripMenuItem.Text = "File"
        Me.FileToolStripMenuItem.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Left
        Me.FileToolStripMenuItem.ToolTip = ""
        Me.FileToolStripMenuItem.UseFixedBackColor = False
        '
        'TestStartPageToolStripMenuItem
        '
        Me.TestStartPageToolStripMenuItem.AllowDrag = False
        Me.TestStartPageToolStripMenuItem.BackColor = System.Drawing.Color.Transparent
        Me.TestStartPageToolStripMenuItem.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.TestStartPageToolStripMenuItem.BackGroundStyle = IxsaLix.Controls.SipToolStripDropDownButtonControl.SipToolButtonBGStyle.normal
        Me.TestStartPageToolStripMenuItem.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.CopyFromIPCTool
        Me.TestStartPageToolStripMenuItem.ButtonText = "Start Page"
        Me.TestStartPageToolStripMenuItem.Checked = False
        Me.TestStartPageToolStripMenuItem.CheckStyle = IxsaLix.Controls.SipContextMenu.CheckType.FixedText
        Me.TestStartPageToolStripMenuItem.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Normal
        Me.TestStartPageToolStripMenuItem.Dock = System.Windows.Forms.DockStyle.Left
        Me.TestStartPageToolStripMenuItem.DrawEdge = True
        Me.TestStartPageToolStripMenuItem.DropDownStyle = IxsaLix.Controls.SipDropDownButton.SipDropDownButtonStyle.onlydropdown
        Me.TestStartPageToolStripMenuItem.FixedBackColor = System.Drawing.Color.Transparent
        Me.TestStartPageToolStripMenuItem.FixedMStat = IxsaLix.Controls.Constants.MouseState.FixedDown
        Me.TestStartPageToolStripMenuItem.FixedText = True
        Me.TestStartPageToolStripMenuItem.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TestStartPageToolStripMenuItem.GlowEnabled = False
        Me.TestStartPageToolStripMenuItem.Image = Nothing
        Me.TestStartPageToolStripMenuItem.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.TopCenter
        Me.TestStartPageToolStripMenuItem.IsForToolStrip = True
        Me.TestStartPageToolStripMenuItem.ItemHeight = 20
        Me.TestStartPageToolStripMenuItem.LngId = CType(0, Long)
        Me.TestStartPageToolStripMenuItem.Location = New System.Drawing.Point(0, 0)
        Me.TestStartPageToolStripMenuItem.MinimumSize = New System.Drawing.Size(23, 20)
        Me.TestStartPageToolStripMenuItem.Name = "TestStartPageToolStripMenuItem"
        Me.TestStartPageToolStripMenuItem.PaintBorder = True
        Me.TestStartPageToolStripMenuItem.SelectedItem = "Start Page"
        Me.TestStartPageToolStripMenuItem.SelectedKey = ""
        Me.TestStartPageToolStripMenuItem.ShowArrow = False
        Me.TestStartPageToolStripMenuItem.ShowCheck = False
        Me.TestStartPageToolStripMenuItem.ShowFocus = True
        Me.TestStartPageToolStripMenuItem.ShowImage = True
        Me.TestStartPageToolStripMenuItem.Size = New System.Drawing.Size(76, 22)
        Me.TestStartPageToolStripMenuItem.TabIndex = 0
        Me.TestStartPageToolStripMenuItem.Text = "Start Page"
        Me.TestStartPageToolStripMenuItem.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Left
        Me.TestStartPageToolStripMenuItem.ToolTip = ""
        Me.TestStartPageToolStripMenuItem.UseFixedBackColor = False
        Me.TestStartPageToolStripMenuItem.Visible = False
        '
        'SegmentToolStripMenuItem
        '
        Me.SegmentToolStripMenuItem.AllowDrag = False
        Me.SegmentToolStripMenuItem.BackColor = System.Drawing.Color.Transparent
        Me.SegmentToolStripMenuItem.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.SegmentToolStripMenuItem.BackGroundStyle = IxsaLix.Controls.SipToolStripDropDownButtonControl.SipToolButtonBGStyle.normal
        Me.SegmentToolStripMenuItem.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.CopyFromIPCTool
        Me.SegmentToolStripMenuItem.ButtonText = "849"
        Me.SegmentToolStripMenuItem.Checked = False
        Me.SegmentToolStripMenuItem.CheckStyle = IxsaLix.Controls.SipContextMenu.CheckType.FixedText
        Me.SegmentToolStripMenuItem.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Normal
        Me.SegmentToolStripMenuItem.Dock = System.Windows.Forms.DockStyle.Left
        Me.SegmentToolStripMenuItem.DrawEdge = True
        Me.SegmentToolStripMenuItem.DropDownStyle = IxsaLix.Controls.SipDropDownButton.SipDropDownButtonStyle.onlydropdown
        Me.SegmentToolStripMenuItem.FixedBackColor = System.Drawing.Color.Transparent
        Me.SegmentToolStripMenuItem.FixedMStat = IxsaLix.Controls.Constants.MouseState.normal
        Me.SegmentToolStripMenuItem.FixedText = True
        Me.SegmentToolStripMenuItem.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.SegmentToolStripMenuItem.GlowEnabled = False
        Me.SegmentToolStripMenuItem.Image = Nothing
        Me.SegmentToolStripMenuItem.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.TopCenter
        Me.SegmentToolStripMenuItem.IsForToolStrip = True
        Me.SegmentToolStripMenuItem.ItemHeight = 20
        Me.SegmentToolStripMenuItem.LngId = CType(849, Long)
        Me.SegmentToolStripMenuItem.Location = New System.Drawing.Point(0, 0)
        Me.SegmentToolStripMenuItem.MinimumSize = New System.Drawing.Size(20, 20)
        Me.SegmentToolStripMenuItem.Name = "SegmentToolStripMenuItem"
        Me.SegmentToolStripMenuItem.PaintBorder = True
        Me.SegmentToolStripMenuItem.SelectedItem = "Segment"
        Me.SegmentToolStripMenuItem.SelectedKey = ""
        Me.SegmentToolStripMenuItem.ShowArrow = False
        Me.SegmentToolStripMenuItem.ShowCheck = False
        Me.SegmentToolStripMenuItem.ShowFocus = True
        Me.SegmentToolStripMenuItem.ShowImage = True
        Me.SegmentToolStripMenuItem.Size = New System.Drawing.Size(86, 22)
        Me.SegmentToolStripMenuItem.TabIndex = 0
        Me.SegmentToolStripMenuItem.Text = "Segment"
        Me.SegmentToolStripMenuItem.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Left
        Me.SegmentToolStripMenuItem.ToolTip = ""
        Me.SegmentToolStripMenuItem.UseFixedBackColor = False
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.AllowDrag = False
        Me.OptionsToolStripMenuItem.BackColor = System.Drawing.Color.Transparent
        Me.OptionsToolStripMenuItem.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.OptionsToolStripMenuItem.BackGroundStyle = IxsaLix.Controls.SipToolStripDropDownButtonControl.SipToolButtonBGStyle.normal
        Me.OptionsToolStripMenuItem.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.CopyFromIPCTool
        Me.OptionsToolStripMenuItem.ButtonText = "1001"
        Me.OptionsToolStripMenuItem.Checked = False
        Me.OptionsToolStripMenuItem.CheckStyle = IxsaLix.Controls.SipContextMenu.CheckType.FixedText
        Me.OptionsToolStripMenuItem.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Normal
        Me.OptionsToolStripMenuItem.Dock = System.Windows.Forms.DockStyle.Left
        Me.OptionsToolStripMenuItem.DrawEdge = True
        Me.OptionsToolStripMenuItem.DropDownStyle = IxsaLix.Controls.SipDropDownButton.SipDropDownButtonStyle.onlydropdown
        Me.OptionsToolStripMenuItem.FixedBackColor = System.Drawing.Color.Transparent
        Me.OptionsToolStripMenuItem.FixedMStat = IxsaLix.Controls.Constants.MouseState.normal
        Me.OptionsToolStripMenuItem.FixedText = True
        Me.OptionsToolStripMenuItem.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.OptionsToolStripMenuItem.GlowEnabled = False
        Me.OptionsToolStripMenuItem.Image = Nothing
        Me.OptionsToolStripMenuItem.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.TopCenter
        Me.OptionsToolStripMenuItem.IsForToolStrip = True
        Me.OptionsToolStripMenuItem.ItemHeight = 20
        Me.OptionsToolStripMenuItem.LngId = CType(1001, Long)
        Me.OptionsToolStripMenuItem.Location = New System.Drawing.Point(160, 0)
        Me.OptionsToolStripMenuItem.MinimumSize = New System.Drawing.Size(20, 20)
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.PaintBorder = True
        Me.OptionsToolStripMenuItem.SelectedItem = "Tools"
        Me.OptionsToolStripMenuItem.SelectedKey = ""
        Me.OptionsToolStripMenuItem.ShowArrow = False
        Me.OptionsToolStripMenuItem.ShowCheck = True
        Me.OptionsToolStripMenuItem.ShowFocus = True
        Me.OptionsToolStripMenuItem.ShowImage = False
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(71, 22)
        Me.OptionsToolStripMenuItem.TabIndex = 6
        Me.OptionsToolStripMenuItem.Text = "Tools"
        Me.OptionsToolStripMenuItem.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Left
        Me.OptionsToolStripMenuItem.ToolTip = ""
        Me.OptionsToolStripMenuItem.UseFixedBackColor = False
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.AllowDrag = False
        Me.HelpToolStripMenuItem.BackColor = System.Drawing.Color.Transparent
        Me.HelpToolStripMenuItem.BackgroundGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.HelpToolStripMenuItem.BackGroundStyle = IxsaLix.Controls.SipToolStripDropDownButtonControl.SipToolButtonBGStyle.normal
        Me.HelpToolStripMenuItem.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.CopyFromIPCTool
        Me.HelpToolStripMenuItem.ButtonText = "?"
        Me.HelpToolStripMenuItem.Checked = False
        Me.HelpToolStripMenuItem.CheckStyle = IxsaLix.Controls.SipContextMenu.CheckType.FixedText
        Me.HelpToolStripMenuItem.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Normal
        Me.HelpToolStripMenuItem.Dock = System.Windows.Forms.DockStyle.Left
        Me.HelpToolStripMenuItem.DrawEdge = True
        Me.HelpToolStripMenuItem.DropDownStyle = IxsaLix.Controls.SipDropDownButton.SipDropDownButtonStyle.onlydropdown
        Me.HelpToolStripMenuItem.FixedBackColor = System.Drawing.Color.Transparent
        Me.HelpToolStripMenuItem.FixedMStat = IxsaLix.Controls.Constants.MouseState.normal
        Me.HelpToolStripMenuItem.FixedText = True
        Me.HelpToolStripMenuItem.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.HelpToolStripMenuItem.GlowEnabled = False
        Me.HelpToolStripMenuItem.Image = Nothing
        Me.HelpToolStripMenuItem.ImageAlign = IxsaLix.Controls.SipSimpleButton.SipButtonImageAlign.TopCenter
        Me.HelpToolStripMenuItem.IsForToolStrip = True
        Me.HelpToolStripMenuItem.ItemHeight = 20
        Me.HelpToolStripMenuItem.LngId = CType(0, Long)
        Me.HelpToolStripMenuItem.Location = New System.Drawing.Point(160, 0)
        Me.HelpToolStripMenuItem.MinimumSize = New System.Drawing.Size(20, 20)
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.PaintBorder = True
        Me.HelpToolStripMenuItem.SelectedItem = "?"
        Me.HelpToolStripMenuItem.SelectedKey = ""
        Me.HelpToolStripMenuItem.ShowArrow = False
        Me.HelpToolStripMenuItem.ShowCheck = True
        Me.HelpToolStripMenuItem.ShowFocus = True
        Me.HelpToolStripMenuItem.ShowImage = False
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(22, 22)
        Me.HelpToolStripMenuItem.TabIndex = 0
        Me.HelpToolStripMenuItem.Text = "?"
        Me.HelpToolStripMenuItem.TextAlign = IxsaLix.Controls.SipSimpleButton.SipButtonTextAlign.Left
        Me.HelpToolStripMenuItem.ToolTip = ""
        Me.HelpToolStripMenuItem.UseFixedBackColor = False
        '
        'StartPageToolStripMenuItem
        '
        Me.StartPageToolStripMenuItem.Image = My.Resources.Resources.startPage
        Me.StartPageToolStripMenuItem.LngId = CType(2312, Long)
        Me.StartPageToolStripMenuItem.Name = "StartPageToolStripMenuItem"
        Me.StartPageToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.StartPageToolStripMenuItem.Text = "Start page"
        '
        'SortOrderToolStripMenuItem
        '
        Me.SortOrderToolStripMenuItem.Image = My.Resources.Resources.sort
        Me.SortOrderToolStripMenuItem.LngId = CType(2678, Long)
        Me.SortOrderToolStripMenuItem.Name = "SortOrderToolStripMenuItem"
        Me.SortOrderToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.SortOrderToolStripMenuItem.Text = "Sort result set"
        '
        'PortOptToolStripMenuItem
        '
        Me.PortOptToolStripMenuItem.Image = My.Resources.Resources.Options
        Me.PortOptToolStripMenuItem.LngId = CType(0, Long)
        Me.PortOptToolStripMenuItem.Name = "PortOptToolStripMenuItem"
        Me.PortOptToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.PortOptToolStripMenuItem.Text = "Options"
        '
        'SearchHistoryToolStripMenuItem
        '
        Me.SearchHistoryToolStripMenuItem.Image = My.Resources.Resources.history
        Me.SearchHistoryToolStripMenuItem.LngId = CType(2255, Long)
        Me.SearchHistoryToolStripMenuItem.Name = "SearchHistoryToolStripMenuItem"
        Me.SearchHistoryToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.SearchHistoryToolStripMenuItem.Text = "History"
        '
        'ManageSearchToolStripMenuItem
        '
        Me.ManageSearchToolStripMenuItem.Image = My.Resources.Resources.magnifier__pencil
        Me.ManageSearchToolStripMenuItem.LngId = CType(2406, Long)
        Me.ManageSearchToolStripMenuItem.Name = "ManageSearchToolStripMenuItem"
        Me.ManageSearchToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.ManageSearchToolStripMenuItem.Text = "Manage  search"
        '
        'ResultSetToolStripMenuItem
        '
        Me.ResultSetToolStripMenuItem.Image = My.Resources.Resources.set_2
        Me.ResultSetToolStripMenuItem.LngId = CType(2478, Long)
        Me.ResultSetToolStripMenuItem.Name = "ResultSetToolStripMenuItem"
        Me.ResultSetToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.ResultSetToolStripMenuItem.Text = "Manage result sets"
        '
        'SearchWordListToolStripMenuItem
        '
        Me.SearchWordListToolStripMenuItem.Image = My.Resources.Resources.loupe_2
        Me.SearchWordListToolStripMenuItem.LngId = CType(2292, Long)
        Me.SearchWordListToolStripMenuItem.Name = "SearchWordListToolStripMenuItem"
        Me.SearchWordListToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.SearchWordListToolStripMenuItem.Text = "Word Index"
        '
        'SearchTreeToolStripMenuItem
        '
        Me.SearchTreeToolStripMenuItem.Image = My.Resources.Resources.tree
        Me.SearchTreeToolStripMenuItem.LngId = CType(0, Long)
        Me.SearchTreeToolStripMenuItem.Name = "SearchTreeToolStripMenuItem"
        Me.SearchTreeToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.SearchTreeToolStripMenuItem.Text = "Search Tree"
        '
        'ProcessOwnTextKeyWordsToolStripMenuItem
        '
        Me.ProcessOwnTextKeyWordsToolStripMenuItem.Image = My.Resources.Resources.WordStat
        Me.ProcessOwnTextKeyWordsToolStripMenuItem.LngId = CType(0, Long)
        Me.ProcessOwnTextKeyWordsToolStripMenuItem.Name = "ProcessOwnTextKeyWordsToolStripMenuItem"
        Me.ProcessOwnTextKeyWordsToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.ProcessOwnTextKeyWordsToolStripMenuItem.Text = "Enter own Text"
        '
        'PublicSegmentsToolStripMenuItem
        '
        Me.PublicSegmentsToolStripMenuItem.Image = My.Resources.Resources.SimpleFolder
        Me.PublicSegmentsToolStripMenuItem.LngId = CType(2410, Long)
        Me.PublicSegmentsToolStripMenuItem.Name = "PublicSegmentsToolStripMenuItem"
        Me.PublicSegmentsToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.PublicSegmentsToolStripMenuItem.Text = "Segment selection"
        '
        'PublicSegmentsToolStripMenuItem1
        '
        Me.PublicSegmentsToolStripMenuItem1.Image = My.Resources.Resources.AssignFolder
        Me.PublicSegmentsToolStripMenuItem1.LngId = CType(2411, Long)
        Me.PublicSegmentsToolStripMenuItem1.Name = "PublicSegmentsToolStripMenuItem1"
        Me.PublicSegmentsToolStripMenuItem1.Size = New System.Drawing.Size(162, 22)
        Me.PublicSegmentsToolStripMenuItem1.Text = "Segment assign"
        '
        'PatToolStripMenuItem
        '
        Me.PatToolStripMenuItem.Image = My.Resources.Resources.patentView
        Me.PatToolStripMenuItem.LngId = CType(2412, Long)
        Me.PatToolStripMenuItem.Name = "PatToolStripMenuItem"
        Me.PatToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.PatToolStripMenuItem.Text = "Detail view"
        '
        'SetToTopToolStripMenuItem
        '
        Me.SetToTopToolStripMenuItem.Image = My.Resources.Resources.setToTop
        Me.SetToTopToolStripMenuItem.LngId = CType(54, Long)
        Me.SetToTopToolStripMenuItem.Name = "SetToTopToolStripMenuItem"
        Me.SetToTopToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.SetToTopToolStripMenuItem.Text = "Set to top"
        '
        'ColumnsToolStripMenuItem
        '
        Me.ColumnsToolStripMenuItem.Image = My.Resources.Resources.setToTop
        Me.ColumnsToolStripMenuItem.LngId = CType(2479, Long)
        Me.ColumnsToolStripMenuItem.Name = "ColumnsToolStripMenuItem"
        Me.ColumnsToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.ColumnsToolStripMenuItem.Text = "Other Fields"
        '
        'ImageToolStripMenuItem
        '
        Me.ImageToolStripMenuItem.LngId = CType(2315, Long)
        Me.ImageToolStripMenuItem.Name = "ImageToolStripMenuItem"
        Me.ImageToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.ImageToolStripMenuItem.Text = "Image"
        '
        'PatSelEnabledToolStripMenuItem
        '
        Me.PatSelEnabledToolStripMenuItem.LngId = CType(2491, Long)
        Me.PatSelEnabledToolStripMenuItem.Name = "PatSelEnabledToolStripMenuItem"
        Me.PatSelEnabledToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.PatSelEnabledToolStripMenuItem.Text = "My patent list active"
        '
        'PatSelShowToolStripMenuItem
        '
        Me.PatSelShowToolStripMenuItem.LngId = CType(2321, Long)
        Me.PatSelShowToolStripMenuItem.Name = "PatSelShowToolStripMenuItem"
        Me.PatSelShowToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.PatSelShowToolStripMenuItem.Text = "My patent list"
        '
        'ClippingToolStripMenuItem
        '
        Me.ClippingToolStripMenuItem.LngId = CType(2407, Long)
        Me.ClippingToolStripMenuItem.Name = "ClippingToolStripMenuItem"
        Me.ClippingToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.ClippingToolStripMenuItem.Text = "Keyword in context"
        '
        'FamCmtToolStripMenuItem
        '
        Me.FamCmtToolStripMenuItem.LngId = CType(2429, Long)
        Me.FamCmtToolStripMenuItem.Name = "FamCmtToolStripMenuItem"
        Me.FamCmtToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.FamCmtToolStripMenuItem.Text = "Corporate Abstract"
        '
        'AbstractToolStripMenuItem
        '
        Me.AbstractToolStripMenuItem.LngId = CType(81, Long)
        Me.AbstractToolStripMenuItem.Name = "AbstractToolStripMenuItem"
        Me.AbstractToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.AbstractToolStripMenuItem.Text = "Abstract"
        '
        'OnePerFamToolStripMenuItem
        '
        Me.OnePerFamToolStripMenuItem.LngId = CType(2408, Long)
        Me.OnePerFamToolStripMenuItem.Name = "OnePerFamToolStripMenuItem"
        Me.OnePerFamToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.OnePerFamToolStripMenuItem.Text = "One family member"
        '
        'HighlightingToolStripMenuItem
        '
        Me.HighlightingToolStripMenuItem.LngId = CType(2409, Long)
        Me.HighlightingToolStripMenuItem.Name = "HighlightingToolStripMenuItem"
        Me.HighlightingToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.HighlightingToolStripMenuItem.Text = "Hightlighting"
        '
        'EditHLToolStripMenuItem
        '
        Me.EditHLToolStripMenuItem.Image = My.Resources.Resources.HL
        Me.EditHLToolStripMenuItem.LngId = CType(2431, Long)
        Me.EditHLToolStripMenuItem.Name = "EditHLToolStripMenuItem"
        Me.EditHLToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.EditHLToolStripMenuItem.Text = "Edit highlighting scheme"
        '
        'ShowOldStatToolStripMenuItem
        '
        Me.ShowOldStatToolStripMenuItem.LngId = CType(0, Long)
        Me.ShowOldStatToolStripMenuItem.Name = "ShowOldStatToolStripMenuItem"
        Me.ShowOldStatToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.ShowOldStatToolStripMenuItem.Text = "Old"
        '
        'ShowUpdStatToolStripMenuItem
        '
        Me.ShowUpdStatToolStripMenuItem.LngId = CType(0, Long)
        Me.ShowUpdStatToolStripMenuItem.Name = "ShowUpdStatToolStripMenuItem"
        Me.ShowUpdStatToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.ShowUpdStatToolStripMenuItem.Text = "Updated"
        '
        'ShowNewStatToolStripMenuItem
        '
        Me.ShowNewStatToolStripMenuItem.LngId = CType(0, Long)
        Me.ShowNewStatToolStripMenuItem.Name = "ShowNewStatToolStripMenuItem"
        Me.ShowNewStatToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.ShowNewStatToolStripMenuItem.Text = "New"
        '
        'ShowReadStatToolStripMenuItem
        '
        Me.ShowReadStatToolStripMenuItem.LngId = CType(2414, Long)
        Me.ShowReadStatToolStripMenuItem.Name = "ShowReadStatToolStripMenuItem"
        Me.ShowReadStatToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.ShowReadStatToolStripMenuItem.Text = "Read"
        '
        'ShowNotRelStatToolStripMenuItem
        '
        Me.ShowNotRelStatToolStripMenuItem.LngId = CType(2416, Long)
        Me.ShowNotRelStatToolStripMenuItem.Name = "ShowNotRelStatToolStripMenuItem"
        Me.ShowNotRelStatToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.ShowNotRelStatToolStripMenuItem.Text = "Not relevant"
        '
        'ShowUnReadStatToolStripMenuItem
        '
        Me.ShowUnReadStatToolStripMenuItem.LngId = CType(2415, Long)
        Me.ShowUnReadStatToolStripMenuItem.Name = "ShowUnReadStatToolStripMenuItem"
        Me.ShowUnReadStatToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.ShowUnReadStatToolStripMenuItem.Text = "Unread"
        '
        'LngDEToolStripMenuItem
        '
        Me.LngDEToolStripMenuItem.LngId = CType(61, Long)
        Me.LngDEToolStripMenuItem.Name = "LngDEToolStripMenuItem"
        Me.LngDEToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.LngDEToolStripMenuItem.Text = "German"
        '
        'LngENToolStripMenuItem
        '
        Me.LngENToolStripMenuItem.LngId = CType(59, Long)
        Me.LngENToolStripMenuItem.Name = "LngENToolStripMenuItem"
        Me.LngENToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.LngENToolStripMenuItem.Text = "English"
        '
        'LanguageToolStripMenuItem
        '
        Me.LanguageToolStripMenuItem.LngId = CType(58, Long)
        Me.LanguageToolStripMenuItem.Name = "LanguageToolStripMenuItem"
        Me.LanguageToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.LanguageToolStripMenuItem.Text = "Language"
        '
        'AutomaticLoginToolStripMenuItem
        '
        Me.AutomaticLoginToolStripMenuItem.LngId = CType(0, Long)
        Me.AutomaticLoginToolStripMenuItem.Name = "AutomaticLoginToolStripMenuItem"
        Me.AutomaticLoginToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.AutomaticLoginToolStripMenuItem.Text = "Automatic Login"
        '
        'btnShowRead
        '
        Me.btnShowRead.LngId = CType(2414, Long)
        Me.btnShowRead.Name = "btnShowRead"
        Me.btnShowRead.Size = New System.Drawing.Size(119, 22)
        Me.btnShowRead.Text = "Read"
        '
        'btnShowUnRead
        '
        Me.btnShowUnRead.LngId = CType(2415, Long)
        Me.btnShowUnRead.Name = "btnShowUnRead"
        Me.btnShowUnRead.Size = New System.Drawing.Size(119, 22)
        Me.btnShowUnRead.Text = "Unread"
        '
        'btnShowNotRel
        '
        Me.btnShowNotRel.LngId = CType(2416, Long)
        Me.btnShowNotRel.Name = "btnShowNotRel"
        Me.btnShowNotRel.Size = New System.Drawing.Size(119, 22)
        Me.btnShowNotRel.Text = "Not relevant"
        '
        'SearchToolStripMenuItem
        '
        Me.SearchToolStripMenuItem.Image = My.Resources.Resources.magnifier
        Me.SearchToolStripMenuItem.LngId = CType(2403, Long)
        Me.SearchToolStripMenuItem.Name = "SearchToolStripMenuItem"
        Me.SearchToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.SearchToolStripMenuItem.Text = "Open  search"
        '
        'PatentNumberToolStripMenuItem
        '
        Me.PatentNumberToolStripMenuItem.Image = My.Resources.Resources.patNo
        Me.PatentNumberToolStripMenuItem.LngId = CType(2424, Long)
        Me.PatentNumberToolStripMenuItem.Name = "PatentNumberToolStripMenuItem"
        Me.PatentNumberToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.PatentNumberToolStripMenuItem.Text = "Patent number"
        '
        'CitationsToolStripMenuItem
        '
        Me.CitationsToolStripMenuItem.Image = My.Resources.Resources.citations
        Me.CitationsToolStripMenuItem.LngId = CType(978, Long)
        Me.CitationsToolStripMenuItem.Name = "CitationsToolStripMenuItem"
        Me.CitationsToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.CitationsToolStripMenuItem.Text = "Citations"
        '
        'WordSearchToolStripMenuItem
        '
        Me.WordSearchToolStripMenuItem.Image = My.Resources.Resources.loupe_2
        Me.WordSearchToolStripMenuItem.LngId = CType(2292, Long)
        Me.WordSearchToolStripMenuItem.Name = "WordSearchToolStripMenuItem"
        Me.WordSearchToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.WordSearchToolStripMenuItem.Text = "Word Index"
        '
        'SelectToolStripMenuItem
        '
        Me.SelectToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.UpdatedToolStripMenuItem, Me.MarkedToolStripMenuItem, Me.AllToolStripMenuItem})
        Me.SelectToolStripMenuItem.Image = My.Resources.Resources.check
        Me.SelectToolStripMenuItem.LngId = CType(47, Long)
        Me.SelectToolStripMenuItem.Name = "SelectToolStripMenuItem"
        Me.SelectToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.SelectToolStripMenuItem.Text = "Select"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Image = CType(resources.GetObject("NewToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NewToolStripMenuItem.LngId = CType(0, Long)
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.NewToolStripMenuItem.Text = "New"
        '
        'UpdatedToolStripMenuItem
        '
        Me.UpdatedToolStripMenuItem.Image = CType(resources.GetObject("UpdatedToolStripMenuItem.Image"), System.Drawing.Image)
        Me.UpdatedToolStripMenuItem.LngId = CType(1007, Long)
        Me.UpdatedToolStripMenuItem.Name = "UpdatedToolStripMenuItem"
        Me.UpdatedToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.UpdatedToolStripMenuItem.Text = "Updated"
        '
        'MarkedToolStripMenuItem
        '
        Me.MarkedToolStripMenuItem.Image = CType(resources.GetObject("MarkedToolStripMenuItem.Image"), System.Drawing.Image)
        Me.MarkedToolStripMenuItem.LngId = CType(1011, Long)
        Me.MarkedToolStripMenuItem.Name = "MarkedToolStripMenuItem"
        Me.MarkedToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.MarkedToolStripMenuItem.Text = "Marked"
        '
        'AllToolStripMenuItem
        '
        Me.AllToolStripMenuItem.Image = CType(resources.GetObject("AllToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AllToolStripMenuItem.LngId = CType(42, Long)
        Me.AllToolStripMenuItem.Name = "AllToolStripMenuItem"
        Me.AllToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.AllToolStripMenuItem.Text = "All"
        '
        'MarkedLclFilterToolStripItem
        '
        Me.MarkedLclFilterToolStripItem.Image = My.Resources.Resources.download
        Me.MarkedLclFilterToolStripItem.LngId = CType(1011, Long)
        Me.MarkedLclFilterToolStripItem.Name = "MarkedLclFilterToolStripItem"
        Me.MarkedLclFilterToolStripItem.Size = New System.Drawing.Size(126, 22)
        Me.MarkedLclFilterToolStripItem.Text = "Marked"
        '
        'ComplLclFilterToolStripItem
        '
        Me.ComplLclFilterToolStripItem.Image = My.Resources.Resources.download
        Me.ComplLclFilterToolStripItem.LngId = CType(2155, Long)
        Me.ComplLclFilterToolStripItem.Name = "ComplLclFilterToolStripItem"
        Me.ComplLclFilterToolStripItem.Size = New System.Drawing.Size(126, 22)
        Me.ComplLclFilterToolStripItem.Text = "Complete"
        '
        'MarkReadToolStripMenuItem
        '
        Me.MarkReadToolStripMenuItem.Image = My.Resources.Resources.check
        Me.MarkReadToolStripMenuItem.LngId = CType(1011, Long)
        Me.MarkReadToolStripMenuItem.Name = "MarkReadToolStripMenuItem"
        Me.MarkReadToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.MarkReadToolStripMenuItem.Text = "Marked"
        '
        'MarkNotRelToolStripMenuItem
        '
        Me.MarkNotRelToolStripMenuItem.Image = My.Resources.Resources.check
        Me.MarkNotRelToolStripMenuItem.LngId = CType(1011, Long)
        Me.MarkNotRelToolStripMenuItem.Name = "MarkNotRelToolStripMenuItem"
        Me.MarkNotRelToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.MarkNotRelToolStripMenuItem.Text = "Marked"
        '
        'MarkUnReadToolStripMenuItem
        '
        Me.MarkUnReadToolStripMenuItem.Image = My.Resources.Resources.delete
        Me.MarkUnReadToolStripMenuItem.LngId = CType(1011, Long)
        Me.MarkUnReadToolStripMenuItem.Name = "MarkUnReadToolStripMenuItem"
        Me.MarkUnReadToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.MarkUnReadToolStripMenuItem.Text = "Marked"
        '
        'MarkAllReadToolStripMenuItem
        '
        Me.MarkAllReadToolStripMenuItem.Image = My.Resources.Resources.check
        Me.MarkAllReadToolStripMenuItem.LngId = CType(2535, Long)
        Me.MarkAllReadToolStripMenuItem.Name = "MarkAllReadToolStripMenuItem"
        Me.MarkAllReadToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.MarkAllReadToolStripMenuItem.Text = "Displayed"
        '
        'MarkAllUnreadToolStripMenuItem
        '
        Me.MarkAllUnreadToolStripMenuItem.Image = My.Resources.Resources.delete
        Me.MarkAllUnreadToolStripMenuItem.LngId = CType(2535, Long)
        Me.MarkAllUnreadToolStripMenuItem.Name = "MarkAllUnreadToolStripMenuItem"
        Me.MarkAllUnreadToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.MarkAllUnreadToolStripMenuItem.Text = "Displayed"
        '
        'MarkAllNotRelToolStripMenuItem
        '
        Me.MarkAllNotRelToolStripMenuItem.Image = My.Resources.Resources.check
        Me.MarkAllNotRelToolStripMenuItem.LngId = CType(2535, Long)
        Me.MarkAllNotRelToolStripMenuItem.Name = "MarkAllNotRelToolStripMenuItem"
        Me.MarkAllNotRelToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.MarkAllNotRelToolStripMenuItem.Text = "Displayed"
        '
        'DeselToolStripMenuItem
        '
        Me.DeselToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MarkedToolStripMenuItem1, Me.AllToolStripMenuItem1})
        Me.DeselToolStripMenuItem.Image = My.Resources.Resources.delete
        Me.DeselToolStripMenuItem.LngId = CType(2319, Long)
        Me.DeselToolStripMenuItem.Name = "DeselToolStripMenuItem"
        Me.DeselToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.DeselToolStripMenuItem.Text = "Deselect"
        '
        'MarkedToolStripMenuItem1
        '
        Me.MarkedToolStripMenuItem1.Image = My.Resources.Resources.delete
        Me.MarkedToolStripMenuItem1.LngId = CType(1011, Long)
        Me.MarkedToolStripMenuItem1.Name = "MarkedToolStripMenuItem1"
        Me.MarkedToolStripMenuItem1.Size = New System.Drawing.Size(114, 22)
        Me.MarkedToolStripMenuItem1.Text = "Marked"
        '
        'AllToolStripMenuItem1
        '
        Me.AllToolStripMenuItem1.Image = My.Resources.Resources.delete
        Me.AllToolStripMenuItem1.LngId = CType(42, Long)
        Me.AllToolStripMenuItem1.Name = "AllToolStripMenuItem1"
        Me.AllToolStripMenuItem1.Size = New System.Drawing.Size(114, 22)
        Me.AllToolStripMenuItem1.Text = "All"
        '
        'SetReadToolStripMenuItem
        '
        Me.SetReadToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MarkReadToolStripMenuItem, Me.MarkAllReadToolStripMenuItem})
        Me.SetReadToolStripMenuItem.Image = My.Resources.Resources.check
        Me.SetReadToolStripMenuItem.LngId = CType(2013, Long)
        Me.SetReadToolStripMenuItem.Name = "SetReadToolStripMenuItem"
        Me.SetReadToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.SetReadToolStripMenuItem.Text = "Mark as read"
        '
        'SetUnReadToolStripMenuItem
        '
        Me.SetUnReadToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MarkUnReadToolStripMenuItem, Me.MarkAllUnreadToolStripMenuItem})
        Me.SetUnReadToolStripMenuItem.Image = My.Resources.Resources.delete
        Me.SetUnReadToolStripMenuItem.LngId = CType(2014, Long)
        Me.SetUnReadToolStripMenuItem.Name = "SetUnReadToolStripMenuItem"
        Me.SetUnReadToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.SetUnReadToolStripMenuItem.Text = "Mark as unread"
        '
        'SetNotRelToolStripMenuItem
        '
        Me.SetNotRelToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MarkNotRelToolStripMenuItem, Me.MarkAllNotRelToolStripMenuItem})
        Me.SetNotRelToolStripMenuItem.Image = My.Resources.Resources.delete
        Me.SetNotRelToolStripMenuItem.LngId = CType(2400, Long)
        Me.SetNotRelToolStripMenuItem.Name = "SetNotRelToolStripMenuItem"
        Me.SetNotRelToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.SetNotRelToolStripMenuItem.Text = "Mark as not relevant"
        '
        'ApplClassToolStripMenuItem
        '
        Me.ApplClassToolStripMenuItem.LngId = CType(242, Long)
        Me.ApplClassToolStripMenuItem.Name = "ApplClassToolStripMenuItem"
        Me.ApplClassToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.ApplClassToolStripMenuItem.Text = "Applicant classification"
        Me.ApplClassToolStripMenuItem.Checked = False
        Me.ApplClassToolStripMenuItem.CheckOnClick = False
        Me.ApplClassToolStripMenuItem.Image = My.Resources.Resources.crown__pencil
        '
        'NextToolStripMenuItem
        '
        Me.NextToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Next50ToolStripMenuItem, Me.Next500ToolStripMenuItem, Me.Next5000ToolStripMenuItem, Me.NextCompleteToolStripMenuItem})
        Me.NextToolStripMenuItem.Image = My.Resources.Resources._next
        Me.NextToolStripMenuItem.LngId = CType(0, Long)
        Me.NextToolStripMenuItem.Name = "NextToolStripMenuItem"
        Me.NextToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.NextToolStripMenuItem.Text = "Next"
        '
        'Next50ToolStripMenuItem
        '
        Me.Next50ToolStripMenuItem.Image = My.Resources.Resources._next
        Me.Next50ToolStripMenuItem.LngId = CType(50, Long)
        Me.Next50ToolStripMenuItem.Name = "Next50ToolStripMenuItem"
        Me.Next50ToolStripMenuItem.Size = New System.Drawing.Size(366, 22)
        Me.Next50ToolStripMenuItem.Text = "Analyse"
        '
        'Next500ToolStripMenuItem
        '
        Me.Next500ToolStripMenuItem.Image = My.Resources.Resources._next
        Me.Next500ToolStripMenuItem.LngId = CType(500, Long)
        Me.Next500ToolStripMenuItem.Name = "Next500ToolStripMenuItem"
        Me.Next500ToolStripMenuItem.Size = New System.Drawing.Size(366, 22)
        Me.Next500ToolStripMenuItem.Text = "Necessary system resource in use. Please try again later."
        '
        'Next5000ToolStripMenuItem
        '
        Me.Next5000ToolStripMenuItem.Image = My.Resources.Resources._next
        Me.Next5000ToolStripMenuItem.LngId = CType(5000, Long)
        Me.Next5000ToolStripMenuItem.Name = "Next5000ToolStripMenuItem"
        Me.Next5000ToolStripMenuItem.Size = New System.Drawing.Size(366, 22)
        '
        'NextCompleteToolStripMenuItem
        '
        Me.NextCompleteToolStripMenuItem.Image = My.Resources.Resources._next
        Me.NextCompleteToolStripMenuItem.LngId = CType(2377, Long)
        Me.NextCompleteToolStripMenuItem.Name = "NextCompleteToolStripMenuItem"
        Me.NextCompleteToolStripMenuItem.Size = New System.Drawing.Size(366, 22)
        Me.NextCompleteToolStripMenuItem.Text = "Complete result"
        '
        'CopyMarkedToolStripMenuItem
        '
        Me.CopyMarkedToolStripMenuItem.Image = My.Resources.Resources.copy
        Me.CopyMarkedToolStripMenuItem.LngId = CType(705, Long)
        Me.CopyMarkedToolStripMenuItem.Name = "CopyMarkedToolStripMenuItem"
        Me.CopyMarkedToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.CopyMarkedToolStripMenuItem.Text = "Copy"
        '
        'ClearToolStripMenuItem
        '
        Me.ClearToolStripMenuItem.Image = My.Resources.Resources.clearlist
        Me.ClearToolStripMenuItem.LngId = CType(270, Long)
        Me.ClearToolStripMenuItem.Name = "ClearToolStripMenuItem"
        Me.ClearToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.ClearToolStripMenuItem.Text = "Clear"
        '
        'DownloadToolStripMenuItem
        '
        Me.DownloadToolStripMenuItem.Image = My.Resources.Resources.download
        Me.DownloadToolStripMenuItem.LngId = CType(0, Long)
        Me.DownloadToolStripMenuItem.Name = "DownloadToolStripMenuItem"
        Me.DownloadToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.DownloadToolStripMenuItem.Text = "Download"
        '
        'DownloadCSVToolStripMenuItem
        '
        Me.DownloadCSVToolStripMenuItem.Image = My.Resources.Resources.CSV_File
        Me.DownloadCSVToolStripMenuItem.LngId = CType(2518, Long)
        Me.DownloadCSVToolStripMenuItem.Name = "DownloadCSVToolStripMenuItem"
        Me.DownloadCSVToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.DownloadCSVToolStripMenuItem.Text = "CSV file"
        '
        'ExcelExportToolStripMenuItem
        '
        Me.ExcelExportToolStripMenuItem.Image = My.Resources.Resources.Excel_Export
        Me.ExcelExportToolStripMenuItem.LngId = CType(0, Long)
        Me.ExcelExportToolStripMenuItem.Name = "ExcelExportToolStripMenuItem"
        Me.ExcelExportToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.ExcelExportToolStripMenuItem.Text = "Excel Export"
        '
        'WordExportToolStripMenuItem
        '
        Me.WordExportToolStripMenuItem.Image = My.Resources.Resources.Word_Export
        Me.WordExportToolStripMenuItem.LngId = CType(0, Long)

    End Sub

End Class
