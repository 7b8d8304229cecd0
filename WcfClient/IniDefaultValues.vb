''' <summary>
''' Values used when config.ini names no server. There is no default server: config.ini must name it.
''' </summary>
Public Class IniDefaultValues

    Public Function GetWCFSvrAdr() As String
        Return ""
    End Function

    Public Function GetWCFPortNmbr() As String
        Return "0"
    End Function

End Class
