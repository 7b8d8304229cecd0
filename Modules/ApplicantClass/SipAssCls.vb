Imports IxsaLix.Data.XML
Imports SipServerComm

Namespace ApplicantClass
''' <summary>
''' The applicants behind applicant name variants (at ids). Request (SBOApplicantTerms):
''' atlist[atid]*; answer ass[atid, auid, name, terms]* with all name variants of the applicant
''' joined by "; ".
''' </summary>
Public Class SipAssCls

    ''' <summary>
    ''' The applicants (auid, name) of the name variants.
    ''' </summary>
    Public Function GetAssFromAtIds(ByVal atIds As Long()) As Dictionary(Of Long, String)
        Dim res As New Dictionary(Of Long, String)
        Dim r As Manager = Ask(atIds)
        While r IsNot Nothing AndAlso Not r.EOF
            res(r.ValNum("auid")) = r.ValStr("name")
            r.MoveNext()
        End While
        Return res
    End Function

    ''' <summary>
    ''' The applicant id of a name variant in assLst and all its name variants in assNames; both stay
    ''' as they are when the variant is unknown.
    ''' </summary>
    Public Sub GetAssLstFromAtId(ByVal atId As Long, ByRef assLst As String, ByRef assNames As String)
        Dim r As Manager = Ask({atId})
        If r Is Nothing OrElse r.EOF Then Return
        assLst = r.ValNum("auid").ToString
        assNames = r.ValStr("terms")
    End Sub

    Private Function Ask(ByVal atIds As Long()) As Manager
        Dim x As New Manager()
        x.AddTable("atlist") : x.AddField("atid")
        For Each id As Long In atIds
            x.AddNew() : x.ValNum("atid") = id
        Next
        Dim res As String = ""
        If Not (New SimpleInterface).ExecuteProcess(ServerObject.Type.SBOApplicantTerms, x.Source, res) Then Return Nothing
        Dim r As New Manager(res)
        If Not r.SetTable("ass") Then Return Nothing
        Return r
    End Function

End Class
End Namespace
