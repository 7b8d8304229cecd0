' Provides a UserControl base that lets whatever lies beneath show through. It sets the Opaque
' style so no background is painted, and adds the Win32 WS_EX_TRANSPARENT extended style to its
' window. BeginInit and EndInit are empty overridable hooks for subclasses.
Imports System.ComponentModel

Namespace Controls
    Public Class SipTransparentControl
        Inherits System.Windows.Forms.UserControl
        Implements ISupportInitialize

        Public Sub New()

            SetStyle(ControlStyles.Opaque, True)

            UpdateStyles()
            ' This call is required by the Windows Form Designer.
            InitializeComponent()

        End Sub


        Private Const WS_EX_TRANSPARENT As Short = &H20S
        Protected Overloads Overrides ReadOnly Property CreateParams() As CreateParams
            Get
                Dim cp As CreateParams = MyBase.CreateParams
                ' The Or keeps every extended style the base class already set.
                cp.ExStyle = cp.ExStyle Or WS_EX_TRANSPARENT
                Return cp
            End Get
        End Property

        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)

        End Sub

        Public Overridable Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit

        End Sub

        Public Overridable Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit

        End Sub
    End Class
End Namespace
