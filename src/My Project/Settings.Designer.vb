'------------------------------------------------------------------------------
' My.Settings: the application settings, in the form the settings designer generates.
'------------------------------------------------------------------------------
Option Strict On
Option Explicit On

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>
        ''' How long the user may be inactive before the automatic logout.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("00:15:00")> _
        Public ReadOnly Property AccessTimeout() As Global.System.TimeSpan
            Get
                Return CType(Me("AccessTimeout"), Global.System.TimeSpan)
            End Get
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.Norlezo.LorreTix.Client.GatewayApplication.My.MySettings
            Get
                Return Global.Norlezo.LorreTix.Client.GatewayApplication.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
