' Rich-text box that starts with highlighting off and turns it on only when MarkSearchWords is
' set; otherwise enabling is ignored, while disabling always applies.
Imports SIP.TextHighlighting
Public Class SubTextHLBox
  Inherits ShRtfBox
  Public Sub New()
    MyBase.HighlightingEnabled = False
  End Sub
  Public Overrides Property HighlightingEnabled() As Boolean
    Get
      Return MyBase.HighlightingEnabled
    End Get
    Set(ByVal value As Boolean)
      If value Then
        If MeGlob.Glob.Options.MarkSearchWords Then ' enable if option is set
          MyBase.HighlightingEnabled = value
        End If
      Else
        MyBase.HighlightingEnabled = value
      End If
    End Set
  End Property
End Class
