Imports System.Drawing
Imports IxsaLix.WindowsAPI.Constants

Namespace WindowsAPI
''' <summary>
''' The shell's icon calls done in managed code: a file's icon is the one associated with it
''' (Icon.ExtractAssociatedIcon). The icons are kept, so their handles stay valid.
''' </summary>
Public Class Shell32

    Private Shared meIcons As New List(Of Icon)

    ''' <summary>
    ''' Gives the large and the 16x16 icon of the file (environment variables in the path are
    ''' expanded) and returns 1, or 0 with both handles left as they are when there is no icon.
    ''' A file holds one associated icon here, so index and count are not used.
    ''' </summary>
    Public Shared Function ExtractIconEx(ByVal file As String, ByVal index As Integer, ByRef large As IntPtr, ByRef small As IntPtr, ByVal count As Integer) As Integer
        Dim ico As Icon = GetIcon(file, False)
        If ico Is Nothing Then Return 0
        large = ico.Handle
        small = GetIcon(file, True).Handle
        Return 1
    End Function

    ''' <summary>
    ''' With SHGFI_ICON sets info.hIcon (16x16 with SHGFI_SMALLICON); returns a non-zero value on
    ''' success, IntPtr.Zero when the path has no icon.
    ''' </summary>
    Public Shared Function SHGetFileInfo(ByVal path As String, ByVal attributes As FileAttributes, ByRef info As Structs.SHFILEINFO, ByVal size As UInteger, ByVal flags As FileInformationFlags) As IntPtr
        If (flags And FileInformationFlags.SHGFI_ICON) = 0 Then Return New IntPtr(1)
        Dim ico As Icon = GetIcon(path, (flags And FileInformationFlags.SHGFI_SMALLICON) <> 0)
        If ico Is Nothing Then Return IntPtr.Zero
        info.hIcon = ico.Handle
        Return New IntPtr(1)
    End Function

    Private Shared Function GetIcon(ByVal path As String, ByVal small As Boolean) As Icon
        path = Environment.ExpandEnvironmentVariables(path)
        If Not IO.File.Exists(path) Then Return Nothing
        Dim ico As Icon = Icon.ExtractAssociatedIcon(path)
        If small Then ico = Icon.FromHandle(New Bitmap(ico.ToBitmap, 16, 16).GetHicon)
        SyncLock meIcons
            meIcons.Add(ico)
        End SyncLock
        Return ico
    End Function

End Class
End Namespace
