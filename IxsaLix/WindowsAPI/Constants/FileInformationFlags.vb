Namespace WindowsAPI.Constants
''' <summary>
''' What SHGetFileInfo fills in; flags combine with Or.
''' </summary>
<Flags()> Public Enum FileInformationFlags
    SHGFI_SMALLICON = &H1
    SHGFI_ICON = &H100
End Enum
End Namespace
