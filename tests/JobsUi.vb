Imports System.Reflection

''' <summary>
''' What the job tests do in the download area's windows as a user or the host would.
''' </summary>
Friend Module JobsUi

    ''' <summary>
    ''' The download area's GlobalDeclarations (module MeGlob is Friend).
    ''' </summary>
    ReadOnly Property Glob As Object
        Get
            Return GetType(DownloadArea.Itf).Assembly.GetType("DownloadArea.MeGlob").GetField("Glob").GetValue(Nothing)
        End Get
    End Property

    ''' <summary>
    ''' Pumps messages until cond holds or secs have passed; returns cond.
    ''' </summary>
    Function WaitFor(ByVal cond As Func(Of Boolean), Optional ByVal secs As Integer = 30) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew
        While Not cond() AndAlso sw.Elapsed.TotalSeconds < secs
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return cond()
    End Function

    ''' <summary>
    ''' A user's click on a control (buttons and pictures that have no PerformClick).
    ''' </summary>
    Sub Click(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Runs act on the next shown form of type T (a modal dialog the job opens), at most 30 s later;
    ''' a failing act closes the dialog.
    ''' </summary>
    Sub OnDialog(Of T As Form)(ByVal act As Action(Of T))
        Dim sw As Stopwatch = Stopwatch.StartNew
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                Dim d = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible)
                                If d Is Nothing AndAlso sw.Elapsed.TotalSeconds < 30 Then Return
                                tm.Dispose()
                                If d Is Nothing Then Return
                                Try
                                    act(d)
                                Catch ex As Exception
                                    d.Close()
                                End Try
                            End Sub
        tm.Start()
    End Sub

End Module
