' Shows download progress in a dialog whose controls all live in an inner panel inset 4 pixels
' from the form edge. Callers go through IProgressForm: they add, remove or clear controls on that
' panel and marshal calls to the UI thread through it. Show opens the form modally with
' ShowDialog, so the caller's thread is blocked until the form is hidden or closed. Invoke calls
' are dropped without error until the panel's window handle exists.
Imports IxsaLix.Handlers
Imports System.ComponentModel

Partial Public Class FormDownloadProgress
    Implements IProgressForm

    Public IsNetLoad As Boolean = False
    Public IsUpdate As Boolean = False
    Public ForceDownload As Boolean = False
    Private contentPanel As New Panel
    ''' <summary>
    ''' Created once and shared by every instance, from the handle of the resource bitmap's icon.
    ''' </summary>
    Private Shared ReadOnly downloadIcon As System.Drawing.Icon = System.Drawing.Icon.FromHandle(My.Resources.download.GetHicon)
    Public Sub New()
        InitializeComponent()
        Icon = downloadIcon
        ' Opaque light gray; the panel takes the same color, so the 4-pixel margin around it does
        ' not show as a border.
        BackColor = Color.FromArgb(&HFFF0F0F0)
        contentPanel.BackColor = BackColor
        Controls.Add(contentPanel)
    End Sub

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If contentPanel IsNot Nothing Then
            contentPanel.Left = 4
            contentPanel.Top = 4
            ' Keeps a 4-pixel margin on every side; for example, a 300x200 client area gives a
            ' 292x192 panel at (4,4).
            contentPanel.Width = ClientRectangle.Width - 8
            contentPanel.Height = ClientRectangle.Height - 8
        End If
    End Sub

    Public Sub AddControl(ByVal inCtrl As System.Windows.Forms.Control) Implements IProgressForm.AddControl
        contentPanel.Controls.Add(inCtrl)
    End Sub

    Public Sub ClearControls() Implements IProgressForm.ClearControls
        contentPanel.Controls.Clear()
    End Sub

    Public Overloads Sub Hide() Implements IProgressForm.Hide
        MyBase.Hide()

    End Sub

    Public Sub RemoveControl(ByVal inCtrl As System.Windows.Forms.Control) Implements IProgressForm.RemoveControl
        contentPanel.Controls.Remove(inCtrl)
    End Sub

    Public Overloads Sub Show() Implements IProgressForm.Show
        ' Modal, so this call does not return until the dialog is hidden or closed.
        ShowDialog()

    End Sub

    Public Overloads Sub Invoke(ByVal inMethod As System.Delegate) Implements IProgressForm.Invoke
        ' If the panel has no handle yet, the delegate is not run at all and no exception is
        ' raised.
        If contentPanel.IsHandleCreated Then contentPanel.Invoke(inMethod)
    End Sub

    Public Overloads Sub Invoke(ByVal inMethod As System.Delegate, ByVal par() As Object) Implements IProgressForm.Invoke
        If contentPanel.IsHandleCreated Then contentPanel.Invoke(inMethod, par)
    End Sub

    Public ReadOnly Property InvokeRequired() As Boolean Implements IProgressForm.InvokeRequired
        Get
            Return contentPanel.InvokeRequired
        End Get
    End Property

    Public ReadOnly Property Visible() As Boolean Implements IProgressForm.Visible
        Get
            Return MyBase.Visible
        End Get
    End Property

End Class
