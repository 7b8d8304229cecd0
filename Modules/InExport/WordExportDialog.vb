Namespace InExport
''' <summary>
''' Asks which parts of the documents go into the Word file and where it goes, then writes and
''' opens it.
''' </summary>
Public Class WordExportDialog
    Inherits Form

    Private meDocIds As Integer()
    Private meUsrId As Long
    ''' <summary>
    ''' Bibliographic data and abstract start checked; claims and description start unchecked.
    ''' </summary>
    Private meBib As New CheckBox With {.Name = "chkBib", .Text = "Bibliographic data", .Checked = True, .AutoSize = True}
    Private meAbst As New CheckBox With {.Name = "chkAbstract", .Text = "Abstract", .Checked = True, .AutoSize = True}
    Private meClaims As New CheckBox With {.Name = "chkClaims", .Text = "Claims", .AutoSize = True}
    Private meDsc As New CheckBox With {.Name = "chkDescription", .Text = "Description", .AutoSize = True}
    Private meFile As New TextBox With {.Name = "txtFile", .Width = 330}
    Private WithEvents meBrowse As New Button With {.Name = "btnBrowse", .Text = "...", .Width = 30}
    Private WithEvents meExport As New Button With {.Name = "btnExport", .Text = "Export"}

    ''' <summary>
    ''' Builds the dialog without showing it; the caller decides how to display it.
    ''' </summary>
    Public Shared Function OpenDialog(ByVal docIds As Integer(), ByVal usrId As Long) As WordExportDialog
        Return New WordExportDialog(docIds, usrId)
    End Function

    Private Sub New(ByVal docIds As Integer(), ByVal usrId As Long)
        meDocIds = docIds
        meUsrId = usrId
        Text = "Word-Export (" & docIds.Length & ")"
        Size = New Size(420, 230)
        ' The default target is a timestamped Export_yyyyMMdd_HHmmss.docx in the program's temp
        ' folder, which may not exist yet.
        meFile.Text = IO.Path.Combine((New INavOptions.TempDirectory).Directory, "Export_" & Date.Now.ToString("yyyyMMdd_HHmmss") & ".docx")
        Dim p As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown}
        Dim fileRow As New FlowLayoutPanel With {.AutoSize = True}
        fileRow.Controls.AddRange({meFile, meBrowse})
        p.Controls.AddRange({meBib, meAbst, meClaims, meDsc, fileRow, meExport})
        Controls.Add(p)
    End Sub

    Private Sub meBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles meBrowse.Click
        Using d As New SaveFileDialog With {.Filter = "Word (*.docx)|*.docx", .FileName = meFile.Text}
            If d.ShowDialog(Me) = DialogResult.OK Then meFile.Text = d.FileName
        End Using
    End Sub

    Private Sub meExport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles meExport.Click
        ' The chosen folder is created first, because the Word file is written directly to this
        ' path.
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(meFile.Text))
        ' The check boxes map to bib, abst, claims and description, in that order.
        WordExport.Write(meFile.Text, meDocIds, meUsrId, meBib.Checked, meAbst.Checked, meClaims.Checked, meDsc.Checked)
        WordExport.OpenFile(meFile.Text)
        ' The dialog closes only after the file has been written and handed to its program.
        Close()
    End Sub

End Class
End Namespace
