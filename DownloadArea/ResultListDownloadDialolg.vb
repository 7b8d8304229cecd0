' A panel overlay that implements IProgressForm and centers a fixed 400x275 black-bordered box on
' itself; the progress controls go into a panel inset 4 pixels inside that box. Show marshals to
' the UI thread through the inner panel, makes the overlay visible, brings it to the front and
' starts a 20-second timer. When the timer elapses, Show is called once more and the timer is
' stopped, so the overlay is brought to the front again; Hide stops the timer early.
Imports System.Data.OleDb
Imports System.Threading.Thread
Imports System.ComponentModel
Imports IxsaLix.Handlers
Imports System.io
Imports IxsaLix.Types.Document.Patent
Imports System.Timers
Public Class ResultListDownloadDialolg
    Inherits Panel
    Implements IProgressForm
    Private WithEvents meContentPanel As Panel = Nothing
    Private WithEvents meContentPanelBorder As Panel = Nothing
    ''' <summary>
    ''' System.Timers.Timer raises Elapsed on a thread-pool thread, which is why Show marshals
    ''' through Invoke.
    ''' </summary>
    Private WithEvents tmrBringToFront As New System.Timers.Timer(20000)
    Public Sub New()
        InitContentPanel()

    End Sub
    Private Sub tmrBringToFront_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmrBringToFront.Elapsed
        Try
            ' Show re-enables the timer synchronously, so it must be disabled afterwards. If Show
            ' throws, the timer stays enabled and tries again every 20 seconds.
            Show()
            tmrBringToFront.Enabled = False

        Catch ex As Exception

        End Try

    End Sub
    Private Sub InitContentPanel()
        meContentPanel = New Panel
        meContentPanel.BackColor = Color.FromArgb(&HFFF0F0F0)
        meContentPanelBorder = New Panel
        meContentPanelBorder.Width = 400
        meContentPanelBorder.Height = 275
        Controls.Add(meContentPanelBorder)
        meContentPanelBorder.Controls.Add(meContentPanel)
    End Sub
    Public Sub AddControl(ByVal inCtrl As Control) Implements IProgressForm.AddControl
        meContentPanel.Controls.Add(inCtrl)
    End Sub

    Public Sub ClearControls() Implements IProgressForm.ClearControls
        meContentPanel.Controls.Clear()
    End Sub

    Public Sub RemoveControl(ByVal inCtrl As Control) Implements IProgressForm.RemoveControl
        meContentPanel.Controls.Remove(inCtrl)
    End Sub

    Public Overloads Sub Show() Implements IProgressForm.Show
        ' Control.Invoke throws if the inner panel has no handle yet.
        Invoke(New NoParameterHandler(AddressOf INVOKE_Show))
    End Sub
    Public Sub INVOKE_Show()
        MyBase.Visible = True
        BringToFront()
        tmrBringToFront.Enabled = True
    End Sub
    Public Overloads Sub Hide() Implements IProgressForm.Hide
        MyBase.Visible = False
        tmrBringToFront.Enabled = False
    End Sub
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        ' Centers the box using late-bound sender sizes; an 800x600 panel gives Left 200 and Top
        ' 162.5, rounded to 162 on assignment.
        meContentPanelBorder.Left = sender.width / 2 - meContentPanelBorder.Width / 2
        meContentPanelBorder.Top = sender.height / 2 - meContentPanelBorder.Height / 2
        meContentPanel.Left = 4
        meContentPanel.Top = 4
        meContentPanel.Width = meContentPanelBorder.Width - 8
        meContentPanel.Height = meContentPanelBorder.Height - 8
    End Sub

    Private Sub meContentPanelBorder_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles meContentPanelBorder.Paint
        ' The size is reduced by 1 because DrawRectangle draws the right and bottom edges at
        ' x+width and y+height, which would fall outside the control.
        e.Graphics.DrawRectangle(Pens.Black, 0, 0, meContentPanelBorder.Width - 1, meContentPanelBorder.Height - 1)
    End Sub
    Public Overloads Sub Invoke(ByVal inMethod As System.Delegate) Implements IProgressForm.Invoke
        meContentPanel.Invoke(inMethod)
    End Sub

    Public Overloads Sub Invoke(ByVal inMethod As System.Delegate, ByVal par() As Object) Implements IProgressForm.Invoke
        meContentPanel.Invoke(inMethod, par)
    End Sub

    Public ReadOnly Property InvokeRequired() As Boolean Implements IProgressForm.InvokeRequired
        Get
            Return meContentPanel.InvokeRequired
        End Get
    End Property

    Public ReadOnly Property Visible() As Boolean Implements IProgressForm.Visible
        Get
            Return MyBase.Visible
        End Get
    End Property

End Class
