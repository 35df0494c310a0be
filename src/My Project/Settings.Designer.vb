Namespace My
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property MustUpgrade() As Boolean
            Get
                Return CType(Me("MustUpgrade"), Boolean)
            End Get
            Set
                Me("MustUpgrade") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Presentation() As String
            Get
                Return CType(Me("Presentation"), String)
            End Get
            Set
                Me("Presentation") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property EndOnKeyboard() As Boolean
            Get
                Return CType(Me("EndOnKeyboard"), Boolean)
            End Get
            Set
                Me("EndOnKeyboard") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property EndOnMouse() As Boolean
            Get
                Return CType(Me("EndOnMouse"), Boolean)
            End Get
            Set
                Me("EndOnMouse") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property StartMode() As Integer
            Get
                Return CType(Me("StartMode"), Integer)
            End Get
            Set
                Me("StartMode") = Value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.ValneRio.MessagePoint.MP30.My.MySettings
            Get
                Return Global.ValneRio.MessagePoint.MP30.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
