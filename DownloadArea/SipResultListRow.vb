''' <summary>
''' Row of the result list. Its sub text shows the patent image as a thumbnail at the left of the
''' formatted title, clipping, abstract and comment; when a larger image is loaded, resting the
''' mouse on the thumbnail shows it in the list's image preview.
''' </summary>
Public Class SipResultListRow
    Inherits IxsaLix.Controls.SipViewRow

    Private WithEvents mePicture As New PictureBox With {.Dock = DockStyle.Left, .Width = 160, .SizeMode = PictureBoxSizeMode.Zoom, .Visible = False}
    Private meShowPreview As Boolean = False
    Private meSections() As SIP.TextFormatting.FormatSection = {}

    ''' <summary>
    ''' The thumbnail goes beside the text control, which fills the rest. Creating the text window
    ''' or a new font resets the format of the whole text, so the sections are formatted again
    ''' (after the creation has finished).
    ''' </summary>
    Protected Overrides Sub OnCreateSubTextControl()
        MyBase.OnCreateSubTextControl()
        meSubTextPanel.Controls.Add(mePicture)
        AddHandler meSubTextControl.HandleCreated, AddressOf SubText_HandleCreated
        AddHandler meSubTextControl.FontChanged, AddressOf SubText_FontChanged
        ' A new box starts off; it takes highlighting only while Mark search words is on.
        SetHighlightingEnabled(True)
        ApplyFormat()
    End Sub

    Private Sub SubText_HandleCreated(ByVal sender As Object, ByVal e As EventArgs)
        meSubTextControl.BeginInvoke(New MethodInvoker(AddressOf ApplyFormat))
    End Sub

    Private Sub SubText_FontChanged(ByVal sender As Object, ByVal e As EventArgs)
        ApplyFormat()
    End Sub

    Public Sub SetImage(ByVal img As System.Drawing.Image)
        mePicture.Image = img
    End Sub

    Public Sub SetShowImage(ByVal show As Boolean)
        mePicture.Visible = show
    End Sub

    ''' <summary>
    ''' Only while this is set does the thumbnail open the preview.
    ''' </summary>
    Public Sub SetShowImagePreview(ByVal show As Boolean)
        meShowPreview = show
    End Sub

    Public Sub SetHighlightingEnabled(ByVal enabled As Boolean)
        If TypeOf meSubTextControl Is SubTextHLBox Then CType(meSubTextControl, SubTextHLBox).HighlightingEnabled = enabled
    End Sub

    ''' <summary>
    ''' Sets the sub text and formats its sections: bold, and a font height of Style.Height pixels.
    ''' The line spacing of a section is not applied (RichTextBox has no managed setting for it).
    ''' </summary>
    Public Sub SetFormattedSubText(ByVal text As String, ByVal sections As SIP.TextFormatting.FormatSection())
        meSections = sections
        SubText = text
        ApplyFormat()
    End Sub

    Private Sub ApplyFormat()
        Dim box As RichTextBox = TryCast(meSubTextControl, RichTextBox)
        If box Is Nothing Then Exit Sub
        For Each f As SIP.TextFormatting.FormatSection In meSections
            If f.Visible AndAlso f.Start + f.Lenght <= box.TextLength Then
                box.Select(f.Start, f.Lenght)
                box.SelectionFont = New Font(box.Font.FontFamily, Math.Max(CSng(f.Style.Height), 1), If(f.Style.Bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Pixel)
            End If
            ' Collapsed after each section: on Mono a selection left over makes the next font on an empty line fail.
            box.Select(0, 0)
        Next
    End Sub

    Private Sub mePicture_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles mePicture.MouseEnter
        If meShowPreview AndAlso TypeOf DataGridView Is SipResultList Then CType(DataGridView, SipResultList).ShowImagePreview(Key)
    End Sub

    Private Sub mePicture_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles mePicture.MouseLeave
        If TypeOf DataGridView Is SipResultList Then CType(DataGridView, SipResultList).HideImagePreview()
    End Sub
End Class
