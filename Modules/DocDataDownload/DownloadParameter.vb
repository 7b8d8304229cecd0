Namespace DocDataDownload
''' <summary>
''' The parts of a document to download, combined with Or. The ...Only names are the single parts
''' the result list asks for.
''' </summary>
<Flags>
Public Enum DownloadParameter
    Title = 1
    [Abstract] = 2
    Claims = 4
    Description = 8
    Image = 16
    FamilyCmt = 32
    SegmentValues = 64
    TitleOnly = Title
    AbstractOnly = [Abstract]
    ImageOnly = Image
    FamilyComment = FamilyCmt
End Enum
End Namespace
