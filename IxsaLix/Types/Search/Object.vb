Namespace Types.Search
''' <summary>
''' A search: its fields keyed by position, nested searches reached through sub-search fields
''' (ParentSearch leads back up), and what to do with the result.
''' </summary>
Public Class [Object]

    Public id As Integer
    Public name As String = ""
    Public fields As New FieldList
    Public ParentSearch As [Object]
    Public Pms As Integer
    Public type As Location
    Public version As Format
    ''' <summary>
    ''' A result set id above 0 gets the results appended.
    ''' </summary>
    Public appendResultId As Integer
    ''' <summary>
    ''' Above 0 the results are saved into that result set as saveResultName; -99 saves them as a
    ''' new result set of that name.
    ''' </summary>
    Public saveResultId As Integer
    Public saveResultName As String = ""
    Public citOptions As String = ""
    Public includeWholeFam As Boolean

End Class
End Namespace
