' Patent search-result grid. ShowResult parses one result XML string on four worker threads, which
' fill shared dictionaries of families, members, ranks and clippings, and each worker reports its
' own ResultReadStatus bit through SetReadStatus. When patents, clippings and abstracts have all
' reported, RowsToList rebuilds the rows on the UI thread in server rank order, filtered by a
' view-option bitmask stored in the server options. The loadListReady step then applies the sort
' order and queues title, abstract, image and family-comment downloads for the rows in view. One
' download thread drains those per-kind id queues in batches and pushes the results into the rows
' through Invoke, while scrolling, sorting and resizing queue the visible rows again. thAbortLst
' is the shared stop signal: Abort sets it, every worker polls it, and WaitTillThreadsReady clears
' it once the threads end or about two seconds pass.
Imports SipServerComm
Imports SipServerTree.TreeView.Nodes
Imports System.Threading
Imports System.IO
Imports IxsaLix
Imports IxsaLix.Handlers
Imports IxsaLix.Controls
Imports System.Timers
Imports DownloadArea.SipShortCut
Imports System.Text
Imports IxsaLix.Forms

Partial Public Class SipResultList
    Inherits SipExtendedView

    ''' <summary>
    ''' Raised before the view is rebuilt, each time the option mask or the filter flag changes
    ''' after base init; listeners can reread their toggles here.
    ''' </summary>
    Public Event ViewChanged()
    ''' <summary>
    ''' Carries everything needed to show one member elsewhere. For an empty or incorrect selection
    ''' ShowPatentData sends zero ids, empty strings, the date 1899-01-01, "Nothing selected" in the
    ''' kd slot and no image.
    ''' </summary>
    Public Event PatentSelected(ByVal memId As Long, ByVal docId As Long, _
    ByVal title As String, ByVal abst As String, ByVal applicant As String, ByVal inventor As String, ByVal filed As Date, _
    ByVal cc As String, ByVal docNo As String, ByVal kd As String, ByVal img As Image)
    ''' <summary>
    ''' Raised on the download thread, not the UI thread, after DoDataDownload finished at least one
    ''' batch; handlers that touch controls must marshal themselves.
    ''' </summary>
    Public Event PatentDataLoadReady()
    ''' <summary>
    ''' Raised at the end of each SetReadStatus call with the bit just reported. It is not raised
    ''' when the report is dropped because that worker was flagged to abort.
    ''' </summary>
    Public Event ResultReadStatusChanged(ByVal stat As ResultReadStatus)
    ''' <summary>
    ''' Reports the selected row index (-1 when none is selected during a scroll) and the first
    ''' displayed row index after clicks, key navigation and scrolling.
    ''' </summary>
    Public Event SelAndFirstShownIndexChanged(ByVal selIdx As Integer, ByVal firstShownIdx As Integer)

    ''' <summary>
    ''' No-preview image
    ''' </summary>
    ''' <remarks></remarks>
    Public noPictureImage As Image
    ''' <summary>
    ''' Shown in comment-status cells and drop-down items when neither the family nor the member has
    ''' a status whose Id is above 0.
    ''' </summary>
    Public emptyStatusImage As Image
    ''' <summary>
    ''' Guards the four *ListToLoad queues and the check-and-start of threadDataDownload, so only
    ''' one download thread runs and the queues are not refilled while a batch is being taken.
    ''' </summary>
    Private threadDataDwnldLck As New Object
    Private threadDataDownload As Thread
    ''' <summary>
    ''' Replaced through SetThread by each PatentsToListInThread call; the thread only posts
    ''' RowsToList to the UI thread.
    ''' </summary>
    Private threadSetList As Thread
    ''' <summary>
    ''' Replaced through SetThread by SetImagesInThread.
    ''' </summary>
    Private threadSetListImage As Thread

    ''' <summary>
    ''' Serializes the bit arithmetic on resultReadStat in SetReadStatus; the follow-up actions run
    ''' after the lock is released.
    ''' </summary>
    Private setReadStatLock As New Object
    ''' <summary>
    ''' Protects the lazy creation of mSortFieldList in GetSortFields, which can be reached from
    ''' several threads.
    ''' </summary>
    Private sortFldLock As New Object

    ''' <summary>
    ''' List with all patents
    ''' </summary>
    ''' <remarks></remarks>
    Private patentList As New PatentList
    ''' <summary>
    ''' Flat lookup memId to PatentMember, filled together with patentList by
    ''' ResultXMLReader.AddPatents; the family of a member is found through its FamId in patentList.
    ''' </summary>
    Private memberList As New PatentMemberList
    ''' <summary>
    ''' Maps server rank (1-based) to memId. RowsToList walks ranks 1 to rankCount, so a member with
    ''' no rank entry never becomes a row.
    ''' </summary>
    Private rankMemIdList As New Dictionary(Of Long, Long)
    ''' <summary>
    ''' Clipping text per memId, read by GetSubText when the clipping option is on.
    ''' </summary>
    Private clippingList As New Dictionary(Of Long, String)
    ''' <summary>
    ''' Downloaded abstracts per memId; used in the sub text and sent with PatentSelected.
    ''' </summary>
    Private abstractList As New Dictionary(Of Long, String)
    ''' <summary>
    ''' Downloaded titles per memId; GetTitle prefers a non-blank entry here over the member's own
    ''' title.
    ''' </summary>
    Private titleList As New Dictionary(Of Long, String)
    ''' <summary>
    ''' Downloaded family comments per memId, shown in the sub text when the famcmt option is on.
    ''' </summary>
    Private famCmtList As New Dictionary(Of Long, String)
    ''' <summary>
    ''' Full downloaded images per memId; rows get 200 px thumbnails made from them, the preview
    ''' gets the full image.
    ''' </summary>
    Private imageList As New Dictionary(Of Long, Image)
    ''' <summary>
    ''' Per member, which of title, abstract, image and family comment have already been downloaded.
    ''' AddRowKeyToLists queues only what is still false, and ReloadText resets title and abstract.
    ''' </summary>
    Private memberDataStatList As New MemberDataStatusList

    ''' <summary>
    ''' Popup used by ShowImagePreview and HideImagePreview to show a full downloaded image.
    ''' </summary>
    Private imgPreView As New ImagePreView
    ''' <summary>
    ''' Overlay label created on first ShowMessage and hidden again when a list load reports
    ''' loadListReady.
    ''' </summary>
    Private meMsgLabel As Label = Nothing

    ''' <summary>
    ''' Checked keys handed in through the CheckedMemIds setter; applied once images and list are
    ''' both ready, then set back to Nothing so they are applied only once.
    ''' </summary>
    Private keysToCheck As ArrayList = Nothing

    ''' <summary>
    ''' OR of the ResultReadStatus bits reported since the last ShowResult, which resets it to 0.
    ''' </summary>
    Private resultReadStat As Long
    ''' <summary>
    ''' Highest rank read so far; passed to ResultXMLReader.AddPatents and used as the upper bound
    ''' of the rank loop in RowsToList.
    ''' </summary>
    Private rankCount As Long
    ''' <summary>
    ''' Copy of ShowResult's inClearLists. When False, the create methods keep the existing
    ''' dictionaries and add the new result to them.
    ''' </summary>
    Private clearLists As Boolean = True
    ''' <summary>
    ''' Set True by ShowResult and back to False once images have been applied to a finished list.
    ''' </summary>
    Private listLoading As Boolean = False
    Private memberDataLoading As Boolean = False
    Private meFontRead As Font = Nothing
    Private meFontUnRead As Font = Nothing
    ''' <summary>
    ''' Name of the server option that stores the view mask. DoDataDownload shows its progress page
    ''' only under this default name.
    ''' </summary>
    Private meViewSettingName As String = "OverallViewShowSetting"
    ''' <summary>
    ''' False while Init runs UpdateView, so that first call only sets layout and does not abort
    ''' threads or rebuild rows.
    ''' </summary>
    Private meInitDone As Boolean = False
    Private meIsFilterEnabled As Boolean = False
    ''' <summary>
    ''' True while LoadAllRowData waits for a download it started; PatentDataLoadReady then calls
    ''' LoadAllRowData again to check what is still missing.
    ''' </summary>
    Private meIsLoading As Boolean
    ''' <summary>
    ''' True while CopySelectedRows waits for a download it started; the next PatentDataLoadReady
    ''' copies without asking again.
    ''' </summary>
    Private copyRowsAfterLoad As Boolean = False
    ''' <summary>
    ''' Member last sent through PatentSelected, 0 when none. Clicks on the same member do not send
    ''' it again.
    ''' </summary>
    Private actShownMemId As Long = 0
    ''' <summary>
    ''' Multi-column sort state shared by header clicks, PerformSort and SetSortOrder.
    ''' </summary>
    Private meSorter As New RowSorter

    ''' <summary>
    ''' The idx fields hold grid column indexes, found by column name in SetColumnIndexes; until
    ''' Init runs they are all 0.
    ''' </summary>
    Public idxChkFam As Integer = 0
    Public idxVSN As Integer = 0
    Public idxStat As Integer = 0
    Public idxDocCmt As Integer = 0
    Public idxRank As Integer = 0
    Public idxBlank As Integer = 0
    Public idxDocNo As Integer = 0
    Public idxFiled As Integer = 0
    Public idxApp As Integer = 0
    Public idxInv As Integer = 0
    Public idxLs As Integer = 0
    Public idxPdf As Integer = 0
    Public idxDocLnk As Integer = 0
    Public idxFamSgt As Integer = 0
    Public idxFamSgtUsr As Integer = 0
    Public idxAppNo As Integer = 0
    ''' <summary>
    ''' Not a grid column index and not set by SetColumnIndexes; it stays 1001 and is only used as
    ''' the Title entry in the sort fields.
    ''' </summary>
    Public idxTitle As Integer = 1001

    ''' <summary>
    ''' Created lazily by GetSortFields; INVOKE_AddAdditionalColumn appends a field for each added
    ''' column.
    ''' </summary>
    Private mSortFieldList As SortFieldCollection = Nothing
    ''' <summary>
    ''' Cache of the 16x16 status squares built by GetReadStatImage, one per read status value.
    ''' </summary>
    Private readStatImageList As New Dictionary(Of Integer, Image)

    ''' <summary>
    ''' The values are compared one at a time with =, never combined as flags.
    ''' </summary>
    Public Enum DownloadMemberDataOptions
        all = 1
        visible = 2
        selected = 4
    End Enum

    ''' <summary>
    ''' Bit flags combined in ResultListViewMask and tested with OptionEnabled; image, clipping,
    ''' abstract and famcmt choose the tall row layout and the downloads, the show* flags filter
    ''' rows.
    ''' </summary>
    Public Enum ResultListViewOptions
        image = 1
        clipping = 2
        abstract = 4
        onePerFam = 8
        showOld = 16
        showUpd = 32
        showNew = 64
        showRead = 128
        showUnRead = 256
        showNotRel = 1024
        famcmt = 2048
    End Enum

    ''' <summary>
    ''' One bit per step of a result load, OR-ed into resultReadStat by SetReadStatus.
    ''' </summary>
    Public Enum ResultReadStatus
        clipReadReady = 1
        abstReadReady = 2
        imageReadReady = 4
        patentReadReady = 8
        loadListReady = 16
        setImageReady = 32
    End Enum

    ''' <summary>
    ''' Pending image downloads by memId. DetermineIdsToDownload replaces the queue contents,
    ''' AddDataToDownload skips duplicates, DoDataDownload removes ids as it batches them.
    ''' </summary>
    Private imgListToLoad As New List(Of Long)
    ''' <summary>
    ''' Pending abstract downloads, handled like imgListToLoad.
    ''' </summary>
    Private abstListToLoad As New List(Of Long)
    ''' <summary>
    ''' Pending title downloads, handled like imgListToLoad.
    ''' </summary>
    Private titListToLoad As New List(Of Long)
    ''' <summary>
    ''' Pending family-comment downloads, handled like imgListToLoad.
    ''' </summary>
    Private famCmtListToLoad As New List(Of Long)

    ''' <summary>Contains the threads for the image, abstract, family commet,.. loading</summary> 
    ''' <remarks></remarks>
    Private clipThread As Thread = Nothing
    ''' <summary>
    ''' Started by ShowResult, each with its own XML manager over the same result string.
    ''' </summary>
    Private abstThread As Thread = Nothing
    Private imageThread As Thread = Nothing
    Private patentThread As Thread = Nothing
    ''' <summary>
    ''' Persistent column key to current column index. GetColumnList and INVOKE_AddAdditionalColumn
    ''' register entries; width, visibility and additional-field values are addressed by key through
    ''' it.
    ''' </summary>
    Private colKeyIdxList As New Dictionary(Of Integer, Integer)

    ''' <summary>
    ''' 200 ms debounce for scrolling and resizing. Each event restarts it, and Elapsed starts one
    ''' visible-rows download.
    ''' </summary>
    Private WithEvents scrollTimer As System.Timers.Timer
    ''' <summary>
    ''' Shared abort flags read by every worker, SetReadStatus and the download loop; any entry
    ''' makes the download loop stop.
    ''' </summary>
    Private thAbortLst As New ThreadAbortList


    ''' <summary>
    ''' Clears all data
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear()
        ' Workers are stopped first so that none writes into the dictionaries while they are
        ' emptied.
        AbortActiveThreads()
        WaitTillThreadsReady()

        patentList.Clear()

        memberList.Clear()
        rankMemIdList.Clear()
        clippingList.Clear()
        abstractList.Clear()
        titleList.Clear()
        imageList.Clear()
        famCmtList.Clear()
        memberDataStatList.Clear()

        ' ClearList comes from the base view and empties the grid rows.
        ClearList()

        ' Resets the status bar fields: the two text fields are blanked and the counters set to
        ' "0".
        MeGlob.statView.SetText("", False, DownloadArea.Common.StatusViewer.typeStat.status, 0)
        MeGlob.statView.SetText("", False, DownloadArea.Common.StatusViewer.typeStat.targetdb, 0)

        MeGlob.statView.SetText("0", False, DownloadArea.Common.StatusViewer.typeStat.SrchResult, 0)
        MeGlob.statView.SetText("0", False, DownloadArea.Common.StatusViewer.typeStat.Loaded, 0)
        MeGlob.statView.SetText("0", False, DownloadArea.Common.StatusViewer.typeStat.Displayed, 0)
        MeGlob.statView.SetText("0", False, DownloadArea.Common.StatusViewer.typeStat.selected, 0)

        ' Forces a full collection to free the images and text just dropped.
        GC.Collect(1000, GCCollectionMode.Forced)
    End Sub

    Public Sub SetFiledColumn()
        ' Replaces one word inside the filed column header; if the word is not in the header text,
        ' nothing changes.
        Me.Columns(idxFiled).HeaderText = Me.Columns(idxFiled).HeaderText.Replace("Anmeldedatum", "Angemeldet")
    End Sub

    Public Sub InitDownloadManager()
        Dim a As Object = MeGlob.Glob.DownloadProgress
    End Sub

    ''' <summary>
    ''' Initialises the sipResultList
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Init()
        ' Init must run before rows are shown; it fixes the row type, layout and column indexes
        ' that every other member relies on.
        emptyStatusImage = My.Resources.EmptyStatus
        Me.SetRowType(GetType(SipResultListRow))
        Me.AutoResizeCols = False
        MyBase.ScrollBars = System.Windows.Forms.ScrollBars.Both

        ' Must run before anything reads an idx field, since they are all still 0 here.
        Me.SetColumnIndexes()

        ' With meInitDone False, UpdateView only applies the layout and base init; the later
        ' rebuild calls need meInitDone True.
        meInitDone = False
        UpdateView()

        meInitDone = True

        'To prevent sorting when clicking on column head
        AutomaticCheck = False

        ' Sub text spans from column 3 to the last column.
        Me.SubTextStartColumn = 3
        SubTextEndColumn = Me.Columns.Count

        ' Clicks on the content of these columns are reported by the base view: status, comment,
        ' legal status, pdf and link.
        ContentClickIndexList.Add(idxStat)
        ContentClickIndexList.Add(idxDocCmt)
        ContentClickIndexList.Add(idxLs)
        ContentClickIndexList.Add(idxPdf)
        ContentClickIndexList.Add(idxDocLnk)

        Me.Rows.SetSubTextControlType(GetType(SubTextHLBox))


        ' Document numbers are drawn in a link-like blue, also when selected or read-only, with a
        ' hand cursor; RowToList turns them red for incorrect members.
        DirectCast(Me.Columns(idxDocNo), SipDropDownColumn).DefaultCellStyle.ForeColor = Color.FromArgb(255, 51, 153, 255)
        DirectCast(Me.Columns(idxDocNo), SipDropDownColumn).DefaultCellStyle.SelectionForeColor = Color.FromArgb(255, 51, 153, 255)
        DirectCast(Me.Columns(idxDocNo), SipDropDownColumn).ReadOnlyForeColor = Color.FromArgb(255, 51, 153, 255)
        DirectCast(Me.Columns(idxDocNo), SipDropDownColumn).Cursor = Cursors.Hand

        DirectCast(Me.Columns(idxDocCmt), SipImageColumn).Cursor = Cursors.Hand

        DirectCast(Me.Columns(idxPdf), SipImageColumn).Cursor = Cursors.Hand

        DirectCast(Me.Columns(idxLs), SipImageColumn).Cursor = Cursors.Hand

        DirectCast(Me.Columns(idxDocLnk), SipImageColumn).Cursor = Cursors.Hand

        ' The blank column width depends on the status and comment column widths set above.
        Me.SetBlankColWidth()

        ' Background color of selected rows in the base view.
        selectionColor = Color.FromArgb(255, 252, 254, 200)
    End Sub

    Public Sub SetHighlightingEnabled(ByVal isEnabled As Boolean)
        ' Passes the flag to every current row; rows added later are not affected.
        For Each row As SipResultListRow In Me.Rows
            row.SetHighlightingEnabled(isEnabled)
        Next
    End Sub

    Public Sub SetInavColumnsVisible(ByVal isVisible As Boolean)
        ' Shows or hides the check-box column and the version column together.
        Me.Columns(idxChkFam).Visible = isVisible
        Me.Columns(idxVSN).Visible = isVisible
    End Sub

    Public Sub SetDocCmtColumnsVisible(ByVal isVisible As Boolean)
        Me.Columns(idxDocCmt).Visible = isVisible

        ' The blank column must be resized whenever the comment column is shown or hidden.
        Me.SetBlankColWidth()
    End Sub

    Private Sub SetBlankColWidth()
        If Me.Columns(idxDocCmt).Visible Then
            ' Keeps blank + status + comment columns at 150 px in total; for example status 24 and
            ' comment 30 give a blank width of 96, or 126 with the comment column hidden.
            Me.Columns(idxBlank).Width = 150 - Me.Columns(idxStat).Width - Me.Columns(idxDocCmt).Width
        Else
            Me.Columns(idxBlank).Width = 150 - Me.Columns(idxStat).Width
        End If
    End Sub

#Region "Column manipulation"

    Public Function GetColumnList() As Dictionary(Of Long, String)
        ' Returns key to caption for the optional columns and, as a side effect, registers key to
        ' column index. Width and visibility calls by key are ignored until this has run.
        Dim lst As New Dictionary(Of Long, String)
        lst.Add(100001, MeGlob.Glob(71))
        lst.Add(100002, MeGlob.Glob(120))
        lst.Add(100003, MeGlob.Glob(828))
        lst.Add(100005, MeGlob.Glob(72))
        lst.Add(100006, "Pdf")
        lst.Add(100007, "Link")
        lst.Add(100008, "App No")
        lst.Add(100009, "Segment User")
        lst.Add(100010, "Segment Date")

        Me.SetColumnKeyIndex(100001, idxFiled)
        Me.SetColumnKeyIndex(100002, idxApp)
        Me.SetColumnKeyIndex(100003, idxInv)
        Me.SetColumnKeyIndex(100005, idxLs)
        Me.SetColumnKeyIndex(100006, idxPdf)
        Me.SetColumnKeyIndex(100007, idxDocLnk)
        Me.SetColumnKeyIndex(100008, idxAppNo)
        Me.SetColumnKeyIndex(100009, idxFamSgtUsr)
        Me.SetColumnKeyIndex(100010, idxFamSgt)

        Return lst
    End Function

    Private Sub SetColumnKeyIndex(ByVal key As Integer, ByVal idx As Integer)
        ' Replaces any earlier mapping for the key, so repeated registration never throws a
        ' duplicate-key error.
        If colKeyIdxList.ContainsKey(key) Then
            colKeyIdxList.Remove(key)
        End If
        colKeyIdxList.Add(key, idx)
    End Sub

    Public Sub SetColumnVisible(ByVal key As Integer, ByVal isVisible As Boolean)
        ' Always goes through Invoke, which blocks the caller until the UI thread has applied the
        ' change.
        Me.Invoke(New TwoParameterHandler(AddressOf INVOKE_SetColumnVisible), key, isVisible)
    End Sub

    Public Sub SetColumnWidth(ByVal key As Integer, ByVal w As Integer)
        ' Same Invoke pattern as SetColumnVisible.
        Me.Invoke(New TwoParameterHandler(AddressOf INVOKE_SetColumnWidth), key, w)
    End Sub

    Public Sub INVOKE_SetColumnWidth(ByVal key As Integer, ByVal w As Integer)
        ' Widths below 1 are ignored, as are unknown keys.
        If w < 1 Then
            Exit Sub
        End If
        If colKeyIdxList.ContainsKey(key) Then

            ' Legal status, pdf and link columns keep their width whatever is stored.
            If colKeyIdxList(key) = idxLs Or colKeyIdxList(key) = idxPdf Or colKeyIdxList(key) = idxDocLnk Then
                Exit Sub
            End If
            Me.Columns(colKeyIdxList(key)).Width = w
        End If

    End Sub

    Public Sub INVOKE_SetColumnVisible(ByVal key As Integer, ByVal isVisible As Boolean)
        If colKeyIdxList.ContainsKey(key) Then
            Me.Columns(colKeyIdxList(key)).Visible = isVisible
        End If

        ' SubTextEndColumn is set again because the sub text must reach the last column.
        SubTextEndColumn = Me.Columns.Count
    End Sub

    Public Sub AddAdditionalColumn(ByVal key As Integer, ByVal name As String)
        Me.Invoke(New TwoParameterHandler(AddressOf INVOKE_AddAdditionalColumn), key, name)
    End Sub

    Public Sub INVOKE_AddAdditionalColumn(ByVal key As Integer, ByVal name As String)
        ' The new column is named "colAdd" plus its key. The key is registered in colKeyIdxList
        ' and added as a sort field, so GetMemRow and SetAddFldValues fill it from
        ' AdditionalFieldData whose FldId equals the key.
        Dim idx As Integer = Me.Columns.Add("colAdd" & key.ToString, name)
        Dim f As SortFieldCollection = GetSortFields()
        Me.Columns(idx).Width = 80
        Me.Columns(idx).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
        ' Programmatic sort: header clicks sort through meSorter, not through the grid's own sort.
        Me.Columns(idx).SortMode = DataGridViewColumnSortMode.Programmatic
        SetColumnKeyIndex(key, idx)

        f.Add(New SortField(idx, key, name))

        SubTextEndColumn = Me.Columns.Count


    End Sub

    Private Sub SipResultList_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles Me.ColumnWidthChanged
        'used to store width of column
        If Not MeGlob.Glob.FormOverView Is Nothing Then
            If MeGlob.Glob.FormOverView.FormInitDone Then
                Dim lst As New ServerOptionList(MeGlob.Glob.Server.Options, "ColumnWidthList")

                If GetColKey(e.Column.Index) > -1 Then
                    lst.AddOption(GetColKey(e.Column.Index), e.Column.Width)
                End If

            End If

        End If

    End Sub

    Private Sub SetColumnIndexes()

        ' Every column must exist under these names; the indexes follow the current column order
        ' in the designer.
        Me.idxChkFam = Me.Columns("colChkFam").Index
        Me.idxVSN = Me.Columns("colVsn").Index
        Me.idxStat = Me.Columns("colStat").Index
        Me.idxDocCmt = Me.Columns("colDocCmt").Index
        Me.idxRank = Me.Columns("colRank").Index
        Me.idxBlank = Me.Columns("colBlank").Index

        Me.idxDocNo = Me.Columns("colDocNo").Index

        Me.idxFiled = Me.Columns("colFiled").Index
        Me.idxApp = Me.Columns("colApp").Index
        Me.idxInv = Me.Columns("colInv").Index

        Me.idxLs = Me.Columns("colLs").Index
        Me.idxPdf = Me.Columns("colPdf").Index
        Me.idxDocLnk = Me.Columns("colDocLnk").Index

        Me.idxFamSgt = Me.Columns("colFamSgt").Index
        Me.idxFamSgtUsr = Me.Columns("colFamSgtUsr").Index

        Me.idxAppNo = Me.Columns("colAppNo").Index

    End Sub
#End Region

    Public Property ViewSettingName() As String
        Get
            ' Name of the server option holding this view's mask; views with different names keep
            ' separate masks.
            Return meViewSettingName
        End Get
        Set(ByVal value As String)
            meViewSettingName = value
        End Set
    End Property

    Public Function OptionEnabled(ByVal inOption As ResultListViewOptions) As Boolean
        Dim isEnabled As Boolean = False

        ' True only when every bit of inOption is set in the mask.
        If (Me.ResultListViewMask And inOption) = inOption Then
            isEnabled = True
        End If

        Return isEnabled
    End Function

    Public Sub AddResultListViewOption(ByVal inOption As ResultListViewOptions)
        ' Removing first keeps the add idempotent: with mask 5, adding abstract (4) removes it to
        ' give 1 and adds it back to give 5, instead of 9.
        Me.RemResultListViewOption(inOption)

        ' Each write to ResultListViewMask stores the mask and rebuilds the view when init is
        ' done, so the remove above can already trigger a rebuild.
        Me.ResultListViewMask += inOption
    End Sub

    Public Sub RemResultListViewOption(ByVal inOption As ResultListViewOptions)
        ' Subtracts only when the bit is set, so removing an absent option leaves the mask
        ' unchanged.
        If (Me.ResultListViewMask And inOption) = inOption Then
            Me.ResultListViewMask -= inOption
        End If
    End Sub


    Public Property IsFilterEnabled() As Boolean
        Get
            Return meIsFilterEnabled
        End Get
        Set(ByVal value As Boolean)
            ' Before base init the value is dropped, not stored.
            If MyBase.initDone Then
                Me.SetFilterEnabled(value, True)
            End If

        End Set
    End Property

    Public ReadOnly Property IsLoading() As Boolean
        Get
            Return meIsLoading
        End Get
    End Property


    Public Sub SetFilterEnabled(ByVal isEnabled As Boolean, ByVal updateList As Boolean)
        ' The flag is always stored; the view is refreshed only when updateList is True and base
        ' init is done.
        Me.meIsFilterEnabled = isEnabled
        If updateList Then
            If MyBase.initDone Then
                RaiseEvent ViewChanged()
                UpdateView()
            End If
        End If
    End Sub

    Private Property ResultListViewMask() As Long
        Get
            If Not MeGlob.Glob.Server Is Nothing Then
                ' The mask lives in the server options under ViewSettingName, with 1525 as the
                ' default; without a server the getter returns 0, which turns every option off.
                Return DirectCast(MeGlob.Glob.Server.Options, ServerOptions).GetValNum(ViewSettingName, 1525)
            End If

            Return 0
        End Get
        Set(ByVal value As Long)
            If MeGlob.Glob.Server Is Nothing Then Exit Property
            ' Writes before base init are lost, and so is any write without a server.
            If Not MyBase.initDone Then Exit Property

            ' Storing the mask triggers ViewChanged and a full rebuild through UpdateView.
            DirectCast(MeGlob.Glob.Server.Options, ServerOptions).ValNum(ViewSettingName) = CInt(value)
            RaiseEvent ViewChanged()
            UpdateView()
        End Set
    End Property

    Public Sub UpdateView()
        Dim showImage As Boolean
        Dim showClipping As Boolean
        Dim showAbstract As Boolean
        Dim showFamCmt As Boolean

        showImage = OptionEnabled(ResultListViewOptions.image)
        showClipping = OptionEnabled(ResultListViewOptions.clipping)
        showAbstract = OptionEnabled(ResultListViewOptions.abstract)
        showFamCmt = OptionEnabled(ResultListViewOptions.famcmt)

        ' With none of image, clipping, abstract or family comment on, rows are 50 px high with
        ' one line of sub text; otherwise 185 px with multi-line sub text of 158 px.
        If (Not showImage) And (Not showAbstract) And (Not showClipping) And (Not showFamCmt) Then
            Me.RowHeight = 50

            Me.SubTextPositionY = 20
            SubTextHeight = 30
            Me.SubTextEndColumn = Me.Columns.Count
            Me.SubTextMultiline = False
            Me.ShowSubText = True
        Else
            Me.RowHeight = 185

            Me.SubTextPositionY = 25
            Me.SubTextHeight = 158

            Me.SubTextEndColumn = Me.Columns.Count

            Me.SubTextMultiline = True
            Me.ShowSubText = True
        End If
        ' Base init applies the new row height and sub text settings.
        MyBase.Init()

        If meInitDone Then
            ' Running workers are stopped before the rows are rebuilt from the current data.
            Me.Abort()
            Me.PatentsToListInThread()
        End If
    End Sub

    ''' <summary>
    ''' Aborts active treads
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AbortActiveThreads()
        ' Only sets flags: workers, SetReadStatus and the download loop read them and stop on
        ' their own; no thread is forcibly stopped here.
        thAbortLst.Add(ThreadAbortType.clip)
        thAbortLst.Add(ThreadAbortType.abst)
        thAbortLst.Add(ThreadAbortType.tit)
        thAbortLst.Add(ThreadAbortType.img)
        thAbortLst.Add(ThreadAbortType.pat)
    End Sub

    ''' <summary>
    ''' Waits till active threads are ready
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub WaitTillThreadsReady()
        ' The download thread counts too, so Clear and ShowResult wait for a running batch.
        Dim isClipAlive As Boolean = IxsaLix.Threading.Thread.IsAlive(clipThread)
        Dim isAbstAlive As Boolean = IxsaLix.Threading.Thread.IsAlive(abstThread)
        Dim isImageAlive As Boolean = IxsaLix.Threading.Thread.IsAlive(imageThread)
        Dim isPatentAlive As Boolean = IxsaLix.Threading.Thread.IsAlive(patentThread)
        Dim isDownLoadAlive As Boolean = IsDownloadThreadAlive()
        Dim i As Integer = 0

        Do While isClipAlive Or isAbstAlive Or isImageAlive Or isPatentAlive Or isDownLoadAlive
            isClipAlive = IxsaLix.Threading.Thread.IsAlive(clipThread)
            isAbstAlive = IxsaLix.Threading.Thread.IsAlive(abstThread)
            isImageAlive = IxsaLix.Threading.Thread.IsAlive(imageThread)
            isPatentAlive = IxsaLix.Threading.Thread.IsAlive(patentThread)
            isDownLoadAlive = IsDownloadThreadAlive()

            ' Polls every 100 ms until every worker has ended.
            System.Threading.Thread.Sleep(100)

            i = i + 1
            ' The wait is bounded: i passes 20 after 21 sleeps, about 2.1 seconds, then the loop
            ' gives up.
            If i > 20 Then
                Exit Do
            End If
        Loop
        ' Clearing the flags lets new threads run; a worker still running after the timeout no
        ' longer sees its flag.
        thAbortLst.Clear()
    End Sub

    ''' <summary>
    ''' Makes use of thread abort list to determine Which thread should be 
    ''' aborted
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Abort()
        ' Called before rebuilding or clearing; returns when the workers are done or the wait
        ' times out.
        AbortActiveThreads()
        WaitTillThreadsReady()
    End Sub

    Public Sub ShowResult(ByRef searchResult As String, Optional ByVal inClearLists As Boolean = True)
        ' This manager is only used for the validity check; each thread gets its own manager
        ' below.
        Dim xmlMngr As New IxsaLix.Data.XML.Manager(searchResult)

        ' The previous load is stopped before its threads are replaced.
        AbortActiveThreads()
        WaitTillThreadsReady()


        ' SetThread aborts any still-living old thread and stores a new, unstarted one in the
        ' field.
        SetThread(clipThread, AddressOf CreateClippingList)
        SetThread(abstThread, AddressOf CreateAbstractList)
        SetThread(imageThread, AddressOf CreateImageList)
        SetThread(patentThread, AddressOf CreatePatentList)

        ' State is reset before any thread starts, so no worker sees stale bits or an old
        ' clearLists value.
        clearLists = inClearLists
        resultReadStat = 0
        listLoading = True

        If clearLists Then
            ' New members start with nothing downloaded; with inClearLists False the old download
            ' flags are kept.
            memberDataStatList = New MemberDataStatusList
        End If

        If xmlMngr.IsValid Then
            Try
                ' Each thread parses its own manager over the same string, so no parser is shared.
                clipThread.Start((New IxsaLix.Data.XML.Manager(searchResult)))
                abstThread.Start((New IxsaLix.Data.XML.Manager(searchResult)))
                imageThread.Start((New IxsaLix.Data.XML.Manager(searchResult)))
                patentThread.Start((New IxsaLix.Data.XML.Manager(searchResult)))
            Catch ex As Exception

            End Try
        End If

    End Sub

    Private Sub SetReadStatus(ByVal inStat As ResultReadStatus)
        Dim clipReady As Boolean = False
        Dim abstReady As Boolean = False
        Dim imageReady As Boolean = False
        Dim patentReady As Boolean = False
        Dim imgListReady As Boolean = False
        Dim listReady As Boolean = False

        SyncLock (setReadStatLock)

            ' Reports from flagged clipping, abstract or image workers are dropped; the patent
            ' worker checks its own flag before reporting.
            If inStat = ResultReadStatus.clipReadReady And thAbortLst.Contains(ThreadAbortType.clip) Then Exit Sub
            If inStat = ResultReadStatus.abstReadReady And thAbortLst.Contains(ThreadAbortType.abst) Then Exit Sub
            If inStat = ResultReadStatus.imageReadReady And thAbortLst.Contains(ThreadAbortType.img) Then Exit Sub

            ' The bit is cleared before it is added, so a repeated report does not carry into the
            ' next bit: with stat 3, reporting abstract (2) gives 3 - 2 + 2 = 3 instead of 5,
            ' which would also set the image bit.
            If (resultReadStat And inStat) = 1 Then resultReadStat -= 1
            If (resultReadStat And inStat) = 2 Then resultReadStat -= 2
            If (resultReadStat And inStat) = 4 Then resultReadStat -= 4
            If (resultReadStat And inStat) = 8 Then resultReadStat -= 8
            If (resultReadStat And inStat) = 16 Then resultReadStat -= 16
            If (resultReadStat And inStat) = 32 Then resultReadStat -= 32

            resultReadStat = resultReadStat + CLng(inStat)

            If (resultReadStat And 1) = 1 Then
                clipReady = True
            End If

            If (resultReadStat And 2) = 2 Then
                abstReady = True
            End If

            If (resultReadStat And 4) = 4 Then
                imageReady = True
            End If

            If (resultReadStat And 8) = 8 Then
                patentReady = True
            End If

            If (resultReadStat And 16) = 16 Then
                listReady = True
            End If

            If (resultReadStat And 32) = 32 Then
                imgListReady = True
            End If

        End SyncLock


        ' The rows are built once patents, clippings and abstracts are all in, and only on a
        ' report of one of those three, so later image or list bits do not rebuild again.
        If clipReady And abstReady And patentReady And _
            ((inStat = ResultReadStatus.abstReadReady) Or _
             (inStat = ResultReadStatus.clipReadReady) Or _
             (inStat = ResultReadStatus.patentReadReady)) _
            Then
            PatentsToList()
        End If

        ' loadListReady comes from RowsToList on the UI thread: document drop-downs are filled,
        ' the stored sort order applied and the visible rows queued for download.
        If inStat = ResultReadStatus.loadListReady Then
            SetDropDownItems()

            SetSortOrder(ServerSortOrder.GetList())
            Me.PerformSort()

            Me.StartDownloadData(DownloadMemberDataOptions.visible)
        End If

        ' Images are applied once both the image read and the list are done. setImageReady is
        ' excluded because SetImages reports it itself; without this exclusion SetImages would
        ' call itself again.
        If imageReady And listReady And (Not inStat = ResultReadStatus.setImageReady) Then
            listLoading = False
            SetImages()
            SetCheckedKeys()
        End If

        RaiseEvent ResultReadStatusChanged(inStat)
        ' Forces a full collection after each step; parsing and image handling leave large
        ' temporary objects.
        GC.Collect(1000, GCCollectionMode.Forced)
    End Sub

    Public Function GetChecked(ByVal memId As Long) As Boolean
        If Me.Rows.ContainsKey(memId) Then
            ' Returns the check-box value of the row for memId, False when the member has no row.
            Return CBool(Me.Rows(memId).Cells(idxChkFam).Value)
        End If

        Return False
    End Function

    Public Sub SetCheck(ByVal memIds() As Long, ByVal isChecked As Boolean)
        ' Ids without a row are skipped.
        For Each m As Long In memIds
            If Me.Rows.ContainsKey(m) Then
                Me.Rows(m).Cells(idxChkFam).Value = isChecked
            End If
        Next
    End Sub

    Public Property CheckedMemIds() As ArrayList
        Get
            ' At design time there are no rows, so an empty list is returned.
            If Not (Me.DesignMode) Then
                Return Me.CheckedKeys(Me.idxChkFam)
            Else
                Return New ArrayList
            End If
        End Get
        Set(ByVal value As ArrayList)
            ' Only stores the keys; they are ticked by SetCheckedKeys after the next load has its
            ' images and list ready.
            keysToCheck = value
        End Set
    End Property

    Private Sub SetCheckedKeys()
        ' Called from SetReadStatus on a worker thread, so the check is marshalled to the UI
        ' thread.
        If Me.InvokeRequired Then
            Me.Invoke(New NoParameterHandler(AddressOf INVOKE_SetCheckedKeys))
        Else
            INVOKE_SetCheckedKeys()
        End If
    End Sub

    Private Sub INVOKE_SetCheckedKeys()
        If Not keysToCheck Is Nothing Then
            ' Applied once, then dropped so a later load does not tick them again.
            Me.CheckedKeys(Me.idxChkFam) = keysToCheck
            keysToCheck = Nothing
        End If
    End Sub

    Private Delegate Sub ClearListHandler()
    Private Delegate Sub SetImageHandler(ByVal memId As Long, ByVal img As Image, ByVal isAvailable As Boolean)

    Private Sub SetImagesInThread()
        ' Runs SetImages on its own thread; each image is still applied on the UI thread through
        ' Invoke.
        SetThread(threadSetListImage, AddressOf SetImages)
        threadSetListImage.Start()
    End Sub

    Private Sub SetImages()
            Try
                ' Each image is applied on the UI thread, where RowsToList runs too (no lock: held
                ' across Invoke it deadlocked with RowsToList). setImageReady is reported even after an
                ' error.
                For Each memLst As KeyValuePair(Of Long, Image) In imageList
                    Me.Invoke(New SetImageHandler(AddressOf SetImage), memLst.Key, memLst.Value, True)
                Next

            Catch ex As Exception
                If Debugger.IsAttached Then
                    MsgBox(ex.Message)
                End If
            End Try

            SetReadStatus(ResultReadStatus.setImageReady)
    End Sub

    Private Sub SetImage(ByVal memId As Long, ByVal img As Image, ByVal isAvailable As Boolean)
        ' Images are shrunk to a 200 px thumbnail for the row; isAvailable turns on the preview
        ' popup, which uses the full image.
        Dim r As SipResultListRow = Me.Rows(memId)
        If Not r Is Nothing Then
            r.SetImage(ResultListImage.CreateValidThumbnail(img, 200))
            r.SetShowImagePreview(isAvailable)
        End If
    End Sub

    Public Function GetImage(ByVal memId As Long) As Image
        Dim isAvailable As Boolean = False
        ' Returns the full downloaded image, or noPictureImage when none is stored.
        Return GetImage(memId, False, isAvailable)
    End Function

    Public Function GetImage(ByVal memId As Long, ByVal makeThumbnail As Boolean, ByRef outIsAvailable As Boolean) As Image
        ' outIsAvailable tells whether a downloaded image exists; the fallback noPictureImage is
        ' returned with False.
        If Me.imageList.ContainsKey(memId) Then
            outIsAvailable = True
            If makeThumbnail Then
                Return ResultListImage.CreateValidThumbnail(imageList(memId), 200)
            End If
            Return imageList(memId)
        Else
            outIsAvailable = False
            Return Me.noPictureImage
        End If
    End Function

    Private Sub PatentsToListInThread()
        ' The thread only posts RowsToList, so the caller is not blocked by the rebuild.
        SetThread(threadSetList, AddressOf PatentsToList)
        threadSetList.Start()
    End Sub

    Private Sub PatentsToList()
        ' BeginInvoke returns at once; RowsToList runs later on the UI thread.
        Me.BeginInvoke(New RowsToListHandler(AddressOf RowsToList))
    End Sub

    Private Delegate Sub RowsToListHandler()

    Private Sub RowsToList()
        Dim addCt As Long = 0
        Dim newCt, updCt, oldCt, notRelevantCt, readCt, unreadCt As Integer
        Dim isDbStatusOK, isSvrStatusOK As Boolean
        Dim saveToList As SetToTopList = Nothing
        ' Read once, so the whole rebuild uses one setting even if it changes meanwhile.
        Dim showOnePerFam As Boolean = OptionEnabled(ResultListViewOptions.onePerFam)
        Dim addedList As New List(Of Long)

        newCt = 0
        updCt = 0
        oldCt = 0
        readCt = 0
        unreadCt = 0
        notRelevantCt = 0

        ' Locks on the control, so two rebuilds posted one after the other cannot interleave.
        SyncLock (Me)
            ' Rows are rebuilt from scratch from the dictionaries every time.
            Me.Rows.Clear()

            If showOnePerFam Then
                saveToList = New SetToTopList
            End If

            Dim memIds As New List(Of Long)
            For Each fam As PatentMemberList In patentList.Values
                memIds.Clear()
                If showOnePerFam Then
                    ' One member per family: the member that SetToTopList returns for the family.
                    memIds.Add(saveToList(fam).MemId)
                Else
                    For Each mem As PatentMember In fam.Values
                        memIds.Add(mem.MemId)
                    Next
                End If

                For Each memId As Long In memIds
                    ' The new, updated, old, read and unread counts are collected per shown
                    ' candidate.
                    If Me.GetMemStat(memId, PatentMember.MemberStatus.new) Then
                        newCt = newCt + 1
                    End If

                    If Me.GetMemStat(memId, PatentMember.MemberStatus.updated) Then
                        updCt = updCt + 1
                    End If

                    If Me.GetMemStat(memId, PatentMember.MemberStatus.old) Then
                        oldCt = oldCt + 1
                    End If

                    If Me.GetMemStat(memId, PatentMember.MemberStatus.notrelevant) Then
                        notRelevantCt = notRelevantCt + 1
                    End If

                    If Me.GetMemStat(memId, PatentMember.MemberStatus.read) Then
                        readCt = readCt + 1
                    Else
                        unreadCt = unreadCt + 1
                    End If

                    ' A candidate becomes a row only if both the version filter and the read-state
                    ' filter accept it.
                    isDbStatusOK = Me.IsDbStatusOK(memId)
                    isSvrStatusOK = Me.IsSvrStatusOK(memId)


                    If isDbStatusOK And isSvrStatusOK Then
                        addedList.Add(memId)
                    End If


                Next

            Next

            'sort the list according to server rank
            For idx As Long = 1 To rankCount
                ' Rows are added in rank order, not family order: with rankCount 3, ranks {1→50,
                ' 2→70, 3→60} and accepted ids {60, 50}, the rows are 50 then 60; 70 is skipped
                ' and ranks without an entry are passed over.
                If rankMemIdList.ContainsKey(idx) Then
                    If addedList.Contains(rankMemIdList(idx)) Then
                        Dim patMem As PatentMember = memberList(rankMemIdList(idx))

                        Dim img As Image = Nothing
                        Dim rowData() As Object = GetMemRow(patMem, img)
                        RowToList(patMem.MemId, rowData, img)

                        addCt += 1
                    End If
                End If

            Next

            ' Status bar counts are taken from the rows just added.
            Me.UpdateProgressStatus()

            ' Reported inside the lock on the UI thread, so sorting, drop-downs and the visible
            ' download start before the lock is released.
            SetReadStatus(ResultReadStatus.loadListReady)

            If Me.Rows.Count > 0 Then
                ' The first row is selected only when nothing is selected, then treated as clicked
                ' so its data is shown.
                If Me.SelectedRows.Count = 0 Then
                    Me.Rows.ItemByIndex(0).Selected = True
                End If
                Me_CellClick(0, idxStat)
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Sets the correct text to the progressbar(number of new, old, updated patents,...)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateProgressStatus()
        ' Counts come from the current rows, so filtered-out members are not counted.
        Dim readCount As Integer = GetStatusCount(PatentMember.MemberStatus.read)
        Dim notRelevantCount As Integer = GetStatusCount(PatentMember.MemberStatus.notrelevant)
        Dim progTxt As String = ""

        progTxt &= " Not Relevant: " & notRelevantCount.ToString()
        progTxt &= " Read: " & readCount.ToString()
        ' Unread is rows minus read: 10 rows with 4 read and 1 not relevant give "Not Relevant: 1
        ' Read: 4 Unread: 6" and 40 % on the read bar.
        progTxt &= " Unread: " & (Rows.Count - readCount).ToString()


        MeGlob.statView.SetProgressValue(Me.GetPercent(readCount, Me.Rows.Count), PatentMember.MemberStatus.read)
        MeGlob.statView.SetProgressValue(Me.GetPercent(notRelevantCount, Me.Rows.Count), PatentMember.MemberStatus.notrelevant)
        ' The counts text goes into the targetdb field, the row count into Displayed.
        MeGlob.statView.SetText(progTxt.Trim, False, DownloadArea.Common.StatusViewer.typeStat.targetdb, 0)
        MeGlob.statView.SetText(Me.Rows.Count.ToString, False, DownloadArea.Common.StatusViewer.typeStat.Displayed, 0)

    End Sub

    Private Function GetPercent(ByVal val As Integer, ByVal total As Integer) As Integer
        Try
            ' With total 0 no Return runs, so the function yields the Integer default 0.
            If total > 0 Then
                ' Double division converted to Integer with banker's rounding: 1 of 3 gives 33, 1
                ' of 8 gives 12.5 and so 12.
                Return val / total * 100
            End If
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Checks Server state(notrelevant option, read, unread, new, old, updated).
    ''' </summary>
    ''' <param name="memId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsSvrStatusOK(ByVal memId As Long) As Boolean
        ' Read-state filter for one member: with all three show flags off, or with the filter off,
        ' every member passes.
        Dim isOK As Boolean = False

        'check if all fileters are turned off and return true
        If Not OptionEnabled(ResultListViewOptions.showRead) And Not OptionEnabled(ResultListViewOptions.showUnRead) And _
           Not OptionEnabled(ResultListViewOptions.showNotRel) Then Return True

        If Me.IsFilterEnabled Then
            ' Not-relevant members pass only through showNotRel; a not-relevant member that is
            ' also read does not pass through showRead.
            If Me.GetMemStat(memId, PatentMember.MemberStatus.notrelevant) Then
                If OptionEnabled(ResultListViewOptions.showNotRel) Then
                    isOK = True
                End If
            ElseIf OptionEnabled(ResultListViewOptions.showRead) And Me.GetMemStat(memId, PatentMember.MemberStatus.read) Then
                isOK = True
            ElseIf OptionEnabled(ResultListViewOptions.showUnRead) And Not Me.GetMemStat(memId, PatentMember.MemberStatus.read) Then
                isOK = True
            End If
        Else
            isOK = True
        End If

        Return isOK
    End Function

    ''' <summary>
    ''' Verifies if provided patent should be added to the list. Showsold, showNew, showUpd
    ''' </summary>
    ''' <param name="memId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsDbStatusOK(ByVal memId As Long) As Boolean
        ' Version filter: any one of showNew, showOld or showUpd that matches the member's flags
        ' lets it pass.
        Dim isOK As Boolean = False

        ' Portable licences skip the version filter, since SetMemberVersion sets no version flags
        ' there.
        If LicenceInfo.LicenceInfo.IsPortable Then Return True

        If Not OptionEnabled(ResultListViewOptions.showNew) And _
           Not OptionEnabled(ResultListViewOptions.showUpd) And _
           Not OptionEnabled(ResultListViewOptions.showOld) Then

            ' With all three flags off every member passes, even with the filter on.
            isOK = True

        ElseIf Me.IsFilterEnabled Then
            If OptionEnabled(ResultListViewOptions.showNew) And Me.GetMemStat(memId, PatentMember.MemberStatus.new) Then
                isOK = True
            End If

            If OptionEnabled(ResultListViewOptions.showOld) And Me.GetMemStat(memId, PatentMember.MemberStatus.old) Then
                isOK = True
            End If

            If OptionEnabled(ResultListViewOptions.showUpd) And Me.GetMemStat(memId, PatentMember.MemberStatus.updated) Then
                isOK = True
            End If

        Else
            isOK = True
        End If

        Return isOK
    End Function

    Private Sub RowToList(ByRef memId As Long, ByRef row() As Object, ByVal img As Image)
        Try


            ' The row is keyed by memId, so later lookups through Rows(memId) find it.
            Me.Rows.Add(memId, row)
            Dim r As SipResultListRow = Me.Rows(memId)
            r.SetImage(img)
            r.SetShowImage(OptionEnabled(ResultListViewOptions.image))
            ' The preview is offered only when a downloaded image already exists.
            r.SetShowImagePreview(Me.imageList.ContainsKey(memId))

            ' The legal status text takes the color of its status, also when the row is selected,
            ' and the full text as tooltip.
            r.Cells(idxLs).Style.ForeColor = SipPatentMember.GetLsColor(Me.memberList(memId).LegalStatus)
            r.Cells(idxLs).Style.SelectionForeColor = r.Cells(idxLs).Style.ForeColor
            r.Cells(idxLs).ToolTipText = r.Cells(idxLs).Value
            ' Incorrect members are drawn red and their check box is read-only; the selection and
            ' export methods skip them as well.
            If Me.memberList(memId).IsIncorrect Then
                DirectCast(r.Cells(idxDocNo), SipDropDownCell).Style.ForeColor = Color.Red
                DirectCast(r.Cells(idxDocNo), SipDropDownCell).Style.SelectionForeColor = Color.Red
                DirectCast(r.Cells(idxDocNo), SipDropDownCell).ReadOnlyForeColor = Color.Red
                r.DefaultCellStyle.ForeColor = Color.Red
                r.Cells(idxChkFam).ReadOnly = True
            End If

            DirectCast(r.Cells(idxLs), SipImageCell).Image = MeGlob.Glob.GetLSImage(Me.memberList(memId).LegalStatus)
            DirectCast(r.Cells(idxPdf), SipImageCell).Image = MeGlob.Glob.PdfImage

            ' The link icon is full or light depending on HasDocLinks; UpdateLinkIcon changes it
            ' later.
            DirectCast(r.Cells(idxDocLnk), SipImageCell).Image = IIf(Me.memberList(memId).HasDocLinks, MeGlob.Glob.DocLnkImage, MeGlob.Glob.DocLnkImageLight)


            ' Comment icon, read status and sub text use the same helpers as later updates.
            UpdateDocCmt(r)

            UpdateListMemStat(r)
            UpdateRowSubText(r)

        Catch ex As Exception
            ' Errors for one row are swallowed so the remaining rows are still added.
            Dim msg As String = ex.Message
        End Try

    End Sub

    Private Function GetStatImage(ByVal s As DocCmtStatus) As Image
        ' Falls back to emptyStatusImage when the status has no usable icon.
        If s.IconOK Then
            Return s.Icon
        End If
        Return Me.emptyStatusImage
    End Function

    Private Sub UpdateRowSubText(ByVal r As SipViewRow)
        ' Only result-list rows can take formatted sub text; other row types are left unchanged.
        If TypeOf r Is SipResultListRow Then
            Dim f() As SIP.TextFormatting.FormatSection = {}
            ' GetSubText returns the text and its format sections together; the sections index
            ' into that exact text.
            Dim subText As String = GetSubText(r.Key, f)

            DirectCast(r, SipResultListRow).SetFormattedSubText(subText, f)
        End If
    End Sub

    Public Function GetMemStat(ByVal memId As Long, ByVal stat As PatentMember.MemberStatus) As Boolean
        Dim memLst As PatentMemberList = Nothing
        ' Looks the member up inside its family list; unknown members and members of unknown
        ' families give False.
        If Me.GetMemlist(memId, memLst) Then
            If memLst.ContainsKey(memId) Then
                Return Me.GetMemStat(memLst(memId), stat)
            End If
        End If

        Return False
    End Function

    Public Function GetMemStat(ByVal m As PatentMember, ByVal stat As PatentMember.MemberStatus) As Boolean
        ' True only when all bits of stat are set in the member's status.
        If (m.Status And stat) = stat Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub RemMemStat(ByVal m As PatentMember, ByVal stat As PatentMember.MemberStatus)
        Dim condition As PatentMember.MemberStatus = 0

        ' Walks the five known status flags and removes each one set in both the member and stat:
        ' with status new|read and stat read|notrelevant, only read is removed.
        For idx As Integer = 1 To 5
            If idx = 1 Then
                condition = PatentMember.MemberStatus.new
            End If
            If idx = 2 Then
                condition = PatentMember.MemberStatus.old
            End If
            If idx = 3 Then
                condition = PatentMember.MemberStatus.updated
            End If
            If idx = 4 Then
                condition = PatentMember.MemberStatus.read
            End If
            If idx = 5 Then
                condition = PatentMember.MemberStatus.notrelevant
            End If

            If (m.Status And condition) = condition And ((stat And condition) = condition) Then
                m.RemStatus(condition)
            End If

        Next
    End Sub

    Private Sub AddMemStat(ByVal m As PatentMember, ByVal stat As PatentMember.MemberStatus)
        ' Removing first keeps the add idempotent for combined flags.
        Me.RemMemStat(m, stat)
        m.AddStatus(stat)
    End Sub

    Public Sub ChangeMemStat(ByVal memId As Long, ByVal stat As PatentMember.MemberStatus, ByVal [add] As Boolean)
        ' Single-id form of the array overload below.
        Me.ChangeMemStat(New Long() {memId}, stat, [add])
    End Sub

    Public Sub ChangeMemStat(ByVal memIds() As Long, ByVal stat As PatentMember.MemberStatus, ByVal [add] As Boolean)
        Dim memLst As PatentMemberList = Nothing
        Dim m As PatentMember = Nothing

        For Each memId As Long In memIds
            ' Ids without a member or family are skipped.
            If Me.GetMemlist(memId, memLst) Then
                If memLst.ContainsKey(memId) Then
                    If [add] Then
                        Me.AddMemStat(memLst(memId), stat)
                    Else
                        Me.RemMemStat(memLst(memId), stat)
                    End If

                    ' With one row per family, every row of the family is refreshed, since the row
                    ' shown may belong to another member of the same family.
                    If OptionEnabled(ResultListViewOptions.onePerFam) Then
                        For Each m In memLst.Values
                            If Me.Rows.ContainsKey(m.MemId) Then
                                Me.UpdateListMemStat(Me.Rows(m.MemId))
                            End If

                        Next
                    Else
                        If Me.Rows.ContainsKey(memId) Then
                            Me.UpdateListMemStat(Me.Rows(memId))
                        End If
                    End If
                End If
            End If
        Next

        ' Status bar counts are updated once after all ids.
        Me.UpdateProgressStatus()
    End Sub

    Public Sub UpdateListMemStat(ByVal memIds() As Long)
        For Each memId As Long In memIds
            ' Only ids that currently have a row are refreshed.
            If Me.Rows.ContainsKey(memId) Then
                Me.UpdateListMemStat(Me.Rows(memId))
            End If
        Next
    End Sub

    Private Sub UpdateListMemStat(ByVal r As SipViewRow)

        ' The status cell value is the number of the read status, used for sorting; the image
        ' shows the same state as a colored square.
        r.Cells(idxStat).Value = CInt(GetReadStat(memberList(r.Key)))
        DirectCast(r.Cells(idxStat), SipImageCell).Image = GetReadStatImage(memberList(r.Key))

        ' The version cell is refreshed too, since SetMemberVersion may have changed it.
        r.Cells(idxVSN).Value = memberList(r.Key).VSN

    End Sub

    Private Sub UpdateMaxFamDocCmt(ByVal inFamId As Long, ByVal inMemId As Long)
        Dim famId As Long = 0
        Dim memLst As PatentMemberList
        Dim m As PatentMember

        ' A positive family id wins; otherwise the family is taken from the member, and an unknown
        ' member gives 0, which matches no family.
        If inFamId > 0 Then
            famId = inFamId
        ElseIf Me.memberList.ContainsKey(inMemId) Then
            famId = Me.memberList(inMemId).FamId
        End If

        If Me.patentList.ContainsKey(famId) Then
            memLst = Me.patentList(famId)
            ' The comment icon shows the family maximum, so every family row is refreshed.
            For Each m In memLst.Values
                If Me.Rows.ContainsKey(m.MemId) Then
                    Me.UpdateDocCmt(Me.Rows(m.MemId))
                End If
            Next
        End If

    End Sub

    Public Sub UpdateLinkIcon(ByVal docId As Long, ByVal isEnabled As Boolean)
        Dim cell As SipImageCell
        Dim row As SipViewRow

        ' Several members can share a DocId, so every matching member is updated; members without
        ' a row are skipped and keep their old HasDocLinks.
        For Each mem As PatentMember In Me.memberList.Values
            If mem.DocId = docId Then
                If Me.Rows.ContainsKey(mem.MemId) Then
                    row = Me.Rows(mem.MemId)
                    cell = row.Cells(Me.idxDocLnk)

                    mem.HasDocLinks = isEnabled
                    cell.Value = CInt(IIf(isEnabled, 1, 0))
                    cell.Image = IIf(isEnabled, MeGlob.Glob.DocLnkImage, MeGlob.Glob.DocLnkImageLight)
                End If
            End If
        Next
    End Sub

    Private Sub UpdateDocCmt(ByVal r As SipViewRow)
        Dim stat As DocCmtStatus = Nothing

        ' Rows show the family maximum (isFam True); without a status the value is 0 and the icon
        ' empty, which keeps sorting by this column consistent.
        If Me.GetDocCmtStat(r.Key, True, stat) Then
            r.Cells(idxDocCmt).Value = stat.Value

            DirectCast(r.Cells(idxDocCmt), SipImageCell).Image = Me.GetStatImage(stat)
        Else
            r.Cells(idxDocCmt).Value = 0
            DirectCast(r.Cells(idxDocCmt), SipImageCell).Image = Me.emptyStatusImage
        End If

    End Sub

    Private Sub UpdateDropDownDocCmt(ByVal memId As Long)
        Dim fam As PatentMemberList
        ' Every family row's drop-down that lists memId gets the new icon of that member.
        If Me.memberList.ContainsKey(memId) Then

            fam = Me.patentList(Me.memberList(memId).FamId)

            For Each mem As PatentMember In fam.Values
                If Me.Rows.ContainsKey(mem.MemId) Then
                    UpdateCellDropDownDocCmt(memId, DirectCast(Me.Rows(mem.MemId).Cells(Me.idxDocNo), SipDropDownCell))
                End If
            Next

        End If
    End Sub

    Private Sub UpdateCellDropDownDocCmt(ByVal memId As Long, ByVal c As SipDropDownCell)
        Dim s As DocCmtStatus = Nothing

        ' Only when the cell lists the member and the member has its own status; the image margin
        ' is switched on so icons show.
        If c.Items.ContainsKey(memId.ToString) And Me.GetDocCmtStat(memId, False, s) Then
            c.dropDownMenu.ShowImageMargin = True

            c.Items.Item(memId.ToString).Image = GetStatImage(s)
        End If
    End Sub

    Public Function GetDocCmtStat(ByVal memId As Long, ByVal isFam As Boolean, ByRef outStat As DocCmtStatus) As Boolean
        Dim fam As PatentMemberList

        ' Unknown members give False and leave outStat unchanged.
        If Not Me.memberList.ContainsKey(memId) Then
            Return False
        End If

        If isFam Then
            fam = patentList(memberList(memId).FamId)

            ' A status counts only when its Id is above 0.
            If fam.FamMaxDocStatus.Id > 0 Then
                outStat = fam.FamMaxDocStatus
                Return True
            End If

            Return False
        End If

        If Me.memberList(memId).DocStatus.Id > 0 Then
            outStat = Me.memberList(memId).DocStatus
            Return True
        End If

        Return False

    End Function

    Public Sub ChangeMemberStat(ByVal inFamId As Long, ByVal inMemId As Long, ByVal s As DocCmtStatus, ByVal isDelete As Boolean)
        Dim famId As Long = 0

        ' Same family lookup as UpdateMaxFamDocCmt.
        If inFamId > 0 Then
            famId = inFamId
        ElseIf Me.memberList.ContainsKey(inMemId) Then
            famId = Me.memberList(inMemId).FamId
        End If


        If Me.patentList.ContainsKey(famId) Then

            Dim fam As PatentMemberList = patentList(famId)
            ' Statuses only ever raise: with the member at value 2, a new status of 3 replaces it
            ' and one of 1 is ignored; the family maximum follows the same rule. With isDelete
            ' True no data changes, only the refreshes below.
            If Not isDelete Then

                If fam.ContainsKey(inMemId) Then
                    If s.Value > fam(inMemId).DocStatus.Value Then
                        fam(inMemId).DocStatus = s
                    End If
                End If

                If s.Value > fam.FamMaxDocStatus.Value Then
                    fam.FamMaxDocStatus = s
                End If

            End If

        End If

        ' Rows and drop-downs are refreshed in both cases.
        Me.UpdateMaxFamDocCmt(famId, inMemId)

        Me.UpdateDropDownDocCmt(inMemId)

    End Sub

    Public Sub SetFamMaxDocStatus(ByVal inFamId As Long, ByVal inMemId As Long, ByVal s As DocCmtStatus)
        ' Marshals to the UI thread and blocks until it is done.
        Me.Invoke(New ThreeParameterHandler(AddressOf INVOKE_SetFamMaxDocStatus), inFamId, inMemId, s)
    End Sub

    Public Sub INVOKE_SetFamMaxDocStatus(ByVal inFamId As Long, ByVal inMemId As Long, ByVal s As DocCmtStatus)
        If Me.patentList.ContainsKey(inFamId) Then
            Dim fam As PatentMemberList = patentList(inFamId)
            ' Unlike ChangeMemberStat, the family maximum is replaced without comparing values.
            fam.FamMaxDocStatus = s
            Me.UpdateMaxFamDocCmt(inFamId, inMemId)
        End If


    End Sub

    Private Function GetMemlist(ByVal memId As Long, ByRef memLst As PatentMemberList) As Boolean
        ' True only when the member and its family are both loaded; memLst is left unchanged
        ' otherwise.
        If Me.memberList.ContainsKey(memId) AndAlso Me.patentList.ContainsKey(Me.memberList(memId).FamId) Then
            memLst = Me.patentList(memberList(memId).FamId)
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Creates a string array to fill into the list instead of using dictionary for adding row to list
    ''' </summary>
    ''' <param name="inPatMem"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetMemRow(ByRef inPatMem As PatentMember, ByRef outImg As Image) As Object()
        Dim row() As Object = {}


        ' The array is sized to the current column count, so values of added columns can be placed
        ' by index.
        Array.Resize(row, Me.Columns.Count)

        ' New rows start unticked; ticks are restored by SetCheckedKeys.
        row(idxChkFam) = False
        row(idxVSN) = inPatMem.VSN
        row(idxStat) = CInt(GetReadStat(inPatMem))
        ' Document number shown as country, number and kind separated by spaces, the same format
        ' the drop-down items use.
        row(idxDocNo) = inPatMem.CC & " " & inPatMem.DocNo & " " & inPatMem.KD
        row(idxApp) = inPatMem.Applicant
        row(idxInv) = inPatMem.Inventor
        row(idxDocLnk) = IIf(inPatMem.HasDocLinks, 1, 0)
        row(Me.idxAppNo) = inPatMem.AppNo
        ' An OLE date of 0 means no segment change is stored, so user and date stay empty.
        If inPatMem.SgtLmod.ToOADate <> 0 Then
            row(Me.idxFamSgtUsr) = inPatMem.SgtLmodUsr.Name
            row(Me.idxFamSgt) = inPatMem.SgtLmod.ToString("yyyy-MM-dd")
        Else
            row(Me.idxFamSgtUsr) = ""
            row(Me.idxFamSgt) = ""
        End If

        ' An unset legal status gives an empty cell instead of a name.
        If inPatMem.LegalStatus = SipServerComm.LSType.NotSet Then
            row(Me.idxLs) = ""

        Else
            row(idxLs) = SipServerComm.SipPatentMember.GetLsName(inPatMem.LegalStatus, MeGlob.Glob.ExtendedLanguge)
        End If

        ' Negative ranks show as empty.
        If inPatMem.Rank > -1 Then
            row(idxRank) = inPatMem.Rank.ToString
        Else
            row(idxRank) = ""
        End If

        ' Two specific DocId values get their own resource pictures; all others start with
        ' noPictureImage until a download arrives.
        If inPatMem.DocId = -99 Then
            outImg = My.Resources.WaitPicture
        ElseIf inPatMem.DocId = -88 Then
            outImg = My.Resources.EmptyPicture
        Else
            outImg = Me.noPictureImage
        End If

        ' Dates up to 1099-01-01 show as empty.
        If inPatMem.Filed > #1/1/1099# Then
            row(Me.idxFiled) = inPatMem.Filed.ToString("yyyy-MM-dd")
        Else
            row(Me.idxFiled) = ""
        End If

        'set the values which where added
        For Each f As AdditionalFieldData In inPatMem.AddFldData
            ' Additional field values go to the column registered under their FldId; fields
            ' without a column are dropped.
            If Me.colKeyIdxList.ContainsKey(f.FldId) Then
                Dim idx As Integer = Me.colKeyIdxList(f.FldId)
                row(idx) = f.Value
            End If
        Next

        Return row

    End Function

    Public Sub SetAddFldValues(ByVal addFldData As AdditionalFieldDataList)
        For Each f As AdditionalFieldData In addFldData
            ' Values for members without a row or fields without a column are ignored.
            If Me.colKeyIdxList.ContainsKey(f.FldId) AndAlso Me.Rows.ContainsKey(f.MemId) Then
                Me.Rows(f.MemId).Cells(Me.colKeyIdxList(f.FldId)).Value = f.Value
            End If
        Next

    End Sub

    Public Function GetReadStat(ByVal patMem As PatentMember) As PatentMember.MemberStatus
        Dim stat As PatentMember.MemberStatus = 0

        ' Not relevant takes precedence over read; neither gives 0, which means unread.
        If Me.GetMemStat(patMem, PatentMember.MemberStatus.notrelevant) Then
            stat = PatentMember.MemberStatus.notrelevant
        ElseIf Me.GetMemStat(patMem, PatentMember.MemberStatus.read) Then
            stat = PatentMember.MemberStatus.read
        End If

        Return stat
    End Function

    Private Function GetReadStatImage(ByVal patMem As PatentMember) As Image
        Dim stat As PatentMember.MemberStatus = Me.GetReadStat(patMem)

        ' Images are cached per status, so all rows with the same state share one bitmap.
        If readStatImageList.ContainsKey(stat) Then
            Return readStatImageList(stat)
        End If

        Dim img As New Bitmap(16, 16)
        Dim g As Graphics = Graphics.FromImage(img)
        Dim myBrush As Brush

        ' Dark green for unread, yellow for read, red for not relevant.
        Dim col As Color = Color.DarkGreen
        If stat = PatentMember.MemberStatus.read Then
            col = Color.FromArgb(255, 250, 230, 55)
        ElseIf stat = PatentMember.MemberStatus.notrelevant Then
            col = Color.Red
        End If

        myBrush = New SolidBrush(col)

        g.FillRectangle(myBrush, 0, 0, 16, 16)

        Me.AddReadStatImage(stat, img)
        Return img
    End Function

    Public Sub AddReadStatImage(ByVal key As PatentMember.MemberStatus, ByVal inImage As Image)
        If Not Me.readStatImageList.ContainsKey(key) Then
            Me.readStatImageList.Add(key, inImage)
        End If
    End Sub

    ''' <summary>
    ''' Sets all patent numbers to toolstrip drop down menu
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetDropDownItems()
        ' Called from SetReadStatus, which may run on a worker thread.
        If Me.InvokeRequired Then
            Me.Invoke(New NoParameterHandler(AddressOf INVOKE_SetDropDownItems))
        Else
            INVOKE_SetDropDownItems()
        End If

    End Sub

    Private Sub INVOKE_SetDropDownItems()
        Dim ddCell As SipDropDownCell
        Dim memId As Long = 0

        For Each r As SipViewRow In Me.Rows
            ddCell = r.Cells(idxDocNo)

            If Not ddCell Is Nothing Then

                ' With one row per family, each document cell lists the other family members to
                ' switch to, and is read-only when there are none; otherwise it is always
                ' read-only.
                If Me.OptionEnabled(ResultListViewOptions.onePerFam) Then
                    Me.AddDropDownItems(r.Key, ddCell)
                    If ddCell.Items.Count < 1 Then
                        ddCell.ReadOnly = True
                    Else
                        ddCell.ReadOnly = False
                    End If
                Else
                    ddCell.ReadOnly = True

                End If

                ' Removing before adding keeps one subscription per cell when this runs again for
                ' the same cells.
                RemoveHandler ddCell.ItemSelected, AddressOf DropDownCell_ItemSelected
                AddHandler ddCell.ItemSelected, AddressOf DropDownCell_ItemSelected
            End If
        Next


    End Sub

    ''' <summary>
    ''' Is called when user selects an item in the drop down menu
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="key"></param>
    ''' <remarks></remarks>
    Private Sub DropDownCell_ItemSelected(ByVal sender As Object, ByVal key As Long)
        Dim m As PatentMember

        ' The key is a memId; unknown ids are ignored.
        If Me.memberList.ContainsKey(key) Then
            m = Me.memberList(key)
            If Not m Is Nothing Then
                SetMember(DirectCast(sender, SipDropDownCell), m)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Updates patent number in ResultListRow
    ''' </summary>
    ''' <param name="selMember"></param>
    ''' <remarks></remarks>
    Private Sub SetMember(ByVal inCell As SipDropDownCell, ByVal selMember As PatentMember)
        ' The row is re-keyed to the chosen member and its cells, image, icons and sub text are
        ' refreshed to match.
        Dim lw As SipResultListRow = inCell.OwningRow
        Dim actSelMember As PatentMember = Me.memberList(lw.Key)
        lw.Key = selMember.MemId
        lw.Cells(idxApp).Value = selMember.Applicant
        lw.Cells(idxInv).Value = selMember.Inventor
        lw.Cells(idxFiled).Value = selMember.Filed.ToString("yyyy-MM-dd")
        lw.SetImage(GetImage(selMember.MemId))

        UpdateDocCmt(lw)
        UpdateListMemStat(lw)
        UpdateRowSubText(lw)


        ' The new member is shown at once, and its missing data is queued with the visible rows.
        ShowPatentData(lw)
        StartDownloadData(DownloadMemberDataOptions.visible)
        ' The chosen member leaves the drop-down and the one shown before is added, so the list
        ' always holds the family members other than the one shown.
        RemDropDownItem(inCell, selMember.MemId)
        AddDropDownItem(inCell, actSelMember)

    End Sub

    Private Sub AddDropDownItems(ByVal memId As Long, ByRef dropDownCell As SipDropDownCell)
        ' Lists the other members of the row's family.
        Dim memLst As PatentMemberList = Me.patentList(Me.GetFamFromMem(memId))
        Dim ct As Integer = 0

        If memLst Is Nothing Then Exit Sub

        For Each mem As PatentMember In memLst.Values
            ' At most 100 members are looked at, the row's own member included, so a large family
            ' shows 99 or 100 items.
            If ct = 100 Then Exit Sub

            If mem.MemId <> memId Then
                AddDropDownItem(dropDownCell, mem)
            End If

            ct = ct + 1
        Next

    End Sub

    Private Sub RemDropDownItem(ByVal inCell As SipDropDownCell, ByVal memId As Long)
        ' Items are named by memId text, so removal is by key.
        inCell.Items.RemoveByKey(memId.ToString)
    End Sub

    Private Sub AddDropDownItem(ByVal inCell As SipDropDownCell, ByVal inMember As PatentMember)
        ' Item text matches the document number cell; the item name is the memId used for lookups.
        inCell.Items.Add(inMember.CC & " " & inMember.DocNo & " " & inMember.KD).Name = inMember.MemId.ToString

        Dim s As DocCmtStatus = Nothing

        ' Members with their own comment status get its icon, and the image margin is switched on.
        If Me.GetDocCmtStat(inMember.MemId, False, s) Then
            inCell.dropDownMenu.ShowImageMargin = True
            inCell.Items(inMember.MemId.ToString).Image = Me.GetStatImage(s)
        End If
    End Sub

    Public Function GetMember(ByVal memId As Long, ByRef outMem As PatentMember) As Boolean
        ' outMem is left unchanged when the member is unknown.
        If Me.memberList.ContainsKey(memId) Then
            outMem = Me.memberList(memId)
            Return True
        End If

        Return False
    End Function

    Public Function GetFamFromMem(ByVal inMemId As Long) As Long
        Dim mem As PatentMember

        ' Returns 0 for unknown or Nothing members; no family is keyed 0 in the lookups that use
        ' this.
        If Me.memberList.ContainsKey(inMemId) Then
            mem = Me.memberList(inMemId)
            If mem Is Nothing Then
                Return 0
            Else
                Return mem.FamId
            End If
        End If

        Return 0
    End Function

    Public Function IsIncorrect(ByVal memId As Long) As Boolean
        Dim ret As Boolean = False

        ' False for unknown members.
        If Me.memberList.ContainsKey(memId) Then
            ret = Me.memberList(memId).IsIncorrect
        End If

        Return ret
    End Function

    Public Function GetTitle(ByVal memId As Long) As String
        Dim tit As String = ""
        Dim isTitSet As Boolean = False

        ' A downloaded non-blank title wins; a blank one falls back to the title read with the
        ' result.
        If Me.titleList.ContainsKey(memId) Then
            tit = titleList(memId)
            If tit.Trim.Length > 0 Then
                isTitSet = True
            End If
        End If

        If (Not isTitSet) AndAlso Me.memberList.ContainsKey(memId) Then
            tit = memberList(memId).Title
        End If

        Return tit

    End Function

    Public Function GetSubTextRtf(ByVal memId As Long) As String
        ' Builds the plain sub text and converts it to RTF through the search highlighter.
        Dim subText As String = Me.GetSubText(memId)
        Return Me.MarkSearchWords(subText)
    End Function

    Private Function MarkSearchWords(ByRef inText As String) As String
        Dim rtf As String = ""
        ' The text is searched again (NeedResearch, results cleared) before the RTF is built, so
        ' marks from earlier text do not remain.
        Dim t As New SIP.TextHighlighting.SearchFormattedText

        If Not t Is Nothing Then
            t.Text = inText
            t.ClearResults(True)
            t.NeedResearch = True
            rtf = t.GetRtf
        End If

        If rtf.Length = 0 Then
            rtf = ""
        End If

        Return rtf


    End Function


    Public Function GetSubText(ByVal memId As Long) As String
        ' Convenience overload that drops the format sections.
        Dim f() As SIP.TextFormatting.FormatSection = {}
        Return GetSubText(memId, f)
    End Function

    Public Function GetSubText(ByVal memId As Long, ByRef outF() As SIP.TextFormatting.FormatSection) As String
        Dim subText As String = ""
        Dim occ As String = ""
        Dim abst As String = ""
        Dim famCmt As String = ""

        ' Missing entries count as empty text and are left out of the sub text.
        If clippingList.ContainsKey(memId) Then
            occ = clippingList(memId)
        End If
        If abstractList.ContainsKey(memId) Then
            abst = abstractList(memId)
        End If

        If famCmtList.ContainsKey(memId) Then
            famCmt = famCmtList(memId)
        End If

        subText = Me.GetTitle(memId)

        ' All parts are trimmed before they are joined.
        Return Me.GetSubText(subText.Trim, occ.Trim, abst.Trim, famCmt.Trim, outF)
    End Function

    ''' <summary>
    ''' Joins title, clipping, abstract and family comment and records format sections by character
    ''' position. A part is included only when non-empty and, apart from the title, when its option
    ''' is on.
    ''' </summary>
    Public Function GetSubText(ByVal tit As String, ByVal occ As String, ByVal abst As String, ByVal famCmt As String, ByRef outF() As SIP.TextFormatting.FormatSection) As String
        Dim formated As New List(Of SIP.TextFormatting.FormatSection)
        Dim subtext As String = ""
        ' Spacing and font heights: title lines bold at height 18; separating line breaks get
        ' spacing 250 then 50 at height 9.
        Dim ttlLs As Integer = 250
        Dim ttlLsOcc As Integer = 18
        Dim txtLs As Integer = 50
        Dim txtLsOcc As Integer = 9
        Dim txtSctOk As New List(Of SIP.TextFormatting.FormatSection)
        Try
            Dim isTitOK As Boolean = False
            Dim isOccOK As Boolean = False
            Dim isAbstOK As Boolean = False
            Dim isFamCmtOK As Boolean = False
            Dim isAddedBefore As Boolean = False

            If Not occ.Length = 0 And OptionEnabled(ResultListViewOptions.clipping) Then
                isOccOK = True
            End If

            If Not abst.Length = 0 And OptionEnabled(ResultListViewOptions.abstract) Then
                isAbstOK = True
            End If

            If Not famCmt.Length = 0 And OptionEnabled(ResultListViewOptions.famcmt) Then
                isFamCmtOK = True
            End If

            If Not tit.Length = 0 Then isTitOK = True

            If isTitOK Then
                ' The title is bold from position 0.
                txtSctOk.Add(Me.CreateFormatSection(0, tit.Length, True, 0, ttlLsOcc))
                subtext &= tit
                isAddedBefore = True
            End If

            If isOccOK Then
                If isAddedBefore Then
                    Dim l As String = Environment.NewLine

                    ' Each later part is preceded by two line breaks, each with its own section.
                    ' With title "Pump" and clipping "abc" and a two-character NewLine: title at
                    ' 0-3, breaks at 4 and 6, "abc" from 8.
                    txtSctOk.Add(Me.CreateFormatSection(subtext.Length, l.Length, False, ttlLs, txtLsOcc))
                    subtext &= l

                    txtSctOk.Add(Me.CreateFormatSection(subtext.Length, l.Length, False, txtLs, txtLsOcc))
                    subtext &= l
                End If

                subtext &= occ
                isAddedBefore = True

            End If

            If isAbstOK Then
                If isAddedBefore Then
                    Dim l As String = Environment.NewLine

                    txtSctOk.Add(Me.CreateFormatSection(subtext.Length, l.Length, False, ttlLs, txtLsOcc))
                    subtext &= l

                    txtSctOk.Add(Me.CreateFormatSection(subtext.Length, l.Length, False, txtLs, txtLsOcc))
                    subtext &= l
                End If

                subtext &= abst
                isAddedBefore = True

            End If

            If isFamCmtOK Then
                If isAddedBefore Then
                    Dim l As String = Environment.NewLine

                    txtSctOk.Add(Me.CreateFormatSection(subtext.Length, l.Length, False, ttlLs, txtLsOcc))
                    subtext &= l

                    txtSctOk.Add(Me.CreateFormatSection(subtext.Length, l.Length, False, txtLs, txtLsOcc))
                    subtext &= l
                End If
                subtext &= famCmt
                isAddedBefore = True
            End If

            ' A final line break with height 1 closes the text.
            txtSctOk.Add(Me.CreateFormatSection(subtext.Length, Environment.NewLine.Length, False, ttlLs, 1))
            subtext &= Environment.NewLine

        Catch ex As Exception
            subtext = ""
        End Try

        outF = txtSctOk.ToArray
        Return subtext


    End Function

    Private Function CreateFormatSection(ByVal iStart As Integer, ByVal iLength As Integer, ByVal bBold As Boolean, ByVal ls As Integer, ByVal fs As Integer) As SIP.TextFormatting.FormatSection
        Dim f As New SIP.TextFormatting.FormatSection

        ' Sections do not raise events; Start and Lenght address characters of the joined text.
        f.Style.MayRaiseEvent = False
        f.Style.Bold = bBold
        f.Style.LineSpace = ls
        f.Style.Height = fs
        f.Start = iStart
        f.Lenght = iLength
        f.Visible = True

        Return f

    End Function

    Private Sub CreatePatentList(ByVal inObjXmlData As Object)
        Try
            ' Each step is preceded by an abort check, so a flagged load stops between steps.
            If thAbortLst.Contains(ThreadAbortType.pat) Then Exit Sub
            If clearLists Then
                ' When clearing, new dictionaries replace the old ones instead of being emptied,
                ' and the rank count starts again at 0.
                Me.rankMemIdList = New Dictionary(Of Long, Long)
                memberList = New PatentMemberList
                patentList = New PatentList

                rankCount = 0
            End If

            ' Fills families, members and the rank map; rankCount is passed along to it.
            ResultXMLReader.AddPatents(inObjXmlData, Me.patentList, Me.memberList, Me.rankMemIdList, rankCount, Me.thAbortLst)

            If thAbortLst.Contains(ThreadAbortType.pat) Then Exit Sub
            ' Version flags are set before patentReadReady, so the first rebuild can filter by
            ' new, updated and old.
            SetMemberVersion()
            If thAbortLst.Contains(ThreadAbortType.pat) Then Exit Sub
            SetReadStatus(ResultReadStatus.patentReadReady)

        Catch ex As ThreadAbortException
            ' Aborts and errors are swallowed; the load then never reports patentReadReady.
            Dim m As String = ex.Message
        Catch ex As Exception
            Dim m As String = ex.Message
        End Try
    End Sub

    Private Sub CreateClippingList(ByVal inObjXmlData As Object)
        Try
            If thAbortLst.Contains(ThreadAbortType.clip) Then Exit Sub
            If clearLists Then
                ' When not clearing, clippings of the new result are added to the existing ones.
                Me.clippingList = New Dictionary(Of Long, String)
            End If

            ' The reader also receives memberDataStatList and the abort flags.
            ResultXMLReader.AddClipping(inObjXmlData, Me.clippingList, Me.memberDataStatList, thAbortLst)

            If thAbortLst.Contains(ThreadAbortType.clip) Then Exit Sub
            SetReadStatus(ResultReadStatus.clipReadReady)
        Catch ex As ThreadAbortException
            Dim m As String = ex.Message
        Catch ex As Exception
            Dim m As String = ex.Message
        End Try
    End Sub

    Private Sub CreateAbstractList(ByVal inObjXmlData As Object)
        Try
            ' Reports ready at once without reading anything, so the rebuild waits only on patents
            ' and clippings; abstracts arrive later through the download queue.
            SetReadStatus(ResultReadStatus.abstReadReady)
        Catch ex As ThreadAbortException
            Dim m As String = ex.Message

        Catch ex As Exception
            Dim m As String = ex.Message

        End Try
    End Sub

    Private Sub CreateImageList(ByVal inObjXmlData As Object)
        Try
            ' Reports ready at once like CreateAbstractList; images arrive later through the
            ' download queue.
            SetReadStatus(ResultReadStatus.imageReadReady)
        Catch ex As ThreadAbortException
            Dim m As String = ex.Message
        Catch ex As Exception
            Dim m As String = ex.Message
        End Try
    End Sub

    Private Sub SetThread(ByRef inThread As Thread, ByVal methodToRun As ParameterizedThreadStart)
        ' A still-living old thread is aborted, and the ByRef field then receives a new, unstarted
        ' thread.
        If Not inThread Is Nothing Then
            If inThread.IsAlive Then
                inThread.Abort()
            End If
            inThread = Nothing
        End If

        inThread = New Thread(methodToRun)
    End Sub


    ''' <summary>
    ''' Checks if patent version is newer than the patent in local database(table mem, column vsn)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetMemberVersion()
        ' Portable licences and empty results have no local versions to compare.
        If LicenceInfo.LicenceInfo.IsPortable Or Me.memberList.Count = 0 Then
            Exit Sub
        End If

        Dim cn As IxsaLix.Data.Database.Connector
        Dim rs As IxsaLix.Data.Database.RecordSet
        Dim tmpFilePath As String
        Dim dbId As String

        Try
            cn = New IxsaLix.Data.Database.Connector
            rs = Nothing
            ' The member ids go into a temporary table in a separate database file attached under
            ' dbId, so the lookup below can use one sub-select instead of a long id list.
            tmpFilePath = (New INavOptions.Registry).GetAppDataPath
            dbId = "TmpFileDb"
            If cn.Connect(MeGlob.Glob.InavOpenPath) Then
                cn.AttachDb(MeGlob.Glob.InavOpenPath, tmpFilePath & "\Tmp.db", dbId)
                ' Dropping first clears any table left from an earlier run before it is created
                ' again.
                cn.Execute("drop table " & dbId & ".tmpMemIds")
                cn.Execute("create table " & dbId & ".tmpMemIds (memid number)")

                ' All inserts run in one transaction.
                cn.BeginTransaction()
                rs = cn.GetRecordSet("select * from " & dbId & ".tmpMemIds")

                For Each m As PatentMember In Me.memberList.Values
                    rs.AddNew()
                    rs.ValNum("memId") = m.MemId
                Next

                rs.Update()
                rs.Close()
                cn.CommitTransaction()

                ' Only members present in the local mem table come back; the others get neither
                ' updated nor old.
                rs = cn.GetRecordSet("select memid, vsn, vsnLegStat from mem where memId in (select * from " & dbId & ".tmpMemIds)")

                Dim memId As Long
                Dim vsn As Date
                Dim legStatVsn As Date
                Dim mem As PatentMember

                If Not rs Is Nothing Then
                    While rs.ReadNext
                        memId = rs.ValNum("memId")
                        vsn = rs.ValDate("vsn")
                        legStatVsn = rs.ValDate("vsnLegStat")
                        If Me.memberList.ContainsKey(memId) Then
                            mem = Me.memberList(memId)

                            mem.LocalVersion = vsn
                            mem.LegalStatusVersion = legStatVsn

                            ' A local version older than the server version marks the member
                            ' updated, otherwise old.
                            If mem.LocalVersion < mem.ServerVersion Then
                                mem.AddStatus(PatentMember.MemberStatus.updated)
                            ElseIf mem.LocalVersion >= mem.ServerVersion Then
                                mem.AddStatus(PatentMember.MemberStatus.old)
                            End If
                        End If

                    End While

                    rs.Close()
                End If

                ' The temporary table is dropped again after use.
                cn.Execute("drop table " & dbId & ".tmpMemIds")
                cn.Close()

            End If

        Catch ex As ThreadAbortException
        Catch ex As Exception
        End Try
    End Sub

    Public Sub UpdateMemberVersion(ByVal async As Boolean)

        ' async only moves the start to a new thread; the work itself still runs on the UI thread.
        If async Then
            Dim thr As New Thread(AddressOf THREAD_UpdateMemberVersion)
            thr.Start()
        Else
            THREAD_UpdateMemberVersion()
        End If

    End Sub

    Private Sub THREAD_UpdateMemberVersion()
        ' Marshals to the UI thread because the rows are updated afterwards.
        If Me.InvokeRequired Then
            Me.Invoke(New NoParameterHandler(AddressOf INVOKE_UpdateMemberVersion))
        Else
            INVOKE_UpdateMemberVersion()
        End If
    End Sub

    ''' <summary>
    ''' Reads the local versions again and refreshes the version and read-state cells of every row.
    ''' </summary>
    Private Sub INVOKE_UpdateMemberVersion()
        ' Versions are read again, then every row's status and version cells are refreshed.
        SetMemberVersion()
        For Each r As SipViewRow In Me.Rows
            UpdateListMemStat(r)
        Next
    End Sub

    ''' <summary>
    ''' Deselects selected memIds (checkbox)
    ''' </summary>
    ''' <param name="act">1=deselect selected rows;2=deselect all rows</param>
    ''' <remarks></remarks>
    Public Sub DeselectPatents(ByVal act As Integer)
        Dim ids() As Long = {}
        ' Convenience form that drops the list of cleared ids.
        DeselectPatents(act, ids)
    End Sub

    Public Sub DeselectPatents(ByVal ids() As Long)
        ' Clears the check box of each id that has a row; other ids are ignored.
        For Each m As Long In ids
            If Me.Rows.ContainsKey(m) Then
                Me.Rows(m).Cells(idxChkFam).Value = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Deselects selected memIds (checkbox)
    ''' </summary>
    ''' <param name="act">1=deselect selected rows;2=deselect all rows</param>
    ''' <remarks></remarks>
    Public Sub DeselectPatents(ByVal act As Integer, ByRef outIds() As Long)
        Dim r As SipViewRow
        Dim ids As New List(Of Long)
        ' act 1 clears ticks on the selected rows, act 2 on all rows; any other value clears
        ' nothing and returns an empty array.
        If act = 1 Then
            For Each r In Me.SelectedRows
                r.Cells(idxChkFam).Value = False
                ids.Add(r.Key)
            Next
        ElseIf act = 2 Then
            For Each r In Me.Rows()
                r.Cells(idxChkFam).Value = False
                ids.Add(r.Key)
            Next

        End If

        outIds = ids.ToArray

    End Sub

    ''' <summary>
    ''' Select all no relevant, or all new, updated, read, ....
    ''' </summary>
    ''' <param name="inButton">1,2=by member status; 3=selection; 4=All</param>
    ''' <remarks></remarks>
    Public Sub SelectPatents(ByVal inButton As Long)
        Dim selIds() As Long = {}
        Dim noSelIds() As Long = {}
        ' Convenience form that drops both id lists.
        Me.SelectPatents(inButton, selIds, noSelIds)
    End Sub

    ''' <summary>
    ''' Ticks patents
    ''' </summary>
    ''' <param name="inButton">Determines how patents should be ticked</param>
    ''' <param name="outSelIds">Id's of patents which are tcked</param>
    ''' <param name="outNoSelIds">Id's of the patents which are not ticked</param>
    ''' <remarks></remarks>
    Public Sub SelectPatents(ByVal inButton As Long, ByRef outSelIds() As Long, ByRef outNoSelIds() As Long)
        Dim selIds As New List(Of Long)
        Dim noSelIds As New List(Of Long)
        For Each r As SipViewRow In Me.Rows
            ' Incorrect members are skipped and land in neither list.
            If memberList.ContainsKey(r.Key) AndAlso Me.memberList(r.Key).IsIncorrect Then

            ElseIf inButton = 1 Or inButton = 2 Then
                If memberList.ContainsKey(r.Key) Then
                    ' 1 and 2 are used directly as MemberStatus flag values; members with that
                    ' flag are ticked, the others listed as not ticked.
                    If GetMemStat(memberList(r.Key), inButton) Then
                        r.Cells(idxChkFam).Value = True
                        selIds.Add(r.Key)
                    Else
                        noSelIds.Add(r.Key)
                    End If
                End If
            ElseIf inButton = 3 Then
                ' 3 ticks the selected rows; 4 ticks every row and lists none as not ticked.
                If r.Selected Then
                    r.Cells(idxChkFam).Value = True
                    selIds.Add(r.Key)
                Else
                    noSelIds.Add(r.Key)
                End If

            ElseIf inButton = 4 Then
                r.Cells(idxChkFam).Value = True
                selIds.Add(r.Key)
            End If

        Next

        ' Boxes are only ticked, never cleared; rows already ticked keep their tick even when
        ' listed as not ticked.
        outSelIds = selIds.ToArray
        outNoSelIds = noSelIds.ToArray
    End Sub

    Public Sub SetOnePerFam(ByVal inValue As Boolean)
        ' Changing the mask already rebuilds when base init is done; the explicit rebuild below
        ' also covers the case before base init.
        If inValue Then
            Me.AddResultListViewOption(ResultListViewOptions.onePerFam)
        Else
            Me.RemResultListViewOption(ResultListViewOptions.onePerFam)
        End If


        Me.PatentsToListInThread()
    End Sub

    ''' <summary>
    ''' Reshows all paatents in list
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ReShowList()
        ' Rebuilds from the dictionaries already loaded, without reading the result again.
        Me.PatentsToListInThread()
    End Sub

    ''' <summary>
    ''' Shows one patent per family or all patents, returns TRUE if 
    ''' one per fam is selected
    ''' </summary>
    ''' <remarks></remarks>
    Public Function SwitchOnePerFam() As Boolean
        Dim isOnePerFam As Boolean = False

        ' Returns the new state after toggling: True when one row per family is now shown.
        If OptionEnabled(ResultListViewOptions.onePerFam) Then
            isOnePerFam = False
        Else
            isOnePerFam = True
        End If

        SetOnePerFam(isOnePerFam)
        Return isOnePerFam

    End Function

    Private Sub OpenTaldeMex(ByVal memId As Long)
        ' Opens a viewer page for the member in the default browser; ids of 0 or less are ignored.
        If memId > 0 Then
            Process.Start("http://www.docviewer.example/13_Data/PatentViewer.aspx?typ=1&ff=&m=" & memId.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Returns the key of the column with the given index, -1 if not found
    ''' </summary>
    ''' <param name="idx"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetColKey(ByVal idx As Integer) As Integer
        Dim key As Integer = -1
        ' Reverse lookup of column index to key; -1 when the column has no key.
        For Each kv As KeyValuePair(Of Integer, Integer) In colKeyIdxList
            If kv.Value = idx Then
                key = kv.Key
                Exit For
            End If
        Next

        Return key
    End Function

#Region "Proces data"

    Private Sub ctrlDwnldLst_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Ctrl+C copies the selected rows.
        If e.Control And e.KeyCode = Keys.C Then
            CopySelectedRows()
        End If
    End Sub


    ''' <summary>
    ''' Show subtext in full size, so that it can be copied
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LoadAllRowData()
        Dim mBox As New IxsaLix.Forms.DialogBox
        Dim titLst() As Long = {}
        Dim imgLst() As Long = {}
        Dim abstLst() As Long = {}
        Dim cmtLst() As Long = {}

        ' Checks every row for missing title, abstract, image or comment, using the enabled
        ' options.
        GetNextMemberList(titLst, abstLst, imgLst, cmtLst, 1000000, DownloadMemberDataOptions.all)

        If abstLst.Length > 0 Or imgLst.Length > 0 Or titLst.Length > 0 Or cmtLst.Length > 0 Then

            mBox.ShowDialog("Not all abstracts/images are loaded, would you like to download abstracts/images?", _
                        "Download", {mBox.Buttons.Yes, mBox.Buttons.Cancel}, mBox.Images.Download)
            If mBox.ClickedButton Is mBox.Buttons.Yes Then
                ' meIsLoading makes PatentDataLoadReady call this method again, so download and
                ' check repeat until nothing is missing or the user cancels.
                meIsLoading = True

                Me.StartDownloadData(DownloadMemberDataOptions.all)
            Else
                meIsLoading = False
            End If
        Else
            meIsLoading = False
        End If

    End Sub

    Public Sub CopySelectedRows()
        Dim mBox As New IxsaLix.Forms.DialogBox
        Dim text As String = ""
        Dim titleLst() As Long = {}, absLst() As Long = {}, imgLst() As Long = {}, cmtLst() As Long = {}
        Dim isImageLoad As Boolean = MeGlob.Glob.ResultList.OptionEnabled(SipResultList.ResultListViewOptions.image)
        Dim isClippingLoad As Boolean = MeGlob.Glob.ResultList.OptionEnabled(SipResultList.ResultListViewOptions.clipping)
        Dim isAbstractLoad As Boolean = MeGlob.Glob.ResultList.OptionEnabled(SipResultList.ResultListViewOptions.abstract)
        Dim isFamCmtLoad As Boolean = MeGlob.Glob.ResultList.OptionEnabled(SipResultList.ResultListViewOptions.famcmt)

        ' Without image, clipping, abstract or family comment the copy is plain tab-separated text
        ' with a header line and one line per selected row.
        If Not isImageLoad And Not isAbstractLoad And Not isClippingLoad And Not isFamCmtLoad Then
            Try
                Dim sbRtf As New StringBuilder

                sbRtf.Append("DocNo" & Chr(9) & "Title" & Chr(9) & "Filed" & Chr(9) & "Applicant" & Chr(9) & "Erfinder" & Environment.NewLine)
                For Each r As SipViewRow In Me.SelectedRows
                    sbRtf.Append(r.Cells(idxDocNo).Value + Chr(9) + Me.GetTitle(r.Key) + Chr(9) + r.Cells(idxFiled).Value + Chr(9) + r.Cells(idxApp).Value + Chr(9) + r.Cells(idxInv).Value + Environment.NewLine)
                Next
                ' The clipboard calls go through Invoke because this method also runs from
                ' PatentDataLoadReady on the download thread, and the clipboard needs the UI
                ' thread.
                Me.Invoke(New NoParameterHandler(AddressOf Clipboard.Clear))
                Me.Invoke(New TwoParameterHandler(AddressOf Clipboard.SetText), sbRtf.ToString, TextDataFormat.Text)

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Else

            'check if all data is downloaded
            If Not copyRowsAfterLoad Then
                ' Checks the selected rows for missing data before a rich copy.
                GetNextMemberList(titleLst, absLst, imgLst, cmtLst, 1000000, DownloadMemberDataOptions.selected)

                If absLst.Length > 0 Or imgLst.Length > 0 Or titleLst.Length > 0 Or cmtLst.Length > 0 Then
                    mBox.ShowDialog("Not all abstracts/images are loaded for selected patents, would you like to download abstracts/images?", _
                                "Download", {mBox.Buttons.Yes, mBox.Buttons.Cancel}, mBox.Images.Download)
                    If mBox.ClickedButton Is mBox.Buttons.Yes Then
                        Me.StartDownloadData(DownloadMemberDataOptions.selected)
                        ' The copy is retried from PatentDataLoadReady when the download finishes;
                        ' copyRowsAfterLoad skips this check then.
                        copyRowsAfterLoad = True
                        Exit Sub
                    End If
                End If
            End If

            ' Reset so the next copy checks again.
            copyRowsAfterLoad = False
            'check how many rows selected
            If Me.SelectedRows.Count > 50 Then
                ' More than 50 selected rows are offered as an RTF file instead of going to the
                ' clipboard.
                mBox.ShowYesNo("The amount of selected patents is too big, do you want to export data to an rtf-file?")
                If mBox.ClickedButton Is mBox.Buttons.Yes Then
                    Me.Invoke(New NoParameterHandler(AddressOf SaveListRtfToFile))

                End If
            Else
                ' Up to 50 rows are copied as RTF; empty RTF leaves the clipboard unchanged.
                text = OverallViewRtfCreator.GetRtf(Me, Me.SelectedRows, False)
                If text.Trim.Length > 0 Then
                    Me.Invoke(New NoParameterHandler(AddressOf Clipboard.Clear))
                    Me.Invoke(New TwoParameterHandler(AddressOf Clipboard.SetText), text, TextDataFormat.Rtf)
                End If

            End If

        End If

    End Sub

    Private Sub SaveListRtfToFile()
        Dim sfd As New SaveFileDialog
        Dim mBox As New IxsaLix.Forms.DialogBox
        sfd.DefaultExt = ".rtf"
        sfd.Filter = "RTF-File | *.rtf"
        ' Writes the RTF of the selected rows; a write error is shown, not thrown.
        If sfd.ShowDialog = DialogResult.OK Then
            Try
                IO.File.WriteAllText(sfd.FileName, OverallViewRtfCreator.GetRtf(Me, Me.SelectedRows, False))
            Catch ex As Exception
                mBox.ShowError("Error saving rtf-file, reason: " & Environment.NewLine & ex.Message)
            End Try
        End If
    End Sub

    Private Sub Me_PatentDataLoadReady() Handles Me.PatentDataLoadReady


        ' Runs on the download thread; both follow-ups marshal their UI work themselves.
        If Me.copyRowsAfterLoad Then
            Me.CopySelectedRows()
        End If

        If meIsLoading Then Me.LoadAllRowData()
    End Sub

    ''' <summary>Controls drag of the selected patents from result list</summary> 
    ''' <remarks></remarks>
    Private Sub ctrlDwnldLst_PreDragDrop(ByRef data As Object, ByRef allowedEffects As System.Windows.Forms.DragDropEffects, ByVal control As Boolean, ByVal shift As Boolean, ByVal alt As Boolean) Handles Me.PreDragDrop
        Dim shortCutNames As SipShortCutItem()
        Dim memIds() As Long
        Dim idx As Integer
        Dim dropData As DataObject
        Dim dLink As DataObject

        ' Each selected row becomes a shortcut named by its document number that points to the
        ' viewer page of its member.
        shortCutNames = {}
        memIds = {}
        idx = 0

        dropData = New System.Windows.Forms.DataObject

        ' Only moving is offered as drop effect.
        allowedEffects = DragDropEffects.Move

        For Each r As SipViewRow In Me.SelectedRows
            Array.Resize(shortCutNames, idx + 1)
            Array.Resize(memIds, idx + 1)
            shortCutNames(idx).name = r.Cells(idxDocNo).Value.ToString
            shortCutNames(idx).destination = "http://www.docviewer.example/13_Data/PatentViewer.aspx?typ=1&ff=&m=" & r.Key.ToString
            memIds(idx) = r.Key

            idx = idx + 1
        Next

        ' Three formats travel together: the raw memId array under "memIdList", RTF text of the
        ' selected rows, and the link formats built from the shortcuts.
        dropData.SetData("memIdList", memIds)
        dropData.SetText(OverallViewRtfCreator.GetRtf(Me, Me.SelectedRows, False), TextDataFormat.Rtf)

        dLink = GetMultipleLinkData(shortCutNames, MeGlob.Glob.InavShortCutIconPath)

        ' The link object's formats are copied into the drop object so one object carries all of
        ' them.
        Me.CopyDataObjectData(dropData, dLink)

        data = dropData
    End Sub

    Private Sub CopyDataObjectData(ByVal tarObj As DataObject, ByVal srcObj As DataObject)
        ' Copies every format the source offers, converted ones included.
        Dim fmts() As String = srcObj.GetFormats(True)
        For Each f As String In fmts
            tarObj.SetData(f, srcObj.GetData(f))
        Next

    End Sub

#End Region

#Region "Image Preview"
    Public Sub HideImagePreview()
        Me.imgPreView.Hide()
    End Sub

    Public Sub ShowImagePreview(ByVal memId As Long)

        ' Only members with a downloaded image get a preview; others are ignored.
        If Me.imageList.ContainsKey(memId) Then
            Me.imgPreView.Show(Me.imageList.Item(memId))

        End If
    End Sub

#End Region

#Region "Data handling"
    Private Sub SipResultList_SubTextClick(ByVal row As SipViewRow, ByVal e As MouseEventArgs) Handles Me.SubTextClick
        ' Clicking the sub text of the member already shown does not send it again, but the index
        ' event is still raised.
        If row.Key <> actShownMemId Then
            Me.ShowPatentData(row)
        End If

        RaiseEvent SelAndFirstShownIndexChanged(row.Index, Me.FirstDisplayedScrollingRowIndex)
    End Sub

    ''' <summary>
    ''' Handels select of next/previous patent by pressing key up/down
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SipResultList_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' After paging or arrow keys the newly selected row is handled like a click on its status
        ' cell, so its data is shown.
        If e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Then
            If Me.SelectedRows.Count > 0 Then
                Me_CellClick(Me.SelectedRows(0).Index, Me.idxStat)
            End If
        End If
    End Sub

    Private Sub SipResultList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
    Handles Me.CellClick
        ' Grid clicks share Me_CellClick with keyboard and code-driven selection.
        Me_CellClick(e.RowIndex, e.ColumnIndex)
    End Sub

    Private Sub SipResultList_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Sorted
        ' A new order brings other rows into view, so their data is queued.
        Me.StartDownloadData(DownloadMemberDataOptions.visible)
    End Sub

    Private Sub Me_CellClick(ByVal rowIdx As Integer, ByVal colIdx As Integer)
        Dim row As SipViewRow
        ' Row -1 is a header click and drives the multi-column sort.
        If rowIdx = -1 Then

            'used for sorting
            If Me.Columns(colIdx).SortMode = DataGridViewColumnSortMode.NotSortable Then
                Exit Sub
            End If

            ' The sort field registered for the clicked column gives the sort key.
            Dim idx As Integer = Me.GetSortFields.FromColIdx(colIdx).Key


            ' When AddSortCol returns True, the key's direction is toggled.
            If meSorter.AddSortCol(idx) Then
                meSorter.SwitchSortDirection(idx)
            End If

            ' Rows are sorted with a comparer over all sort keys in meSorter.
            Me.Sort(New RowComparer(meSorter))

        Else
            RaiseEvent SelAndFirstShownIndexChanged(rowIdx, Me.FirstDisplayedScrollingRowIndex)

            row = Me.Rows.ItemByIndex(rowIdx)


            If Not row Is Nothing Then
                If row.Key <> actShownMemId Then
                    ' Clicking the check box ticks without changing the shown member.
                    If Not colIdx = idxChkFam Then
                        Me.ShowPatentData(row)
                    End If
                End If

            End If

        End If
    End Sub

    Public Sub PerformSort()
        ' Applies the current meSorter state; used after each list load.
        Me.Sort(New RowComparer(meSorter))
    End Sub

    Public Sub ShowPatentData()
        ' Shows the first selected row, or sends the empty selection when nothing is selected.
        If Me.SelectedRows.Count > 0 Then
            Me.ShowPatentData(Me.SelectedRows.Item(0))
        Else
            Me.ShowPatentData(Nothing)
        End If
    End Sub

    Public Sub ShowPatentData(ByVal row As SipViewRow)
        ' The empty selection resets actShownMemId, so the next click on any row sends it.
        If row Is Nothing Then
            RaiseEvent PatentSelected(0, 0, "", "", "", "", #1/1/1899#, "", "", "Nothing selected", Nothing)
            actShownMemId = 0
        Else
            ' Rows whose member is unknown change nothing, not even actShownMemId.
            If Me.memberList.ContainsKey(row.Key) Then
                ' Incorrect members are sent as an empty selection.
                If Not Me.memberList(row.Key).IsIncorrect Then
                    Dim p As PatentMember = Me.memberList(row.Key)
                    Dim img As Image = Nothing
                    Dim title As String = ""
                    Dim abst As String = ""

                    actShownMemId = row.Key

                    title = GetTitle(row.Key)

                    If Me.abstractList.ContainsKey(actShownMemId) Then
                        abst = Me.abstractList(actShownMemId)
                    End If


                    ' Without a downloaded image, noPictureImage is sent.
                    If Me.imageList.ContainsKey(actShownMemId) Then
                        img = Me.imageList(actShownMemId)
                    Else
                        img = Me.noPictureImage
                    End If
                    RaiseEvent PatentSelected(actShownMemId, Me.memberList(actShownMemId).DocId, _
                                              title, abst, p.Applicant, p.Inventor, p.Filed, p.CC, p.DocNo, _
                                              p.KD, img)

                Else
                    RaiseEvent PatentSelected(0, 0, "", "", "", "", #1/1/1899#, "", "", "Nothing selected", Nothing)
                    actShownMemId = 0
                End If
            End If
        End If
    End Sub

    Private Sub SipResultList_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles Me.Scroll
        Dim idx As Integer = -1

        If Me.SelectedRows.Count > 0 Then
            idx = Me.SelectedRows(0).Index
        End If

        RaiseEvent SelAndFirstShownIndexChanged(idx, Me.FirstDisplayedScrollingRowIndex)

        ' The timer restarts on each scroll: scroll events at 0, 100 and 150 ms give one download
        ' about 350 ms in, after the last one.
        If Me.scrollTimer Is Nothing Then
            Me.scrollTimer = New System.Timers.Timer(200)
        Else
            Me.scrollTimer.Enabled = False
        End If
        Me.scrollTimer.Enabled = True

    End Sub

    Private Sub SipResultList_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged

        ' Resizing restarts the same 200 ms timer.
        If Me.scrollTimer Is Nothing Then
            Me.scrollTimer = New System.Timers.Timer(200)
        Else
            Me.scrollTimer.Enabled = False
        End If
        Me.scrollTimer.Enabled = True
    End Sub
#End Region

#Region "Image download Section"

    Public Sub StartDownloadData(ByVal opt As DownloadMemberDataOptions)

        ' Downloads start only after the overview form is initialised; earlier calls do nothing.
        If Not MeGlob.Glob.FormOverView Is Nothing AndAlso MeGlob.Glob.FormOverView.FormInitDone Then
            Dim thDataDwnld As New Thread(AddressOf Me.DetermineIdsToDownload)
            ' The id selection runs on its own STA thread, so scroll and sort events do not wait
            ' for it.
            thDataDwnld.SetApartmentState(ApartmentState.STA)
            thDataDwnld.Start(opt)
        End If

    End Sub

    Private Function IsDownloadThreadAlive() As Boolean
        ' False when the thread was never created or has ended.
        Dim isAlive As Boolean = False
        If Not Me.threadDataDownload Is Nothing Then
            If threadDataDownload.IsAlive Then
                isAlive = True
            End If
        End If
        Return isAlive
    End Function

    Private Sub AddDataToDownload(ByVal titLst() As Long, ByVal abstLst() As Long, ByVal imgLst() As Long, ByVal cmtLst() As Long)
        ' Ids already queued are skipped, so a row listed twice is downloaded once.
        For Each m As Long In titLst
            If Not titListToLoad.Contains(m) Then
                titListToLoad.Add(m)
            End If
        Next

        For Each m As Long In abstLst
            If Not abstListToLoad.Contains(m) Then
                abstListToLoad.Add(m)
            End If
        Next

        For Each m As Long In imgLst
            If Not imgListToLoad.Contains(m) Then
                imgListToLoad.Add(m)
            End If
        Next

        For Each m As Long In cmtLst
            If Not famCmtListToLoad.Contains(m) Then
                famCmtListToLoad.Add(m)
            End If
        Next


        ' At most one download thread runs; a running one picks up the new ids on its next pass.
        SyncLock (threadDataDwnldLck)
            If Not IsDownloadThreadAlive() Then
                threadDataDownload = Nothing
                threadDataDownload = New Thread(AddressOf DoDataDownload)
                threadDataDownload.Start()
            End If
        End SyncLock

    End Sub

    Private Sub DoDataDownload()
        Dim docsToDownload As New List(Of DocDataDownload.Document)
        Dim itf As DocDataDownload.Itf
        Dim memId As Long = 0
        Dim docId As Long = 0
        Dim imgMemIds As New List(Of Long)
        Dim abstMemIds As New List(Of Long)
        Dim titleMemIds As New List(Of Long)
        Dim cmtMemIds As New List(Of Long)
        Dim isDataAdded As Boolean = False
        Dim isReady As Boolean = False
        Dim maxCtr As Long = 0
        Dim loadProgress As Boolean = False
        Dim downLoadCt As Long = 0


        ' Taken once from the queue sizes at start: 450 images give 4.5, rounded to even as 4.
        maxCtr = Me.GetMaxStepCount(100)

        ' Pending abort flags stop the download before it starts.
        If Me.thAbortLst.Count > 0 Then Exit Sub

        While Me.abstListToLoad.Count > 0 Or Me.imgListToLoad.Count > 0 Or Me.titListToLoad.Count > 0 Or Me.famCmtListToLoad.Count > 0
            isDataAdded = False

            ' Each pass moves up to 101 ids per data kind (0 To 100 inclusive) from the queues
            ' into one batch. An id whose member has left the list is dropped too, or the loop would
            ' spin on it.
            ' The queues are taken under the lock that DetermineIdsToDownload refills them under.
            SyncLock (threadDataDwnldLck)
                For idx As Long = 0 To 100


                    If Me.titListToLoad.Count > 0 Then
                        memId = Me.titListToLoad(0)
                        If Me.memberList.ContainsKey(memId) Then
                            docId = Me.memberList(memId).DocId
                            docsToDownload.Add(New DocDataDownload.Document(docId, memId, _
                                                                            DocDataDownload.DownloadParameter.TitleOnly))
                            titleMemIds.Add(memId)
                            isDataAdded = True
                        End If
                        Me.titListToLoad.Remove(memId)
                    End If

                    If Me.abstListToLoad.Count > 0 Then
                        memId = Me.abstListToLoad(0)
                        If Me.memberList.ContainsKey(memId) Then
                            docId = Me.memberList(memId).DocId
                            docsToDownload.Add(New DocDataDownload.Document(docId, memId, _
                                                                            DocDataDownload.DownloadParameter.AbstractOnly))
                            abstMemIds.Add(memId)
                            isDataAdded = True

                        End If
                        Me.abstListToLoad.Remove(memId)
                    End If

                    If Me.imgListToLoad.Count > 0 Then
                        memId = Me.imgListToLoad(0)
                        If Me.memberList.ContainsKey(memId) Then
                            docId = Me.memberList(memId).DocId
                            docsToDownload.Add(New DocDataDownload.Document(docId, memId, _
                                                                            DocDataDownload.DownloadParameter.ImageOnly))
                            imgMemIds.Add(memId)
                            isDataAdded = True
                        End If
                        Me.imgListToLoad.Remove(memId)
                    End If

                    If Me.famCmtListToLoad.Count > 0 Then
                        memId = Me.famCmtListToLoad(0)
                        If Me.memberList.ContainsKey(memId) Then
                            docId = Me.memberList(memId).DocId
                            docsToDownload.Add(New DocDataDownload.Document(docId, memId, _
                                                                            DocDataDownload.DownloadParameter.FamilyComment))
                            cmtMemIds.Add(memId)
                            isDataAdded = True
                        End If
                        Me.famCmtListToLoad.Remove(memId)
                    End If

                Next
            End SyncLock

            ' Abort flags are checked after each step, so Abort and Clear never wait for more than
            ' one step.
            If Me.thAbortLst.Count > 0 Then Exit While

            If isDataAdded Then
                ' The progress page is used only for the default view setting and when more than
                ' one batch of 100 was queued at start.
                If Me.meViewSettingName = "OverallViewShowSetting" Then
                    If maxCtr > 1 Then
                        If Not loadProgress Then
                            MeGlob.Glob.DownloadProgress.ShowProgressPage()
                            downLoadCt = 0
                            loadProgress = True
                        End If

                        ' Cancelling the progress page ends the loop; the ids still queued stay
                        ' queued.
                        If MeGlob.Glob.DownloadProgress.IsCancelled Then
                            Exit While
                        End If

                        downLoadCt += 1
                        ' Progress counts batches: with maxCtr 4 the text runs "1/4", "2/4" and so
                        ' on.
                        MeGlob.Glob.DownloadProgress.SetProgress("Download abstracts and images " & downLoadCt.ToString & "/" & maxCtr.ToString, downLoadCt, maxCtr)
                    Else
                        If loadProgress Then
                            MeGlob.Glob.DownloadProgress.Hide()
                        End If
                        loadProgress = False
                    End If
                End If

                If thAbortLst.Count > 0 Then Exit While
                ' A new interface per batch downloads all documents of the batch in the viewer
                ' language.
                itf = New DocDataDownload.Itf
                itf.Init(MeGlob.Glob.User.Id, MeGlob.Glob.Server.SimpleItf)

                itf.Download(docsToDownload.ToArray, MeGlob.Glob.Options.ExtendedInterface.ViewerLanguage)
                If thAbortLst.Count > 0 Then Exit While

                ' Results are stored by memId in the image, title, abstract and comment
                ' dictionaries.
                ResultXMLReader.AddDownloadedData(docsToDownload.ToArray, Me.imageList, _
                                            Me.titleList, Me.abstractList, Me.famCmtList, Me.memberDataStatList)

                ' The downloaded values are emptied once copied, to free their memory early.
                For Each d As DocDataDownload.Document In docsToDownload
                    d.Values.Clear()
                    d = Nothing
                Next

                If Me.thAbortLst.Count > 0 Then Exit While
                ' Invoked onto the UI thread like RowsToList, without holding a lock (deadlock).
                    Me.UpdateRows(titleMemIds.ToArray, abstMemIds.ToArray, cmtMemIds.ToArray, imgMemIds.ToArray, False)


                If Me.thAbortLst.Count > 0 Then Exit While

                ' Marked as done after the rows are updated, so the same ids are not queued again.
                For Each m As Long In titleMemIds
                    Me.memberDataStatList(m).Title = True
                Next

                For Each m As Long In abstMemIds
                    Me.memberDataStatList(m).Abstract = True
                Next

                For Each m As Long In imgMemIds
                    Me.memberDataStatList(m).Image = True
                Next

                For Each m As Long In cmtMemIds
                    Me.memberDataStatList(m).FamCmt = True
                Next

                If Me.thAbortLst.Count > 0 Then Exit While

                ' Fresh lists for the next batch, since the last ones were handed to UpdateRows.
                abstMemIds = New List(Of Long)
                imgMemIds = New List(Of Long)
                titleMemIds = New List(Of Long)
                cmtMemIds = New List(Of Long)
                docsToDownload = New List(Of DocDataDownload.Document)
                isReady = True

                If Me.thAbortLst.Count > 0 Then Exit While
            End If

        End While


        ' The progress page is hidden however the loop ended.
        If loadProgress Then MeGlob.Glob.DownloadProgress.Hide()

        ' Raised only when at least one batch was downloaded, so empty or aborted runs do not
        ' start copy or load follow-ups.
        If isReady Then RaiseEvent PatentDataLoadReady()

    End Sub

    Private Sub DownloadMissingImages(ByVal dd() As DocDataDownload.Document)
        ' Collects distinct DocIds of documents whose member still has no image and starts one
        ' thread per DocId.
        Dim lst As New List(Of Long)
        Dim param As DocDataDownload.DownloadParameter = DocDataDownload.DownloadParameter.ImageOnly


        For Each d As DocDataDownload.Document In dd
            If Not Me.imageList.ContainsKey(d.MemId) Then
                If Not lst.Contains(d.DocId) Then
                    lst.Add(d.DocId)
                End If
            End If
        Next

        For Each m As Long In lst
            Dim th1 As New Thread(AddressOf DownloadImage)
            th1.Start(m)
        Next

    End Sub

    Private Sub DownloadImage(ByVal docId As Long)
        Dim m As PatentMember = Nothing

        ' The first member with the DocId gets the image.
        For Each mem As PatentMember In Me.memberList.Values
            If mem.DocId = docId Then
                m = mem
                Exit For
            End If
        Next

        If m Is Nothing Then
            Exit Sub
        End If

        Dim dlOL As New SipImageDownload.DocumentDownload(SipImageDownload.DocumentDownload.DownloaderType.OL2)

        Dim dlOldPageBox As New SipImageDownload.DocumentDownload(SipImageDownload.DocumentDownload.DownloaderType.OldPageBox)

        Dim dl As SipImageDownload.DocumentDownload = Nothing


        ' The document is described by country, number and kind; its figure page is used as image.
        Dim d1 As New SipImageDownload.Document(m.CC, _
                                                m.DocNo, _
                                                m.KD, _
                                                SipImageDownload.Types.DownloadType.Abstract, _
                                                SipImageDownload.DocumentDownload.DownloaderType.N_A, _
                                                True)

        ' The first downloader that finds the document is used; when neither finds it, nothing is
        ' stored.
        If dlOL.CheckIfAbailable(d1) Then
            dl = dlOL
        ElseIf dlOldPageBox.CheckIfAbailable(d1) Then
            dl = dlOldPageBox
        End If

        If Not dl Is Nothing Then
            ' A figure position of -1 means the document has no figure page, so nothing is
            ' downloaded.
            If d1.FigurePosition > -1 Then
                If dl.DownloadPage(d1, d1.FigurePosition) Then
                    Try


                        ' Images already stored are not replaced, so a later download does not
                        ' overwrite one from the batch download.
                        If Not Me.imageList.ContainsKey(m.MemId) Then
                            Dim img As Image = Nothing

                            ' Shrunk to a 250 px thumbnail before it is stored and shown.
                            img = IxsaLix.Imaging.Graphics.CreateValidThumbnail(d1.Pages(d1.FigurePosition).Page, 250)

                            ' The row is updated through Invoke only while the member still
                            ' exists.
                            If Me.memberList.ContainsKey(m.MemId) Then
                                Me.Invoke(New SetImageHandler(AddressOf SetImage), _
                                           m.MemId, _
                                           img, _
                                           True)


                            End If

                            Me.imageList.Add(m.MemId, img)
                        End If

                    Catch ex As Exception

                    End Try

                End If
            End If

        End If


    End Sub

    Private Function GetMaxStepCount(ByVal inStep As Long) As Long
        Dim icount As Integer = 0

        ' Only abstracts and images count; titles and comments do not add steps.
        If abstListToLoad.Count > imgListToLoad.Count Then
            icount = abstListToLoad.Count
        Else
            icount = imgListToLoad.Count
        End If

        ' Double division converted back to Long with banker's rounding: 250 ids at step 100 give
        ' 2.5 and so 2, 350 give 4.
        Return icount / inStep
    End Function

    Private Sub DetermineIdsToDownload(ByVal opt As DownloadMemberDataOptions)
        Dim title() As Long = {}
        Dim absts() As Long = {}
        Dim imgs() As Long = {}
        Dim cmts() As Long = {}

        ' Each call replaces the pending queues, so ids of rows scrolled out of view before their
        ' batch was taken are dropped. The lock keeps DoDataDownload from taking ids meanwhile.
        SyncLock (threadDataDwnldLck)
            abstListToLoad.Clear()
            imgListToLoad.Clear()
            titListToLoad.Clear()
            famCmtListToLoad.Clear()

            ' With 1,000,000 as count, every matching row is listed.
            GetNextMemberList(title, absts, imgs, cmts, 1000000, opt)

            AddDataToDownload(title, absts, imgs, cmts)
        End SyncLock
    End Sub


    Private Sub GetNextMemberList(ByRef titLst() As Long, ByRef abstLst() As Long, ByRef imgLst() As Long, ByRef cmtLst() As Long, ByVal count As Long, ByVal opt As DownloadMemberDataOptions)
        Dim showAbst As Boolean = Me.OptionEnabled(ResultListViewOptions.abstract)
        Dim showImage As Boolean = Me.OptionEnabled(ResultListViewOptions.image)
        Dim showCmt As Boolean = Me.OptionEnabled(ResultListViewOptions.famcmt)
        Dim minIdx As Integer = Integer.MaxValue
        Dim maxIdx As Integer = -1
        Dim titList As New List(Of Long)
        Dim absList As New List(Of Long)
        Dim imageList As New List(Of Long)
        Dim cmtList As New List(Of Long)
        ' Rows before and after the visible range added as prefetch.
        Dim addCount As Long = 5

        For Each r As SipViewRow In Me.Rows

            ' Incorrect members are never queued.
            If Me.RowToDownload(r, opt) Then
                If Me.memberList.ContainsKey(r.Key) Then
                    If Me.memberList.Item(r.Key).IsIncorrect Then
                        Continue For
                    End If
                End If

                ' For visible rows, the range of their row indexes is tracked for the prefetch
                ' below.
                If opt = DownloadMemberDataOptions.visible Then
                    If r.Index < minIdx Then
                        minIdx = r.Index
                    End If

                    If r.Index > maxIdx Then
                        maxIdx = r.Index
                    End If
                End If

                ' Stops scanning when AddRowKeyToLists reports that a count passed the limit.
                If Not AddRowKeyToLists(titList, absList, imageList, cmtList, r.Key, showAbst, showImage, showCmt, CInt(count)) Then
                    Exit For
                End If

            End If
        Next

        If opt = DownloadMemberDataOptions.visible Then

            Dim toIdx As Integer
            Dim rowIdx As Integer

            ' Prefetch up to five rows above: with visible rows 10 to 20, rows 9 to 5 are added,
            ' and rows 21 to 25 below when they exist; the loop stops once the index falls below
            ' 1.
            If minIdx < Int32.MaxValue Then
                For idx As Integer = 1 To addCount
                    minIdx = minIdx - 1
                    If minIdx < 1 Then Exit For
                    ' The variable holds the row key (a memId), not a row index.
                    toIdx = Me.Rows.ItemByIndex(minIdx).Key

                    If Me.memberList.ContainsKey(toIdx) Then
                        If Me.memberList.Item(toIdx).IsIncorrect Then
                            Continue For
                        End If
                    End If
                    Me.AddRowKeyToLists(titList, absList, imageList, cmtList, toIdx, showAbst, showImage, showCmt, CInt(count))
                Next

            End If

            ' Below the range the loop stops at the last row.
            If maxIdx > -1 Then
                For idx As Integer = 1 To addCount
                    maxIdx = maxIdx + 1
                    If maxIdx > Me.Rows.Count - 1 Then Exit For

                    rowIdx = Me.Rows.ItemByIndex(maxIdx).Key

                    If Me.memberList.ContainsKey(rowIdx) Then
                        If Me.memberList.Item(rowIdx).IsIncorrect Then
                            Continue For
                        End If
                    End If
                    Me.AddRowKeyToLists(titList, absList, imageList, cmtList, rowIdx, showAbst, showImage, showCmt, CInt(count))
                Next
            End If

        End If

        ' Returned as arrays; duplicates are removed later by AddDataToDownload.
        titLst = titList.ToArray
        abstLst = absList.ToArray
        imgLst = imageList.ToArray
        cmtLst = cmtList.ToArray
    End Sub

    Private Function AddRowKeyToLists(ByRef titLst As List(Of Long), ByRef abstLst As List(Of Long), ByRef imgLst As List(Of Long), ByRef cmtLst As List(Of Long), ByVal inRowKey As Integer, ByVal withAbst As Boolean, ByVal withImage As Boolean, ByVal withFamCmt As Boolean, ByVal maxCount As Integer) As Boolean
        Dim absCt As Long = 0
        Dim cmtCt As Long
        Dim imgCt As Long = 0
        Dim titCt As Long = 0
        cmtCt = 0

        ' Titles are queued whenever they are missing; abstract, image and comment only when their
        ' option is on.
        If Not Me.memberDataStatList.Item(inRowKey).Title Then
            titLst.Add(inRowKey)
            titCt += 1
        End If

        If (Not Me.memberDataStatList.Item(inRowKey).Abstract) And withAbst Then
            abstLst.Add(inRowKey)
            absCt += 1
        End If

        If (Not Me.memberDataStatList.Item(inRowKey).Image) And withImage Then
            imgLst.Add(inRowKey)
            imgCt += 1
        End If

        If Not Me.memberDataStatList.Item(inRowKey).FamCmt And withFamCmt Then
            cmtLst.Add(inRowKey)
            cmtCt += 1
        End If

        ' Returns False only when a counter of this call passes maxCount.
        If imgCt > maxCount Or absCt > maxCount Or titCt > maxCount Or cmtCt > maxCount Then
            Return False
        End If

        Return True
    End Function

    Private Function RowToDownload(ByVal row As SipViewRow, ByVal opt As DownloadMemberDataOptions) As Boolean

        ' all takes every row, selected the selected rows, visible the rows in view; any other
        ' value takes none.
        If opt = DownloadMemberDataOptions.all Then
            Return True
        ElseIf opt = DownloadMemberDataOptions.selected Then
            If row.Selected Then
                Return True
            End If
        ElseIf opt = DownloadMemberDataOptions.visible Then
            ' Mono marks rows displayed only while painting; before the first paint the rows in view count.
            If row.Displayed OrElse Me.GetRowDisplayRectangle(row.Index, False).IntersectsWith(Me.ClientRectangle) Then
                Return True
            End If
        End If

        Return False

    End Function

    Private Sub UpdateRows(ByVal titlst() As Long, ByVal abstLst() As Long, ByVal famCmt() As Long, ByVal imgLst() As Long, ByVal async As Boolean)
        ' async runs the update from a new thread, which still marshals to the UI thread;
        ' DoDataDownload uses the synchronous path.
        If async Then
            Dim th As New Thread(AddressOf Me.THREAD_UpdateRows)
            th.Start(New Object() {titlst, abstLst, famCmt, imgLst})
        Else
            Me.InvokeUpdateRows(titlst, abstLst, famCmt, imgLst)
        End If
    End Sub

    Private Sub THREAD_UpdateRows(ByVal inPar As Object)
        ' The four id arrays arrive packed in one object array, in the order title, abstract,
        ' comment, image.
        Dim par() As Object = DirectCast(inPar, Object())

        Me.InvokeUpdateRows(DirectCast(par(0), Long()), DirectCast(par(1), Long()), DirectCast(par(2), Long()), DirectCast(par(3), Long()))
    End Sub

    Private Delegate Sub UpdateRowsHandler(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object)

    Private Sub InvokeUpdateRows(ByVal titlst() As Long, ByVal abstLst() As Long, ByVal famCmt() As Long, ByVal imgLst() As Long)
        Try
            ' Off the UI thread the update is marshalled with Invoke and blocks until done, with
            ' abort checks before and after; errors are swallowed.
            If Me.InvokeRequired Then
                If thAbortLst.Count > 0 Then Exit Sub
                Me.Invoke(New UpdateRowsHandler(AddressOf UpdateRows), titlst, abstLst, famCmt, imgLst)
                If thAbortLst.Count > 0 Then Exit Sub
            Else
                Me.UpdateRows(titlst, abstLst, famCmt, imgLst)
            End If
        Catch ex As Exception
            Dim m As String = ex.Message
        End Try
    End Sub

    Private Sub UpdateRows(ByVal titlst() As Long, ByVal abstLst() As Long, ByVal famCmt() As Long, ByVal imgLst() As Long)
        Dim r As SipViewRow = Nothing
        Dim updList As New List(Of Long)
        Dim memId As Long
        Dim famId As Long
        Dim imageId As Long
        Dim img As Image
        Dim isAvailable As Boolean

        ' Abstract and comment ids rebuild the sub text; each id is collected once for redrawing.
        For Each memId In abstLst
            If Me.GetRow(memId, r) Then
                Me.UpdateRowSubText(r)
                If Not updList.Contains(memId) Then
                    updList.Add(memId)
                End If
            End If
        Next

        For Each famId In famCmt
            If Me.GetRow(famId, r) Then
                Me.UpdateRowSubText(r)
                If Not updList.Contains(famId) Then
                    updList.Add(famId)
                End If
            End If
        Next

        ' Image ids get the stored image, or noPictureImage with the preview off when the download
        ' found none.
        For Each imageId In imgLst
            If Me.GetRow(imageId, r) Then
                isAvailable = False
                img = Me.GetImage(imageId, False, isAvailable)
                Me.SetImage(imageId, img, isAvailable)

                If Not updList.Contains(imageId) Then
                    updList.Add(imageId)
                End If

            End If
        Next
        ' Only rows currently on screen are redrawn.
        For Each memId In updList
            If Me.GetRow(memId, r) Then
                If r.Displayed Then
                    Me.InvalidateRow(Me.Rows.Item(memId).Index)
                End If
            End If
        Next

    End Sub

    Private Function GetRow(ByVal memId As Long, ByRef row As SipViewRow) As Boolean
        ' False when the member has no row, for example after a rebuild dropped it.
        row = Me.Rows(memId)
        If row Is Nothing Then
            Return False
        End If

        Return True

    End Function

    Private Sub scrollTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles scrollTimer.Elapsed
        ' One-shot: disabled before starting the download, so the next scroll or resize starts it
        ' again.
        scrollTimer.Enabled = False
        Me.StartDownloadData(DownloadMemberDataOptions.visible)
    End Sub

#End Region


    ''' <summary>Selects the next member.</summary> 
    ''' <remarks></remarks>
    Public Sub SelectNext()
        ' Can be called from any thread; the selection itself is changed on the UI thread.
        If Me.InvokeRequired Then
            Me.Invoke(New NoParameterHandler(AddressOf INVOKE_SelectNext))
        Else
            INVOKE_SelectNext()
        End If

    End Sub

    Private Sub INVOKE_SelectNext()
        Dim idx As Integer

        ' With nothing selected the current index counts as 0, so SelectNext goes to row 1.
        idx = GetActSelIndex() + 1

        If idx <= Me.Rows.Count - 1 Then
            Me.SelectRowByIndex(idx)
            ' The row is scrolled into view before its data is shown.
            Me.SetNextSelectionShown(idx)

            ' Column -1 with a valid row index is handled as a row click, so the member's data is
            ' shown.
            Me.Me_CellClick(idx, -1)
        End If

    End Sub

    ''' <summary>Selects the previous member from the list.</summary> 
    ''' <remarks></remarks>
    Public Sub SelectPrevious()
        If Me.InvokeRequired Then
            ' Same marshalling as SelectNext.
            Me.Invoke(New NoParameterHandler(AddressOf INVOKE_SelectPrevious))
        Else
            INVOKE_SelectPrevious()
        End If

    End Sub

    Private Sub INVOKE_SelectPrevious()
        Dim idx As Integer

        ' With nothing selected the index counts as 0, so -1 fails the check and nothing happens.
        idx = GetActSelIndex() - 1

        If idx >= 0 Then
            Me.SelectRowByIndex(idx)
            Me.SetPrevSelectionShown(idx)

            Me.Me_CellClick(idx, -1)
        End If
    End Sub

    Private Sub SetPrevSelectionShown(ByVal idx As Integer)

        ' A hidden previous row becomes the first displayed row.
        Dim c As SipViewRow = CType(RowsOrg.Item(idx), SipViewRow)

        If Not c Is Nothing Then
            If c.Displayed = False Then
                Me.SetFirstDisplayedRowIndex(idx)
            End If
        End If

    End Sub

    Public Sub SetFirstDisplayedRowIndex(ByVal rowIndex As Integer)
        Try
            ' Invalid indexes are ignored.
            Me.FirstDisplayedScrollingRowIndex = rowIndex

        Catch ex As Exception

        End Try

    End Sub

    Private Sub SetNextSelectionShown(ByVal idx As Integer)

        ' Scrolls down just enough to show the next row.
        Dim c As SipViewRow = CType(RowsOrg.Item(idx), SipViewRow)
        Dim ctr As Integer = 0

        If Not c Is Nothing Then
            If c.Displayed = False Then

                'determine if row above is displayed and all rows above
                For i As Integer = idx To 0 Step -1
                    ' Counts hidden rows from idx back to the nearest displayed one: with rows 0
                    ' to 9 on screen and idx 10, the count is 1 and the view moves down one row.
                    If Me.RowsOrg.Item(i).Displayed Then
                        Exit For
                    End If
                    ctr = ctr + 1
                Next

                Try
                    Me.SetFirstDisplayedRowIndex(Me.FirstDisplayedScrollingRowIndex + ctr)
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

    Public Sub SelectRowByIndex(ByVal idx As Long)
        ' Selects exactly one row by index and clears the selection of all the others.
        For Each r As SipViewRow In Me.Rows
            If r.Index = idx Then
                r.Selected = True
            Else
                r.Selected = False
            End If
        Next
    End Sub

    Private Function GetActSelIndex() As Integer
        ' Index of the first selected row, 0 when nothing is selected.
        Dim idx As Integer = 0
        If Me.SelectedRows.Count > 0 Then
            idx = Me.SelectedRows.Item(0).Index
        End If

        Return idx
    End Function


#Region "Get selected type of data at given moment"

    Public Function GetSelFamMemIds() As Long()()
        Dim lst As New List(Of Long())
        ' Each pair is {famId, memId}; selected rows without a known member are skipped.
        For Each r As SipViewRow In Me.SelectedRows
            If Me.memberList.ContainsKey(r.Key) Then
                lst.Add(New Long() {Me.memberList(r.Key).FamId, r.Key})
            End If

        Next

        'return selected members as nested array of famId and memId
        Return lst.ToArray()
    End Function

    Public Function GetFamMemIds(ByVal ids() As Long, ByVal isFamId As Long) As Long()()
        Dim lst As New List(Of Long())
        Dim famId As Long

        For Each m As Long In ids
            ' A non-zero isFamId treats ids as family ids and pairs each with its first member
            ' key; otherwise ids are memIds paired with their family. The order is {famId, memId}
            ' in both cases.
            If isFamId <> 0 Then
                If Me.patentList.ContainsKey(m) Then
                    famId = 0
                    'grab first member of this family
                    For Each k As Long In Me.patentList.Item(m).Keys
                        ' The variable holds a member key even though it is named famId.
                        famId = k
                        Exit For
                    Next
                    lst.Add(New Long() {m, famId})
                End If

            Else
                If Me.memberList.ContainsKey(m) Then
                    lst.Add(New Long() {Me.memberList(m).FamId, m})
                End If

            End If

        Next

        'return selected members as nested array of famId and memId
        Return lst.ToArray()
    End Function

    ''' <summary>Statistics</summary> 
    ''' <remarks></remarks>
    Public Function GetSelMemIds() As Long()
        Dim lst As New List(Of Long)

        ' All the id getters below throw when memberList is Nothing and return an empty array when
        ' it is empty.
        If Me.memberList Is Nothing Then
            Throw New Exception("memberlist is nothing!")
        End If

        If Me.memberList.Count > 0 Then
            For Each r As SipViewRow In Me.SelectedRows
                ' Keys of 0 or less are skipped, as are incorrect members.
                If r.Key > 0 Then
                    If Not Me.memberList(r.Key).IsIncorrect Then
                        lst.Add(r.Key)
                    End If

                End If

            Next
        End If

        Return lst.ToArray
    End Function

    ''' <summary>Statistics</summary> 
    ''' <remarks></remarks>
    Public Function GetNotRelMemIds() As Long()
        Dim lst As New List(Of Long)

        If Me.memberList Is Nothing Then
            Throw New Exception("memberlist is nothing!")
        End If

        If Me.memberList.Count > 0 Then
            For Each r As SipViewRow In Me.Rows
                If r.Key > 0 Then
                    ' Members flagged not relevant, excluding incorrect ones.
                    If Me.GetMemStat(Me.memberList(r.Key), PatentMember.MemberStatus.notrelevant) Then
                        If Not Me.memberList(r.Key).IsIncorrect Then
                            lst.Add(r.Key)
                        End If


                    End If
                End If
            Next

        End If

        Return lst.ToArray
    End Function


    Public Function GetReadMemIds() As Long()
        Dim lst As New List(Of Long)

        If Me.memberList Is Nothing Then
            Throw New Exception("memberlist is nothing!")
        End If

        If Me.memberList.Count > 0 Then
            For Each r As SipViewRow In Me.Rows
                If r.Key > 0 Then
                    ' Read members that are not also flagged not relevant.
                    If Me.GetMemStat(Me.memberList(r.Key), PatentMember.MemberStatus.read) And Not Me.GetMemStat(Me.memberList(r.Key), PatentMember.MemberStatus.notrelevant) Then
                        If Not Me.memberList(r.Key).IsIncorrect Then
                            lst.Add(r.Key)
                        End If
                    End If
                End If

            Next

        End If

        Return lst.ToArray
    End Function

    Public Function GetUnReadMemIds() As Long()
        Dim lst As New List(Of Long)

        If Me.memberList Is Nothing Then
            Throw New Exception("memberlist is nothing!")
        End If

        If Me.memberList.Count > 0 Then
            For Each r As SipViewRow In Me.Rows
                If r.Key > 0 Then
                    ' Members with neither the read nor the not-relevant flag.
                    If Not Me.GetMemStat(Me.memberList(r.Key), PatentMember.MemberStatus.read) And Not Me.GetMemStat(Me.memberList(r.Key), PatentMember.MemberStatus.notrelevant) Then
                        If Not Me.memberList(r.Key).IsIncorrect Then
                            lst.Add(r.Key)
                        End If
                    End If
                End If

            Next

        End If

        Return lst.ToArray
    End Function


    Public Function GetVisibleMemIds() As Long()
        Dim lst As New List(Of Long)
        If Me.memberList Is Nothing Then
            Throw New Exception("memberlist is nothing!")
        End If

        If Me.memberList.Count > 0 Then
            For Each r As SipViewRow In Me.Rows
                ' Uses the row's Visible property, not whether it is on screen.
                If r.Visible Then
                    If r.Key > 0 AndAlso Not Me.memberList(r.Key).IsIncorrect Then
                        lst.Add(r.Key)
                    End If
                End If
            Next


        End If

        Return lst.ToArray
    End Function


    Public Function GetDocIds() As Integer()

        Dim idLst As New List(Of Integer)

        If Me.memberList Is Nothing Then
            Throw New Exception("memberlist is nothing!")
        End If

        If Me.memberList.Count > 0 Then
            For Each r As SipViewRow In Me.Rows
                ' Doc ids of all correct rows, narrowed to Integer.
                If Not Me.memberList(r.Key).IsIncorrect Then
                    idLst.Add(CInt(Me.memberList(r.Key).DocId))
                End If
            Next


        End If

        Return idLst.ToArray
    End Function


    Public Function GetSelDocIds() As Integer()
        Dim idLst As New List(Of Integer)

        If Me.memberList Is Nothing Then
            Throw New Exception("memberlist is nothing!")
        End If

        If Me.memberList.Count > 0 Then
            Dim i As Integer = 0
            For Each r As SipViewRow In Me.Rows
                If r.Selected And Not Me.memberList(r.Key).IsIncorrect Then
                    idLst.Add(CInt(Me.memberList(r.Key).DocId))
                    i = i + 1
                End If
                ' Stops once as many doc ids are collected as rows are selected; with incorrect
                ' rows selected the scan runs to the end.
                If i = Me.SelectedRows.Count Then Exit For
            Next

        End If

        Return idLst.ToArray
    End Function

    Public Function GetSelFamIds() As Long()
        Dim idLst As New List(Of Long)
        Dim selId() As Long

        selId = GetSelMemIds()

        ' One entry per selected member, so a family appears once per selected member.
        For Each m As Long In selId
            If Me.memberList.ContainsKey(m) Then
                idLst.Add(Me.memberList(m).FamId)
            End If
        Next


        Return idLst.ToArray
    End Function

    Public Function GetCheckedFamIds() As Long()
        Dim idLst As New List(Of Long)
        Dim selId() As Long

        ' Checked keys come from the check-box column; the family ids may repeat like in
        ' GetSelFamIds.
        selId = Me.CheckedKeys(Me.idxChkFam).ToArray(GetType(Long))

        For Each m As Long In selId
            If Me.memberList.ContainsKey(m) Then
                idLst.Add(Me.memberList(m).FamId)
            End If
        Next

        Return idLst.ToArray
    End Function

    Public Function GetMemCheck(ByVal memId As Long) As Boolean
        ' False when the member has no row.
        If Me.Rows.ContainsKey(memId) Then
            Return CBool(Me.Rows(memId).Cells(Me.idxChkFam).Value)
        End If

        Return False
    End Function

#End Region

    ''' <summary>
    ''' Returns the memIds present in the list 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetMemIds() As Long()
        Dim lst() As Long = {}
        For Each m As SipViewRow In Me.Rows
            ' The array grows by one per row, in row order.
            Array.Resize(lst, lst.Length + 1)
            lst(lst.Length - 1) = m.Key
        Next

        Return lst

    End Function

    Public Sub ClearCheck()
        ' Clears every check box without touching the selection.
        For Each lwRow As SipViewRow In Me.Rows
            lwRow.Cells(idxChkFam).Value = False
        Next

    End Sub

    Public Function GetMemlist(ByVal withFam As Boolean) As Object()()
        ' Uses the ticked members.
        Return GetMemlist(Me.CheckedKeys(Me.idxChkFam).ToArray(GetType(Long)), withFam)
    End Function

    ''' <summary>
    ''' Returns memId, local version and legal status version of the given members, with their families if requested.
    ''' </summary>
    ''' <param name="memLst"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetMemlist(ByVal memLst() As Long, ByVal withFam As Boolean) As Object()()
        Dim mem As PatentMember
        Dim retLst(-1)() As Object

        For Each m As Long In memLst

            If Me.memberList.ContainsKey(m) Then
                mem = Me.memberList(m)
                ' withFam lists every member of each given member's family; two members of one
                ' family list that family twice.
                If withFam Then
                    If Me.patentList.ContainsKey(mem.FamId) Then
                        For Each p As PatentMember In Me.patentList(mem.FamId).Values
                            ReDim Preserve retLst(retLst.Length)
                            ' Each entry is {memId, LocalVersion, LegalStatusVersion}.
                            retLst(retLst.Length - 1) = New Object() {p.MemId, p.LocalVersion, p.LegalStatusVersion}
                        Next
                    End If


                Else
                    ReDim Preserve retLst(retLst.Length)
                    retLst(retLst.Length - 1) = New Object() {mem.MemId, mem.LocalVersion, mem.LegalStatusVersion}
                End If

            End If
        Next

        Return retLst
    End Function


    Public Function GetAllMember(ByVal mIds() As Long) As Long()
        Dim mLst As New List(Of Long)

        ' Each id expands to its whole family; ids of one family repeat the family's members.
        For Each mId As Long In mIds
            If Me.memberList.ContainsKey(mId) Then
                Dim mem As PatentMember = Me.memberList(mId)

                If Me.patentList.ContainsKey(mem.FamId) Then
                    Dim pLst As PatentMemberList = Me.patentList(mem.FamId)

                    For Each m As PatentMember In pLst.Values
                        mLst.Add(m.MemId)
                    Next
                End If

            End If
        Next

        Return mLst.ToArray()
    End Function


#Region "Reload button"

    ''' <summary>
    ''' Will reload text from server when user clicks upon reload button, every
    ''' item in the list will be refreshed(new title, abstract, clipping data, ...)
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ReloadText()
        ' Only title and abstract flags are reset; images and comments keep their data. Downloads
        ' replace the text as batches arrive.
        For Each memDataStat As MemberDataStatus In Me.memberDataStatList.Values
            memDataStat.Title = False
            memDataStat.Abstract = False
        Next
        StartDownloadData(DownloadMemberDataOptions.visible)
    End Sub

#End Region

    Private Function GetStatusCount(ByVal s As PatentMember.MemberStatus) As Integer
        Dim ctr As Integer = 0
        ' Counts over the current rows only.
        For Each r As SipViewRow In Rows
            If GetMemStat(r.Key, s) Then
                ctr += 1
            End If
        Next

        Return ctr

    End Function

    Public Function SubTextSelectionEquals(ByVal inText As String) As Boolean
        For Each r As SipViewRow In Me.Rows
            ' True as soon as any row's sub text selection matches.
            If r.SubTextSelectionEquals(inText) Then
                Return True
            End If
        Next

        Return False
    End Function

    Public Sub ShowWaitMessage()
        ShowMessage("Loading . . .", True)
    End Sub

    Public Sub ShowEmptyMessage()
        ShowMessage("Nothing to show.", False)
    End Sub

    Public Sub ShowMessage(ByVal msg As String, ByVal isWaitMessage As Boolean)
        Try
            ' Running workers are stopped before the message is shown, since a rebuild is expected
            ' next.
            Me.Abort()
            ' Invoked through the overview form; DoEvents lets the label paint at once.
            MeGlob.Glob.FormOverView.Invoke(New TwoParameterHandler(AddressOf INVOKE_ShowMessage), msg, isWaitMessage)
            Application.DoEvents()

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Lays msg over the list, with the wait cursor for a wait message, until the next list
    ''' load is ready.
    ''' </summary>
    Private Sub INVOKE_ShowMessage(ByVal msg As String, ByVal isWaitMessage As Boolean)
        If meMsgLabel Is Nothing Then
            meMsgLabel = New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter, .BackColor = BackgroundColor}
            Controls.Add(meMsgLabel)
        End If
        meMsgLabel.Text = msg
        meMsgLabel.UseWaitCursor = isWaitMessage
        meMsgLabel.Visible = True
        meMsgLabel.BringToFront()
    End Sub

    Private Sub Me_ResultReadStatusChanged(ByVal stat As ResultReadStatus) Handles Me.ResultReadStatusChanged
        ' The message stays until the next list load reports loadListReady.
        If stat = ResultReadStatus.loadListReady AndAlso meMsgLabel IsNot Nothing Then meMsgLabel.Visible = False
    End Sub

#Region "Sort Order"

    Public Function GetSortFields() As SortFieldCollection
        SyncLock (sortFldLock)
            ' Built once under the lock; keys 100 and up identify the fixed columns, added columns
            ' bring their own keys.
            If mSortFieldList Is Nothing Then
                mSortFieldList = New SortFieldCollection
                mSortFieldList.Add(New SortField(idxChkFam, 100, "Check Box"))
                mSortFieldList.Add(New SortField(idxVSN, 101, "New/Updated/Old"))
                mSortFieldList.Add(New SortField(idxRank, 102, "Rank"))
                mSortFieldList.Add(New SortField(idxStat, 103, "Unread/Read/Not Relevant"))
                mSortFieldList.Add(New SortField(idxDocCmt, 104, "Comment Status"))
                mSortFieldList.Add(New SortField(idxDocNo, 106, "Document Number"))
                mSortFieldList.Add(New SortField(idxFiled, 107, "Filed"))
                mSortFieldList.Add(New SortField(idxApp, 108, "Applicant"))
                mSortFieldList.Add(New SortField(idxInv, 109, "Inventor"))
                mSortFieldList.Add(New SortField(idxLs, 110, "Legal Status"))
                mSortFieldList.Add(New SortField(idxDocLnk, 112, "Document Link"))
                mSortFieldList.Add(New SortField(Me.idxTitle, 113, "Title"))
                mSortFieldList.Add(New SortField(Me.idxAppNo, 114, "App No"))
                mSortFieldList.Add(New SortField(Me.idxFamSgtUsr, 115, "Segment User"))
                mSortFieldList.Add(New SortField(Me.idxFamSgt, 116, "Segment Date"))
            End If
        End SyncLock
        Return mSortFieldList
    End Function

#End Region

    Public Function GetSortColumn(ByVal key As Integer) As DataGridViewColumn
        ' Maps a sort key to its column through the sort fields.
        Return Me.Columns.Item(Me.GetSortColumnIdx(key))
    End Function

    Public Function GetSortColumnIdx(ByVal key As Integer) As Integer
        ' Sort field lookup by key; the Title field carries idxTitle, which is not a grid column.
        Return Me.GetSortFields.FromColKey(key).Idx
    End Function

    Public ReadOnly Property RowSorter() As RowSorter
        Get
            ' Exposes the shared sort state used by header clicks and PerformSort.
            Return meSorter
        End Get
    End Property


    Public Sub SetSortOrder(ByVal col As SortFieldCollection)
        ' Keys are applied in the collection's sorted order; when AddSortCol returns True, the
        ' stored direction is set for that key.
        Dim sortFlds() As SortField = col.GetSortedList
        For i As Integer = 0 To sortFlds.Count - 1
            Dim sFld As SortField = sortFlds(i)

            If meSorter.AddSortCol(sFld.Key) Then
                meSorter.SetSortDirection(sFld.Key, sFld.Direction)
            End If
        Next

    End Sub

End Class
