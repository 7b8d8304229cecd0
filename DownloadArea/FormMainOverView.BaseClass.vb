Imports LVB = Microsoft.VisualBasic
Imports SipLib
Imports IxsaLix
Imports LngSelect.LocalisedControls

Partial Public Class FormMainOverView
    Inherits IxsaLix.Forms.SipSimpleForm




End Class
