''' <summary>
''' The options stored for the user. The last one made is reachable as UserOptions.
''' </summary>
Public Class ServerUserOptions
    Inherits ServerOptions

    Private Shared meUserOptions As ServerUserOptions

    Public Sub New(ByVal usrId As Long, ByVal simpleItf As SimpleInterface)
        MyBase.New(usrId, simpleItf)
        meUserOptions = Me
    End Sub

    Public Shared ReadOnly Property UserOptions() As ServerUserOptions
        Get
            Return meUserOptions
        End Get
    End Property

    ''' <summary>
    ''' "" for none, "2 host" for a user server, "3 file" for a local server file.
    ''' </summary>
    Public Overrides Property InternServerOption() As String
        Get
            Return ValStr("InternServerOption")
        End Get
        Set(ByVal value As String)
            ValStr("InternServerOption") = value
        End Set
    End Property

    ''' <summary>
    ''' The services the intern server offers, as a list of their numbers.
    ''' </summary>
    Public ReadOnly Property InternServerServices() As String
        Get
            Return ValStr("InternServerServices")
        End Get
    End Property

End Class
