Imports IxsaLix.Data.XML
Imports IxsaLix.Types

''' <summary>
''' Server calls of one user that build on the other classes of this library.
''' </summary>
Public Class ExtendedInterface

    Private meUsrId As Long
    Private meSvr As SimpleInterface

    Public Sub New(ByVal usrId As Long, ByVal simpleItf As SimpleInterface)
        meUsrId = usrId
        meSvr = simpleItf
    End Sub

    Public Function GetAddFieldList() As AdditionalFieldList
        Return New InAdditionalField(meSvr).GetFieldList(meUsrId)
    End Function

    ''' <summary>
    ''' The members of a server segment as a search result.
    ''' </summary>
    Public Function SipServerSegmentPatXML(ByVal sgtId As Long) As String
        Return New SipServerTreeAssign(meSvr).GetSegmentPatentsXML(meUsrId, sgtId)
    End Function

    ''' <summary>
    ''' Makes a server table of the members and returns it as a search result.
    ''' </summary>
    Public Function UploadMember(ByVal memIds() As Long) As String
        Return New SipUploadMember(meSvr).Upload(meUsrId, memIds)
    End Function

    ''' <summary>
    ''' Request (SBOFamComment): info{usrid, action=1, famid, memid}; answer famcmt[famid, cmt, lmod,
    ''' crtme, lmodusrid, lmodusrnme, crusrid, crusrnme]*, dates as yyyyMMddHHmmss.
    ''' </summary>
    Public Function GetCommentHistory(ByVal memId As Long, ByVal famId As Long, ByVal usrId As Long) As FamCommentList
        Dim lst As New FamCommentList
        Dim x As New Manager()
        x.AddTable("info") : x.AddField("usrid") : x.AddField("action") : x.AddField("famid") : x.AddField("memid") : x.AddNew()
        x.ValNum("usrid") = usrId : x.ValNum("action") = 1 : x.ValNum("famid") = famId : x.ValNum("memid") = memId
        Dim r As New Manager(meSvr.GetServerResponse(ServerObject.Type.SBOFamComment, x.Source))
        If r.SetTable("famcmt") Then
            While Not r.EOF
                Dim c As New FamilyComment
                c.FamId = r.ValNum("famid")
                c.Comment = r.ValStr("cmt")
                c.LastModified = r.ValDate("lmod")
                c.Created = r.ValDate("crtme")
                c.LastModUser = New User(r.ValNum("lmodusrid"), r.ValStr("lmodusrnme"))
                c.CreationUser = New User(r.ValNum("crusrid"), r.ValStr("crusrnme"))
                lst.Add(c)
                r.MoveNext()
            End While
        End If
        Return lst
    End Function

End Class
