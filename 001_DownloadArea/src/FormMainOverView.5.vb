Imports SipServerTree

Partial Public Class FormMainOverView
    Inherits IxsaLix.Forms.SipSimpleForm

End Class
