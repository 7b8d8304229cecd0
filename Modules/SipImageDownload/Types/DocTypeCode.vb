Namespace SipImageDownload.Types
''' <summary>
''' The form a downloaded original document is wanted in.
''' </summary>
Public Enum DocTypeCode
    DOCTYPE_ALIAS_PDF = 1
End Enum
End Namespace
