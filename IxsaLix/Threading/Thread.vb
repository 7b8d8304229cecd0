Namespace Threading
''' <summary>
''' Helpers for System.Threading.Thread.
''' </summary>
Public Class Thread

    ''' <summary>
    ''' False for a thread that is Nothing, never started or finished.
    ''' </summary>
    Public Shared Function IsAlive(ByVal t As System.Threading.Thread) As Boolean
        Return t IsNot Nothing AndAlso t.IsAlive
    End Function

End Class
End Namespace
