Namespace My

    <Global.Microsoft.VisualBasic.HideModuleName(), _
     Global.System.Diagnostics.DebuggerNonUserCode()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeyword("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.AutoFTA.My.MySettings
            Get
                Return Global.AutoFTA.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
