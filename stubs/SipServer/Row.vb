' Stand-in for the patent server: one row of a request table or of a query, fields named without regard to case.

Public Class Row
    Inherits Dictionary(Of String, Object)

    Public Sub New()
        MyBase.New(StringComparer.OrdinalIgnoreCase)
    End Sub

    ''' <summary>
    ''' The field as text; "" when it is missing or NULL.
    ''' </summary>
    Public Function Str(name As String) As String
        Dim v As Object = Nothing
        If TryGetValue(name, v) AndAlso v IsNot Nothing Then Return Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
        Return ""
    End Function

    ''' <summary>
    ''' The field as a whole number; 0 when it is not one.
    ''' </summary>
    Public Function Num(name As String) As Long
        Return ToNum(Str(name))
    End Function

    ''' <summary>
    ''' "true" (any case) and "1" are true, as the client's XML manager reads them.
    ''' </summary>
    Public Function Bool(name As String) As Boolean
        Dim s As String = Str(name).ToLower()
        Return s = "true" OrElse s = "1"
    End Function

    Public Shared Function ToNum(s As String) As Long
        Dim n As Long = 0
        Long.TryParse(s, n)
        Return n
    End Function

End Class
