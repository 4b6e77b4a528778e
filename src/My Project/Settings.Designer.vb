' The add-in's user settings, saved per user.
Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>The broadcast channel, 1 to 8.</summary>
        <System.Configuration.UserScopedSettingAttribute(), System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property channel() As Integer
            Get
                Return CType(Me("channel"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("channel") = value
            End Set
        End Property

        <System.Configuration.UserScopedSettingAttribute(), System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property runonce() As Boolean
            Get
                Return CType(Me("runonce"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("runonce") = value
            End Set
        End Property

        <System.Configuration.UserScopedSettingAttribute(), System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property autoactivate() As Boolean
            Get
                Return CType(Me("autoactivate"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("autoactivate") = value
            End Set
        End Property
    End Class

    <Microsoft.VisualBasic.HideModuleName()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.jalveVo.My.MySettings
            Get
                Return Global.jalveVo.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
