Namespace [Shared]

    <HideModuleName(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Module SettingsAccess

        ''' <summary>Returns the strongly typed Settings object that accessed the "Applicaiton Settings"</summary>
        <Global.System.ComponentModel.Design.HelpKeyword("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.RemarkFTPUtility13.My.MySettings
            Get
                ' Always the shared Default instance, so every caller sees the same in-memory
                ' values.
                Return Global.RemarkFTPUtility13.My.MySettings.Default
            End Get
        End Property

    End Module

End Namespace
