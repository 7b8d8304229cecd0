Namespace InExport
''' <summary>
''' Runs one Excel export at a time in the background: the workbook goes into the temp folder as
''' Export_yyyyMMdd_HHmmss.xlsx and is opened with its program.
''' </summary>
Public Class ExcelExportStarter

    Private Shared meRunning As Boolean

    Public Shared ReadOnly Property isRunning As Boolean
        Get
            Return meRunning
        End Get
    End Property

    Public Sub Export(ByVal docIds As Integer(), ByVal usrId As Long)
        meRunning = True
        Dim t As New Threading.Thread(
            Sub()
                Try
                    Dim dir As String = (New INavOptions.TempDirectory).Directory
                    IO.Directory.CreateDirectory(dir)
                    Dim f As String = IO.Path.Combine(dir, "Export_" & Date.Now.ToString("yyyyMMdd_HHmmss") & ".xlsx")
                    Call (New ExcelExport).Write(f, docIds, usrId)
                    WordExport.OpenFile(f)
                Finally
                    meRunning = False
                End Try
            End Sub)
        t.IsBackground = True
        t.Start()
    End Sub

End Class
End Namespace
