' Exposes the project's settings object as My.Settings, and HideModuleName lets callers omit the
' module name.
Namespace My

    '''<summary>
    '''Provides programmatic access to the application's settings.
    '''</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.ModGartevia.Gartevia.My.MySettings
            Get
                ' Hands back MySettings.Default on every call rather than creating a new settings
                ' object.
                Return Global.ModGartevia.Gartevia.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
