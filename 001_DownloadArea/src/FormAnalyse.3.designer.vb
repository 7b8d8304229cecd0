Partial Class FormAnalyse
    Inherits System.Windows.Forms.Form

End Class
