Namespace My

    'Settings of the control (My Project/Settings.settings); a host's config file may override the defaults.
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("14")> _
        Public ReadOnly Property Tage() As Integer
            Get
                Return CType(Me("Tage"), Integer)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("#006400")> _
        Public ReadOnly Property Foreground_gueltig() As String
            Get
                Return CType(Me("Foreground_gueltig"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("#000000")> _
        Public ReadOnly Property Foreground_vor_ablauf() As String
            Get
                Return CType(Me("Foreground_vor_ablauf"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("#FFD700")> _
        Public ReadOnly Property Background_vor_ablauf() As String
            Get
                Return CType(Me("Background_vor_ablauf"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("#FFFFFF")> _
        Public ReadOnly Property Foreground_abgelaufen() As String
            Get
                Return CType(Me("Foreground_abgelaufen"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("#B22222")> _
        Public ReadOnly Property Background_abgelaufen() As String
            Get
                Return CType(Me("Background_abgelaufen"), String)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global._MyBeziehungen.My.MySettings
            Get
                Return Global._MyBeziehungen.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
