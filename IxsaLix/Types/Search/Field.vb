Namespace Types.Search
''' <summary>
''' One criterion of a search: its condition XML and the operator joining it to the fields
''' before it, or a sub-search (isSubSearch, subSearchObj) in its place.
''' </summary>
Public Class Field

    Public pos As Long
    Public op As String = ""
    Public xmlCond As String = ""
    Public isSubSearch As Boolean
    Public subSearchObj As [Object]

End Class
End Namespace
