' Stand-in for the applicant classification component of the larger program, which the download area
' reaches through CreateObject("SrchAppCls.Interface") and which can't be had here: its overview is a
' plain list of the applicants in the local patent database with their number of families.
Imports Mono.Data.Sqlite

''' <summary>
''' The component's entry point.
''' </summary>
Public Class [Interface]

    ''' <summary>
    ''' Opens the overview of the database file dbPath, as a dialog when modal.
    ''' </summary>
    Public Sub OpenOverView(ByVal modal As Boolean, ByVal dbPath As String)
        Dim f As New Form With {.Text = "Applicant classification", .Size = New Size(460, 480)}
        Dim lst As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True}
        lst.Columns.Add("Applicant", 320)
        lst.Columns.Add("Families", 80, HorizontalAlignment.Right)
        Using cn As New SqliteConnection("Data Source=" & dbPath & ";FailIfMissing=True"), cmd As SqliteCommand = cn.CreateCommand()
            cn.Open()
            cmd.CommandText = "SELECT u.Name, count(DISTINCT f.FamId) FROM AssUni u JOIN Ass a ON a.AuId = u.AuId JOIN Fam f ON f.DocId = a.DocId GROUP BY u.AuId, u.Name ORDER BY 2 DESC, 1"
            Using r As SqliteDataReader = cmd.ExecuteReader()
                While r.Read()
                    lst.Items.Add(New ListViewItem({r.GetString(0), r.GetInt64(1).ToString}))
                End While
            End Using
        End Using
        f.Controls.Add(lst)
        If modal Then f.ShowDialog() Else f.Show()
    End Sub

End Class
