' Caches the current user's saved result sets as TypeResult values keyed by their Long key. Every
' change goes through a lazily created ResultList.Itf server object. Init fills the table from the
' server. AddNew, Save, Append, Rename and Remove call the server and change the local entry only
' after it reports success. A set can also be written to the temp directory as one-row XML with
' the .irs ending and offered as a dropped file, and ResultFromXML reads that text back.
Imports ResultList

Public Class ServerResultSet : Inherits Hashtable

  Public initDone As Boolean = False
  Private meResultSetObject As Object = Nothing

  Public Sub Init()
    Try
      Dim resultItems As New Collection
      Dim res As TypeResult

      Me.Clear()

      Call ResultSetObject.Init(resultItems, glob.User.Id, "")

      For i As Integer = 1 To resultItems.Count
        res = New TypeResult

        ' Mid from position 2 drops the first character of the key column, so a value such as
        ' "R17" becomes 17. A non-numeric remainder makes CLng throw and ends the load.
        res.Key = CLng(Mid(resultItems.Item(i).resColKey, 2))
        res.Name = resultItems.Item(i).resColNme
        res.lMod = resultItems.Item(i).resColLMod
        res.lModSvr = resultItems.Item(i).resColLModSvr
        res.owner = resultItems.Item(i).resColOwner
        res.count = resultItems.Item(i).resColCnt
        res.pubCount = resultItems.Item(i).resColPublishCount
        res.pms = resultItems.Item(i).resColPerm
        res.obs = resultItems.Item(i).resColObs
        res.hasPublications = resultItems.Item(i).resColHasPublications

        If Not Me.ContainsKey(res.Key) Then Me.Add(res.Key, res)
      Next
      Me.initDone = True

    Catch ex As Exception
      ' Errors are swallowed here. Because the table was cleared first, it may be left empty or
      ' partly filled, and initDone keeps its previous value.
      Dim msg As String = ex.Message
    End Try

  End Sub

  Public Sub AddDataToDataObject(ByVal d As DataObject, ByVal resId As Long)
    Me.AddDataToDataObject(d, Me.Item(resId))
  End Sub
  Public Sub AddDataToDataObject(ByVal d As DataObject, ByVal inResult As TypeResult)
    If inResult Is Nothing = False Then
      Try
        Dim tempDirectory As New INavOptions.TempDirectory
        Dim localFileName As String = IO.Path.Combine(tempDirectory.Directory, inResult.Name)
        localFileName = Me.GetValidResultFileName(localFileName)

        Me.ResultToFile(localFileName, inResult)

        If d Is Nothing Then
          d = New DataObject
        End If
        d.SetData(DataFormats.FileDrop, New String() {localFileName})

      Catch ex As Exception
        Dim msg As String = ex.Message
      End Try
    End If
  End Sub

  ''' <summary>
  ''' Replaces whatever follows the last dot with .irs: "report.txt" becomes "report.irs",
  ''' "report.IRS" stays as it is because the check ignores case, and "report" gains ".irs".
  ''' </summary>
  Public Function GetValidResultFileName(ByVal inName As String) As String
    If inName.LastIndexOf(".") > -1 Then
      If inName.Substring(inName.LastIndexOf(".")).ToLower.Equals(".irs") = False Then
        inName = inName.Substring(0, inName.LastIndexOf(".")) & ".irs"
      End If
    Else
      inName = inName & ".irs"
    End If
    Return inName
  End Function

  Public Sub ResultToFile(ByVal inPath As String, inResult As TypeResult)
    System.IO.File.WriteAllText(inPath, ResultToXML(inResult))
  End Sub
  Public Function ResultFromFile(ByVal inPath As String) As TypeResult
    Dim x As String = System.IO.File.ReadAllText(inPath)

    Return Me.ResultFromXML(x)
  End Function

  ''' <summary>
  ''' Reads only the first row of the ResultSet table. Invalid text, a missing table or no row give
  ''' an empty TypeResult rather than Nothing, and svrTabId is not read back.
  ''' </summary>
  Public Function ResultFromXML(ByVal inXML As String) As TypeResult
    Dim xMan As New IxsaLix.Data.XML.Manager(inXML)
    Dim r As New TypeResult

    If xMan.IsValid = True Then
      If xMan.SetTable("ResultSet") = True Then
        If xMan.EOF = False Then
          r.lMod = xMan.ValStr("lMod")
          r.lModSvr = xMan.ValStr("lModSvr")
          r.owner = xMan.ValStr("owner")
          r.count = xMan.ValNum("count")
          r.pubCount = xMan.ValNum("pubCount")
          r.pms = xMan.ValNum("pms")
          r.obs = xMan.ValBool("obs")
          r.hasPublications = xMan.ValBool("hasPublications")
          r.Key = xMan.ValNum("Key")
          r.Name = xMan.ValStr("name")
          r.createUser = xMan.ValNum("createUser")
        End If
      End If
    End If
    Return r
  End Function
  ''' <summary>
  ''' Writes the Key twice, as svrTabId and as Key. createUser is the current user's id, not
  ''' anything taken from inResult.
  ''' </summary>
  Public Shared Function ResultToXML(ByVal inResult As TypeResult) As String
    Dim xMan As New IxsaLix.Data.XML.Manager

    xMan.AddTable("ResultSet")
    xMan.AddField("lMod")
    xMan.AddField("lModSvr")
    xMan.AddField("svrTabId")
    xMan.AddField("owner")
    xMan.AddField("count")
    xMan.AddField("pubCount")
    xMan.AddField("pms")
    xMan.AddField("obs")
    xMan.AddField("hasPublications")
    xMan.AddField("Key")
    xMan.AddField("name")
    xMan.AddField("createUser")

    xMan.AddNew()

    xMan.ValStr("lMod") = inResult.lMod
    xMan.ValStr("lModSvr") = inResult.lModSvr
    xMan.ValStr("svrTabId") = inResult.Key
    xMan.ValStr("owner") = inResult.owner
    xMan.ValNum("count") = inResult.count
    xMan.ValNum("pubCount") = inResult.pubCount
    xMan.ValNum("pms") = inResult.pms
    xMan.ValBool("obs") = inResult.obs
    xMan.ValBool("hasPublications") = inResult.hasPublications
    xMan.ValNum("Key") = inResult.Key
    xMan.ValStr("name") = inResult.Name
    xMan.ValNum("createUser") = glob.User.Id

    Return xMan.Source
  End Function


  Default Property Result(ByVal resultId As Long) As TypeResult
    Get
      Return CType(MyBase.Item(resultId), TypeResult)
    End Get
    Set(ByVal value As TypeResult)
      MyBase.Item(resultId) = value
    End Set
  End Property

  Private ReadOnly Property ResultSetObject() As ResultList.Itf
    Get
      If Me.meResultSetObject Is Nothing Then
        Me.meResultSetObject = New ResultList.Itf()
      End If
      Return CType(Me.meResultSetObject, ResultList.Itf)
    End Get
  End Property

  ''' <summary>
  ''' Trimmed, case-insensitive match that returns the first hit in Hashtable order, which is
  ''' unordered, so duplicate names give an arbitrary one. A Name of Nothing throws.
  ''' </summary>
  Public Function ItemFromName(ByVal inName As String) As TypeResult
    For Each r As TypeResult In Me.Values
      If r.Name.ToString.Trim.ToLower.Equals(inName.Trim.ToLower) Then
        Return r
      End If
    Next
    Return Nothing
  End Function
  Public Function AddNew(ByVal name As String, ByRef svrTabId As Long, ByVal srchAllCnt As Long,
                         Optional ByRef key As Long = 0,
                         Optional ByRef replacedOld As Boolean = False) As Boolean

    If Len(name.Trim) > 0 Then

      Dim r As TypeResult = Me.ItemFromName(name)
      Dim tabId As Long = svrTabId

      key = tabId

      If r Is Nothing = False Then
        With New IxsaLix.Forms.DialogBox
          Call .ShowYesNo(glob.LanguageManager.GetTxt(2307))
          If .ClickedButton Is .Buttons.Yes Then
            ' Example: svrTabId 5 and an existing set with key 9 call Save with key 5 and svrTabId
            ' 9. On success key becomes 9, and entry 9 is refreshed rather than a second entry
            ' being added.
            replacedOld = True
            ' Save's parameters are (key, svrTabId), so the tab id (still in key) goes in as the key
            ' and the existing set's key as svrTabId; key receives the key Save settles on.
            Return Me.Save(name, key, r.Key, srchAllCnt)
          End If
        End With
        Return False
      Else

        ' Both ids are equal here, so for svrTabId 5 Save clears its svrTabId to 0 and the server
        ' gets 5 and 0, while key stays 5. The caller's svrTabId is unchanged because only the
        ' copy in tabId is passed.
        Return Me.Save(name, key, tabId, srchAllCnt)
      End If
    End If
    Return False
  End Function
  ''' <summary>
  ''' The resId and modification stamp from the server become count and lMod of the local entry.
  ''' True follows any server success, even when the key is not held locally.
  ''' </summary>
  Public Function Append(ByVal key As Long, ByRef svrTabId As String, ByVal srchAllCnt As Long) As Boolean
    Dim resId As Integer
    Dim tId As Integer
    Dim modifed As String
    Dim res As TypeResult
    Dim success As Boolean = False

    ' Keys outside the Integer range make CInt throw before any server call.
    tId = CInt(key)
    modifed = ""

    If Me.ResultSetObject.Append(tId, CLng(svrTabId), glob.User.Id, "", srchAllCnt, resId, modifed) = True Then

      key = tId

      If Me.Item(key) Is Nothing = False Then
        res = CType(Me.Item(key), TypeResult)
        MyBase.Remove(key)

        res.count = resId
        res.lMod = modifed

        Me.Add(key, res)
      End If

      success = True
    End If
    Return success
  End Function
  ''' <summary>
  ''' When key equals svrTabId, svrTabId goes to the server as 0. Afterwards the entry is stored
  ''' under svrTabId if it is above 0, else under tId. Name, count and lMod are set, pms becomes 0
  ''' and owner becomes the current user's name, while other fields of an existing entry are kept.
  ''' </summary>
  Public Function Save(ByVal name As String, ByRef key As Long, ByRef svrTabId As Long, ByVal srchAllCnt As Long) As Boolean

    Dim tId As Integer
    Dim modifed As String
    Dim res As TypeResult

    tId = CInt(key)
    modifed = ""

    Dim success As Boolean = False

    If tId = svrTabId Then
      svrTabId = 0
    End If
    If Me.ResultSetObject.Save(tId, svrTabId, glob.User.Id, name, srchAllCnt, modifed) = True Then
      If svrTabId > 0 Then
        key = svrTabId
      Else
        key = tId
      End If
      If Me.Item(key) Is Nothing = False Then
        res = CType(Me.Item(key), TypeResult)
        MyBase.Remove(key)
      Else
        res = New TypeResult
      End If
      res.Name = name
      res.Key = key
      res.pms = 0
      res.count = srchAllCnt
      res.lMod = modifed
      res.owner = glob.User.Name
      Me.Add(key, res)

      success = True
    End If
    Return success
  End Function
  ''' <summary>
  ''' The local entry is dropped only when the server reports success. Append, Save and Rename use
  ''' MyBase.Remove to change only the local table.
  ''' </summary>
  Public Overloads Function Remove(ByVal key As Long) As Boolean
    If Me.ResultSetObject.Remove(key, glob.User.Id) = True Then
      MyBase.Remove(key)
      Return True
    End If
    Return False
  End Function
  ''' <summary>
  ''' Blank names return False without a server call. True follows a server success even when the
  ''' key is not held locally.
  ''' </summary>
  Public Function Rename(ByVal name As String, ByVal key As Long) As Boolean
    Dim terminater As Integer
    Dim res As TypeResult
    Dim success As Boolean = False

    terminater = CInt(key)

    If Len(name.Trim) > 0 Then

      If Me.ResultSetObject.Rename(name, terminater) = True Then

        If Me.Item(key) Is Nothing = False Then
          res = CType(Me.Item(key), TypeResult)
          MyBase.Remove(key)
          res.Name = name
          Me.Add(key, res)
        End If
        success = True
      End If
    End If
    Return success
  End Function

  Public Function GetItemByName(ByVal n As String) As TypeResult
    Dim res As TypeResult = Nothing

    For Each r As TypeResult In Me.Values
      If r.Name.Trim.ToLower.Equals(n.Trim.ToLower) Then
        res = r
        Exit For
      End If
    Next
    Return res
  End Function

  ''' <summary>
  ''' For Each over a variable typed as ServerResultSet yields TypeResult values, not
  ''' DictionaryEntry pairs. Enumerating through the Hashtable or IEnumerable type still uses the
  ''' base enumerator.
  ''' </summary>
  Public Shadows Function GetEnumerator() As IEnumerator
    Return Me.Values.GetEnumerator()
  End Function

End Class
