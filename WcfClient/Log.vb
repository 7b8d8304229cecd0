''' <summary>
''' Log of the server communication, written to WcfClient.log in the config folder.
''' </summary>
Public Class Log

    Public Class SvrLog

        Private Shared meLogFile As String = ""
        Private Shared ReadOnly meLock As New Object

        Public Shared Sub Init()
            meLogFile = IO.Path.Combine(New Tools().GetConfigPath(), "WcfClient.log")
        End Sub

        ''' <summary>
        ''' Init runs on the first write if it has not been called yet. meLock serialises appends
        ''' from all threads, each line starts with a local timestamp, and a failed append is
        ''' swallowed so the caller carries on.
        ''' </summary>
        Public Shared Sub Wrte(msg As String, isError As Boolean)
            If meLogFile.Length = 0 Then Init()
            SyncLock meLock
                Try
                    IO.File.AppendAllText(meLogFile, Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & If(isError, " ERROR ", " ") & msg & Environment.NewLine)
                Catch ex As Exception
                End Try
            End SyncLock
        End Sub

    End Class

End Class
