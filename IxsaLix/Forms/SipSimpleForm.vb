Imports IxsaLix.WindowsAPI.Constants

Namespace Forms
  ''' <summary>
  ''' Base of the program's forms: registered key combinations, hiding instead of closing, a
  ''' position remembered per form type while the program runs, and task progress values.
  ''' </summary>
  Public Class SipSimpleForm
    Inherits Form

    Public Event KeyCombinataionPressed(ByVal k As SipFormKeyInput.KeyCombination)

    Private WithEvents meKeyInput As New SipFormKeyInput
    Private meFormInitDone As Boolean
    Private Shared mePositions As New Dictionary(Of String, Point)

    ''' <summary>
    ''' When set, closing by the user only hides the form.
    ''' </summary>
    Public Property DoNotUnloadOnClose As Boolean
    ''' <summary>
    ''' When set, a new form of the same type opens where the last one was.
    ''' </summary>
    Public Property RememberPosition As Boolean
    ''' <summary>
    ''' Progress of the form's task. Kept only: showing it on the taskbar needs the shell's COM
    ''' interface.
    ''' </summary>
    Public Property TaskProgressVal As Integer
    Public Property TaskProgressMax As Integer = 100
    Public Property TaskProgressState As TBPFLAG

    ''' <summary>
    ''' Set once Load has run.
    ''' </summary>
    Public ReadOnly Property FormInitDone As Boolean
      Get
        Return meFormInitDone
      End Get
    End Property

    ''' <summary>
    ''' Forms given the same instance share their key combinations.
    ''' </summary>
    Public Property KeyInput As SipFormKeyInput
      Get
        Return meKeyInput
      End Get
      Set(ByVal value As SipFormKeyInput)
        meKeyInput = value
      End Set
    End Property

    Public Sub AddKeyCombination(ByVal k As SipFormKeyInput.KeyCombination)
      meKeyInput.Add(k)
    End Sub

    ''' <summary>
    ''' Handles a combination pressed elsewhere as if pressed on this form.
    ''' </summary>
    Public Sub InputKeycombination(ByVal k As SipFormKeyInput.KeyCombination)
      RaiseEvent KeyCombinataionPressed(k)
    End Sub

    Private Sub meKeyInput_KeyCombinationPressed(ByVal k As SipFormKeyInput.KeyCombination) Handles meKeyInput.KeyCombinationPressed
      RaiseEvent KeyCombinataionPressed(k)
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
      If meKeyInput IsNot Nothing AndAlso meKeyInput.Input(keyData) Then Return True
      Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' Shows the form, restored if minimised, owned by owner when one is given; activate brings
    ''' it to the front.
    ''' </summary>
    Public Sub ShowForm(ByVal owner As Form, ByVal activate As Boolean)
      If owner IsNot Nothing AndAlso owner IsNot Me.Owner Then Me.Owner = owner
      ' Mono disables every other form, hidden ones too, while a modal window runs; one shown for it takes input.
      If owner IsNot Nothing AndAlso owner.Modal Then Enabled = True
      If WindowState = FormWindowState.Minimized Then WindowState = FormWindowState.Normal
      Show()
      If activate Then Me.Activate()
    End Sub

    Public Sub SetEnabled(ByVal isEnabled As Boolean)
      Enabled = isEnabled
    End Sub

    ''' <summary>
    ''' Hides the form; activateOwner then gives the focus back to its owner.
    ''' </summary>
    Public Overloads Sub Hide(ByVal activateOwner As Boolean)
      Hide()
      If activateOwner AndAlso Owner IsNot Nothing Then Owner.Activate()
    End Sub

    ''' <summary>
    ''' Creates the window handle if there is none yet, so Invoke works before the form is shown.
    ''' </summary>
    Public Shadows Sub CreateHandle()
      If Not IsHandleCreated Then MyBase.CreateHandle()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
      If RememberPosition AndAlso mePositions.ContainsKey(Me.GetType.FullName) Then
        StartPosition = FormStartPosition.Manual
        Location = mePositions(Me.GetType.FullName)
      End If
      MyBase.OnLoad(e)
      meFormInitDone = True
    End Sub

    Protected Overrides Sub OnLocationChanged(ByVal e As EventArgs)
      If RememberPosition AndAlso Visible Then mePositions(Me.GetType.FullName) = Location
      MyBase.OnLocationChanged(e)
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
      MyBase.OnFormClosing(e)
      If DoNotUnloadOnClose AndAlso e.CloseReason = CloseReason.UserClosing AndAlso Not e.Cancel Then
        e.Cancel = True
        Hide()
      End If
    End Sub
  End Class
End Namespace
