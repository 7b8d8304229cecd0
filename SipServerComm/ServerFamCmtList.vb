Imports IxsaLix.Data.XML

''' <summary>
''' Family comments written by the user, kept per member until Upload sends them.
''' Request (SBOFamComment): info{usrid, action=2} + famcmt[famid, memid, cmt]*.
''' </summary>
Public Class ServerFamCmtList

    Private meUsrId As Long
    Private meSvr As SimpleInterface
    Private meCmt As New Dictionary(Of Long, String)
    Private meFamId As New Dictionary(Of Long, Long)

    Public Sub New(ByVal usrId As Long, ByVal simpleItf As SimpleInterface)
        meUsrId = usrId
        meSvr = simpleItf
    End Sub

    ''' <summary>
    ''' The comment written for the member; "" when there is none.
    ''' </summary>
    Default Public Property Item(ByVal memId As Long) As String
        Get
            If meCmt.ContainsKey(memId) Then Return meCmt(memId)
            Return ""
        End Get
        Set(ByVal value As String)
            meCmt(memId) = value
        End Set
    End Property

    ''' <summary>
    ''' Ties the member's comment to its family.
    ''' </summary>
    Public Sub SetFamMemId(ByVal memId As Long, ByVal famId As Long)
        meFamId(memId) = famId
    End Sub

    ''' <summary>
    ''' Sends the pending comments; they are kept when the server refuses.
    ''' </summary>
    Public Sub Upload()
        If meCmt.Count = 0 Then Return
        Dim ids() As Long = meCmt.Keys.ToArray()
        Dim x As New Manager()
        x.AddTable("info") : x.AddField("usrid") : x.AddField("action") : x.AddNew()
        x.ValNum("usrid") = meUsrId : x.ValNum("action") = 2
        x.AddTable("famcmt") : x.AddField("famid") : x.AddField("memid") : x.AddField("cmt")
        For Each memId As Long In ids
            x.AddNew()
            If meFamId.ContainsKey(memId) Then x.ValNum("famid") = meFamId(memId)
            x.ValNum("memid") = memId : x.ValStr("cmt") = meCmt(memId)
        Next
        If meSvr.ExecuteProcess(ServerObject.Type.SBOFamComment, x.Source, "") Then
            For Each memId As Long In ids
                meCmt.Remove(memId)
            Next
        End If
    End Sub

End Class
