' WCF Interface for not WCF capable users. 
' This class hides all WCF specific options and allow simple calls to WCF Server Services by process number 
Imports System.Threading

<System.Runtime.InteropServices.ComVisible(False)>
Public Class SimpleInterface

    ''' <summary>
    ''' The client is created lazily by the Server property. Until then the setters below only cache
    ''' their values.
    ''' </summary>
    Private svrMsgComp As ClientInterface = Nothing
    Private thCncl As System.Threading.Thread = Nothing
    Private thRqst As System.Threading.Thread = Nothing

    Private meShowErrorWindow As Boolean = True
    Private meShowWaitWindow As Boolean = True
    Private meParentForm As System.Windows.Forms.IWin32Window = Nothing
    Private meExecuteLock As Mutex = New Mutex()
    Private tmeout As Integer
    ''' <summary>
    ''' The list is shared by all instances and holds strings "state|procNo|xml|result|retId". State
    ''' 0 means the request is pending and 1 means it has been answered. xml and result are escaped
    ''' by EscReqVal so that "|" only ever delimits fields.
    ''' </summary>
    Private Shared reqLst As ArrayList

    ''' <summary>
    ''' These values are replayed into the client when Server builds it. The default 1 equals
    ''' ClientInterface's INTERN_NONE, so no intern proxy is used until options are set.
    ''' </summary>
    Shadows mInternServerOpt As Integer = 1
    Shadows mInternServerStrOpt As String = ""
    Shadows mInternServerObj As Object = Nothing
    Shadows mUserInfo As Object = Nothing

    Public Sub New()
        Call Log.SvrLog.Init()
    End Sub

    Public Sub SetInternServerOptions(inOpt As Integer, strOpt As String)
        mInternServerOpt = inOpt
        mInternServerStrOpt = strOpt
        If svrMsgComp IsNot Nothing Then
            svrMsgComp.SetInternServerOptions(inOpt, strOpt)
        End If
    End Sub

    Public Sub SetInternServerObject(obj As Object)
        mInternServerObj = obj
        If svrMsgComp IsNot Nothing Then
            svrMsgComp.SetInternServerObject(obj)
        End If
    End Sub

    ''' <summary>
    ''' Before the first request has created the client, this falls through and returns the default
    ''' False.
    ''' </summary>
    Public Function UseInternProxy(procNo As Integer) As Boolean
        If svrMsgComp IsNot Nothing Then
            Return svrMsgComp.UseInternProxy(procNo)
        End If
    End Function

    Public Sub SetUserInfo(inUsr As Object)
        mUserInfo = inUsr
        If svrMsgComp IsNot Nothing Then
            svrMsgComp.SetUserInfo(mUserInfo)
        End If
    End Sub

    ''' <summary>
    ''' The form is handed to ClientInterface only when Server first builds it, so a later change
    ''' does not reach the client's retry prompt. ShowErrorDialog does read the current value.
    ''' </summary>
    Public Property ParentForm As System.Windows.Forms.IWin32Window
        Get
            Return meParentForm
        End Get
        Set(value As System.Windows.Forms.IWin32Window)
            meParentForm = value
        End Set
    End Property

    Public Property ShowWaitWindow As Boolean
        Get
            Return meShowWaitWindow
        End Get
        Set(value As Boolean)
            meShowWaitWindow = value
        End Set
    End Property

    ''' <summary>
    ''' ExecuteProcessInQueue reads this to decide whether a failed request may show the retry
    ''' dialog. It is separate from the client's own flag, which SendRequest always turns off.
    ''' </summary>
    Public Property ShowErrorWindow As Boolean
        Get
            Return meShowErrorWindow
        End Get
        Set(value As Boolean)
            meShowErrorWindow = value
        End Set
    End Property

    ''' <summary>
    ''' The client is built once, from the form and intern settings cached at that moment.
    ''' </summary>
    Private ReadOnly Property Server As ClientInterface
        Get
            If svrMsgComp Is Nothing Then
                svrMsgComp = New ClientInterface(meParentForm)
                svrMsgComp.SetInternServerOptions(mInternServerOpt, mInternServerStrOpt)
                svrMsgComp.SetInternServerObject(mInternServerObj)
                svrMsgComp.SetUserInfo(mUserInfo)
            End If
            Return svrMsgComp
        End Get
    End Property

    Public Function GetServerResponse(procNo As Long, inXML As String) As String
        Dim outResult As String = ""
        Dim outRetId As Long = 0
        Call ExecuteProcess(procNo, inXML, outResult, outRetId)
        Return outResult
    End Function

    Public Function ExecuteProcess(procNo As Long, inXML As String, ByRef outResult As String, Optional ByRef outRetId As Long = 0, Optional abortTmeout As Integer = 0, Optional force2LoadFromSvr As Boolean = False) As Boolean
        ' This overload forwards with -1 as procCount.
        Return ExecuteProcess(procNo, -1, inXML, outResult, outRetId, abortTmeout, force2LoadFromSvr)
    End Function

    ' This function sends a request to the server. But, it is checked before if there was already a same request, which response is returned.
    ' If such a request was found, the result of the new response is checked. If the result has no valid data (outResult = "") this function tries to get the data from the server.
    Public Function ExecuteProcess(procNo As Long, procCount As Integer, inXML As String, ByRef outResult As String, Optional ByRef outRetId As Long = 0, Optional abortTmeout As Integer = 0, Optional force2LoadFromSvr As Boolean = False) As Boolean
        ' Only processes 119 and 120 use reqLst, and only when force2LoadFromSvr is False. The
        ' method returns a cached non-empty answer for the same process and request text, or
        ' records a pending entry and sends. Process 50 empties the cache first.
        Dim retVal As Boolean = False
        Dim reqCount As Integer = 8
        Dim index As Integer = 0
        Dim reqProcNo As Long = 0
        Dim reqXml As String = ""
        Dim reqOutRes As String = ""
        Dim reqOutRetId As Long = 0

        If reqLst Is Nothing Then
            reqLst = New ArrayList()
        End If
        '----------------------------------------------------
        If procNo = 50 Then
            reqLst.Clear()
        End If
        '----------------------------------------------------
        If (procNo = 119 OrElse procNo = 120) AndAlso (Not force2LoadFromSvr) Then ' msg process
            'check if there is still an answer to this request
            Try
                While index <= reqLst.Count - 1
                    ' The prefix ends in "|" after the escaped request. An entry therefore matches
                    ' only when its process and full request text are equal, for example
                    ' "1|119|a%7Cb|".
                    If reqLst.Item(index).ToString().StartsWith("1" & "|" & procNo & "|" & EscReqVal(inXML) & "|") Then
                        Call Me.GetReqLstValues(reqLst, index, reqProcNo, reqXml, reqOutRes, reqOutRetId)
                        If reqOutRes.ToString <> "" Then
                            outResult = reqOutRes
                            outRetId = reqOutRetId
                            Return True
                        End If
                        index = reqLst.Count + 1
                    Else
                        index += 1
                    End If
                End While
            Catch ex As Exception
                Return False
            End Try
            ' The pending entry stores whatever outResult and outRetId the caller passed in. For
            ' request "a|b" and empty inputs, this gives "0|119|a%7Cb||0".
            reqLst.Add("0" & "|" & procNo & "|" & EscReqVal(inXML) & "|" & EscReqVal(outResult) & "|" & outRetId)
            ' Each call adds one entry, so a single removal of the oldest keeps the list at eight
            ' entries at most.
            If reqLst.Count > reqCount Then
                reqLst.RemoveAt(0)
            End If
            SyncLock Me
                index = 0
                Try
                    While index <= reqLst.Count - 1
                        If reqLst.Item(index).ToString().StartsWith("0" & "|") Then          'request has not been answered yet
                            ' The extra work runs only when the first pending entry is not at the
                            ' head of the list and more than one 119 request is pending. In that
                            ' case every pending 119 entry older than the newest is marked
                            ' answered with an empty result. The check uses "0|119" even when
                            ' procNo is 120.
                            If index > 0 And Me.GetReqLstValCnt(reqLst, "0|119") > 1 Then    'there are multiple messagerequests waiting for the answer
                                Dim i As Integer = Me.GetReqLstValNewestIndx(reqLst, "0|119") - 1
                                While i <= reqLst.Count - 1 And i >= 0
                                    If reqLst.Item(i).ToString().StartsWith("0" & "|119") Then
                                        ' Only the leading state character changes, from "0" to
                                        ' "1". The rest of the entry is kept.
                                        reqLst.Item(i) = "1" & reqLst.Item(i).ToString().Substring(1, reqLst.Item(i).ToString().Length - 1)
                                    End If
                                    i -= 1
                                End While
                            End If
                            If Not Me.IsReqLstValAnswered(procNo, inXML) Then                'request has not been answered yet
                                Me.tmeout = abortTmeout
                                retVal = Me.ExecuteProcessInQueue(procNo, inXML, outResult, outRetId)
                                ' Each pass finds the newest still-pending entry for this request
                                ' and rewrites it with the escaped result. Every duplicate waiting
                                ' for the same answer ends up holding it, and the loop ends once
                                ' none is pending. Failed results are stored as well.
                                While Me.GetReqLstValNewestIndx(reqLst, "0|" & procNo & "|" & EscReqVal(inXML) & "|") <> -1        'for msg processes this loop is required, because there have to be change multiple requests (resend don't work correctly, so there are multiple verify request waiting at the end of the loop in this function, so on resend the request are not answeerd in the right way, because there could be more than one verifyrequest for one msg id)
                                    reqLst.Item(Me.GetReqLstValNewestIndx(reqLst, ("0" & "|" & procNo & "|" & EscReqVal(inXML) & "|"))) = "1" & "|" & procNo & "|" & EscReqVal(inXML) & "|" & EscReqVal(outResult) & "|" & outRetId
                                End While
                                Return retVal
                            Else                                 'req is already answered
                                Return retVal
                            End If
                        End If
                        index += 1
                    End While
                Catch ex As Exception
                    Return False
                End Try
            End SyncLock
        Else
            ' All other processes, and forced loads, bypass the cache.
            Return Me.ExecuteProcessInQueue(procNo, inXML, outResult, outRetId)
        End If
        ' This is reached when no pending entry was found in the list.
        Return retVal
    End Function

    Private Function GetReqLstValues(reqLst As ArrayList, index As Integer, ByRef procNo As Long, ByRef xml As String, ByRef outResult As String, ByRef outRetId As Long) As Boolean
        Dim reqValues() As String = Nothing
        Try
            ' Escaped entries split into exactly five parts. With more than five, the shared list
            ' is cleared, but the fields are still read from this split.
            reqValues = reqLst.Item(index).ToString().Split("|")
            If reqValues.Length <> 5 Then
                If reqValues.Length > 5 Then
                    reqLst.Clear() 'something went wrong, clear the reqLst array
                End If
            End If
            ' A value outside the Int32 range, or an entry with fewer than five parts, throws here
            ' and makes the method return False.
            procNo = Convert.ToInt32(reqValues(1))
            xml = UnescReqVal(reqValues(2))
            outResult = UnescReqVal(reqValues(3))
            outRetId = Convert.ToInt32(reqValues(4))
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    'val should have the format "0|Req-Proc-No" or "1|Req-Proc-No"
    Private Function GetReqLstValCnt(reqLst As ArrayList, val As String) As Integer
        Dim retVal As Integer = 0
        Try
            For i As Integer = reqLst.Count - 1 To 0 Step -1
                If reqLst.Item(i).ToString().StartsWith(val) Then
                    retVal += 1
                End If
            Next
        Catch ex As Exception
        End Try
        Return retVal
    End Function

    'val should have the format "0|Req-Proc-No" or "1|Req-Proc-No"
    Private Function GetReqLstValNewestIndx(reqLst As ArrayList, val As String) As Integer
        ' Entries are appended at the end, so the highest matching index is the newest.
        Try
            For i As Integer = reqLst.Count - 1 To 0 Step -1
                If reqLst.Item(i).ToString().StartsWith(val) Then
                    Return i
                End If
            Next
        Catch ex As Exception
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' The newest entry containing this process and request decides the result. The method returns
    ''' False when none is found or the scan throws, which the caller treats as "send".
    ''' </summary>
    Private Function IsReqLstValAnswered(procNo As Integer, xml As String) As Boolean
        Try
            For i As Integer = reqLst.Count - 1 To 0 Step -1
                If reqLst.Item(i).ToString().Contains("|" & procNo & "|" & EscReqVal(xml) & "|") Then
                    If reqLst.Item(i).ToString().StartsWith("1") Then
                        'req already answered
                        Return True
                    Else
                        'req not answered yet
                        Return False
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
        Return False
    End Function

    ' Executes a process and repeats it as long as the user chooses to retry after an error.
    Public Function ExecuteProcessInQueue(procNo As Long, inXML As String, ByRef outResult As String, ByRef outRetId As Long, Optional firstReq As Boolean = False) As Boolean
        Try
            Dim ask As Boolean = True
            Dim retVal As Boolean = False
            While ask
                outResult = Me.SendRequest(procNo, inXML, outRetId, firstReq)
                ' A retId of 0 means success whatever the answer text is. On failure, an empty or
                ' blank answer becomes "Unknown error" so the dialog and the caller always get a
                ' message.
                If outRetId = 0 Then
                    retVal = True
                    ask = False
                Else
                    If outResult Is Nothing Then
                        outResult = ""
                    End If
                    If outResult.Trim.Length = 0 Then
                        outResult = "Unknown error"
                    End If

                    retVal = False
                    If meShowErrorWindow Then
                        ' A user cancel ends the loop without asking. Answering Retry in the
                        ' dialog sends the whole request again through SendRequest.
                        If outRetId = CNNERR.USER_CANCEL Then
                            ask = False
                        Else
                            ask = Me.ShowErrorDialog(outResult)
                        End If
                    Else
                        ask = False
                    End If
                End If
            End While
            Return retVal
        Catch ex As Exception
            ' Any exception in the loop, including one from the dialog, is reported as retId
            ' -9009.
            outRetId = -9009
            outResult = "Unknown error"
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The method returns the server answer. It returns "" after an exception, and in that case
    ''' outRetId is set to -9009 if it was still 0.
    ''' </summary>
    Private Function SendRequest(procNo As Long, inXML As String, ByRef outRetId As Long, Optional firstReq As Boolean = False) As String
        Dim answer As String = "-1"
        Dim outString As String = ""
        Dim counter As Integer = 0

        Try
            Me.Server.ShowErrorWindow = False  'we will handle an error here, like wrong logon Data.
            '----------------------------
            While answer = "-1"
                counter += 1
                ' After every two failed sends, the user is asked whether to go on. For example,
                ' attempts 1 and 2 fail silently, then before attempt 3 the prompt shows the last
                ' reason. Answering No returns that reason, with outRetId still holding the
                ' failure code.
                If counter Mod 3 = 0 Then
                    If Not Me.Server.ShowRetryMessage(outString) Then
                        answer = outString
                        Exit While
                    End If
                End If
                answer = Me.Server.SendSyncEncRequest("SrchObj", inXML, procNo, outRetId, "", 0, outString, firstReq)
            End While
            '----------------------------
            Return answer
        Catch EX As System.Threading.ThreadAbortException
        Catch ex As Exception
        End Try
        ' This keeps an exception that left outRetId at 0 from being taken as success by
        ' ExecuteProcessInQueue.
        If outRetId = 0 Then outRetId = -9009
        Return ""
    End Function

    Private Function ShowErrorDialog(inMsg As String) As Boolean
        Dim serverDlg As ServerErrorDialog
        '---------------------------
        serverDlg = New ServerErrorDialog(meParentForm)
        ' A new dialog is built for each error, parented to the current ParentForm.
        Return serverDlg.ShowErrorDialog(inMsg)
    End Function

    Private Shared Function EscReqVal(s As String) As String
        If s Is Nothing Then Return s
        ' "%" is escaped first so the step can be undone exactly. For example, "a|b%7C" becomes
        ' "a%7Cb%257C", and UnescReqVal restores "a|b%7C". Nothing is passed through unchanged.
        Return s.Replace("%", "%25").Replace("|", "%7C")
    End Function

    Private Shared Function UnescReqVal(s As String) As String
        If s Is Nothing Then Return s
        ' The replacements run in reverse order of EscReqVal. This keeps a "%257C" from turning
        ' into "|".
        Return s.Replace("%7C", "|").Replace("%25", "%")
    End Function

End Class
