Namespace WindowsAPI.Structs
''' <summary>
''' What SHGetFileInfo returns: the icon handle.
''' </summary>
Public Structure SHFILEINFO
    Public hIcon As IntPtr
End Structure
End Namespace
