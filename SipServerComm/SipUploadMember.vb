' Uploads a list of member ids to the server as SBOUploadPatents. It either returns the raw reply
' or reads from it the server table the upload produced. Both public calls go through UploadMemIds
' and differ only in the gettabcontent flag: Upload asks for the table content and returns the
' XML, while GetServerTab asks without it and turns the info table into a SipResultSet.
Imports IxsaLix.Data.XML
Public Class SipUploadMember

#Region "Declaration"
    Private meSimpleItf As SimpleInterface = Nothing
#End Region

#Region "Init"
    Public Sub New(ByVal inSimpleItf As SimpleInterface)
        meSimpleItf = inSimpleItf
    End Sub
#End Region


#Region "Upload MemIds"
    Public Function GetServerTab(ByVal usrId As Long, ByVal memIds() As Long) As SipResultSet
        Return GetSvrTabFromXML(UploadMemIds(usrId, memIds, False))
    End Function

    Public Function Upload(ByVal usrId As Long, ByVal memIds() As Long) As String
        Return UploadMemIds(usrId, memIds, True)
    End Function

    Private Function UploadMemIds(ByVal usrId As Long, ByVal memIds() As Long, ByVal loadContent As Boolean) As String
        ' Request
        Dim data As New Manager()
        ' Response
        Dim result As String = ""
        Dim max As Long = 0
        Dim cnt As Long = -1

        data.AddTable("info") : data.AddField("usrId") : data.AddField("staticresult") : data.AddField("gettabcontent") : data.AddNew()
        data.set_ValNum("usrid", usrId) : data.set_ValBool("staticresult", True) : data.set_ValBool("gettabcontent", loadContent)
        data.AddTable("memlist") : data.AddField("mid")
        For Each memId As Long In memIds
            data.AddNew() : data.set_ValNum("mid", memId)
        Next
        ' A call that returns False yields an empty string instead of the reply.
        If meSimpleItf.ExecuteProcessF(ServerObject.Type.SBOUploadPatents, data.Source, result, max, False) Then
            Return result
        End If
        Return ""
    End Function

    Private Function GetSvrTabFromXML(ByVal inXml As String) As SipResultSet
        Dim data As New Manager(inXml)
        ' Id -99, name "<NotSet>" and Count 0 are returned whenever the reply is invalid or has no
        ' info row.
        Dim rs As New SipResultSet(-99, "<NotSet>", 0)
        If data.IsValid Then
            If data.SetTable("info") Then
                If Not data.EOF Then
                    ' Count is taken from the reply's max field.
                    rs = New SipResultSet(data.get_ValNum("svrtabid"), data.get_ValNum("max"))
                End If
            End If
        End If
        Return rs
    End Function
#End Region
End Class
