''' <summary>
''' Builds drag-and-drop data for internet shortcuts. GetSimpleLinkData puts one shortcut into a
''' DataObject as in-memory shell formats and writes no file. GetMultipleLinkData writes one .url
''' file per item to the temp directory through CreateLink and offers the paths as a FileDrop.
''' CreateLink can instead make a .lnk through the Shell.Application COM object, falls back to a
''' .url file when that fails, and can then set the icon.
''' </summary>
Public Class SipShortCut

  Public Shared Function GetSimpleLinkData(ByVal linkURL As String, ByVal shortCutName As String) As DataObject
    Dim lnkData As New DataObject

    ' The check ignores case, so "x.URL" keeps its name.
    If Not Strings.Right(shortCutName, 4).Equals(".url", StringComparison.OrdinalIgnoreCase) Then
      shortCutName = shortCutName & ".url"
    End If
    ' FileGroupDescriptorW names a file that exists only in memory, and FileContents supplies its
    ' bytes, so nothing is written to disk here.
    lnkData.SetData("FileGroupDescriptorW", ToByteName(shortCutName))
    ' Written as one byte per character with a trailing zero; URL characters above 255 turn into
    ' question marks.
    lnkData.SetData("FileContents", ToMemStream("[InternetShortcut]" & Environment.NewLine & "URL=" & linkURL & Environment.NewLine))
    lnkData.SetData("UniformResourceLocator", ToMemStream(linkURL, False))

    Return lnkData
  End Function

  Public Shared Function GetMultipleLinkData(ByVal items() As SipShortCutItem, Optional ByVal linkIcon As String = Nothing) As DataObject
    Dim tempdir As New INavOptions.TempDirectory
    Dim lnkList As New ArrayList
    Dim localFileName As String = ""
    Dim usrDescription As String = ""
    Dim lnkData As DataObject = Nothing

    For i As Integer = 0 To items.Length - 1

      ' CreateLink takes this path ByRef and appends .url, so the list records the name actually
      ' written.
      localFileName = IO.Path.Combine(tempdir.Directory, items(i).name)

      usrDescription = usrDescription & items(i).name & "  " & items(i).destination & Environment.NewLine

      If SipShortCut.CreateLink(localFileName, items(i).destination, SipShortCut.LinkType.internet, linkIcon) Then

        lnkList.Add(localFileName)
      End If
    Next

    Dim filePathList(lnkList.Count - 1) As String

    For i As Integer = 0 To lnkList.Count - 1
      filePathList(i) = lnkList(i).ToString
    Next

    lnkData = New DataObject(DataFormats.FileDrop, filePathList)

    Return lnkData
  End Function


  ''' <summary>
  ''' linkPath comes back with the ending actually used, and a failed icon update does not change
  ''' the result.
  ''' </summary>
  Public Shared Function CreateLink(ByRef linkPath As String, ByVal linkDestination As String,
                                    ByVal lnkTpe As LinkType, Optional ByVal linkIcon As String = Nothing) As Boolean

    Dim success As Boolean = False

    ' maybe a local file - try to create a shortcut file lnk
    If lnkTpe = LinkType.local Then
      ' creates an system shortcut
      If CreateShortCutL(linkPath, linkDestination) = True Then success = True
    End If

    ' maybe internet - create url file
    If success = False Then
      ' CreateShortCutL restores linkPath on failure, so the .url is named from the caller's path
      ' rather than one ending in .lnk.
      If CreateShortCutU(linkPath, linkDestination) = True Then success = True Else success = False
    End If

    If success = True Then
      ' maybe try to set link icon
      If linkIcon Is Nothing = False Then
        SetLinkIcon(linkPath, linkIcon)
      End If
    End If

    Return success
  End Function
  ''' <summary>
  ''' This check is case-sensitive, unlike the one in GetSimpleLinkData, so "site.URL" becomes
  ''' "site.URL.url". An existing file is overwritten.
  ''' </summary>
  Public Shared Function CreateShortCutU(ByRef linkPath As String, ByVal linkDestination As String) As Boolean

    Try
      If Not Strings.Right(linkPath, 4).Equals(".url") Then
        linkPath = linkPath & ".url"
      End If
      System.IO.File.WriteAllText(linkPath, "[InternetShortcut]" & Environment.NewLine & "URL=" & linkDestination & Environment.NewLine)

      Return True
    Catch ex As Exception
      Return False
    End Try

  End Function
  Public Shared Function CreateShortCutL(ByRef linkPath As String, ByVal linkDestination As String) As Boolean
    Dim ns As Object
    Dim nsItm As Object
    Dim nsLnk As Object
    Dim lnkDst As Object
    Dim origPath As String = linkPath
    Dim created As Boolean = False

    Try
      If Not Strings.Right(linkPath, 4).Equals(".lnk") Then
        linkPath = linkPath & ".lnk"
      End If

      ' The empty placeholder lets the folder lookup below find the file as an item. Its link
      ' object then gets the target and is saved over it.
      System.IO.File.WriteAllText(linkPath, "")
      created = True


      ' create the shortcut file
      nsLnk = CreateObject("Shell.Application")
      ' The path is split at the last backslash into folder and name. A path without a backslash
      ' makes Substring throw, which counts as failure.
      ns = nsLnk.NameSpace(linkPath.Substring(0, linkPath.LastIndexOf("\")))
      nsItm = ns.Items.Item(linkPath.Substring((linkPath.LastIndexOf("\") + 1)))
      lnkDst = nsItm.GetLink
      lnkDst.Path = linkDestination
      lnkDst.Save(linkPath)


      Return True
    Catch ex As Exception
      ' The placeholder is deleted only if it was written, and linkPath is restored for the .url
      ' fallback.
      If created Then
        Try
          System.IO.File.Delete(linkPath)
        Catch
        End Try
      End If
      linkPath = origPath
      Return False
    End Try

  End Function
  ''' <summary>
  ''' Opens the link the same way as CreateShortCutL and sets icon index 0. Errors return False,
  ''' which CreateLink ignores.
  ''' </summary>
  Private Shared Function SetLinkIcon(ByVal linkPath As String, ByVal linkIcon As String) As Boolean
    Dim ns As Object
    Dim nsItm As Object
    Dim nsLnk As Object
    Dim nsTmp As Object

    Try

      nsTmp = CreateObject("Shell.Application")
      ns = nsTmp.NameSpace(linkPath.Substring(0, linkPath.LastIndexOf("\")))
      nsItm = ns.Items.Item(linkPath.Substring((linkPath.LastIndexOf("\") + 1)))
      nsLnk = nsItm.GetLink

      If linkIcon Is Nothing = False Then
        nsLnk.SetIconLocation(linkIcon, 0)
      End If
      nsLnk.Save(linkPath)

      Return True
    Catch ex As Exception
      Return False
    End Try

  End Function
  ''' <summary>
  ''' The array is one byte longer than the text, which leaves a trailing zero. With zeroBetween,
  ''' each character is followed by a zero byte and two zeros end the buffer. Characters above 255
  ''' are written as a question mark.
  ''' </summary>
  Private Shared Function ToMemStream(ByVal inStr As String, Optional ByVal zeroBetween As Boolean = False) As System.IO.MemoryStream
    ' Example: "ab" gives bytes 97 98 0, and with zeroBetween it gives 97 0 98 0 0 0.
    Dim cArr As Char() = inStr.ToCharArray
    Dim byteArr(cArr.Length) As Byte
    Dim byteIdx As Integer = 0
    Dim i As Integer = 0

    If zeroBetween = True Then
      ReDim byteArr(cArr.Length * 2 + 1)
    End If

    For i = 0 To cArr.Length - 1
      If Convert.ToInt32(cArr(i)) > 255 Then
        byteArr(byteIdx) = Convert.ToByte("?"c)
      Else
        byteArr(byteIdx) = Convert.ToByte(cArr(i))
      End If
      byteIdx = byteIdx + 1
      If zeroBetween = True Then
        byteIdx = byteIdx + 1
      End If
    Next

    Return New System.IO.MemoryStream(byteArr)
  End Function
  Private Shared Function ToByteName(ByVal inStr As String) As System.IO.MemoryStream

    Dim cArr As Char() = inStr.ToCharArray
    ' 597 zero bytes. The name starts at byte 76, two bytes per character with the low byte first,
    ' and the untouched zeros after it end the name. Up to 260 characters fit; a longer name runs
    ' past the array and throws.
    Dim byteArr(596) As Byte
    Dim byteIdx As Integer = 0
    Dim i As Integer = 0

    byteIdx = 76

    byteArr(0) = 1
    byteArr(5) = 128

    For i = 0 To cArr.Length - 1
      byteArr(byteIdx) = CByte(Convert.ToInt32(cArr(i)) And &HFF)
      byteArr(byteIdx + 1) = CByte(Convert.ToInt32(cArr(i)) >> 8)
      byteIdx = byteIdx + 2
    Next

    Return New System.IO.MemoryStream(byteArr)
  End Function

  Public Enum LinkType As Integer
    local = 1
    internet = 2
  End Enum
  Public Structure SipShortCutItem
    Dim name As String
    Dim destination As String
  End Structure

End Class
