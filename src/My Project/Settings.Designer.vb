Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property SQLFile() As String
            Get
                Return CType(Me("SQLFile"), String)
            End Get
            Set(ByVal value As String)
                Me("SQLFile") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property OutputFile() As String
            Get
                Return CType(Me("OutputFile"), String)
            End Get
            Set(ByVal value As String)
                Me("OutputFile") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property SelectedConnection() As String
            Get
                Return CType(Me("SelectedConnection"), String)
            End Get
            Set(ByVal value As String)
                Me("SelectedConnection") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property SelectedTemplate() As String
            Get
                Return CType(Me("SelectedTemplate"), String)
            End Get
            Set(ByVal value As String)
                Me("SelectedTemplate") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.Frog.My.MySettings
            Get
                Return Global.Frog.My.MySettings.Default
            End Get
        End Property
    End Module

End Namespace
