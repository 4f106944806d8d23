Option Strict On
Option Explicit On

Namespace My
    ' The part's settings: log_folder is where each run's log (one file per user and host) is written.
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute(".\")>
        Public Property log_folder() As String
            Get
                Return CType(Me("log_folder"), String)
            End Get
            Set(ByVal value As String)
                Me("log_folder") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As MySettings
            Get
                Return MySettings.Default
            End Get
        End Property
    End Module
End Namespace
