' Asks the server which members of up to two member lists need new data, and returns the answer as
' one DownloadServerResponse per list. DetermineDataToDownload resets both responses, can mark
' every member as never loaded, and orders each non-empty list through OrderFamOne. OrderFamOne
' sends XML built by CreateRequestXML to the server's OrderFamPre and turns the reply into member
' ids, counts and balance with GetDwnldMemLst. With family download on, the reply is compared with
' local Mem versions in an in-memory table; otherwise the reply's members are taken as they are.
Imports IxsaLix.Data.XML
Imports IxsaLix.Data.Database

Public Class DownloadServerRequest

  ''' <summary>
  ''' Responses for the first and second list; OrderFamOne replaces them through its ByRef parameter
  ''' before they are copied out.
  ''' </summary>
  Private dwnldRes1 As DownloadServerResponse
  Private dwnldRes2 As DownloadServerResponse

  Public Sub DetermineDataToDownload(ByVal inMemLst1 As DownloadMemberList, _
                                     ByVal inMemLst2 As DownloadMemberList, _
                                     ByVal forceDownload As Boolean, _
                                     ByRef outRes1 As DownloadServerResponse, _
                                     ByRef outRes2 As DownloadServerResponse)
    dwnldRes1 = New DownloadServerResponse
    dwnldRes2 = New DownloadServerResponse
    ' When both lists are empty the out parameters are left as the caller passed them.
    If inMemLst1.Count = 0 And inMemLst2.Count = 0 Then
      Exit Sub
    End If
    If forceDownload Then
      'if data update is forced set "Never" the memeber date. All members will be updated.
      SetForceDownload(inMemLst1)
      SetForceDownload(inMemLst2)
    End If
    ' When the two lists compare equal, only the first is ordered and outRes2 stays an empty
    ' response.
    If inMemLst1.Equals(inMemLst2) Then
      Me.OrderFam(inMemLst1, forceDownload)
    Else
      Me.OrderFam(inMemLst1, inMemLst2, forceDownload)
    End If
    outRes1 = Me.dwnldRes1
    outRes2 = Me.dwnldRes2
  End Sub

  ''' <summary>
  ''' Orders a single list into dwnldRes1 by pairing it with an empty second list.
  ''' </summary>
  Private Sub OrderFam(ByVal inMemLst1 As DownloadMemberList, ByVal forceDownload As Boolean)
    Me.OrderFam(inMemLst1, New DownloadMemberList, forceDownload)
  End Sub

  Private Sub OrderFam(ByVal inMemLst1 As DownloadMemberList, ByVal inMemLst2 As DownloadMemberList, ByVal forceDownload As Boolean)
    If inMemLst1.Count > 0 Then
      OrderFamOne(inMemLst1, forceDownload, Me.dwnldRes1)
    End If
    If inMemLst2.Count > 0 Then
      OrderFamOne(inMemLst2, forceDownload, Me.dwnldRes2)
    End If
  End Sub

  ''' <summary>
  ''' The response keeps zero counts unless OrderFamPre succeeds with a non-blank reply. Balance
  ''' comes from the reply's result table. Returns True when at least one member is to be
  ''' downloaded.
  ''' </summary>
  Private Function OrderFamOne(ByVal memLst As DownloadMemberList, ByVal forceDownload As Boolean, ByRef dwnldRes As DownloadServerResponse) As Boolean
    Dim xmlRes As Manager = New Manager
    Dim resStr As String
    Dim result As Boolean = False
    resStr = ""
    dwnldRes = New DownloadServerResponse()
    ' The server connection is created on first use and then shared through MeGlob.
    If MeGlob.Glob.Server Is Nothing Then
      MeGlob.Glob.Server = New ServerCommunicator
    End If
    If MeGlob.Glob.Server.OrderFamPre(CreateRequestXML(memLst), resStr) Then
      If Not resStr Is Nothing AndAlso resStr.Trim.Length > 0 Then
        dwnldRes.MemList = GetDwnldMemLst(resStr, dwnldRes.FamCount, dwnldRes.MemCount, forceDownload)
        xmlRes.Source = resStr
        If xmlRes.IsValid AndAlso xmlRes.SetTable("result") Then
          dwnldRes.Balance = xmlRes.ValNum("balance")
        End If
      End If
    End If
    If dwnldRes.MemCount > 0 Then
      result = True
    End If
    Return result
  End Function

  ''' <summary>
  ''' Builds one memlist row per member and one info row with the user's credentials and option
  ''' flags.
  ''' </summary>
  Private Function CreateRequestXML(ByVal memLst As DownloadMemberList) As String
    Dim xml As Manager = New Manager
    xml.AddTable("memlist")
    xml.AddField("mId")
    xml.AddField("lmod")
    xml.AddField("freelsupd")
    xml.AddField("lsdte")
    For Each member As DownloadMember In memLst
      xml.AddNew()
      xml.ValNum("mId") = member.MemId
      ' The last-modified date goes out as eight digits, year, month and day, only with family
      ' download off and only for members dated after Never, so members reset by SetForceDownload
      ' send none.
      If Not MeGlob.Glob.Options.OptionBool("FamDwnldActive") AndAlso member.Version.Date > DownloadMember.MemDate.Never Then
        xml.ValStr("lmod") = member.Version.Date.ToString("yyyyMMdd")
      End If
      xml.ValBool("freelsupd") = member.FreeLsUpdate
      xml.ValDate("lsdte") = member.LegStatVersion.Date
    Next
    xml.AddTable("info")
    xml.AddField("famcnt")
    xml.AddField("usrid")
    xml.AddField("pw")
    xml.AddField("legstat")
    xml.AddField("withccflt")
    xml.AddField("ccflt")
    xml.AddField("isfamily")
    xml.AddField("isnetload")
    xml.AddField("withabst")
    xml.AddField("update")
    xml.AddNew()
    xml.Value("famcnt") = "0"
    xml.Value("usrid") = MeGlob.Glob.User.ID
    xml.Value("pw") = MeGlob.Glob.User.PW
    xml.ValBool("legstat") = MeGlob.Glob.Options.OptionBool("LegStatActive")
    xml.ValBool("withccflt") = MeGlob.Glob.Options.OptionBool("CCFltActive")
    xml.Value("ccflt") = MeGlob.Glob.Options.OptionStr("ccFlt")
    xml.ValBool("isfamily") = MeGlob.Glob.Options.OptionBool("FamDwnldActive")
    xml.ValBool("withabst") = MeGlob.Glob.Options.OptionBool("AbstractActive")
    xml.ValBool("isnetload") = memLst.IsNetLoad
    xml.ValBool("update") = memLst.IsUpdate
    Return xml.Source
  End Function

  ''' <summary>
  ''' Reads the memlst table of the reply and sets famCnt and memCnt through ByRef. Rows fid 7/mid
  ''' 1, fid 7/mid 2 and fid 9/mid 3, all kept, give member ids {1, 2, 3}, memCnt 3 and, in family
  ''' mode, famCnt 2.
  ''' </summary>
  Private Function GetDwnldMemLst(ByVal resStr As String, _
                                 ByRef famCnt As Long, _
                                 ByRef memCnt As Long, _
                                 ByVal forceDownload As Boolean) As Long()
    Dim rsXml As Manager = New Manager
    Dim db As Connector = New Connector
    Dim rs As RecordSet = Nothing
    Dim sql As String
    Dim FamIds As List(Of Long) = New List(Of Long)
    Dim memLst As List(Of Long) = New List(Of Long)
    rsXml.Source = resStr
    rsXml.SetTable("memlst")
    If MeGlob.Glob.Options.OptionBool("FamDwnldActive") Then
      ' The temporary table lives in an in-memory database attached as tmpDb. beside the local
      ' database holding Mem. If attaching fails, no members come back and famCnt keeps its value.
      If db.AttachDb(MeGlob.Glob.InavOpenPath, ":memory:", "tmpDb.") Then
        'read in the data
        db.Execute("create table tmpDb.MemSvrLMod (famid integer, memid integer, vsn date)")
        rs = db.GetRecordSet("select * from tmpDb.MemSvrLMod")
        If Not rs Is Nothing Then
          Dim row As RSValueList
          Dim checkDate As Date
          Dim rowList As List(Of RSValueList) = New List(Of RSValueList)
          While Not rsXml.EOF
            row = New RSValueList
            row.Add("famid", New RSKeyValue("famid", rsXml.ValNum("fid")))
            row.Add("memid", New RSKeyValue("memid", rsXml.ValNum("mid")))
            ' lmod has to be eight digits, year, month, day; other text throws.
            checkDate = Date.ParseExact(rsXml.ValStr("lmod"), "yyyyMMdd", Nothing)
            If forceDownload Then
              ' A version far in the future is newer than any local one, so every forced row
              ' passes the filter below.
              checkDate = New Date(3000, 1, 1)
            End If
            row.Add("vsn", New RSKeyValue("vsn", checkDate))
            rowList.Add(row)
            rsXml.MoveNext()
          End While
          rs.ArrayInsert("tmpDb.MemSvrLMod", rowList.ToArray)
          rs.Update()
          rs.Close()
          'select familiy to download
          If MeGlob.Glob.Options.OptionBool("LegStatActive") Then
            ' With legal status on, server versions are compared with vsnLegStat instead of vsn.
            ' Members missing locally come through the left join as Null and are kept.
            sql = "SELECT m.famId, m.memId FROM tmpDb.MemSvrLMod as m " & _
                  "LEFT JOIN Mem ON m.MemId = Mem.MemId " & _
                  "WHERE m.vsn>[mem].[vsnLegStat] OR Mem.vsnLegStat Is Null"
          Else
            sql = "SELECT m.famId, m.MemId FROM tmpDb.MemSvrLMod as m " & _
                  "LEFT JOIN Mem ON m.MemId = Mem.MemId " & _
                  "WHERE m.vsn > mem.vsn OR Mem.vsn Is Null"
          End If
          If MeGlob.Methods.GetRecordset(db, sql, rs) Then
            While rs.ReadNext
              ' Each family id is counted once; member ids are kept in reply order.
              If Not FamIds.Contains(rs.ValNum("famid")) Then
                FamIds.Add(rs.ValNum("famid"))
              End If
              memLst.Add(rs.ValNum("memid"))
            End While
            rs.Close()
            famCnt = FamIds.Count()
          End If
        End If
        db.Close()
      End If
    Else
      ' Member Download: read results from XML
      ' mem lst is generated from xml results
      While Not rsXml.EOF
        If Not FamIds.Contains(rsXml.ValNum("fid")) Then
          FamIds.Add(rsXml.ValNum("fid"))
        End If
        memLst.Add(rsXml.ValNum("mid"))
        rsXml.MoveNext()
      End While

      ' In member mode the family count comes from the result table's famcnt when numeric, else
      ' the member count is used.
      rsXml.SetTable("result")
      If IsNumeric(rsXml.ValStr("famcnt")) Then
        famCnt = rsXml.ValNum("famcnt")
      Else
        famCnt = memLst.Count
      End If
    End If
    memCnt = memLst.Count
    Return memLst.ToArray
  End Function

  ''' <summary>
  ''' A Nothing list is skipped. With Never as version, CreateRequestXML sends no lmod for these
  ''' members.
  ''' </summary>
  Private Sub SetForceDownload(ByVal inMemLst As DownloadMemberList)
    If Not inMemLst Is Nothing Then
      For Each member As DownloadMember In inMemLst
        member.Version.Date = DownloadMember.MemDate.Never
      Next
    End If
  End Sub

End Class
