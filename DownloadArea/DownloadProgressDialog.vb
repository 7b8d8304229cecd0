' Runs a patent download as a step-by-step dialog hosted on a supplied IProgressForm: an options
' page, a balance page that shows what the server would deliver for two candidate member lists, a
' progress page, and a result page. Every screen is rebuilt from scratch by an INVOKE_ method, and
' a same-named wrapper marshals that call onto the form thread, so background threads can switch
' pages. The download thread reports each loaded XML file, and a single queue thread writes those
' files to the database while the download goes on. When the download succeeds, that thread waits
' for the queue to drain, then starts the full database write, which can in turn start a full-text
' download. Callers learn the outcome through the Action event and the public fields Success,
' DownloadMemSuccess, IsCancelled, LoadedMemIds and LoadedDocIds. Whenever the Close caption
' appears, a countdown closes the dialog about ten seconds later.
Imports IxsaLix.Handlers
Imports LngSelect.LocalisedControls
Imports System.Threading
Imports IxsaLix.Controls
Imports QuickXml
Public Class DownloadProgressDialog
    ''' <summary>
    ''' Set by whichever public entry point started the run; FullText_Progress reads it to choose
    ''' between a member-count message and a plain completion message.
    ''' </summary>
    Private Enum DialogType
        PAT_DOWNLOAD = 1
        FT_DOWNLOAD = 2
    End Enum
    ''' <summary>
    ''' Used both as the argument of the Action event and as the status the worker classes pass to
    ''' the progress handlers; the handlers test IN_PROGRESS as the literal 0, meaning an ordinary
    ''' step update.
    ''' </summary>
    Public Enum ActionType
        IN_PROGRESS = 0
        SUCCESS = &H1
        SHOW_BALANCE = &H2
        FILE_LOADED = &H4
        CLOSE = &H80
        UPTODATE = &H100
        ABORT = &H200
        FAIL = &H400
    End Enum
    ''' <summary>
    ''' Raised with SHOW_BALANCE when a server query starts, SUCCESS or FAIL together with
    ''' LoadedMemIds after the database write, and CLOSE when the dialog is closed.
    ''' </summary>
    Public Event Action(ByVal t As ActionType, ByRef memIds() As Long)

    ''' <summary>
    ''' Filled by dataImplement.WriteToDb on the write thread; reset to empty at the start of each
    ''' patent download and again just before the write.
    ''' </summary>
    Public LoadedMemIds() As Long = {}
    ''' <summary>
    ''' In full-text mode this holds the input member ids; it is also passed to WriteToDb and is the
    ''' id list the full-text download works on.
    ''' </summary>
    Public LoadedDocIds() As Long = {}
    ''' <summary>
    ''' Becomes True only from a SUCCESS status in Implement_Progress or FullText_Progress; each
    ''' entry point resets it.
    ''' </summary>
    Public Success As Boolean = False
    Public DownloadMemSuccess As Boolean = False ' Is true if the data has been successfully downloaded (ftData2 can be empty)
    Public IsCancelled As Boolean = False
    ''' <summary>
    ''' memLst1 and memLst2 are the two candidate lists; ActiveFlag marks the one the user chose,
    ''' and GetDownloadList returns it.
    ''' </summary>
    Private memLst1 As New DownloadMemberList
    Private memLst2 As New DownloadMemberList
    ''' <summary>
    ''' Passed to dataDownload.Download and later to WriteToDb, so both steps work on the same list.
    ''' </summary>
    Private xmlFileList As List(Of TypeDownloadEntry) = Nothing
    ''' <summary>
    ''' Filled by svrRequest.DetermineDataToDownload; the balance page reads Balance, MemList,
    ''' MemCount and FamCount from both responses.
    ''' </summary>
    Private dwnldRsp1 As New DownloadServerResponse
    Private dwnldRsp2 As New DownloadServerResponse
    Private svrRequest As New DownloadServerRequest
    Private dataDownload As New DownloadBibData
    Private dataImplement As New DownloadToDb
    Private ftDownload As New DownloadClmDsc
    ''' <summary>
    ''' Worker threads are replaced through SetThread before each start, which aborts a
    ''' still-running predecessor held in the same field.
    ''' </summary>
    Private thDataDownload As Thread
    Private thDataImplement As Thread
    Private thFTDownload As Thread
    Private thDownloadQueue As Thread
    ''' <summary>
    ''' Read and written only under the xmlFileQueue lock; True while a queue thread owns the queue,
    ''' so WriteXmlToDb never starts a second one.
    ''' </summary>
    Private queueRunning As Boolean = False
    ''' <summary>
    ''' Identifies the countdown that is allowed to act; clearing or replacing this field makes any
    ''' older countdown thread stop at its next check.
    ''' </summary>
    Private closeCountThread As Thread = Nothing
    Private meDialogType As DialogType = DialogType.PAT_DOWNLOAD
    ''' <summary>
    ''' Paths of downloaded XML files still waiting to be written; the list also serves as the lock
    ''' object for itself and for queueRunning.
    ''' </summary>
    Private xmlFileQueue As New List(Of String)
    ''' <summary>
    ''' Set while Download_Progress waits for the queue thread, so the queue thread then reports its
    ''' own progress on the bar.
    ''' </summary>
    Private doShowQueueProgress As Boolean = False
    ''' <summary>
    ''' The option controls live for the dialog's whole lifetime; INVOKE_ShowSelection loads them
    ''' from the global options each time, and SetOptions writes them back.
    ''' </summary>
    Private txtCCFilter As New TextBox
    Private chkCCFilter As New CheckBox
    Private chkWithLS As New CheckBox
    Private chkForceDownload As New CheckBox
    Private chkWithFam As New CheckBox
    Private chkWithAbst As New CheckBox
    Private chkWithClm As New CheckBox
    Private chkWithDsc As New CheckBox
    Private chkWithImg As New CheckBox
    Private optImgAll As New RadioButton()
    Private optImgFirst As New RadioButton()
    Private optImgFig As New RadioButton()
    Private optDownload1 As New RadioButton()
    Private optDownload2 As New RadioButton()
    ' Controls
    Private btnDownload As New LngSelect.LocalisedControls.SipSimpleButton
    ''' <summary>
    ''' Buttons are reused on every page; each page removes the click handlers it does not want and
    ''' adds its own, so exactly one handler per button stays attached.
    ''' </summary>
    Private btnNext As New LngSelect.LocalisedControls.SipSimpleButton
    Private btnBack As New LngSelect.LocalisedControls.SipSimpleButton
    Private btnCancel As New LngSelect.LocalisedControls.SipSimpleButton
    Private prgDownload As New ProgressBar
    Private lblDownloadAction As New Label
    ' Progress form
    Private meProgressForm As IProgressForm = Nothing

    ''' <summary>
    ''' The dialog owns no window of its own; every control is placed on and cleared from the passed
    ''' form.
    ''' </summary>
    Public Sub New(ByVal inForm As IProgressForm)
        meProgressForm = inForm
    End Sub
    ''' <summary>
    ''' Full-text mode: the input member ids become LoadedDocIds, the options page is built and then
    ''' immediately replaced by the progress page, and the full-text thread starts at once.
    ''' </summary>
    Public Sub DownloadFullText(ByVal inMemLst1 As DownloadMemberList, ByVal ldAbst As Boolean, ByVal ldClm As Boolean, ByVal ldDsc As Boolean)
        meDialogType = DialogType.FT_DOWNLOAD
        DownloadMemSuccess = False
        Success = False
        IsCancelled = False
        LoadedDocIds = {} ' Actual documents given as input
        ' set the full text member Ids
        For Each mem As DownloadMember In inMemLst1
            ' Grows the array by one slot per member, so three members give three ids in input
            ' order.
            ReDim Preserve LoadedDocIds(LoadedDocIds.Length)
            LoadedDocIds(LoadedDocIds.Length - 1) = mem.MemId
        Next
        ' bofore I can download I have to set the members list
        memLst1 = inMemLst1
        ' show the first download box
        ShowSelection()
        ' Validate empty brief
        If memLst1.Count = 0 And memLst2.Count = 0 Then
            ' memLst2 is not reset in this mode, so the empty test also depends on whatever list
            ' an earlier call left there.
            ShowAbortFail(MeGlob.Glob(1065), False)
            SetCancelButton(True)
            meProgressForm.Show()
            Exit Sub
        End If
        ' The options page built just above is replaced at once; building it first still resets
        ' the button handlers and stops any countdown.
        ShowProgress()
        StartDownloadFullText(ldAbst, ldClm, ldDsc)
        ' For 50 or fewer documents the caller blocks until the full-text thread ends and this
        ' method does not show the form; larger sets show the form and return at once.
        If LoadedDocIds.Length <= 50 Then
            thFTDownload.Join()
        Else
            meProgressForm.Show()
        End If
    End Sub
    ''' <summary>
    ''' Same as the three-argument overload with the empty-list check enabled.
    ''' </summary>
    Public Sub DownloadPatents(ByVal inMemLst1 As DownloadMemberList, ByVal inMemLst2 As DownloadMemberList)
        DownloadPatents(inMemLst1, inMemLst2, False)
    End Sub
    ''' <summary>
    ''' Only prepares and shows the options page; the actual download starts later from the Next or
    ''' Download button.
    ''' </summary>
    Public Sub DownloadPatents(ByVal inMemLst1 As DownloadMemberList, ByVal inMemLst2 As DownloadMemberList, ByVal noEmptyCheck As Boolean)
        meDialogType = DialogType.PAT_DOWNLOAD
        DownloadMemSuccess = False
        Success = False
        IsCancelled = False
        LoadedMemIds = {}
        memLst1 = inMemLst1
        memLst2 = inMemLst2
        ShowSelection()
        ' Validate empty brief
        If Not noEmptyCheck Then
            ' With both lists empty, the options page is replaced by a message page whose Close
            ' button counts down; noEmptyCheck skips this.
            If memLst1.Count = 0 And memLst2.Count = 0 Then
                ShowAbortFail(MeGlob.Glob(1065), False)
                SetCancelButton(True)
            End If
        End If
        meProgressForm.Show()
    End Sub
    ''' <summary>
    ''' Replaces the lists without resetting flags or pages, for callers that rebuild the lists
    ''' between steps.
    ''' </summary>
    Public Sub SetDownloadLists(ByVal inMemLst1 As DownloadMemberList, ByVal inMemLst2 As DownloadMemberList)
        memLst1 = inMemLst1
        memLst2 = inMemLst2
    End Sub
    Private Sub SelectionNextButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The thread is created first but started last, after the options are saved and the wait
        ' label is up, so the server query sees the new option values.
        Dim nextButtonThread As New Threading.Thread(AddressOf DetermineDataToDownload)
        SetOptions()
        RaiseEvent Action(ActionType.SHOW_BALANCE, {})
        ShowWaitLable()
        nextButtonThread.Start()
    End Sub
    ''' <summary>
    ''' Runs on its own thread: the server request fills dwnldRsp1 and dwnldRsp2 from both lists,
    ''' and only then is the balance page built on the form thread.
    ''' </summary>
    Private Sub DetermineDataToDownload()
        svrRequest.DetermineDataToDownload(memLst1, memLst2, Me.chkForceDownload.Checked, dwnldRsp1, dwnldRsp2)
        If meProgressForm.InvokeRequired Then
            meProgressForm.Invoke(New NoParameterHandler(AddressOf ShowBalance))
        Else
            ShowBalance()
        End If
    End Sub
    Private Sub DownloadDirectlyButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Disabled at once so a second click cannot start a parallel download before the page
        ' changes.
        btnDownload.Enabled = False
        Dim nextButtonThread As New Threading.Thread(AddressOf StartDirectlyDownload)
        nextButtonThread.Start()
    End Sub
    ''' <summary>
    ''' Skips the balance page: only memLst1 is sent to the server, paired with an empty second
    ''' list. If nothing comes back, an empty id array is downloaded and neither list is active, so
    ''' GetDownloadList then returns memLst2.
    ''' </summary>
    Private Sub StartDirectlyDownload()
        Dim balanceMemberIds() As Long = {}
        SetOptions()
        ShowWaitLable()
        RaiseEvent Action(ActionType.SHOW_BALANCE, {})
        svrRequest.DetermineDataToDownload(memLst1, New DownloadMemberList, Me.chkForceDownload.Checked, dwnldRsp1, dwnldRsp2)
        memLst1.ActiveFlag = False
        memLst2.ActiveFlag = False
        If dwnldRsp1.MemList.Length > 0 Then
            balanceMemberIds = dwnldRsp1.MemList
            memLst1.ActiveFlag = True
        End If
        SetThread(thDataDownload, AddressOf StartDownload)
        ShowProgress()
        ' Removing before adding keeps exactly one Progress handler even though this runs on every
        ' download start.
        RemoveHandler dataDownload.Progress, AddressOf Download_Progress
        AddHandler dataDownload.Progress, AddressOf Download_Progress
        thDataDownload.Start(balanceMemberIds)
    End Sub
    ''' <summary>
    ''' Takes the member ids of whichever balance option is checked and marks that list active; with
    ''' neither option checked, an empty id array is downloaded.
    ''' </summary>
    Private Sub BalanceNextButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim balanceMemberIds() As Long = {}
        memLst1.ActiveFlag = False
        memLst2.ActiveFlag = False
        If Me.optDownload1.Checked Then
            balanceMemberIds = dwnldRsp1.MemList
            memLst1.ActiveFlag = True
        ElseIf Me.optDownload2.Checked Then
            balanceMemberIds = dwnldRsp2.MemList
            memLst2.ActiveFlag = True
        End If
        SetThread(thDataDownload, AddressOf StartDownload)
        ShowProgress()
        RemoveHandler dataDownload.Progress, AddressOf Download_Progress
        AddHandler dataDownload.Progress, AddressOf Download_Progress
        thDataDownload.Start(balanceMemberIds)
    End Sub
    ''' <summary>
    ''' Runs on thDataDownload. The queue is emptied first so files left over from a failed run are
    ''' not written. dataDownload.Download then raises Progress on this thread: FILE_LOADED for each
    ''' file and a final SUCCESS, ABORT, FAIL or UPTODATE.
    ''' </summary>
    Private Sub StartDownload(ByVal inMemLst() As Long)
        SyncLock xmlFileQueue
            xmlFileQueue.Clear()
        End SyncLock
        dataImplement.InitXmlObject(MeGlob.Glob.InavOpenPath)
        dataDownload.Download(DownloadMemberList.FromLongArray(inMemLst), xmlFileList)
    End Sub
    Private Sub WriteXmlToDb(ByVal inFilePath As String)
        ' Add the xml to the queue and make sure the Database function is running.
        SyncLock xmlFileQueue
            ' Checking and setting queueRunning under the same lock as the Add means a file added
            ' while the queue thread is ending is either picked up by that thread or starts a new
            ' one.
            xmlFileQueue.Add(inFilePath)
            If Not queueRunning Then
                queueRunning = True
                SetThread(thDownloadQueue, AddressOf THREAD_WriteXmlToDb)
                thDownloadQueue.Start()
            End If
        End SyncLock
    End Sub
    ''' <summary>
    ''' Drains the queue one file at a time, taking the newest entry first. The thread clears
    ''' queueRunning and exits under the lock once the list is empty, so the next WriteXmlToDb call
    ''' starts a fresh thread.
    ''' </summary>
    Private Sub THREAD_WriteXmlToDb()
        Dim closestIndex As Integer = 0
        Dim xmlFilePath As String = ""
        Dim progressStep As Integer = 0
        Dim progressMaximum As Integer = -1
        While True
            SyncLock xmlFileQueue
                If xmlFileQueue.Count = 0 Then
                    queueRunning = False
                    Exit Sub
                End If
                ' The entry is only read here and removed after a successful write, so it stays
                ' queued while being written; a file added meanwhile becomes the newest and is
                ' written next.
                closestIndex = xmlFileQueue.Count - 1
                xmlFilePath = xmlFileQueue(closestIndex)
            End SyncLock
            ' Show progress count
            If doShowQueueProgress Then
                ' The total is fixed on the first counted step: with 5 files waiting, the label
                ' goes 1/5 through 5/5.
                If progressMaximum = -1 Then progressMaximum = xmlFileQueue.Count
                progressStep += 1
                SetCtrlProgress("Write data to database " + progressStep.ToString + "/" + progressMaximum.ToString, progressStep, progressMaximum)
            End If
            ' If implementation fails we have to cancel the download
            If Not dataImplement.WriteXmlFileToDb(xmlFilePath) Then
                '  Cancel the download
                CancelDownload()
                ' On a failed write the download threads are already cancelled; the thread stops
                ' with the failing path still queued, and the next StartDownload clears it.
                SyncLock xmlFileQueue
                    queueRunning = False
                End SyncLock
                Exit Sub
            End If
            ' Remove the file from the que
            SyncLock xmlFileQueue
                ' Remove takes out the first entry equal to the path, which is the one just
                ' written unless the same path was queued twice.
                xmlFileQueue.Remove(xmlFilePath)
            End SyncLock
        End While
    End Sub
    ''' <summary>
    ''' Returns memLst2 whenever memLst1 is not active, including when neither list was chosen.
    ''' </summary>
    Public Function GetDownloadList() As DownloadMemberList
        If memLst1.ActiveFlag Then Return (memLst1)
        Return (memLst2)
    End Function
    ''' <summary>
    ''' Runs the full database write on thDataImplement; its Progress events arrive in
    ''' Implement_Progress.
    ''' </summary>
    Private Sub StartWriteToDatabase()
        SetThread(thDataImplement, AddressOf THREAD_StartWriteToDatabase)
        RemoveHandler dataImplement.Progress, AddressOf Implement_Progress
        AddHandler dataImplement.Progress, AddressOf Implement_Progress
        thDataImplement.Start()
    End Sub
    Private Sub THREAD_StartWriteToDatabase()
        ' handleDuplicates is always True here; Success is only ever cleared on this thread, while
        ' True is set by the progress handlers.
        Dim handleDuplicates As Boolean = True
        LoadedMemIds = {}
        ' LoadedMemIds is reset just before the call and passed along with LoadedDocIds; the
        ' SUCCESS status that Implement_Progress raises reads LoadedMemIds.
        If Not dataImplement.WriteToDb(xmlFileList, handleDuplicates, LoadedMemIds, LoadedDocIds) Then Success = False
    End Sub
    Private Sub StartDownloadFullText(ByVal ldAbst As Boolean, ByVal ldClm As Boolean, ByVal ldDsc As Boolean)
        ' The three flags go into one Object array because a parameterized thread start takes a
        ' single argument; THREAD_StartDownloadFullText unpacks them in the order abstract,
        ' claims, description.
        SetThread(thFTDownload, AddressOf THREAD_StartDownloadFullText)
        RemoveHandler ftDownload.Progress, AddressOf FullText_Progress
        AddHandler ftDownload.Progress, AddressOf FullText_Progress
        thFTDownload.Start(New Object() {ldAbst, ldClm, ldDsc})
    End Sub
    ''' <summary>
    ''' True when the claims or description option is on; the abstract option alone does not start a
    ''' full-text download.
    ''' </summary>
    Private ReadOnly Property DoLoadFullText() As Boolean
        Get
            If MeGlob.Glob.Options.OptionBool("ClmActive") Or MeGlob.Glob.Options.OptionBool("DscActive") Then Return True
            Return False
        End Get
    End Property
    Private Sub THREAD_StartDownloadFullText(ByVal val() As Object)
        ' The id list is LoadedDocIds in both modes, so after a patent download it is whatever
        ' WriteToDb put there.
        ftDownload.Download(Me.LoadedDocIds, CBool(val(0)), CBool(val(1)), CBool(val(2)), "", "")
    End Sub
    ''' <summary>
    ''' Runs on the full-text thread. Page changes happen only while the form is visible, which it
    ''' may not be on the blocking path of DownloadFullText, but Success and IsCancelled are set
    ''' either way. Any exception is swallowed.
    ''' </summary>
    Private Sub FullText_Progress(ByVal msg As String, ByVal actStep As Integer, ByVal maxSteps As Integer, ByVal stat As ActionType)
        Try
            If stat = ActionType.SUCCESS Then
                If meProgressForm.Visible Then
                    ' Patent mode reports the number of loaded members; full-text mode fills the
                    ' bar as 1 of 1 and enables Back.
                    If meDialogType = DialogType.PAT_DOWNLOAD Then
                        ShowAbortFail(LoadedMemIds.Length.ToString + " " + MeGlob.Glob(620), False)
                    Else
                        SetCtrlProgress(MeGlob.Glob(1661), 1, 1)
                        SetBackButtonEnabled(True)
                    End If
                    SetCancelButton(True)
                End If
                Success = True
                Exit Sub
            End If
            If stat = ActionType.SHOW_BALANCE Then
                ' Never happens
            ElseIf stat = ActionType.ABORT Then
                IsCancelled = True
                If meProgressForm.Visible Then ShowAbortFail(MeGlob.Glob(2385), False)
            ElseIf stat = ActionType.FAIL Then
                If meProgressForm.Visible Then ShowAbortFail(msg, True)
            ElseIf stat = 0 Then
                If meProgressForm.Visible Then SetCtrlProgress(msg, actStep, maxSteps)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Runs on the write thread. On SUCCESS the Action event fires first, then either the full-text
    ''' download is chained or the run finishes with a member-count page.
    ''' </summary>
    Private Sub Implement_Progress(ByVal msg As String, ByVal actStep As Integer, ByVal maxSteps As Integer, ByVal stat As ActionType)
        If stat = ActionType.SUCCESS Then
            ' Success !!
            RaiseEvent Action(ActionType.SUCCESS, LoadedMemIds)
            DownloadMemSuccess = True
            ' FullText Download
            If DoLoadFullText Then
                ' DownloadMemSuccess is already True at this point, so it stays True even if the
                ' chained full-text download later fails.
                StartDownloadFullText(MeGlob.Glob.Options.OptionBool("AbstractActive"), MeGlob.Glob.Options.OptionBool("ClmActive"), MeGlob.Glob.Options.OptionBool("DscActive"))
            Else
                ShowAbortFail(LoadedMemIds.Length.ToString + " " + MeGlob.Glob(620), False)
                SetCancelButton(True)
                Success = True
            End If
        ElseIf stat = ActionType.ABORT Then
            IsCancelled = True
            ShowAbortFail(MeGlob.Glob(2385), True)
        ElseIf stat = ActionType.FAIL Then
            ShowAbortFail(msg, True)
            Success = False
            RaiseEvent Action(ActionType.FAIL, LoadedMemIds)
        ElseIf stat = 0 Then
            SetCtrlProgress(msg, actStep, maxSteps)
        End If
    End Sub
    ''' <summary>
    ''' Runs on the download thread. FILE_LOADED carries the downloaded file path in msg and queues
    ''' it for writing; SUCCESS waits for that queue before starting the full write.
    ''' </summary>
    Private Sub Download_Progress(ByVal msg As String, ByVal actStep As Integer, ByVal maxSteps As Integer, ByVal act As ActionType)
        If act = ActionType.SUCCESS Then
            ' Wait for the write queue to finish
            If IsThreadAlive(thDownloadQueue) Then
                ' The flag goes up before the Join, so the queue thread starts showing "n/m" from
                ' its next file while this thread blocks until the queue is empty.
                doShowQueueProgress = True
                thDownloadQueue.Join()
            End If
            doShowQueueProgress = False
            StartWriteToDatabase()
        ElseIf act = ActionType.ABORT Then
            IsCancelled = True
            ShowAbortFail(MeGlob.Glob(2385), True)
        ElseIf act = ActionType.FAIL Then
            ShowAbortFail(msg, True)
        ElseIf act = ActionType.UPTODATE Then
            ShowAbortFail(MeGlob.Glob(1990), True)
        ElseIf act = ActionType.SHOW_BALANCE Then
            ' Never happens
        ElseIf act = ActionType.FILE_LOADED Then
            WriteXmlToDb(msg)
        ElseIf act = 0 Then
            ' Shows the step counter as text as well, for example "Download 3 … 10" with the bar
            ' at 3 of 10.
            SetCtrlProgress("Download " + actStep.ToString + " " + MeGlob.Glob(136) + " " + maxSteps.ToString, actStep, maxSteps)
        End If
    End Sub
    ''' <summary>
    ''' Can be called from any thread; the update is pushed onto the form thread.
    ''' </summary>
    Private Sub SetCtrlProgress(ByVal msg As String, ByVal actStep As Integer, ByVal maxSteps As Integer)
        If meProgressForm.InvokeRequired Then
            meProgressForm.Invoke(New ThreeParameterHandler(AddressOf INVOKE_SetCtrlProgress), New Object() {msg, actStep, maxSteps})
        Else
            INVOKE_SetCtrlProgress(msg, actStep, maxSteps)
        End If
    End Sub
    Private Sub INVOKE_SetCtrlProgress(ByVal msg As String, ByVal actStep As Integer, ByVal maxSteps As Integer)
        Try
            lblDownloadAction.Text = msg
            ' Maximum is set before Value so a growing step count stays in range; if Value is
            ' still out of range the exception is swallowed, leaving the label updated and the bar
            ' unchanged.
            prgDownload.Maximum = maxSteps
            prgDownload.Value = actStep
            prgDownload.Refresh()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub BalanceBackButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Going back rebuilds the options page from the saved options and reattaches its handlers.
        ShowSelection()
    End Sub
    Private Sub ProgressBackButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ShowSelection()
    End Sub
    Private Sub ProgressCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        CancelDownload()
    End Sub
    ''' <summary>
    ''' Aborts whichever of the download, write and full-text threads are alive and turns the button
    ''' into Close with a countdown. The XML queue thread is not among them. IsCancelled is set even
    ''' when no thread was running.
    ''' </summary>
    Private Sub CancelDownload()
        If IsThreadAlive(thDataDownload) Then
            thDataDownload.Abort()
            SetCancelButton(True)
        End If
        If IsThreadAlive(thDataImplement) Then
            thDataImplement.Abort()
            SetCancelButton(True)
        End If
        If IsThreadAlive(thFTDownload) Then
            thFTDownload.Abort()
            SetCancelButton(True)
        End If
        IsCancelled = True
    End Sub
    Private Sub CancelButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Used by the Close button and by the end of the countdown; listeners get CLOSE before the
        ' form is hidden.
        RaiseEvent Action(ActionType.CLOSE, {})
        Me.meProgressForm.Hide()
    End Sub
    ''' <summary>
    ''' A non-zero balance in the second response takes precedence: balances 100 and 40 give 40, 100
    ''' and 0 give 100, and both zero give 0.
    ''' </summary>
    Private Function GetBalance() As Long
        Dim balance As Long = 0
        If dwnldRsp1.Balance <> 0 Then
            balance = dwnldRsp1.Balance
        End If
        If dwnldRsp2.Balance <> 0 Then
            balance = dwnldRsp2.Balance
        End If
        Return (balance)
    End Function
    Private Function CountToString(ByVal inCount As Integer) As String
        ' The "0,0" pattern pads to two digits, so single digits are returned unchanged: 5 stays
        ' "5", while 1234 becomes "1,234" with the current culture's group separator.
        If inCount.ToString.Length > 1 Then Return (String.Format("{0:0,0}", inCount))
        Return (inCount.ToString)
    End Function
    ''' <summary>
    ''' ByRef lets the caller's field itself be swapped; a live thread in it is aborted first. The
    ''' new thread is returned unstarted, and no-argument methods are accepted through VB's relaxed
    ''' delegate conversion.
    ''' </summary>
    Private Sub SetThread(ByRef inThread As Threading.Thread, ByVal methodToRun As ParameterizedThreadStart)
        If inThread IsNot Nothing Then
            If inThread.IsAlive Then inThread.Abort()
            inThread = Nothing
        End If
        inThread = New Threading.Thread(methodToRun)
    End Sub
    ''' <summary>
    ''' Treats a field that is still Nothing as not alive, so callers need no null check.
    ''' </summary>
    Private Function IsThreadAlive(ByVal inThread As Threading.Thread) As Boolean
        Dim isAlive As Boolean = False
        If inThread IsNot Nothing Then
            If inThread.IsAlive Then isAlive = True
        End If
        Return (isAlive)
    End Function
    ''' <summary>
    ''' Arrays of different length are unequal. Otherwise each array is reduced to its distinct
    ''' values, every value of l1 is removed from both sets, and anything left means unequal: {1,2}
    ''' and {2,1} match, {1,2} and {1,3} do not because 3 remains.
    ''' </summary>
    Private Function CompareLongArray(ByVal l1() As Long, ByVal l2() As Long) As Boolean
        Dim isEqual As Boolean = True
        Dim lst1 As New List(Of Long)
        Dim lst2 As New List(Of Long)
        ' Compare lengths first
        If l1.Length <> l2.Length Then
            isEqual = False
        Else
            ' Move the longs to a list
            For Each l As Long In l1
                If Not lst1.Contains(l) Then lst1.Add(l)
            Next
            For Each l As Long In l2
                If Not lst2.Contains(l) Then lst2.Add(l)
            Next
            ' Remove from list
            For Each l As Long In l1
                If lst1.Contains(l) Then lst1.Remove(l)
                If lst2.Contains(l) Then lst2.Remove(l)
            Next
            If lst1.Count > 0 Or lst2.Count > 0 Then isEqual = False
        End If
        Return (isEqual)
    End Function
    ''' <summary>
    ''' Lets outside code drive the bar and label through the same thread-marshalled path.
    ''' </summary>
    Public Sub SetProgress(ByVal inMessage As String, ByVal actStep As Integer, ByVal maxSteps As Integer)
        SetCtrlProgress(inMessage, actStep, maxSteps)
    End Sub
    ''' <summary>
    ''' Building the options page first resets the button handlers, then the progress page replaces
    ''' it; the form is then shown with Back and Next hidden.
    ''' </summary>
    Public Sub ShowProgressPage()
        IsCancelled = False
        ShowSelection()
        ShowProgress()
        If meProgressForm.InvokeRequired Then
            meProgressForm.Invoke(New NoParameterHandler(AddressOf INVOKE_ShowProgressPage))
        Else
            INVOKE_ShowProgressPage()
        End If
    End Sub
    Private Sub INVOKE_ShowProgressPage()
        meProgressForm.Show()
        btnBack.Visible = False
        btnNext.Visible = False
    End Sub
    ''' <summary>
    ''' Restores Back and Next visibility after hiding, undoing what ShowProgressPage hid.
    ''' </summary>
    Public Sub Hide()
        If meProgressForm.InvokeRequired Then
            meProgressForm.Invoke(New NoParameterHandler(AddressOf INVOKE_Hide))
        Else
            INVOKE_Hide()
        End If
    End Sub
    Private Sub INVOKE_Hide()
        meProgressForm.Hide()
        btnBack.Visible = True
        btnNext.Visible = True
    End Sub
    Private Sub SetOptions()
        ' Set the options upon clicking next
        MeGlob.Glob.Options.OptionBool("FamDwnldActive") = chkWithFam.Checked
        MeGlob.Glob.Options.OptionBool("AbstractActive") = chkWithAbst.Checked
        MeGlob.Glob.Options.OptionBool("ClmActive") = chkWithClm.Checked
        MeGlob.Glob.Options.OptionBool("DscActive") = chkWithDsc.Checked
        MeGlob.Glob.Options.OptionBool("OrgPatentsActive") = chkWithImg.Checked
        MeGlob.Glob.Options.OptionBool("OrgPatentsAll") = optImgAll.Checked
        MeGlob.Glob.Options.OptionBool("OrgPatentsFirst") = optImgFirst.Checked
        MeGlob.Glob.Options.OptionBool("OrgPatentsFig") = optImgFig.Checked
        MeGlob.Glob.Options.OptionBool("LegStatActive") = chkWithLS.Checked
        MeGlob.Glob.Options.OptionBool("CCFltActive") = chkCCFilter.Checked
        If chkCCFilter.Checked Then MeGlob.Glob.Options.OptionStr("ccFlt") = txtCCFilter.Text.ToUpper
    End Sub
    ''' <summary>
    ''' Can be called from any thread; True switches to Close with a countdown, False to a Cancel
    ''' that aborts the download.
    ''' </summary>
    Private Sub SetCancelButton(ByVal isClose As Boolean)
        If meProgressForm.InvokeRequired Then
            meProgressForm.Invoke(New OneParameterHandler(AddressOf INVOKE_SetCancelButton), New Object() {isClose})
        Else
            INVOKE_SetCancelButton(isClose)
        End If
    End Sub
    ''' <summary>
    ''' Counts from 10 down to 0, about one second per tick, giving eleven captions such as
    ''' "&lt;caption&gt; 10", then clicks Close. The caption is read once at the start so the
    ''' numbers do not pile up. Ownership is checked again inside each invoked lambda, because a
    ''' newer page can replace closeCountThread between the check and the invoke.
    ''' </summary>
    Private Sub THREAD_CloseCount()
        Dim closeTime As Integer = 10
        Dim msg As String
        Dim caption As String = btnCancel.Text
        Dim self As Thread = Thread.CurrentThread
        While closeTime >= 0
            msg = caption + " " + CStr(closeTime)
            If Not btnCancel.Visible Or closeCountThread IsNot self Then Exit Sub
            meProgressForm.Invoke(New NoParameterHandler(Sub() If closeCountThread Is self Then INVOKE_CancelClose(msg)))
            Threading.Thread.Sleep(999)
            closeTime -= 1
        End While
        meProgressForm.Invoke(New NoParameterHandler(Sub() If closeCountThread Is self Then INVOKE_Close()))
    End Sub
    Private Sub INVOKE_Close()
        CancelButton_Click(Me, EventArgs.Empty)
    End Sub
    ''' <summary>
    ''' Both handlers are removed before the close handler is added back, so updating the caption
    ''' never leaves the button with the abort handler or with two close handlers.
    ''' </summary>
    Private Sub INVOKE_CancelClose(ByVal text As String)
        RemoveCancleButtonHandlres()
        btnCancel.Text = text
        AddHandler btnCancel.Click, AddressOf CancelButton_Click
    End Sub
    ''' <summary>
    ''' Starting a new countdown replaces closeCountThread, which makes any earlier countdown stop
    ''' at its next check.
    ''' </summary>
    Private Sub INVOKE_SetCancelButton(ByVal isClose As Boolean)
        RemoveCancleButtonHandlres()
        If isClose Then
            btnCancel.Text = MeGlob.Glob(1999) 'Close
            btnCancel.Focus()
            AddHandler btnCancel.Click, AddressOf CancelButton_Click
            closeCountThread = New Thread(AddressOf THREAD_CloseCount)
            closeCountThread.Start()
        Else
            btnCancel.Text = MeGlob.Glob(24) 'Cancel
            AddHandler btnCancel.Click, AddressOf ProgressCancel_Click
        End If
    End Sub
    Private Sub SetBackButtonEnabled(ByVal inVal As Boolean)
        If meProgressForm.InvokeRequired Then
            meProgressForm.Invoke(New OneParameterHandler(AddressOf INVOKE_SetBackButtonEnabled), New Object() {inVal})
        Else
            INVOKE_SetBackButtonEnabled(inVal)
        End If
    End Sub
    Private Sub INVOKE_SetBackButtonEnabled(ByVal inVal As Boolean)
        btnBack.Enabled = inVal
    End Sub
    ''' <summary>
    ''' Can be called from any thread; the page is rebuilt on the form thread.
    ''' </summary>
    Private Sub ShowSelection()
        If meProgressForm.InvokeRequired Then
            meProgressForm.Invoke(New NoParameterHandler(AddressOf INVOKE_ShowSelection))
        Else
            INVOKE_ShowSelection()
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the options page: the layout panels are created anew each time, while the option
    ''' controls and buttons are reused and reloaded from the global options. Clearing
    ''' closeCountThread stops any running countdown.
    ''' </summary>
    Private Sub INVOKE_ShowSelection()
        Dim lblCaption As New Label
        Dim pnlWithFam As New Panel
        Dim pnlWithImageContainerLine1 As New Panel
        Dim pnlWithImageContainerLine2 As New Panel
        Dim pnlWithImageNoAllLine2 As New Panel
        Dim pnlWithImageContainerLine2Left As New Panel
        Dim pnlBtnContainer As New Panel
        Dim pnlCCFltContainer As New Panel
        Dim pnlCCFLtTxtContainer As New Panel
        Dim pnlCCFltTxtSep As New Panel
        Dim pnlLegalStatusContainer As New Panel
        Dim pnlForceDownloadContainer As New Panel
        Dim pnlDownRight As New Panel
        Dim pnlWhiteSep1 As New Panel
        Dim pnlWhiteSep2 As New Panel
        Dim pnlWhiteSep3 As New Panel
        Dim pnlWhiteSep4 As New Panel
        closeCountThread = Nothing
        ' Clear all controls from the progress form
        meProgressForm.ClearControls()
        ' Add title
        lblCaption.Dock = DockStyle.Top
        lblCaption.AutoSize = False
        lblCaption.Text = MeGlob.Glob(2388)
        lblCaption.TextAlign = ContentAlignment.MiddleCenter
        ' Setup seperators
        pnlWhiteSep1.Height = 5
        pnlWhiteSep2.Height = 5
        pnlWhiteSep3.Height = 5
        pnlWhiteSep4.Height = 25
        pnlWhiteSep1.Dock = DockStyle.Top
        pnlWhiteSep2.Dock = DockStyle.Top
        pnlWhiteSep3.Dock = DockStyle.Top
        pnlWhiteSep4.Dock = DockStyle.Top
        ' The separator draws a line across its own width when painted.
        RemoveHandler pnlWhiteSep4.Paint, AddressOf pnlSepLS
        AddHandler pnlWhiteSep4.Paint, AddressOf pnlSepLS
        ' Setup with fam
        chkWithFam.AutoSize = True
        chkWithFam.Text = MeGlob.Glob(159) 'Patent families
        chkWithFam.Dock = DockStyle.Left
        chkWithFam.Checked = MeGlob.Glob.Options.OptionBool("FamDwnldActive")
        pnlWithFam.Dock = DockStyle.Top
        pnlWithFam.Controls.Add(chkWithFam)
        pnlWithFam.Height = 20
        ' Setup with abstract
        chkWithAbst.AutoSize = True
        chkWithAbst.Text = MeGlob.Glob(81) 'Abstract 
        chkWithAbst.Dock = DockStyle.Left
        chkWithAbst.Checked = MeGlob.Glob.Options.OptionBool("AbstractActive")
        ' Setup with claims
        chkWithClm.AutoSize = True
        chkWithClm.Text = MeGlob.Glob(2137) 'Claim 
        chkWithClm.Dock = DockStyle.Left
        chkWithClm.Checked = MeGlob.Glob.Options.OptionBool("ClmActive")
        ' Setup with description
        chkWithDsc.AutoSize = True
        chkWithDsc.Text = MeGlob.Glob(65) 'Description
        chkWithDsc.Dock = DockStyle.Left
        chkWithDsc.Checked = MeGlob.Glob.Options.OptionBool("DscActive")
        ' DLG: Setup the panel for checkboxes
        pnlWithImageContainerLine1.Dock = DockStyle.Top
        pnlWithImageContainerLine1.Controls.Add(chkWithDsc)
        pnlWithImageContainerLine1.Controls.Add(chkWithClm)
        pnlWithImageContainerLine1.Controls.Add(chkWithAbst)
        pnlWithImageContainerLine1.Height = 20
        ' Setup with image
        pnlWithImageContainerLine2.Dock = DockStyle.Top
        pnlWithImageNoAllLine2.Dock = DockStyle.Top
        chkWithImg.Dock = DockStyle.Top
        chkWithImg.Text = MeGlob.Glob(35)
        chkWithImg.Checked = MeGlob.Glob.Options.OptionBool("OrgPatentsActive")
        optImgAll.AutoSize = True
        optImgAll.Dock = DockStyle.Left
        optImgFirst.AutoSize = True
        optImgFirst.Height = 20
        optImgFirst.Dock = DockStyle.Left
        optImgFig.Dock = DockStyle.Left
        optImgAll.Text = MeGlob.Glob(42)
        optImgFirst.Text = MeGlob.Glob(43)
        optImgFig.Text = MeGlob.Glob(44)
        optImgAll.Checked = MeGlob.Glob.Options.OptionBool("OrgPatentsAll")
        optImgFirst.Checked = MeGlob.Glob.Options.OptionBool("OrgPatentsFirst")
        optImgFig.Checked = MeGlob.Glob.Options.OptionBool("OrgPatentsFig")
        pnlWithImageContainerLine2Left.Dock = DockStyle.Left
        pnlWithImageContainerLine2Left.Width = 40
        pnlWithImageNoAllLine2.Controls.Add(optImgFig)
        pnlWithImageNoAllLine2.Controls.Add(optImgFirst)
        pnlWithImageNoAllLine2.Controls.Add(optImgAll)
        pnlWithImageNoAllLine2.Controls.Add(pnlWithImageContainerLine2Left)
        pnlWithImageContainerLine2.Controls.Add(pnlWithImageNoAllLine2)
        pnlWithImageContainerLine2.Controls.Add(chkWithImg)
        pnlWithImageNoAllLine2.Height = 20
        pnlWithImageContainerLine2.Height = 40
        ' The handler only reacts to later changes, so the initial enabled state of the image
        ' options is applied explicitly just below.
        RemoveHandler chkWithImg.CheckedChanged, AddressOf Fam_CheckChanged
        AddHandler chkWithImg.CheckedChanged, AddressOf Fam_CheckChanged
        If chkWithImg.Checked = False Then
            optImgAll.Enabled = False
            optImgFirst.Enabled = False
            optImgFig.Enabled = False
        End If
        ' Setup buttonContainer
        pnlBtnContainer.Dock = DockStyle.Bottom
        pnlDownRight.Dock = DockStyle.Right
        pnlDownRight.Width = 10
        ' Setup buttons
        btnDownload.FixedBackColor = Color.Transparent
        btnDownload.Text = MeGlob.Glob(87) 'Download
        btnDownload.Width = 100
        btnDownload.Height = 22
        btnDownload.Dock = DockStyle.Right
        btnDownload.Enabled = True
        RemoveHandler btnDownload.Click, AddressOf DownloadDirectlyButton_Click
        AddHandler btnDownload.Click, AddressOf DownloadDirectlyButton_Click
        btnNext.Enabled = True
        btnNext.FixedBackColor = Color.Transparent
        btnNext.Text = MeGlob.Glob(2384)
        btnNext.Width = 100
        btnNext.Height = 22
        btnNext.Dock = DockStyle.Right
        btnBack.Text = MeGlob.Glob(213)
        btnBack.Width = 100
        btnBack.Height = 22
        btnBack.Dock = DockStyle.Right
        btnCancel.Text = MeGlob.Glob(1999)
        btnCancel.Width = 100
        btnCancel.Height = 22
        btnCancel.Dock = DockStyle.Left
        pnlBtnContainer.Height = 22
        pnlBtnContainer.Controls.Add(btnNext)
        pnlBtnContainer.Controls.Add(pnlDownRight)
        pnlBtnContainer.Controls.Add(btnDownload)
        pnlBtnContainer.Controls.Add(btnCancel)
        btnNext.Visible = True
        btnBack.Visible = True
        SetButtonFocus(btnNext)
        ' Setup CCFilter txt panel and container
        RemoveHandler chkCCFilter.CheckedChanged, AddressOf CCFlt_CheckChanged
        AddHandler chkCCFilter.CheckedChanged, AddressOf CCFlt_CheckChanged
        txtCCFilter.Dock = DockStyle.Fill
        txtCCFilter.Text = MeGlob.Glob.Options.OptionStr("ccFlt")
        chkCCFilter.Text = MeGlob.Glob(162) 'CC Filter
        chkCCFilter.Checked = MeGlob.Glob.Options.OptionBool("CCFltActive")
        chkCCFilter.Dock = DockStyle.Top
        pnlCCFltContainer.Dock = DockStyle.Top
        pnlCCFLtTxtContainer.Dock = DockStyle.Fill
        pnlCCFltTxtSep.Dock = DockStyle.Left
        pnlCCFltTxtSep.Width = 40
        pnlCCFltContainer.Height = 40
        pnlCCFLtTxtContainer.Controls.Add(txtCCFilter)
        pnlCCFLtTxtContainer.Controls.Add(pnlCCFltTxtSep)
        pnlCCFltContainer.Controls.Add(pnlCCFLtTxtContainer)
        pnlCCFltContainer.Controls.Add(chkCCFilter)
        If chkCCFilter.Checked = False Then txtCCFilter.ReadOnly = True
        ' Setup legal status
        chkWithLS.Checked = MeGlob.Glob.Options.OptionBool("LegStatActive")
        chkWithLS.Text = MeGlob.Glob(164) 'LegalStatus
        chkWithLS.Dock = DockStyle.Fill
        pnlLegalStatusContainer.Dock = DockStyle.Top
        pnlLegalStatusContainer.Controls.Add(chkWithLS)
        pnlLegalStatusContainer.Height = 60
        ' Setup force download
        chkForceDownload.Checked = False
        ' Force Download always starts unchecked and is not saved by SetOptions; it is read
        ' directly when the server is queried.
        chkForceDownload.Text = "Force Download"
        chkForceDownload.Dock = DockStyle.Fill
        pnlForceDownloadContainer.Dock = DockStyle.Top
        pnlForceDownloadContainer.Controls.Add(chkForceDownload)
        pnlForceDownloadContainer.Height = 20
        ' Setup button action
        RemoveNextButtonHandlers()
        AddHandler btnNext.Click, AddressOf SelectionNextButton_Click
        RemoveCancleButtonHandlres()
        AddHandler btnCancel.Click, AddressOf CancelButton_Click
        SetBackButtonEnabled(True)
        ' The family option is hidden for update lists that are not net loads.
        If memLst1.IsUpdate And Not memLst1.IsNetLoad Then
            pnlWithFam.Visible = False '(net load alow the option to be off)
        Else
            pnlWithFam.Visible = True
        End If
        meProgressForm.AddControl(pnlBtnContainer)
        meProgressForm.AddControl(pnlForceDownloadContainer)
        meProgressForm.AddControl(pnlLegalStatusContainer)
        meProgressForm.AddControl(pnlWhiteSep4)
        meProgressForm.AddControl(pnlCCFltContainer)
        meProgressForm.AddControl(pnlWhiteSep1)
        meProgressForm.AddControl(pnlWithImageContainerLine2)
        meProgressForm.AddControl(pnlWhiteSep2)
        meProgressForm.AddControl(pnlWithImageContainerLine1)
        meProgressForm.AddControl(pnlWhiteSep3)
        meProgressForm.AddControl(pnlWithFam)
        meProgressForm.AddControl(lblCaption)
    End Sub
    Private Sub pnlSepLS(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        e.Graphics.DrawLine(Pens.Black, 4, sender.height - 3, sender.width - 8, sender.height - 3)
    End Sub
    Private Sub ShowBalance()
        If meProgressForm.InvokeRequired Then
            meProgressForm.Invoke(New NoParameterHandler(AddressOf INVOKE_ShowBalance))
        Else
            INVOKE_ShowBalance()
        End If
    End Sub
    ''' <summary>
    ''' Builds up to two radio options from the server responses. The first is shown and preselected
    ''' when response 1 has members. The second is shown only when its member list differs from the
    ''' first and has members, and it is preselected only when the first is absent. With no members
    ''' in either, Next is disabled and the label text is replaced.
    ''' </summary>
    Private Sub INVOKE_ShowBalance()
        Dim descLabel As New Label
        Dim belowButtonsPanel As New Panel
        Dim rightButtonPanel As New Panel
        Dim downloadRadioButtonVisverticalOffset As Boolean = True
        ' Calculate vertical offset
        Dim vertOffsetPanel As New Panel
        vertOffsetPanel.Dock = DockStyle.Top
        vertOffsetPanel.Height = 40

        ' Clear all controls from the progress form
        meProgressForm.ClearControls()
        ' Add the label
        descLabel.Dock = DockStyle.Top
        descLabel.AutoSize = False
        descLabel.Text = MeGlob.Glob(1073) + " " + CountToString(CInt(GetBalance())) + "."
        descLabel.TextAlign = ContentAlignment.MiddleCenter
        ' Setup buttonContainer
        belowButtonsPanel.Dock = DockStyle.Bottom
        ' Setup buttons
        btnCancel.Text = MeGlob.Glob(1999)
        btnNext.Text = MeGlob.Glob(87)
        btnNext.Enabled = True
        btnBack.Text = MeGlob.Glob(213)
        btnBack.Width = 100
        btnBack.Height = 22
        btnBack.Dock = DockStyle.Right
        rightButtonPanel.Dock = DockStyle.Right
        rightButtonPanel.Width = 10
        btnCancel.Dock = DockStyle.Left
        belowButtonsPanel.Height = 22
        belowButtonsPanel.Controls.Add(btnBack)
        belowButtonsPanel.Controls.Add(rightButtonPanel)
        belowButtonsPanel.Controls.Add(btnNext)
        belowButtonsPanel.Controls.Add(btnCancel)
        btnNext.Visible = True
        btnBack.Visible = True
        SetButtonFocus(btnNext)

        ' Setup button action
        RemoveBackButtonHandlers()
        AddHandler btnBack.Click, AddressOf BalanceBackButton_Click
        RemoveNextButtonHandlers()
        AddHandler btnNext.Click, AddressOf BalanceNextButton_Click
        RemoveCancleButtonHandlres()
        AddHandler btnCancel.Click, AddressOf CancelButton_Click
        SetBackButtonEnabled(True)
        If dwnldRsp1.MemCount > 0 Then
            If memLst1.IsUpdate Then
                optDownload1.Text = MeGlob.Glob(1070) + " " + CountToString(dwnldRsp1.MemCount) + " " + MeGlob.Glob(1071) + " in " + CountToString(dwnldRsp1.FamCount) + " " + MeGlob.Glob(2053).Replace(" ", "") + "."
            Else
                optDownload1.Text = MeGlob.Glob(2355) + ": " + MeGlob.Glob(1070) + " " + CountToString(dwnldRsp1.MemCount) + " " + MeGlob.Glob(1071) + " in " + CountToString(dwnldRsp1.FamCount) + " " + MeGlob.Glob(2053).Replace(" ", "") + "."
            End If
            optDownload1.Dock = DockStyle.Top
            optDownload1.Checked = True
            ' Despite its name, the flag only records whether the first option was shown, which
            ' decides the preselection of the second.
            downloadRadioButtonVisverticalOffset = False
            meProgressForm.AddControl(optDownload1)
        Else
            optDownload1.Checked = False
        End If
        If CompareLongArray(dwnldRsp1.MemList, dwnldRsp2.MemList) = False Then
            If dwnldRsp2.MemCount > 0 Then
                ' From 1000 members up the count carries a group separator, and the radio button
                ' is made 4 pixels taller.
                If dwnldRsp2.MemCount > 999 Then
                    Dim buttonSize As New Size
                    buttonSize.Height = optDownload2.Size.Height + 4
                    buttonSize.Width = optDownload2.Size.Width
                    optDownload2.Size = buttonSize
                End If
                optDownload2.Text = MeGlob.Glob(2368) & ": " & MeGlob.Glob(1070) + " " + CountToString(dwnldRsp2.MemCount) + " " + MeGlob.Glob(1071) + " in " + CountToString(dwnldRsp2.FamCount) + " " + MeGlob.Glob(2053).Replace(" ", "") + "."
                optDownload2.Dock = DockStyle.Top
                If downloadRadioButtonVisverticalOffset Then
                    optDownload2.Checked = True
                    optDownload1.Checked = False
                Else
                    optDownload2.Checked = False
                End If
                meProgressForm.AddControl(optDownload2)
            Else
                optDownload2.Checked = False
            End If
        End If

        ' If no docs are there, then grey the next button.

        If (dwnldRsp1.MemCount = 0 And dwnldRsp2.MemCount = 0) Then
            ' With nothing to download the page keeps only Back and Close active.
            btnNext.Enabled = False
            descLabel.AutoSize = False
            descLabel.Text = MeGlob.Glob(1991)
            descLabel.Dock = DockStyle.Fill
            descLabel.TextAlign = ContentAlignment.MiddleCenter
        Else
            If dwnldRsp1.MemCount > 999 Then
                Dim buttonSize As New Size
                buttonSize.Height = optDownload1.Size.Height + 4
                buttonSize.Width = optDownload1.Size.Width
                optDownload1.Size = buttonSize
            End If
        End If

        meProgressForm.AddControl(vertOffsetPanel)
        meProgressForm.AddControl(descLabel)
        meProgressForm.AddControl(belowButtonsPanel)
    End Sub
    ''' <summary>
    ''' Focus is set from a short-lived thread after 500 ms and marshalled to the control's thread,
    ''' presumably so the page built just before has finished appearing; any exception, such as a
    ''' disposed control, is swallowed.
    ''' </summary>
    Private Sub SetButtonFocus(ByVal inButton As Control)
        Dim focusThread As New Thread(AddressOf TRHEAD_SetButtonFocus)
        focusThread.Start(inButton)
    End Sub
    Private Sub TRHEAD_SetButtonFocus(ByVal inButton As Control)
        Try
            Threading.Thread.Sleep(500)

            If inButton.InvokeRequired Then
                inButton.Invoke(New NoParameterHandler(Sub() inButton.Focus()))
            Else
                inButton.Focus()
            End If
        Catch ex As Exception
            Dim msg As String = ex.Message
        End Try
    End Sub
    Private Sub ShowProgress()
        If meProgressForm.InvokeRequired Then
            meProgressForm.Invoke(New NoParameterHandler(AddressOf INVOKE_ShowProgress))
        Else
            INVOKE_ShowProgress()
        End If

    End Sub
    ''' <summary>
    ''' Resets the bar to 0 of 100 and hides Back and Next. Cancel is bound to ProgressCancel_Click,
    ''' which aborts the worker threads, and clearing closeCountThread stops a running countdown.
    ''' </summary>
    Private Sub INVOKE_ShowProgress()
        Dim belowButtonsPanel As New Panel
        Dim rightButtonPanel As New Panel
        Dim dowloadLabel As New Label
        closeCountThread = Nothing
        ' Calculate vertical offset
        Dim vertOffsetPanel As New Panel
        vertOffsetPanel.Dock = DockStyle.Top
        vertOffsetPanel.Height = 40
        ' Clear all controls from the progress form
        meProgressForm.ClearControls()
        dowloadLabel.AutoSize = False
        dowloadLabel.Text = "Download"
        dowloadLabel.Dock = DockStyle.Top
        dowloadLabel.TextAlign = ContentAlignment.MiddleCenter

        lblDownloadAction.AutoSize = True
        lblDownloadAction.Dock = DockStyle.Top
        lblDownloadAction.Text = "Starting download . . ."
        lblDownloadAction.TextAlign = ContentAlignment.MiddleLeft
        ' Setup progress bar
        prgDownload.Dock = DockStyle.Top
        prgDownload.Maximum = 100
        prgDownload.Minimum = 0
        prgDownload.Value = 0
        prgDownload.Height = 30
        ' Setup buttonContainer
        belowButtonsPanel.Height = 22
        rightButtonPanel.Dock = DockStyle.Right
        rightButtonPanel.Width = 10
        btnCancel.Text = MeGlob.Glob(24) 'Cancel
        btnCancel.Dock = DockStyle.Left
        btnNext.Enabled = False
        belowButtonsPanel.Dock = DockStyle.Bottom
        belowButtonsPanel.Controls.Add(btnBack)
        belowButtonsPanel.Controls.Add(rightButtonPanel)
        belowButtonsPanel.Controls.Add(btnNext)
        belowButtonsPanel.Controls.Add(btnCancel)
        btnNext.Visible = False
        btnBack.Visible = False
        ' Setup button action
        RemoveBackButtonHandlers()
        ' Back is hidden and disabled on this page, but its handler is bound so a later result
        ' page can show it and return to the options.
        AddHandler btnBack.Click, AddressOf ProgressBackButton_Click
        RemoveCancleButtonHandlres()
        AddHandler btnCancel.Click, AddressOf ProgressCancel_Click
        SetBackButtonEnabled(False)

        meProgressForm.AddControl(prgDownload)
        meProgressForm.AddControl(lblDownloadAction)
        meProgressForm.AddControl(vertOffsetPanel)
        meProgressForm.AddControl(dowloadLabel)
        meProgressForm.AddControl(belowButtonsPanel)
    End Sub
    ''' <summary>
    ''' Can be called from any thread; replaces the whole page with a single working message.
    ''' </summary>
    Private Sub ShowWaitLable()
        If meProgressForm.InvokeRequired Then
            meProgressForm.Invoke(New NoParameterHandler(AddressOf INVOKE_ShowWaitLable))
        Else
            INVOKE_ShowWaitLable()
        End If
    End Sub
    Private Sub INVOKE_ShowWaitLable()
        Dim waitLabel As New Label
        waitLabel.Text = MeGlob.Glob(2387) + " . . ." '"Working..."
        waitLabel.Dock = DockStyle.Fill
        waitLabel.TextAlign = ContentAlignment.MiddleCenter
        meProgressForm.ClearControls()
        meProgressForm.AddControl(waitLabel)
    End Sub
    Private Sub ShowAbortFail(ByVal msg As String, ByVal buttonsVisible As Boolean)
        If meProgressForm.InvokeRequired Then
            meProgressForm.Invoke(New TwoParameterHandler(AddressOf INVOKE_ShowAbortFail), New Object() {msg, buttonsVisible})
        Else
            INVOKE_ShowAbortFail(msg, buttonsVisible)
        End If
    End Sub
    ''' <summary>
    ''' Result page for success, abort and failure messages. buttonsVisible decides whether Back and
    ''' Next show, and with them where focus lands.
    ''' </summary>
    Private Sub INVOKE_ShowAbortFail(ByVal msg As String, ByVal buttonsVisible As Boolean)
        Dim abortFailLabel As New Label
        Dim belowButtonsPanel As New Panel
        Dim rightButtonPanel As New Panel
        ' Setup buttonContainer
        rightButtonPanel.Dock = DockStyle.Right
        rightButtonPanel.Width = 10
        btnCancel.Text = MeGlob.Glob(1999) 'Close
        If buttonsVisible Then
            btnCancel.Dock = DockStyle.Left
        Else
            btnCancel.Dock = DockStyle.Left
        End If
        belowButtonsPanel.Height = 22
        belowButtonsPanel.Dock = DockStyle.Bottom
        belowButtonsPanel.Controls.Add(btnBack)
        belowButtonsPanel.Controls.Add(rightButtonPanel)
        belowButtonsPanel.Controls.Add(btnNext)
        belowButtonsPanel.Controls.Add(btnCancel)
        btnNext.Visible = buttonsVisible
        btnBack.Visible = buttonsVisible
        abortFailLabel.Text = msg
        abortFailLabel.Dock = DockStyle.Fill
        abortFailLabel.TextAlign = ContentAlignment.MiddleCenter
        ' Setup button action
        btnCancel.Text = MeGlob.Glob(24) 'Cancel
        ' The Cancel caption set just above is replaced by SetCancelButton(True) below, which runs
        ' directly on this thread and sets the Close caption, the close handler and a fresh
        ' countdown.
        RemoveBackButtonHandlers()
        AddHandler btnBack.Click, AddressOf ProgressBackButton_Click
        RemoveCancleButtonHandlres()
        AddHandler btnCancel.Click, AddressOf CancelButton_Click
        SetCancelButton(True)
        SetBackButtonEnabled(True)

        meProgressForm.ClearControls()
        meProgressForm.AddControl(abortFailLabel)
        meProgressForm.AddControl(belowButtonsPanel)
        If buttonsVisible Then
            SetButtonFocus(btnBack)
        Else
            SetButtonFocus(btnNext)
        End If
    End Sub
    Private Sub Fam_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' The image radio options can only be chosen while the image checkbox is on.
        If chkWithImg.Checked Then
            optImgAll.Enabled = True
            optImgFirst.Enabled = True
            optImgFig.Enabled = True
        Else
            optImgAll.Enabled = False
            optImgFirst.Enabled = False
            optImgFig.Enabled = False
        End If
    End Sub
    Private Sub CCFlt_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' The filter text stays visible but can only be edited while the filter checkbox is on.
        If chkCCFilter.Checked Then
            txtCCFilter.ReadOnly = False
        Else
            txtCCFilter.ReadOnly = True
        End If
    End Sub
    Private Sub RemoveCancleButtonHandlres()
        ' Removing a handler that is not attached does nothing, so these helpers clear whichever
        ' handler a previous page bound before the caller adds its own.
        RemoveHandler btnCancel.Click, AddressOf CancelButton_Click
        RemoveHandler btnCancel.Click, AddressOf ProgressCancel_Click
    End Sub
    Private Sub RemoveNextButtonHandlers()
        RemoveHandler btnNext.Click, AddressOf SelectionNextButton_Click
        RemoveHandler btnNext.Click, AddressOf BalanceNextButton_Click
    End Sub
    Private Sub RemoveBackButtonHandlers()
        RemoveHandler btnBack.Click, AddressOf ProgressBackButton_Click
        RemoveHandler btnBack.Click, AddressOf BalanceBackButton_Click
    End Sub
End Class
