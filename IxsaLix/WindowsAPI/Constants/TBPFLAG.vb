Namespace WindowsAPI.Constants
''' <summary>
''' The state a taskbar progress shows.
''' </summary>
Public Enum TBPFLAG
    TBPF_NORMAL = &H2
    TBPF_ERROR = &H4
End Enum
End Namespace
