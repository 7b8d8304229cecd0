''' <summary>
''' Opens a help page in the system's browser. The address is the server option named by the key
''' plus the current language, as the other help links do (e.g. "G_Lnk_Help_GraphAnalyse_de").
''' </summary>
Public Class HelpLink
    ''' <summary>
    ''' key ends with "_", the language code is appended. Errors are left to the caller.
    ''' </summary>
    Public Shared Sub OpenHelp(ByVal key As String)
        Process.Start(Glob.Server.Options.ValStr(key & Glob.LanguageManager.InavLanguage))
    End Sub
End Class
