' Declares three exception types: an initialization step not yet run, a missing object, and
' invalid or missing data. Each has a default upper-case message and a constructor that takes a
' custom one, and none adds state.
Imports System

Namespace Exceptions
Public Class SipNotInitializedException
    Inherits Exception

    Public Sub New()
        MyBase.New("SUB INIT WAS NOT CALLED | YOU MUST CALL SUB INIT FIRST")
    End Sub

    Public Sub New(ByVal msg As String)
        MyBase.New(msg)
    End Sub
End Class

Public Class SipNullReferenceException
    Inherits Exception

    Public Sub New()
        MyBase.New("OBJECT NOT SET (NULL)")
    End Sub

    Public Sub New(ByVal msg As String)
        MyBase.New(msg)
    End Sub
End Class

Public Class SipInvalidDataException
    Inherits Exception

    Public Sub New()
        MyBase.New("INVALID DATA SET OR DATA NOT SET")
    End Sub

    Public Sub New(ByVal msg As String)
        MyBase.New(msg)
    End Sub

End Class
End Namespace
