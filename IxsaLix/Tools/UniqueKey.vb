Namespace Tools
''' <summary>
''' Keys that are unique in this process and, being taken from the clock, unlikely to repeat keys
''' stored in earlier runs.
''' </summary>
Public Class UniqueKey

    Private Shared meLastMs As Long = 0

    ''' <summary>
    ''' The low 32 bits of the milliseconds since year 1, raised by one where a key was already
    ''' given for that millisecond. The value fits an Integer and may be negative.
    ''' </summary>
    Public Shared Function CreateKey() As Long
        SyncLock GetType(UniqueKey)
            meLastMs = Math.Max(Date.UtcNow.Ticks \ TimeSpan.TicksPerMillisecond, meLastMs + 1)
            Return BitConverter.ToInt32(BitConverter.GetBytes(meLastMs), 0)
        End SyncLock
    End Function

End Class
End Namespace
