' Holds a row's selection flag and height: unselected and 70 by default.
Namespace Controls
Public Class SipRowInfo

    Public Selected As Boolean = False
    Public Height As Integer = 70


End Class
End Namespace
