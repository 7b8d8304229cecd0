' Queues server requests, packs them into one XML document, runs it as a single server process
' call and turns the reply into response objects. Init must run before AddRequest or GetResponse.
' Init stores the server link and user in the MeGlob module, so every Itf instance shares them,
' and a later Init replaces them for all. CreateXML writes an Info table with the user id, then a
' RequestList table with one row per queued request, in id order. GetResponse sends that text and
' parses the ResponseList table from the reply.
Imports SipServerComm.ServerObject.Type
Imports IxsaLix.Types
Imports IxsaLix.Exceptions
Imports IxsaLix.Collections
Imports IxsaLix.Data.XML

Public Class Itf
   Dim reqList As ArrayList
   Dim initDone As Boolean = False
   Dim requestAdded As Boolean = False
   ''' <summary>
   ''' Counter for request ids; it only grows, so the first request gets id 1, the next 2, and so
   ''' on.
   ''' </summary>
   Dim cnt As Long = 0

   Public Sub Init(ByVal usrId As Long)
      Me.Init(usrId, New SipServerComm.SimpleInterface())
   End Sub

   Public Sub Init(ByVal usrId As Long, ByVal inSimpleServer As SipServerComm.SimpleInterface)
      MeGlob.Server = inSimpleServer
      Me.reqList = New ArrayList
      MeGlob.user = New User(usrId, "")
      Me.initDone = True
   End Sub

   ''' <summary>
   ''' The id comes from the counter, while key is the caller's value that comes back on the
   ''' matching response.
   ''' </summary>
   Public Sub AddRequest(ByVal procNo As Long, ByVal xmlReq As String, ByVal key As Long)
      CheckInitDone()
      Dim r As New ServerRequest

      Me.requestAdded = True
      Me.cnt += 1
      r.id = Me.cnt
      r.key = key
      r.xml = xmlReq
      r.procNo = procNo
      ' Nothing removes entries from reqList, so each GetResponse call sends every request added
      ' so far.
      Me.reqList.Add(r)
   End Sub

   Public Function GetResponse(ByRef outResponseList As Collection) As Boolean
      Dim xmlStr As String
      Dim ret As Boolean
      Dim errorStr As String
      Dim errorNo As Long

      CheckInitDone()
      xmlStr = CreateXML()
      errorStr = ""
      errorNo = 0
      ' When the call fails, the caller still gets this empty Collection.
      outResponseList = New Collection

      ret = MeGlob.Server.ExecuteProcessF(Process_ExecuteRequests, xmlStr, errorStr, errorNo, False)
      If ret = True Then
         ' The text in errorStr after the call is parsed as the response XML.
         outResponseList = CreateResponseList(errorStr)
      End If

      Return ret
   End Function

   Private Function CreateResponseList(ByVal inXmlStr As String) As Collection
      Dim retList As New Collection
      Dim p As Manager
      Dim i As Long = -1
      Dim xml As String = ""
      Dim st As ServerResponse

      p = New Manager(inXmlStr)
      If p.IsValid AndAlso p.SetTable("ResponseList") Then
         While Not p.EOF
            st = New ServerResponse
            i = CLng(p.ValNum("key"))
            Dim retId As Long = p.ValNum("retId")
            xml = p.Value("response")
            st.key = i
            st.retId = retId
            st.xml = xml
            ' Each entry is keyed by the key's text, so key 42 is stored under "42". A second
            ' response with the same key makes Collection.Add raise an error.
            retList.Add(st, i.ToString)
            p.MoveNext()
         End While
      End If
      Return retList
   End Function

   Private Function CreateXML() As String
      Dim retStr As String = ""
      Dim f As ServerRequest
      Dim p As New Manager
      Dim lst As IxsaLix.Collections.SortedList

      ' sort by the internal id
      lst = New IxsaLix.Collections.SortedList(Me.reqList, "id", IxsaLix.Collections.SortedList.AttributeType.Number)
      f = lst.First()
      p.AddTable("Info")
      p.AddField("usrId")
      p.AddNew()
      p.ValNum("usrId") = MeGlob.user.Id

      p.AddTable("RequestList")
      ' add fields
      p.AddField("id")
      p.AddField("key")
      p.AddField("xmlReq")
      p.AddField("procNo")

      While Not f Is Nothing
         p.AddNew()
         p.ValNum("id") = f.id
         p.ValNum("key") = f.key
         p.ValStr("xmlReq") = f.xml
         p.ValNum("procNo") = f.procNo
         ' The loop ends when Next returns Nothing, after the last request.
         f = lst.[Next]()
      End While

      retStr = p.Source()
      Return retStr
   End Function

   Private Sub CheckInitDone()
      If Me.initDone = False Then
         Throw New SipNotInitializedException()
      End If
   End Sub

   Private Sub CheckRequestAdded()
      If Me.requestAdded = False Then
         Throw New SipInvalidDataException("No request added.")
      End If
   End Sub

End Class

Module MeGlob
   Public Server As SipServerComm.SimpleInterface = Nothing
   Public user As IxsaLix.Types.User ' the user
   Public gLg As New LngSelect.Itf
End Module

Public Class ServerRequest
   Public id As Long
   Public procNo As Long
   Public key As Long
   Public xml As String

   Public Sub New()
   End Sub
End Class

Public Class ServerResponse
   Public key As Long
   Public xml As String
   Public retId As Long

   Public Sub New()
   End Sub
End Class
