''' <summary>
''' Implements IWin32Window so that INavForm can be passed wherever an owner window is expected; it
''' reports mHandle.
''' </summary>
Public Class INavWindow
    Implements System.Windows.Forms.IWin32Window

    Private mHandle As IntPtr
    Public ReadOnly Property Handle() As System.IntPtr Implements System.Windows.Forms.IWin32Window.Handle
        Get
            Return mHandle
        End Get
    End Property

    ''' <summary>
    ''' Takes the host's window handle; 0 leaves the overview without an owner.
    ''' </summary>
    Public Sub SetHandle(ByVal inHandle As Integer)
        mHandle = New IntPtr(inHandle)
    End Sub
End Class
