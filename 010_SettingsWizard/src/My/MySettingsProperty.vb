' Exposes the shared default MySettings instance as My.Settings, and the module name stays hidden
' from callers.
Namespace My
    <Microsoft.VisualBasic.HideModuleName(), _
     System.Diagnostics.DebuggerNonUserCode()> _
    Friend Module MySettingsProperty

        <System.ComponentModel.Design.HelpKeyword("My.Settings")> _
        Friend ReadOnly Property Settings() As MySettings
            Get
                Return MySettings.Default
            End Get
        End Property
    End Module
End Namespace
