Namespace SipImageDownload.Types
''' <summary>
''' Which pages of a document a download is for: Abstract, the front page with the abstract figure.
''' </summary>
Public Enum DownloadType
    [Abstract] = 1
End Enum
End Namespace
