Namespace My
    ' The mail settings of the Settings tab, kept per user.
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared ReadOnly defaultInstance As MySettings = CType(Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property mailalert() As Integer
            Get
                Return CType(Me("mailalert"), Integer)
            End Get
            Set(value As Integer)
                Me("mailalert") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property servername() As String
            Get
                Return CType(Me("servername"), String)
            End Get
            Set(value As String)
                Me("servername") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("25")>
        Public Property serverport() As Integer
            Get
                Return CType(Me("serverport"), Integer)
            End Get
            Set(value As Integer)
                Me("serverport") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property recipents() As String
            Get
                Return CType(Me("recipents"), String)
            End Get
            Set(value As String)
                Me("recipents") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property from() As String
            Get
                Return CType(Me("from"), String)
            End Get
            Set(value As String)
                Me("from") = value
            End Set
        End Property
    End Class

    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As MySettings
            Get
                Return MySettings.Default
            End Get
        End Property
    End Module
End Namespace
