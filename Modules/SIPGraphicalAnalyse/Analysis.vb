Imports IxsaLix.Data.XML
Imports IxsaLix.Types.Analyse

Namespace SIPGraphicalAnalyse
''' <summary>
''' One analysis on the server. Request (SBOAnalyse): info{usrid, svrtabid, kind, bymem, datetype,
''' from, to, sgtid, norm} + memlist[mid]* or famlist[fid, year]*; answer ana[key, name, year, cnt]*,
''' most first. Without member ids the whole result table counts.
''' </summary>
Public Class Analysis

    Public Class Item
        Public Key As Long
        Public Name As String
        Public Year As Integer
        Public Count As Long
    End Class

    Public Kind As String
    Public SvrTabId As Long
    Public ByMember As Boolean
    Public DateType As AnalyseDate = AnalyseDate.Priority
    Public FromYear As Long
    Public ToYear As Long
    Public SgtId As Long
    Public Normalized As Boolean
    Public MemIds As Long()
    Public Families As FamYear()
    ''' <summary>
    ''' The server's message when it refused the last run.
    ''' </summary>
    Public Message As String = ""

    ''' <summary>
    ''' The counts; Nothing when the server refuses.
    ''' </summary>
    Public Function Run(ByVal usr As IxsaLix.Types.User) As List(Of Item)
        Dim x As New Manager()
        x.AddTable("info")
        For Each f As String In {"usrid", "svrtabid", "kind", "bymem", "datetype", "from", "to", "sgtid", "norm"}
            x.AddField(f)
        Next
        x.AddNew()
        x.ValNum("usrid") = usr.Id : x.ValNum("svrtabid") = SvrTabId : x.ValStr("kind") = Kind : x.ValBool("bymem") = ByMember
        x.ValNum("datetype") = DateType : x.ValNum("from") = FromYear : x.ValNum("to") = ToYear : x.ValNum("sgtid") = SgtId : x.ValBool("norm") = Normalized
        If MemIds IsNot Nothing Then
            x.AddTable("memlist") : x.AddField("mid")
            For Each id As Long In MemIds
                x.AddNew() : x.ValNum("mid") = id
            Next
        End If
        If Families IsNot Nothing Then
            x.AddTable("famlist") : x.AddField("fid") : x.AddField("year")
            For Each f As FamYear In Families
                x.AddNew() : x.ValNum("fid") = f.FamId : x.ValNum("year") = f.Year
            Next
        End If
        Dim res As String = ""
        If Not (New SipServerComm.SimpleInterface).ExecuteProcess(SipServerComm.ServerObject.Type.SBOAnalyse, x.Source, res) Then
            Message = res
            Return Nothing
        End If
        Return ReadItems(New Manager(res))
    End Function

    ''' <summary>
    ''' The rows of table ana.
    ''' </summary>
    Public Shared Function ReadItems(ByVal r As Manager) As List(Of Item)
        Dim lst As New List(Of Item)
        If r.SetTable("ana") Then
            While Not r.EOF
                lst.Add(New Item With {.Key = r.ValNum("key"), .Name = r.ValStr("name"), .Year = CInt(r.ValNum("year")), .Count = r.ValNum("cnt")})
                r.MoveNext()
            End While
        End If
        Return lst
    End Function

End Class
End Namespace
