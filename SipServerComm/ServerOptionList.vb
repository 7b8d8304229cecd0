''' <summary>
''' A list of number pairs kept in one string option of the server options, written as
''' "val1:val2;val1:val2". Adding a pair for a val1 that is there replaces it.
''' </summary>
Public Class ServerOptionList

    Private meOptions As ServerOptions
    Private meName As String

    Public Class SvrOpt
        Public Val1 As Long
        Public Val2 As Long
    End Class

    Public Sub New(ByVal options As ServerOptions, ByVal listName As String)
        meOptions = options
        meName = listName
    End Sub

    ''' <summary>
    ''' Parts that are not two numbers are skipped.
    ''' </summary>
    Public Function GetOptionList() As SvrOpt()
        Dim lst As New List(Of SvrOpt)
        For Each part As String In ("" & meOptions.ValStr(meName)).Split(";"c)
            Dim v() As String = part.Split(":"c)
            Dim o As New SvrOpt
            If v.Length = 2 AndAlso Long.TryParse(v(0), o.Val1) AndAlso Long.TryParse(v(1), o.Val2) Then lst.Add(o)
        Next
        Return lst.ToArray()
    End Function

    Public Sub AddOption(ByVal val1 As Integer, ByVal val2 As Integer)
        Dim parts As New List(Of String)
        For Each o As SvrOpt In GetOptionList()
            If o.Val1 <> val1 Then parts.Add(o.Val1 & ":" & o.Val2)
        Next
        parts.Add(val1 & ":" & val2)
        meOptions.ValStr(meName) = String.Join(";", parts)
    End Sub

End Class
