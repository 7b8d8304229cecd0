Namespace Diagnostics
''' <summary>
''' Records caught exceptions; callers show their own message.
''' </summary>
Public Class ErrorReporting

    ''' <summary>
    ''' Writes the exception with its stack trace to the log, which keeps it only while the log is
    ''' active.
    ''' </summary>
    Public Shared Sub ReportError(ByVal ex As System.Exception)
        Log.Write("ERROR " & ex.ToString)
    End Sub

End Class
End Namespace
