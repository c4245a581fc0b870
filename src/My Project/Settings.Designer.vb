Namespace My

    ' The project's settings: the window's place, saved when the program exits.
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Shared Sub New()
            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
        End Sub

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        Private Shared Sub AutoSaveSettings(sender As Global.System.Object, e As Global.System.EventArgs)
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")> _
        Public Property MainFormLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("MainFormLocation"), Global.System.Drawing.Point)
            End Get
            Set(value As Global.System.Drawing.Point)
                Me("MainFormLocation") = value
            End Set
        End Property

    End Class

    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.JMobile_Launcher.My.MySettings
            Get
                Return Global.JMobile_Launcher.My.MySettings.Default
            End Get
        End Property

    End Module

End Namespace
