' Stand-in for the patent server: picks the handler of a process number and turns its outcome into (answer, retId).
Imports System.Reflection

''' <summary>
''' Marks a Public Shared handler Function(r As Request) As String as the answer to a process number.
''' A handler may carry several of these.
''' </summary>
<AttributeUsage(AttributeTargets.Method, AllowMultiple:=True)>
Public Class ProcAttribute
    Inherits Attribute
    Public ReadOnly No As Long

    Public Sub New(no As ServerObject.Type)
        Me.No = no
    End Sub
End Class

''' <summary>
''' A refusal: the message goes to the client as the answer, with a retId other than 0.
''' </summary>
Public Class Refusal
    Inherits Exception
    Public Sub New(msg As String)
        MyBase.New(msg)
    End Sub
End Class

Public Module Dispatcher

    Private ReadOnly meHandlers As New Dictionary(Of Long, MethodInfo)
    Private ReadOnly meLock As New Object

    Sub New()
        For Each t As System.Type In GetType(Dispatcher).Assembly.GetTypes()
            For Each m As MethodInfo In t.GetMethods(BindingFlags.Public Or BindingFlags.Static)
                For Each a As ProcAttribute In m.GetCustomAttributes(GetType(ProcAttribute), False)
                    meHandlers.Add(a.No, m)
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Runs one request; retId is 0 for success, 1 for a refusal (answer = message), 2 for an unknown process.
    ''' Requests run one at a time because they share one database connection.
    ''' </summary>
    Public Function Run(procNo As Long, inXml As String, ByRef retId As Long) As String
        Dim m As MethodInfo = Nothing
        If Not meHandlers.TryGetValue(procNo, m) Then
            retId = 2
            Return "Unknown process " & procNo
        End If
        SyncLock meLock
            Try
                retId = 0
                Return CStr(m.Invoke(Nothing, {New Request(inXml)}))
            Catch ex As TargetInvocationException
                retId = 1
                If Not TypeOf ex.InnerException Is Refusal Then Console.Error.WriteLine("process " & procNo & ": " & ex.InnerException.ToString())
                Return ex.InnerException.Message
            End Try
        End SyncLock
    End Function

End Module
