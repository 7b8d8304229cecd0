''' <summary>
''' Describes a form-like host: thread-marshalling members mirroring Control.InvokeRequired and
''' Invoke, visibility, Show and Hide, and adding, removing or clearing child controls.
''' </summary>
Public Interface IProgressForm
    ReadOnly Property InvokeRequired() As Boolean
    ReadOnly Property Visible() As Boolean

    Sub Invoke(ByVal inMethod As [Delegate])

    Sub Invoke(ByVal inMethod As [Delegate], ByVal par() As Object)

    Sub AddControl(ByVal inCtrl As System.Windows.Forms.Control)

    Sub RemoveControl(ByVal inCtrl As System.Windows.Forms.Control)

    Sub ClearControls()

    Sub Show()

    Sub Hide()


End Interface
