Imports System.Drawing
Imports System.Runtime.InteropServices

Namespace FileSystem
Public Class SipFileSystemItem

#Region "MEMBERS"
    Public Id As Integer
    Public meFullPath As String = ""
    Public Name As String
    Public Icon As Image
    Public Attributes As System.IO.FileAttributes

#End Region

#Region "FUNCTIONS"
    ''' <summary>
    ''' Draws keys from UniqueKey.CreateKey and makes them non-negative. It loops, with no attempt
    ''' limit, until "&lt;dir&gt;\&lt;number&gt;.&lt;ext&gt;" does not exist; ext is given without
    ''' the dot. Returns an empty string when the directory does not exist.
    ''' </summary>
    Public Shared Function GetFreeFileName(ByVal inParDirectory As String, ByVal ext As String) As String
        Dim vRes As String = ""

        If IO.Directory.Exists(inParDirectory) Then
            Dim vNameExists As Boolean = False
            Dim vNoName As Integer = 0
            Do While vNameExists = False
                vNoName = IxsaLix.Tools.UniqueKey.CreateKey
                If vNoName < 0 Then vNoName = vNoName * (-1)

                If IO.File.Exists(inParDirectory & "\" & vNoName.ToString & "." & ext) = False Then
                    vNameExists = True
                    vRes = inParDirectory & "\" & vNoName.ToString & "." & ext
                End If
            Loop
        End If

        Return vRes
    End Function

    ''' <summary>
    ''' Asks for one icon at the index given by the enum value; the handle left in res is the one
    ''' passed to SetIcon.
    ''' </summary>
    Protected Sub SetIconFromShell32(ByVal icon As SystemIcons)
        Dim res As IntPtr = IntPtr.Zero
        Dim vIconPtr As IntPtr = IntPtr.Zero
        Dim path As String = "%SystemRoot%\system32\SHELL32.dll"

        IxsaLix.WindowsAPI.Shell32.ExtractIconEx(path, Convert.ToInt32(icon), vIconPtr, res, 1)
        SetIcon(res)
    End Sub

    Protected Sub SetIcon(ByVal path As String)
        If path.Trim.ToLower.Equals("file://") Then
            SetIconFromShell32(SystemIcons.Computer)
        Else
            Dim fi As IxsaLix.WindowsAPI.Structs.SHFILEINFO = New IxsaLix.WindowsAPI.Structs.SHFILEINFO()
            Dim flags As IxsaLix.WindowsAPI.Constants.FileInformationFlags = IxsaLix.WindowsAPI.Constants.FileInformationFlags.SHGFI_ICON Or _
                IxsaLix.WindowsAPI.Constants.FileInformationFlags.SHGFI_SMALLICON

            IxsaLix.WindowsAPI.Shell32.SHGetFileInfo(path, IxsaLix.WindowsAPI.Constants.FileAttributes.FILE_ATTRIBUTE_NORMAL, fi, CType(Marshal.SizeOf(fi), UInt32), flags)

            SetIcon(fi.hIcon)
        End If
    End Sub

    ''' <summary>
    ''' Only handles with a positive value are used, so a zero handle leaves Icon unchanged. The
    ''' icon is drawn over white, so its transparent parts come out white in the stored bitmap.
    ''' </summary>
    Protected Sub SetIcon(ByVal iconPtr As IntPtr)
        If iconPtr.ToInt32 > 0 Then
            'SETIM ICONA
            Dim vIco As Drawing.Icon = Drawing.Icon.FromHandle(iconPtr)

            Dim bmp As Bitmap = vIco.ToBitmap()
            Dim vNIcoBmp As Bitmap = New Bitmap(bmp.Width, bmp.Height)
            Dim g As Graphics = Graphics.FromImage(vNIcoBmp)
            g.Clear(Color.White)
            g.DrawImage(bmp, New Point(0, 0))
            g.Dispose()
            Icon = vNIcoBmp
            bmp.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Returns a new plain SipFileSystemItem with only FullPath set, or Nothing when GetParentPath
    ''' finds no parent.
    ''' </summary>
    Public Overridable ReadOnly Property Parent() As SipFileSystemItem
        Get
            Dim vPPath As String = ""
            If GetParentPath(FullPath, vPPath) = True Then
                Dim vI As New SipFileSystemItem
                vI.FullPath = vPPath
                Return vI
            Else : Return Nothing
            End If
        End Get
    End Property

    Protected Overridable Function GetParentPath(ByVal inPath As String, ByRef outPath As String) As Boolean
        If inPath Is Nothing Then
            outPath = ""
            Return False
        End If
        If inPath.Trim.ToLower.Equals("file://") Then
            outPath = ""
            Return False
        End If

        Try
            Dim vPPath As String = ""
            Dim vCharFound As String = ""
            inPath = inPath.Trim.Trim("\").Trim("/").Trim

            'Find last \ or /
            If inPath.Contains("/") Then
                vCharFound = "/"
            ElseIf inPath.Contains("\") Then
                vCharFound = "\"
            End If

            If vCharFound.Length > 0 Then
                outPath = inPath.Substring(0, inPath.LastIndexOf(vCharFound)).Trim
                'TEST IF CONTAINS : (DRIVE) IF ID SET : to :\
                If outPath.EndsWith(":") Then outPath = outPath.Replace(":", ":\")
                Return True
            End If
            outPath = "file://"
            Return True
        Catch ex As Exception
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Never returns Nothing. The field is public and may be set to Nothing directly, so the getter
    ''' maps that to an empty string, as the setter does.
    ''' </summary>
    Public Property FullPath() As String
        Get
            If meFullPath Is Nothing Then meFullPath = ""
            Return meFullPath
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                meFullPath = ""
            Else
                meFullPath = value
            End If
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return FullPath
    End Function

    ''' <summary>
    ''' Each value is passed as the icon index to ExtractIconEx in SetIconFromShell32.
    ''' </summary>
    Enum SystemIcons
        RAM = 6
        CDRom = 11
        Computer = 15
    End Enum

#End Region

End Class 'SipFileSystemItem
End Namespace
