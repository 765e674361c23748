Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Public Shared ReadOnly Property [Default] As MySettings = CType(Synchronized(New MySettings()), MySettings)

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("8181")>
        Public ReadOnly Property websocketport() As Integer
            Get
                Return CType(Me("websocketport"), Integer)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("1234")>
        Public ReadOnly Property ecrpassword() As String
            Get
                Return CType(Me("ecrpassword"), String)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.iccontrol.My.MySettings
            Get
                Return Global.iccontrol.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
