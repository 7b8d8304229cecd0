' Sends small XML requests built with the IxsaLix XML manager through glob.Server.ExecuteProcess
' and turns each row of the reply into an IxsaLix.Types.User. GetExistingUsers sends one row per
' login name. GetResultPubUser sends a result set id and a user id, and it can also hand back a
' table mapping user id to pms. Both return an empty array when the reply lacks the table they
' read.
Imports SipServerComm.ServerObject

Public Class ServerUserChecker
  Public Shared Function GetExistingUsers(ByVal usrNames() As String) As IxsaLix.Types.User()
    Dim users As New Generic.List(Of IxsaLix.Types.User)
    Dim xMan As New IxsaLix.Data.XML.Manager
    Dim result As String = ""
    Dim inpSrc As String = ""

    xMan.AddTable("rstusrnme")
    xMan.AddField("usrnme")

    ' An empty usrNames array still sends the table, just with no rows.
    For i As Integer = 0 To usrNames.Length - 1
      xMan.AddNew()
      xMan.ValStr("usrnme") = usrNames(i)
    Next

    inpSrc = xMan.Source

    If glob.Server.ExecuteProcess(Type.getUsrIdsFromNames, inpSrc, result) = False Then
      ' A failed call drops any text it returned, so that text is never parsed.
      result = ""
    End If
    xMan = New IxsaLix.Data.XML.Manager(result)

    If xMan.IsValid = True Then
      If xMan.SetTable("result") = True Then
        ' One user is built per reply row, in reply order, so the result need not match usrNames
        ' in length or order.
        While xMan.EOF = False
          Dim At As New IxsaLix.Types.User()
          At.Id = xMan.ValNum("usrid")
          At.Name = xMan.ValStr("usrnme")
          At.PreName = xMan.ValStr("prenme")
          At.SurName = xMan.ValStr("nme")
          At.Company = xMan.ValStr("cmpnme")
          At.Email = xMan.ValStr("email")
          users.Add(At)
          xMan.MoveNext()
        End While
      End If
    End If
    Return users.ToArray()
  End Function

  Public Shared Function GetResultPubUser(ByVal resId As Long, ByVal usrId As Long,
                                        Optional ByRef pmsTab As Hashtable = Nothing) As IxsaLix.Types.User()

    Dim users As New Generic.List(Of IxsaLix.Types.User)
    Dim result As String = ""
    Dim xMan As IxsaLix.Data.XML.Manager

    Dim inputXML As New IxsaLix.Data.XML.Manager

    inputXML.AddTable("info")
    inputXML.AddField("rstId")
    inputXML.AddField("usrId")

    inputXML.AddNew()
    inputXML.ValNum("rstid") = resId
    inputXML.ValNum("usrid") = usrId

    If glob.Server.ExecuteProcess(Type.getUsrThatHasPublication, inputXML.Source, result) = True Then

      xMan = New IxsaLix.Data.XML.Manager(result)

      If xMan.IsValid Then

        If xMan.SetTable("assUsr") Then
          ' pmsTab is replaced only when the reply has an assUsr table. A user id repeated there
          ' makes Hashtable.Add throw, and nothing here catches it.
          pmsTab = New Hashtable
          While xMan.EOF = False
            pmsTab.Add(xMan.ValNum("usrid"), xMan.ValNum("pms"))
            xMan.MoveNext()
          End While
        End If

        If xMan.SetTable("pubusr") Then

          While xMan.EOF = False

            Dim At As New IxsaLix.Types.User
            At.Name = xMan.ValStr("usrnme")
            At.Id = xMan.ValNum("usrid")
            At.PreName = xMan.ValStr("prenme")
            At.SurName = xMan.ValStr("nme")
            At.Company = xMan.ValStr("cmpnme")
            At.Email = xMan.ValStr("email")

            users.Add(At)
            xMan.MoveNext()

          End While


        End If
      End If
    End If
    Return users.ToArray()
  End Function
End Class
