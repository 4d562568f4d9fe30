Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property MustUpgrade() As Boolean
            Get
                Return CType(Me("MustUpgrade"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("MustUpgrade") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property Presentation() As String
            Get
                Return CType(Me("Presentation"), String)
            End Get
            Set(ByVal value As String)
                Me("Presentation") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property EndOnKeyboard() As Boolean
            Get
                Return CType(Me("EndOnKeyboard"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("EndOnKeyboard") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property EndOnMouse() As Boolean
            Get
                Return CType(Me("EndOnMouse"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("EndOnMouse") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("AsFullPowerPoint")> _
        Public Property StartMode() As Global.ValneRio.MessagePoint.MP20STD.MessagePoint.enumStartMode
            Get
                Return CType(Me("StartMode"), Global.ValneRio.MessagePoint.MP20STD.MessagePoint.enumStartMode)
            End Get
            Set(ByVal value As Global.ValneRio.MessagePoint.MP20STD.MessagePoint.enumStartMode)
                Me("StartMode") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property CachedRemoteFilename() As String
            Get
                Return CType(Me("CachedRemoteFilename"), String)
            End Get
            Set(ByVal value As String)
                Me("CachedRemoteFilename") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property CachedLocalFilename() As String
            Get
                Return CType(Me("CachedLocalFilename"), String)
            End Get
            Set(ByVal value As String)
                Me("CachedLocalFilename") = value
            End Set
        End Property

    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.ValneRio.MessagePoint.MP20STD.My.MySettings
            Get
                Return Global.ValneRio.MessagePoint.MP20STD.My.MySettings.Default
            End Get
        End Property

    End Module

End Namespace
