Namespace Types.Search
''' <summary>
''' Where a search belongs: run on the server, handed out (distributed), or stored with a public
''' segment.
''' </summary>
Public Enum Location
    server
    distrib
    Shared_PublicSegment
End Enum
End Namespace
