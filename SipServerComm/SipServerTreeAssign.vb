''' <summary>
''' Sends segment-membership requests through the shared SimpleInterface, each as XML built with
''' Manager. GetSegmentPatents asks InGetPatLstFromSgt for a segment's list, with CreateXMLRequest
''' writing sgtid, and hands the reply to ServerResultParser.Parse. DeAssignMemIds sends one
''' famidlst row per id to process 63. AssignMemIds reads an N-by-2 array as (s, m) pairs: a 3-by-2
''' array has Length 6, so rows 0 to 2 go to process 51. For tree requests, CreateXMLRequest writes
''' fstsgtid = sgtId and lvlcnt 1 when sgtId is positive, and otherwise sets both to 0.
''' </summary>
Public Class SipServerTreeAssign

#Region "Declaration"
    Private meSimpleItf As SimpleInterface = Nothing
#End Region

#Region "Init"
    Public Sub New(ByVal inSimpleItf As SimpleInterface)
        meSimpleItf = inSimpleItf
    End Sub
#End Region

#Region "Load Segment"
    Public Function GetSegmentPatentsXML(ByVal usrId As Long, ByVal sgtId As Long) As String
        Dim xmlStr As String = CreateXMLRequest(usrId, sgtId, True, False)
        Return meSimpleItf.GetServerResponse(ServerObject.Type.InGetPatLstFromSgt, xmlStr)
    End Function

    Public Function GetSegmentPatents(ByVal usrId As Long, ByVal sgtId As Long) As Dictionary(Of Long, SipPatentMember)
        Return ServerResultParser.Parse(GetSegmentPatentsXML(usrId, sgtId))
    End Function
#End Region

#Region "De/Assign"
    Public Function DeAssignMemIds(ByVal usrId As Long, ByVal sgtId As Long, ByVal ids() As Long) As Boolean
        Dim data As New IxsaLix.Data.XML.Manager()
        data.AddTable("info") : data.AddField("usrid") : data.AddField("sgtid") : data.AddNew()
        data.set_ValNum("usrid", usrId) : data.set_ValNum("sgtid", sgtId)
        data.AddTable("famidlst") : data.AddField("fid")
        For Each id As Long In ids
            data.AddNew() : data.set_ValNum("fid", id)
        Next
        Return meSimpleItf.ExecuteProcess(63, data.Source, "")
    End Function

    Public Function AssignMemIds(ByVal usrId As Long, ByVal ids(,) As Long) As Boolean
        Dim req As String
        Dim data As New IxsaLix.Data.XML.Manager()
        req = ""
        data.AddTable("info") : data.AddField("usrid") : data.AddNew() : data.set_ValNum("usrid", usrId)
        data.AddTable("famsgt") : data.AddField("s") : data.AddField("m")
        For i As Long = 0 To ids.Length / 2 - 1
            data.AddNew() : data.set_ValNum("s", ids(i, 0)) : data.set_ValNum("m", ids(i, 1))
        Next
        Return meSimpleItf.ExecuteProcess(51, data.Source, req)
    End Function
#End Region

    Private Function CreateXMLRequest(ByVal usrId As Long, ByVal ignorePms As Boolean) As String
        Return CreateXMLRequest(usrId, 0, False, ignorePms)
    End Function

    Public Shared Function CreateXMLRequest(ByVal usrId As Long, ByVal sgtId As Long, ByVal isMemRequest As Boolean, ByVal ignorePms As Boolean) As String
        Dim data As New IxsaLix.Data.XML.Manager()
        data.AddTable("info") : data.AddField("usrId") : data.AddField("lvlcnt") : data.AddField("misspar") : data.AddField("ignorepms")
        If isMemRequest Then
            data.AddField("sgtid")
        Else
            data.AddField("fstsgtid")
        End If
        data.AddNew()
        data.set_ValNum("usrId", usrId)
        data.set_ValBool("misspar", True)
        data.set_ValBool("ignorepms", ignorePms)
        If isMemRequest Then
            data.set_ValNum("sgtid", sgtId)
        Else
            If sgtId > 0 Then
                data.set_ValNum("fstsgtid", sgtId)
                data.set_ValNum("lvlcnt", 1)
            Else
                data.set_ValNum("fstsgtid", 0)
                data.set_ValNum("lvlcnt", 0)
            End If
        End If
        Return data.Source
    End Function
End Class
