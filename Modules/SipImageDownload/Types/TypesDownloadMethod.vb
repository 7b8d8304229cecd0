Namespace SipImageDownload.Types
''' <summary>
''' What a download job fetches, combined with Or: the figure and/or the whole document as PDF.
''' </summary>
<Flags>
Public Enum TypesDownloadMethod
    DOCMETHOD_FIGURE = 1
    DOCMETHOD_PDF = 2
End Enum
End Namespace
