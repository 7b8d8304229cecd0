Namespace My

    ''' <summary>
    ''' My.Settings, the module part that the settings designer writes next to MySettings.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.ServerRequestManager.My.MySettings
            Get
                Return Global.ServerRequestManager.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
