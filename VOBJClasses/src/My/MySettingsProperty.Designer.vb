Option Strict On
Option Explicit On


Namespace My
<Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
 Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
 Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
Friend Module MySettingsProperty

    <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
    Friend ReadOnly Property Settings() As Global.VOBJClasses.My.MySettings
        Get
            Return Global.VOBJClasses.My.MySettings.Default
        End Get
    End Property
End Module
End Namespace
