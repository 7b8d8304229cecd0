Imports System.ServiceModel

''' <summary>
''' Sends requests through the WCF proxy that WcfManager builds.
''' </summary>
Public Class ClientInterface

    Private Const INTERN_NONE As Integer = 1

    Private Shared meWcf As New WcfManager()
    Private Shared meNewProxy As Boolean = False
    Private meParent As System.Windows.Forms.IWin32Window
    Private meInternOpt As Integer = INTERN_NONE
    Private meInternStr As String = ""
    Private meInternObj As Object = Nothing
    Private meUser As Object = Nothing

    Public Property ShowErrorWindow As Boolean = True

    Public Sub New(parent As System.Windows.Forms.IWin32Window)
        meParent = parent
    End Sub

    Public Sub SetInternServerOptions(inOpt As Integer, strOpt As String)
        meInternOpt = inOpt
        meInternStr = strOpt
    End Sub

    Public Sub SetInternServerObject(obj As Object)
        meInternObj = obj
    End Sub

    Public Sub SetUserInfo(usr As Object)
        meUser = usr
    End Sub

    ' An intern server is used when the options name one.
    Public Function UseInternProxy(procNo As Integer) As Boolean
        Return meInternOpt <> INTERN_NONE
    End Function

    ' Asks whether to go on trying after the connection failed.
    Public Function ShowRetryMessage(msg As String) As Boolean
        Return MessageBox.Show(meParent, msg & Environment.NewLine & "Try again?", "Server", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes
    End Function

    ' Returns the answer, or "-1" when the server can't be reached; outString then holds the reason.
    Public Function SendSyncEncRequest(objName As String, inXml As String, procNo As Long, ByRef outRetId As Long, encKey As String, encType As Integer, ByRef outString As String, firstReq As Boolean) As String
        Dim proxy As Itf = meWcf.GetProxyObj(meNewProxy, False)
        If proxy Is Nothing Then
            outRetId = CNNERR.WCFOBJ_NOT_SET
            outString = "No connection to the server."
            Return "-1"
        End If
        ' Under Mono a synchronous call from a thread with a WinForms synchronization context (the UI
        ' thread) can wait for ever; the call runs without one.
        Dim ctx As Threading.SynchronizationContext = Threading.SynchronizationContext.Current
        Threading.SynchronizationContext.SetSynchronizationContext(Nothing)
        Try
            Dim retId As Long = 0
            Dim answer As String = proxy.ExecuteRequest(objName, procNo, inXml, firstReq, retId)
            meNewProxy = False
            outRetId = retId
            Return answer
        Catch ex As FaultException
            outRetId = CNNERR.UNKNOWN
            Return ex.Message
        Catch ex As Exception
            Log.SvrLog.Wrte("request " & procNo & " failed: " & ex.Message, True)
            meNewProxy = True
            outRetId = CNNERR.REMOBJ_NOT_SET
            outString = ex.Message
            Return "-1"
        Finally
            Threading.SynchronizationContext.SetSynchronizationContext(ctx)
        End Try
    End Function

End Class
