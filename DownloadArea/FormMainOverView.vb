Imports IxsaLix.Forms
Imports IxsaLix.Controls

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormMainOverView
    Inherits SipSimpleForm

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' A Handles clause that names one of these WithEvents fields fails to compile if the field is
    ''' renamed or removed, so rename controls through the designer together with their handlers.
    ''' </summary>
    Friend WithEvents mnuMain As System.Windows.Forms.Panel
    ''' <summary>
    ''' The first four fields are localised drop-down buttons rather than menu items. The order of
    ''' the declarations says nothing about which ToolStripMenuItem sits under which button. That
    ''' nesting comes only from how each button's drop-down item collection is filled.
    ''' </summary>
    Friend WithEvents TestStartPageToolStripMenuItem As LngSelect.LocalisedControls.SipToolStripDropDownButtonControl
    Friend WithEvents FileToolStripMenuItem As LngSelect.LocalisedControls.SipToolStripDropDownButtonControl
    Friend WithEvents SegmentToolStripMenuItem As LngSelect.LocalisedControls.SipToolStripDropDownButtonControl
    Friend WithEvents ResultToolStripMenuItem As LngSelect.LocalisedControls.SipToolStripDropDownButtonControl
    ''' <summary>
    ''' From here on most fields share the localised ToolStripMenuItem type. Visual Basic compiles
    ''' each WithEvents field into a property. Its setter detaches Handles-bound handlers from the
    ''' old object and attaches them to the new one. So if a new instance is assigned at run time,
    ''' its handlers move with it, and assigning Nothing removes them without any error.
    ''' </summary>
    Friend WithEvents ExitToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents OpenFileToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents CloseFileToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents SearchToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents PatentNumberToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents CitationsToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents SelectToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    ''' <summary>
    ''' MarkRead, MarkUnRead and MarkNotRel are distinct objects from their MarkAll counterparts
    ''' below. A Handles clause naming one of them does not fire for the matching MarkAll item
    ''' unless that item is also listed in the same clause.
    ''' </summary>
    Friend WithEvents MarkReadToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents MarkUnReadToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents MarkNotRelToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents MarkAllReadToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents MarkAllUnreadToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents MarkAllNotRelToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents UpdatedToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents MarkedToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents MarkedLclFilterToolStripItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents ComplLclFilterToolStripItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents AllToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents DeselToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    ''' <summary>
    ''' SetRead, SetUnRead and SetNotRel are a third set of read-state items, besides the Mark items
    ''' above and the cntx items on mnuList. Each is its own instance, so enabling, hiding or
    ''' relabelling one leaves the others untouched.
    ''' </summary>
    Friend WithEvents SetReadToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents SetUnReadToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents SetNotRelToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents ApplClassToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents NextToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents NextCompleteToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents Next50ToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents Next500ToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents Next5000ToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    ''' <summary>
    ''' MarkedToolStripMenuItem1 and AllToolStripMenuItem1 differ from MarkedToolStripMenuItem and
    ''' AllToolStripMenuItem only by the trailing digit. They are separate objects, so a handler or
    ''' state change on one name never reaches the other.
    ''' </summary>
    Friend WithEvents MarkedToolStripMenuItem1 As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents AllToolStripMenuItem1 As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents CopyMarkedToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents ClearToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    ''' <summary>
    ''' optOnePerFam, like the optShow fields further down, is an ordinary menu item in its
    ''' declaration. Nothing here makes it checkable or stores its state, so any on/off meaning has
    ''' to be kept by the code that reads it.
    ''' </summary>
    Friend WithEvents optOnePerFam As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents SetToTopToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents ColumnsToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents SearchHistoryToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents ManageSearchToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents ResultSetToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents SearchWordListToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    ''' <summary>
    ''' btnSelectNew through btnPlay9 carry a button prefix but are declared as menu items, so only
    ''' ToolStripMenuItem members are available on them. The digits in btn50, btn500, btn5000 and
    ''' the btnPlay names are part of the names only. No array or loop over them is declared.
    ''' </summary>
    Friend WithEvents btnSelectNew As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents btnSelectUpdated As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents btnSelectMarked As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents btnNextComplete As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents btn50 As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents btn500 As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents btn5000 As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents btnPlay2 As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents btnPlay3 As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents btnPlay4 As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents btnPlay5 As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents btnPlay7 As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents btnPlay9 As LngSelect.LocalisedControls.ToolStripMenuItem
    ''' <summary>
    ''' mainBigImageList and mainSmallImageList (declared further down) are separate ImageList
    ''' objects, each with its own image collection. An index or key that is valid in one is not
    ''' guaranteed to exist in the other, so a control switched between them may show a different
    ''' image or none.
    ''' </summary>
    Friend WithEvents mainBigImageList As System.Windows.Forms.ImageList
    Friend WithEvents statBar As System.Windows.Forms.StatusStrip
    ''' <summary>
    ''' lblStat is named like a label but is declared as a progress bar item. Code that updates it
    ''' has to use that type's members, not a label's Text alone.
    ''' </summary>
    Friend WithEvents lblStat As IxsaLix.Controls.SipToolStripProgressBar
    ''' <summary>
    ''' ToolStripStatusLabel is a ToolStripItem, not a Control, and has no Invoke of its own. Code
    ''' on another thread that changes these labels must call Invoke or BeginInvoke on statBar or on
    ''' the form.
    ''' </summary>
    Friend WithEvents lblTarDb As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblResult As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblLoaded As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblShown As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblSelected As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents optShowImage As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents optShowClipping As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents optShowAbstract As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents SearchTreeToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents ProcessOwnTextKeyWordsToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents StartPageToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents SortOrderToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents PortOptToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents mainSmallImageList As System.Windows.Forms.ImageList
    Friend WithEvents PublicSegmentsToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents PublicSegmentsToolStripMenuItem1 As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents PatToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents WordSearchToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents ImageToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    ''' <summary>
    ''' The numbered SipToolStripButtonControl fields (3, 4, 7, 8, 9, 10, 12) carry no descriptive
    ''' name. What each one does is found only by following its Handles clauses or the place it is
    ''' added to a strip.
    ''' </summary>
    Friend WithEvents SipToolStripButtonControl7 As LngSelect.LocalisedControls.SipToolStripButtonControl
    ''' <summary>
    ''' tMnuMain is a second Panel, separate from mnuMain. Controls placed in one are not children
    ''' of the other, so layout, visibility and enabling have to be set on each panel separately.
    ''' </summary>
    Friend WithEvents tMnuMain As System.Windows.Forms.Panel
    Friend WithEvents btnPlay As LngSelect.LocalisedControls.SipToolStripDropDownButtonControl
    Friend WithEvents SipToolStripButtonControl3 As LngSelect.LocalisedControls.SipToolStripButtonControl
    Friend WithEvents btnPatentSelection As LngSelect.LocalisedControls.SipToolStripButtonControl
    Friend WithEvents SipToolStripButtonControl4 As LngSelect.LocalisedControls.SipToolStripButtonControl
    Friend WithEvents btnSearchMore As LngSelect.LocalisedControls.SipToolStripDropDownButtonControl
    Friend WithEvents pnlMainView As System.Windows.Forms.Panel
    ''' <summary>
    ''' mnuList holds the context menu items cntxMarkRead, cntxMarkUnread and cntxMarkNotRel. These
    ''' are separate objects from the read-state items on the main menus, so a change applied to one
    ''' set has to be repeated on the other.
    ''' </summary>
    Friend WithEvents mnuList As IxsaLix.Controls.SipContextMenu
    Friend WithEvents cntxMarkRead As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents cntxMarkUnread As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents cntxMarkNotRel As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents btnFilter As LngSelect.LocalisedControls.SipToolStripDropDownButtonControl
    Friend WithEvents SipToolStripButtonControl8 As LngSelect.LocalisedControls.SipToolStripButtonControl
    Friend WithEvents btnHLMenu As LngSelect.LocalisedControls.SipToolStripButtonControl
    Friend WithEvents btnKeyWords As LngSelect.LocalisedControls.SipToolStripButtonControl
    Friend WithEvents SipToolStripButtonControl12 As LngSelect.LocalisedControls.SipToolStripButtonControl
    Friend WithEvents btnSgtAssign As LngSelect.LocalisedControls.SipToolStripButtonControl
    Friend WithEvents btnSgtSel As LngSelect.LocalisedControls.SipToolStripButtonControl
    Friend WithEvents SipToolStripButtonControl9 As LngSelect.LocalisedControls.SipToolStripButtonControl
    Friend WithEvents AppClsToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents SipToolStripButtonControl10 As LngSelect.LocalisedControls.SipToolStripButtonControl
    ''' <summary>
    ''' mnuSep, mnuSep2 and mnuSep3 are Panels, not ToolStripSeparator items. They take part in the
    ''' form's control layout and z-order like any other panel, not in a tool strip's item layout.
    ''' </summary>
    Friend WithEvents mnuSep As System.Windows.Forms.Panel
    Friend WithEvents mnuSep2 As System.Windows.Forms.Panel
    Friend WithEvents mnuSep3 As System.Windows.Forms.Panel
    ''' <summary>
    ''' AnalyseToolStripMenuItem is named like a menu item but is declared as a drop-down button
    ''' control. Code using it must go by that type.
    ''' </summary>
    Friend WithEvents AnalyseToolStripMenuItem As LngSelect.LocalisedControls.SipToolStripDropDownButtonControl
    ''' <summary>
    ''' The TopIpc, TopCpc and GraphicalAnl groups each declare a parent item plus the same six
    ''' suffixes: All, Selected, Visible, Read, NotRel and Unread. Adding or removing a variant in
    ''' one group does not change the other two.
    ''' </summary>
    Friend WithEvents TopIpcToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents TopIpcToolStripMenuItemAll As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents TopIpcToolStripMenuItemSelected As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents TopIpcToolStripMenuItemVisible As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents TopIpcToolStripMenuItemRead As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents TopIpcToolStripMenuItemNotRel As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents TopIpcToolStripMenuItemUnread As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents TopCpcToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents TopCpcToolStripMenuItemAll As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents TopCpcToolStripMenuItemSelected As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents TopCpcToolStripMenuItemVisible As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents TopCpcToolStripMenuItemRead As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents TopCpcToolStripMenuItemNotRel As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents TopCpcToolStripMenuItemUnread As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents GraphicalAnlToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents GraphicalAnlToolStripMenuItemAll As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents GraphicalAnlToolStripMenuItemSelected As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents GraphicalAnlToolStripMenuItemVisible As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents GraphicalAnlToolStripMenuItemRead As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents GraphicalAnlToolStripMenuItemNotRel As LngSelect.LocalisedControls.ToolStripMenuItem
    Friend WithEvents GraphicalAnlToolStripMenuItemUnread As LngSelect.LocalisedControls.ToolStripMenuItem
    ''' <summary>
    ''' TopAppToolStripMenuItem stands alone, without the six suffixed variants that the three
    ''' groups above have.
    ''' </summary>
    Friend WithEvents TopAppToolStripMenuItem As LngSelect.LocalisedControls.ToolStripMenuItem
    ''' <summary>
    ''' btnKeyWordsMain and btnKeyWords (declared above) are two separate button objects. A Handles
    ''' clause on one does not cover clicks on the other.
    ''' </summary>
    Friend WithEvents btnKeyWordsMain As LngSelect.LocalisedControls.SipToolStripButtonControl
    Friend WithEvents btnSemantik As LngSelect.LocalisedControls.SipToolStripButtonControl
    ''' <summary>
    ''' A DataGridViewCheckBoxColumn cell holds a Boolean, or a CheckState when the column is
    ''' ThreeState. A cell that was never set holds Nothing rather than False, so code reading
    ''' colChkFam values must allow for that.
    ''' </summary>
    Friend WithEvents colChkFam As System.Windows.Forms.DataGridViewCheckBoxColumn
    ''' <summary>
    ''' Keep a column reference through these fields or through the column's Name. A column's Index
    ''' follows its position in the grid's Columns collection and changes when columns are inserted
    ''' or removed before it, while DisplayIndex can be changed separately by reordering.
    ''' </summary>
    Friend WithEvents colVsn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colRank As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colBlank As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' colStat, colDocCmt, colLs, colPdf and colDocLnk share the library image column type, and
    ''' colDocNo is a drop-down column. How their cells store and show values is set by those
    ''' library types, not by anything declared here.
    ''' </summary>
    Friend WithEvents colStat As IxsaLix.Controls.SipImageColumn
    Friend WithEvents colDocCmt As IxsaLix.Controls.SipImageColumn
    Friend WithEvents colDocNo As IxsaLix.Controls.SipDropDownColumn
    Friend WithEvents colLs As IxsaLix.Controls.SipImageColumn
    Friend WithEvents colPdf As IxsaLix.Controls.SipImageColumn
    Friend WithEvents colDocLnk As IxsaLix.Controls.SipImageColumn
    Friend WithEvents colFiled As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colApp As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colInv As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAppNo As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' colFamSgtUsr and colFamSgt are two independent text columns. Writing a value into a cell of
    ''' one does not fill the other.
    ''' </summary>
    Friend WithEvents colFamSgtUsr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFamSgt As System.Windows.Forms.DataGridViewTextBoxColumn

#Region "Fields"

    ''' <summary>
    ''' ArrayList holds its items as Object, so any type can be added and a wrong one only fails
    ''' when a reader casts it. The field is Nothing until something assigns a list.
    ''' </summary>
    Public memberToUpload As ArrayList
    ''' <summary>
    ''' Controls of this form belong to the thread that created them; code running on this thread
    ''' must not read or change them directly but has to go through Invoke or BeginInvoke.
    ''' </summary>
    Private th_initAsync As System.Threading.Thread

    ''' <summary>
    ''' These two fields are Private and not WithEvents, so no Handles clause can bind to them.
    ''' Events on them need AddHandler, and RemoveHandler when they are replaced. Both are Nothing
    ''' until the code assigns them.
    ''' </summary>
    Private toolStripBackGround As SipControlBackGround
    Private menuStripBackGround As SipControlBackGround
#End Region ' Fields

End Class
