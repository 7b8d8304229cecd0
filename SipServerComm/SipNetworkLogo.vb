' Refreshes logo.png in the application folder with the logo the server holds for the user's tree.
' Init deletes any existing file, then GetNewLogo sends an action 1 request through process 147,
' takes the "logo" text from the reply, decodes it from Base64 into an image and saves it. Images
' travel as PNG bytes in Base64, produced by ImgToTxt and read back by TxtToImg.
Imports IxsaLix
Imports IxsaLix.Types
Imports IxsaLix.Data.XML
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.Windows.Forms

Public Class SipNetworkLogo

    ''' <summary>
    ''' Shared instance for callers; the class holds no state of its own.
    ''' </summary>
    Public Shared Logo As New SipNetworkLogo

    ''' <summary>
    ''' Deleting first means a failed download or decode leaves no logo.png, rather than the
    ''' previous logo.
    ''' </summary>
    Public Sub Init(ByVal usr As User)
        If (File.Exists(Path.Combine(Application.StartupPath, "logo.png"))) Then
            File.Delete(Path.Combine(Application.StartupPath, "logo.png"))
        End If
        GetNewLogo(usr)
    End Sub

    Private Sub GetNewLogo(ByVal usr As IxsaLix.Types.User)

        Dim result As System.Drawing.Image = Nothing
        Dim res As String = ""
        Dim simpleItf = New SimpleInterface
        Dim xml = GetLogoXml(usr)
        ' Any exception from the server call or from saving is caught, so Init returns normally
        ' and the file is simply absent.
        Try
            If (simpleItf.ExecuteProcess(147, xml, res)) Then
                result = GetPicFromRes(res)
                If Not (result Is Nothing) Then
                    result.Save(Path.Combine(Application.StartupPath, "logo.png"))
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Function GetPicFromRes(ByVal resStr As String) As System.Drawing.Image
        Dim xRes = New Manager(resStr)
        Dim txt As String = ""

        Dim res As System.Drawing.Image = Nothing

        If (xRes.IsValid) Then
            If (xRes.SetTable("logo")) Then
                ' With several rows the last logo wins; with none, txt stays empty and TxtToImg
                ' fails on the empty stream and returns Nothing, so nothing is saved.
                While Not xRes.EOF
                    txt = xRes.ValStr("logo")
                    xRes.MoveNext()
                End While
            End If
        End If
        res = TxtToImg(txt)
        Return res
    End Function

    ''' <summary>
    ''' Reads an image from a fixed file location, encodes it and sends it with action 2 for the
    ''' user's tree; the reply and any exception are ignored.
    ''' </summary>
    Private Sub SetNewLogo(ByVal usr As IxsaLix.Types.User)
        Dim simpleItf = New SimpleInterface
        Dim res As String = ""
        Try
            Dim img = Image.FromFile("\\fileserver.example\Entwicklung\Portable\Netzwerk-Logos\Fabrikam\Logo.png")
            Dim logoStr As String = ImgToTxt(img)
            Dim xml = SetLogoXml(usr, logoStr)
            simpleItf.ExecuteProcess(147, xml, res)
        Catch ex As Exception

        End Try

    End Sub

    Private Function GetLogoXml(ByVal usr As IxsaLix.Types.User) As String
        Dim xInfo = New Manager
        xInfo.AddTable("info")

        xInfo.AddField("action")
        xInfo.AddField("treeid")

        xInfo.AddNew()

        xInfo.ValNum("action") = 1
        xInfo.ValNum("treeid") = usr.TreeId

        Return xInfo.Source
    End Function

    Private Function SetLogoXml(ByVal usr As IxsaLix.Types.User, ByVal logoStr As String) As String
        Dim xInfo = New Manager
        xInfo.AddTable("info")

        xInfo.AddField("action")
        xInfo.AddField("treeid")
        xInfo.AddField("logo")

        xInfo.AddNew()

        xInfo.ValNum("action") = 2
        xInfo.ValNum("treeid") = usr.TreeId
        xInfo.ValStr("logo") = logoStr

        Return xInfo.Source
    End Function

    ''' <summary>
    ''' Re-encodes the image as PNG whatever its source format, then as Base64 so it fits in an XML
    ''' text field.
    ''' </summary>
    Private Function ImgToTxt(ByVal img As Image) As String
        Dim imgByteArray As Byte()
        Dim res As String
        Using ms As New MemoryStream()
            img.Save(ms, ImageFormat.Png)
            imgByteArray = ms.ToArray()
            res = Convert.ToBase64String(imgByteArray)
        End Using
        Return res
    End Function

    ''' <summary>
    ''' Invalid Base64 or image data returns Nothing. The image is copied into a new Bitmap because
    ''' an image loaded with Image.FromStream needs its stream open for as long as it is used, and
    ''' the copy stays valid after both Using blocks dispose.
    ''' </summary>
    Private Function TxtToImg(ByVal txt As String) As Image
        Try
            Dim imgByteArray = Convert.FromBase64String(txt)
            Dim res As Image
            Using ms As New MemoryStream()
                ms.Write(imgByteArray, 0, imgByteArray.Count)
                ' Write leaves the position at the end, so it is reset to 0 before FromStream
                ' reads.
                ms.Position = 0
                Using loaded = Image.FromStream(ms)
                    res = New Bitmap(loaded)
                End Using
            End Using
            Return res
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Class
