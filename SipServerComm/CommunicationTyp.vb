''' <summary>
''' Makes the comm object that SimpleInterface sends every request through. The only transport
''' there is, is the WCF client.
''' </summary>
Public Class CommunicationTyp

    ''' <summary>
    ''' The only caller passes False for both options; the WCF client needs neither.
    ''' </summary>
    Public Shared Function GetCommObj(ByVal opt1 As Boolean, ByVal opt2 As Boolean) As Object
        Return New WcfClient.SimpleInterface()
    End Function

    ''' <summary>
    ''' Used when the server answers "change": a fresh WCF client replaces the current one.
    ''' </summary>
    Public Shared Function GetOtherCommObj() As Object
        Return New WcfClient.SimpleInterface()
    End Function

End Class
