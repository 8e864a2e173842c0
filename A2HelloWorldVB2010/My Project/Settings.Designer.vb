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
        Public Property COMPort() As String
            Get
                Return CType(Me("COMPort"), String)
            End Get
            Set(ByVal value As String)
                Me("COMPort") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("15")> _
        Public Property Address() As Integer
            Get
                Return CType(Me("Address"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("Address") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.A2HelloWorldVB2010.My.MySettings
            Get
                Return Global.A2HelloWorldVB2010.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
