Namespace Types.Search
''' <summary>
''' The format version of a stored search.
''' </summary>
Public Enum Format
    XML3 = 3
End Enum
End Namespace
