' Wraps one communication object, shared by every instance, that sends numbered server processes
' with XML requests and returns XML results. Each execute and response method ends in
' ExecuteServerProcess, which logs before and after the call. It also turns off the error dialog
' for requests containing both "pw" and "usrnme". On a "change" reply it swaps the shared object
' through CommunicationTyp.GetOtherCommObj and repeats the request once, with a thread-local flag
' stopping further repeats. Display settings and intern-server setters write straight to the
' shared object, so they affect all instances.
Option Explicit On
Option Strict Off
Option Compare Binary

Imports IxsaLix.Diagnostics

Public Class SimpleInterface

#Region " Class Members "

    Private Shared procCount As Integer = 0
    ''' <summary>
    ''' Late-bound under Option Strict Off, so its members are resolved at run time; the first
    ''' constructor creates it and later instances reuse it.
    ''' </summary>
    Private Shared msgCmp As Object

    ''' <summary>
    ''' ThreadStatic, so each thread tracks its own retry; it limits a "change" reply to one repeat
    ''' per call chain.
    ''' </summary>
    <System.ThreadStatic()> Private Shared changeRetry As Boolean

    Private meCancelDialogTimeS As Integer

#End Region

#Region " Constructor "

    Public Sub New()
        meCancelDialogTimeS = 60
        ' The shared object is created only once; later instances keep whatever it holds,
        ' including an object swapped in after a "change" reply.
        If msgCmp Is Nothing Then
            msgCmp = CommunicationTyp.GetCommObj(False, False)
        End If
    End Sub

#End Region

#Region " Public Interfaces "

    Public Sub SetInternServerObject(obj As Object)
        ' These setters forward only when the shared object is the WCF client and otherwise do
        ' nothing.
        If TypeOf msgCmp Is WcfClient.SimpleInterface Then msgCmp.SetInternServerObject(obj)
    End Sub
    Public Sub SetInternServerOptions(inOpt As Integer, strOpt As String)
        If TypeOf msgCmp Is WcfClient.SimpleInterface Then msgCmp.SetInternServerOptions(inOpt, strOpt)
    End Sub

    Public Sub SetUserInfo(inUsr As Object)
        If TypeOf msgCmp Is WcfClient.SimpleInterface Then msgCmp.SetUserInfo(inUsr)
    End Sub

    ''' <summary>
    ''' Reads and writes go straight to the shared object, so a parent form set on one instance
    ''' applies to all of them.
    ''' </summary>
    Public Property ParentForm As System.Windows.Forms.IWin32Window
        Get
            Return msgCmp.ParentForm
        End Get
        Set(value As System.Windows.Forms.IWin32Window)
            msgCmp.ParentForm = value
        End Set
    End Property

    Public Property ShowWaitWindow As Boolean
        Get
            Return msgCmp.ShowWaitWindow
        End Get
        Set(value As Boolean)
            msgCmp.ShowWaitWindow = value
        End Set
    End Property

    Public Property ShowErrorWindow As Boolean
        Get
            Return msgCmp.ShowErrorWindow
        End Get
        Set(value As Boolean)
            msgCmp.ShowErrorWindow = value
        End Set
    End Property

#Region "Simple Call"

    'Standartaufruf fuer alle Prozesse
    '-> ohne Fehlerbehandlung
    Public Function GetServerResponseF(procNo As ServerObject.Type, ByVal inXML As String, Optional firstReq As Boolean = False) As String

        Dim retString As String = ""
        Dim retId As Long = 0

        ExecuteProcessF(procNo, inXML, retString, retId, firstReq)

        Return retString

    End Function

    ''' <summary>
    ''' Returns only the result text; the success flag and the return id are dropped.
    ''' </summary>
    Public Function GetServerResponse(procNo As ServerObject.Type, ByVal inXML As String) As String

        Dim retString As String = ""
        Dim retId As Long = 0

        ExecuteProcess(procNo, inXML, retString, retId)

        Return retString

    End Function

    Public Function ExecuteProcess(procNo As ServerObject.Type, inXML As String, ByRef outResult As String) As Boolean
        Dim retId As Long = 0
        Return ExecuteServerProcess(procNo, inXML, outResult, retId, False, False, False)
    End Function
    Public Function ExecuteProcess(procNo As ServerObject.Type, ByVal inXML As String, ByRef outResult As String, ByRef outRetId As Long) As Boolean
        ' The empty last argument lets firstReq take its default of False.
        Return ExecuteServerProcess(procNo, inXML, outResult, outRetId, False, False, )
    End Function

    Public Function ExecuteProcessINav(procNoIn As Long, inXML As String, ByRef outResult As String, ByRef outRetId As Long, Optional silent As Boolean = False, Optional firstReq As Boolean = False) As Boolean
        Dim procNo As ServerObject.Type
        procNo = CType(procNoIn, ServerObject.Type)
        ' The flags are changed on the shared comm object for this call and restored afterwards.
        Dim prevWait As Boolean
        Dim prevError As Boolean
        ' The previous flag values are read only when silent is set, since only then are they
        ' restored.
        If silent Then
            prevWait = ShowWaitWindow
            prevError = ShowErrorWindow
            ShowWaitWindow = False
            ShowErrorWindow = False
        End If
        Try
            Return ExecuteServerProcess(procNo, inXML, outResult, outRetId, False, False, firstReq)
        Finally
            If silent Then
                ShowWaitWindow = prevWait
                ShowErrorWindow = prevError
            End If
        End Try
    End Function

    Public Function ExecuteProcessF(procNo As ServerObject.Type, ByVal inXML As String, ByRef outResult As String, ByRef outRetId As Long, Optional firstReq As Boolean = False) As Boolean
        ' Differs from ExecuteProcess only in passing forceCall as True.
        Return ExecuteServerProcess(procNo, inXML, outResult, outRetId, True, False, firstReq)
    End Function

    Public Function ExecuteProcessImmediate(procNo As ServerObject.Type, ByVal inXML As String, ByRef outResult As String, ByRef outRetId As Long) As Boolean
        Return ExecuteServerProcess(procNo, inXML, outResult, outRetId, True, True, )
    End Function

    Private Function ExecuteServerProcess(procNo As ServerObject.Type, ByVal inXML As String, ByRef outResult As String, ByRef outRetId As Long, ByVal forceCall As Boolean, ByVal immediate As Boolean, Optional firstReq As Boolean = False) As Boolean

        ' The shared counter numbers each call so that the Vor, result and Nach log lines of one
        ' call can be matched; locProcCount keeps this call's number.
        procCount += 1

        Dim retSuccess As Boolean
        Dim locProcCount As Integer
        Dim usrMsgCmp As Boolean
        Dim clientChange As Boolean
        Dim prevErrorWindow As Boolean
        Dim restoreErrorWindow As Boolean

        locProcCount = procCount
        usrMsgCmp = False

        Log.Write("Vor" & GetProcNo(procNo, locProcCount, True))
        clientChange = False
        ' This is a substring match, so any request text containing both "pw" and "usrnme" counts.
        ' The flag is restored on the shared object once the call returns.
        If inXML.Contains("pw") And inXML.Contains("usrnme") Then
            'bei einem Login oder Registrieren kein Error-Dialog anzeigen
            prevErrorWindow = msgCmp.ShowErrorWindow
            restoreErrorWindow = True
            msgCmp.ShowErrorWindow = False
        End If
        ' immediate is set to True whatever the caller passed, so the queued call on the next line
        ' is the one made.
        immediate = True
        If immediate Then
            retSuccess = msgCmp.ExecuteProcessInQueue(procNo, inXML, outResult, outRetId, firstReq)
        Else
            retSuccess = msgCmp.ExecuteProcess(procNo, locProcCount, inXML, outResult, outRetId, meCancelDialogTimeS, forceCall)
        End If

        If retSuccess Then
            'Selbst Zeit nehmen um an einen Aufrufer zu erkennen welcher 
            'Prozess erfolgreich ausgefuehrt wurde
            Log.Write(GetProcNo(procNo, locProcCount, False) & "Success - RetLength: " + outResult.Length.ToString())
        Else
            'Fehler bedeute so etwas wie siehe letzen Satz
            Log.Write(GetProcNo(procNo, locProcCount, False) & "Fail - RetId: " + outRetId.ToString() + " RetMsg: " + outResult)
        End If

        Log.Write("Nach" & GetProcNo(procNo, locProcCount, True))

        If restoreErrorWindow Then
            msgCmp.ShowErrorWindow = prevErrorWindow
        End If

        ' The request is sent once more on the new comm object. firstReq is not passed, so it
        ' falls back to False. outResult, outRetId and the returned flag are the retry's.
        If outResult = "change" AndAlso Not changeRetry Then
            SyncLock Me
                'WCF Server hat in Thread PING festgestellt dass die Version im Client und Server nicht kompatibel ist
                'Nach erst Wechsel: Wenn nochmals auf change im Result kommt, dann koennte ein Server-Fehler vorliegen
                If Not usrMsgCmp Then
                    msgCmp = CommunicationTyp.GetOtherCommObj()
                End If
                outResult = ""
                outRetId = 0
                ' Setting the flag before the nested call makes a second "change" reply return as
                ' it is; Finally clears the flag even if the retry throws.
                changeRetry = True
                Try
                    retSuccess = ExecuteServerProcess(procNo, inXML, outResult, outRetId, forceCall, immediate)
                Finally
                    changeRetry = False
                End Try
            End SyncLock
        End If
        Return retSuccess
    End Function

    Private Function GetProcNo(procNo As ServerObject.Type, inProcCount As Integer, bWithName As Boolean) As String
        If bWithName Then
            ' Example: a member with value 12 and call number 7 gives a leading space, the member
            ' name, then "(12):7 "; without the name it gives " 12:7 ".
            Return " " & procNo.ToString() & "(" & CInt(procNo).ToString() & "):" & inProcCount.ToString() & " "
        Else
            Return " " & CInt(procNo).ToString() & ":" & inProcCount.ToString() & " "
        End If
    End Function


    ''' <summary>
    ''' Returns False whenever the shared object is not the WCF client.
    ''' </summary>
    Public Function UseInternProxy(ByVal procNo As ServerObject.Type) As Boolean
        If TypeOf msgCmp Is WcfClient.SimpleInterface Then
            Return msgCmp.UseInternProxy(procNo)
        End If
        Return False
    End Function

#End Region

#End Region

End Class
