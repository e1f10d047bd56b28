Namespace My

    'Strongly-typed settings of "My Project/Settings.settings", as the settings designer writes them.
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Right")> _
        Public Property Side() As String
            Get
                Return CType(Me("Side"), String)
            End Get
            Set(ByVal value As String)
                Me("Side") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property Path() As String
            Get
                Return CType(Me("Path"), String)
            End Get
            Set(ByVal value As String)
                Me("Path") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.Dock.My.MySettings
            Get
                Return Global.Dock.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
