Namespace My
    ' The user's settings, saved in the user's configuration file.
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Public Shared ReadOnly Property [Default] As MySettings = CType(Synchronized(New MySettings()), MySettings)

        ' The volume slider's level, from 0 to 1000.
        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("1000")>
        Public Property Volume() As Integer
            Get
                Return CType(Me("Volume"), Integer)
            End Get
            Set(value As Integer)
                Me("Volume") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.ObbeTia.My.MySettings
            Get
                Return Global.ObbeTia.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
