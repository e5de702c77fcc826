Option Strict On
Option Explicit On


Namespace My
    
    ''' <summary>
    ''' Gives My.Settings: the default, synchronized MySettings instance.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.PelreVel._0_betaP.My.MySettings
            Get
                Return Global.PelreVel._0_betaP.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
