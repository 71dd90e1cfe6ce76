Option Strict On
Option Explicit On


Namespace My

    Partial Friend Class MyApplication
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.RALLEZO.My.MySettings
            Get
                Return Global.RALLEZO.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
