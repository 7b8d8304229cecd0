Namespace Threading
''' <summary>
''' Lets only the last of a burst of calls through. Each caller (on its own worker thread) asks
''' MayHandle, which waits the interval and says True only if no later call came meanwhile.
''' </summary>
Public Class MultipleCallHandler

    Private meHandleFirst As Boolean
    Private meLastCallNo As Long = 0
    Private meLastCallTime As Date = Date.MinValue

    ''' <summary>
    ''' The first call of a burst is let through at once as well.
    ''' </summary>
    Public Sub New()
        Me.New(True)
    End Sub

    ''' <summary>
    ''' handleFirstCall: a call after a quiet interval is let through at once, without waiting.
    ''' </summary>
    Public Sub New(ByVal handleFirstCall As Boolean)
        meHandleFirst = handleFirstCall
    End Sub

    ''' <summary>
    ''' Blocks for intervalMs (unless it is a first call let through at once), then True when this
    ''' is still the latest call.
    ''' </summary>
    Public Function MayHandle(ByVal intervalMs As Integer) As Boolean
        Dim callNo As Long
        SyncLock Me
            meLastCallNo += 1
            callNo = meLastCallNo
            Dim quiet As Boolean = Date.Now.Subtract(meLastCallTime).TotalMilliseconds > intervalMs
            meLastCallTime = Date.Now
            If meHandleFirst AndAlso quiet Then Return True
        End SyncLock
        System.Threading.Thread.Sleep(intervalMs)
        SyncLock Me
            Return callNo = meLastCallNo
        End SyncLock
    End Function

End Class
End Namespace
