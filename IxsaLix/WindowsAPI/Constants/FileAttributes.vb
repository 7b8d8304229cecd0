Namespace WindowsAPI.Constants
Public Enum FileAttributes
    ''' <summary>
    ''' Passed as the attributes argument of Shell32.SHGetFileInfo.
    ''' </summary>
    FILE_ATTRIBUTE_NORMAL = &H80
End Enum
End Namespace
