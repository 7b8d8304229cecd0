' Implements the SAX error handler with three empty callbacks, so recoverable errors, fatal errors
' and warnings reported by the parser are accepted here without being logged, counted or turned
' into exceptions.
Imports MSXML2

Public Class ErrorHandlerImpl
    Implements MSXML2.IVBSAXErrorHandler

    Public Sub [error]( _
        ByVal oLocator As MSXML2.IVBSAXLocator, _
        ByRef strErrorMessage As String, _
        ByVal nErrorCode As Integer _
        ) Implements MSXML2.IVBSAXErrorHandler.error
    End Sub

    Public Sub fatalError( _
        ByVal oLocator As MSXML2.IVBSAXLocator, _
        ByRef strErrorMessage As String, _
        ByVal nErrorCode As Integer _
        ) Implements MSXML2.IVBSAXErrorHandler.fatalError
    End Sub

    Public Sub ignorableWarning( _
        ByVal oLocator As MSXML2.IVBSAXLocator, _
        ByRef strErrorMessage As String, _
        ByVal nErrorCode As Integer _
        ) Implements MSXML2.IVBSAXErrorHandler.ignorableWarning
    End Sub
End Class
