' Appends timestamped lines to one fixed file name in LogDirectory while Active is True, writing
' each message on its own new thread. A shared mutex lets one write run at a time, but lines can
' land in whatever order the threads run. Nothing is written while the directory is empty or
' blank, and file errors are swallowed.
Imports System.IO
Imports System.Threading

Namespace Diagnostics
Public Class Log

    ' Made with the class, so that writer threads racing on the first lines share this one mutex.
    Private Shared ReadOnly meWriteMutex As New Mutex
    Private Shared meLogActive As Boolean = False
    Private Shared meLogDirectory As String = ""

    Public Shared Sub Write(ByVal inMsg As String)
        If meLogActive = True Then
            Dim vTh As New System.Threading.Thread(AddressOf THREAD_Write)
            vTh.Start(inMsg)
        End If
    End Sub

    Private Shared Sub THREAD_Write(ByVal inMsg As String)
        ' Active is checked again on the thread, so turning it off before the thread runs drops
        ' the message.
        If meLogActive = True Then
            WriteMutex.WaitOne()
            Try
                If meLogDirectory.Trim.Length > 0 Then
                    File.AppendAllText(Path.Combine(meLogDirectory, "Inav6Log.log"), Date.Now.ToString & " " & inMsg & Environment.NewLine)
                End If
            Catch ex As Exception
                Dim vex As String = ex.Message
            End Try
            WriteMutex.ReleaseMutex()
        End If
    End Sub

    Public Shared Property LogDirectory() As String
        Get
            Return meLogDirectory
        End Get
        Set(ByVal value As String)
            meLogDirectory = value
        End Set
    End Property

    Public Shared Property Active() As Boolean
        Get
            Return meLogActive
        End Get
        Set(ByVal value As Boolean)
            meLogActive = value
        End Set
    End Property

    Private Shared ReadOnly Property WriteMutex() As Mutex
        Get
            Return meWriteMutex
        End Get
    End Property

End Class 'LOG
End Namespace
