Namespace Controls
    ''' <summary>
    ''' SipSimpleButton for tool bars: while IsForToolStrip it is flat, showing its background and
    ''' border only under the mouse, when pressed or checked.
    ''' </summary>
    Public Class SipToolStripButtonControl
        Inherits SipSimpleButton

        Private meIsForToolStrip As Boolean = True

        Public Property IsForToolStrip() As Boolean
            Get
                Return meIsForToolStrip
            End Get
            Set(ByVal value As Boolean)
                meIsForToolStrip = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Function IsFlat() As Boolean
            Return meIsForToolStrip OrElse MyBase.IsFlat()
        End Function
    End Class
End Namespace
