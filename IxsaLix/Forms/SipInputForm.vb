Namespace Forms
  ''' <summary>
  ''' Asks for a text, starting with the one given; OK (or Enter) accepts it.
  ''' </summary>
  Public Class SipInputForm
    Inherits Form

    ''' <summary>
    ''' AcceptsReturn stays False, so Enter in this multiline box presses the form's AcceptButton.
    ''' </summary>
    Private txtInput As New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Fill}

    Sub New(ByVal text As String)
      Dim btnOk As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
      Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
      Dim pnl As New FlowLayoutPanel With {.FlowDirection = FlowDirection.RightToLeft, .Dock = DockStyle.Bottom, .AutoSize = True}
      ' Right-to-left flow puts Cancel, added first, at the right edge, with OK to its left.
      pnl.Controls.AddRange(New Control() {btnCancel, btnOk})
      txtInput.Text = text
      ' The text box is added before the panel, so the bottom panel is docked first and the text
      ' box fills what remains.
      Controls.Add(txtInput)
      Controls.Add(pnl)
      AcceptButton = btnOk
      CancelButton = btnCancel
      ClientSize = New Size(360, 140)
      FormBorderStyle = FormBorderStyle.SizableToolWindow
      StartPosition = FormStartPosition.CenterParent
    End Sub

    Public ReadOnly Property InputText As String
      Get
        ' Read after ShowDialog returns OK.
        Return txtInput.Text
      End Get
    End Property
  End Class
End Namespace
