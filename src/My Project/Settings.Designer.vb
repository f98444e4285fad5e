Namespace My

    'The user settings of Settings.settings; MyApplication saves them on exit.
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Private Shared addedHandler As Boolean

        Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                If Not addedHandler Then
                    addedHandler = True
                    AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                End If
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property KBPSLimitEnabled() As Boolean
            Get
                Return CType(Me("KBPSLimitEnabled"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("KBPSLimitEnabled") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property KBPSLimit() As Integer
            Get
                Return CType(Me("KBPSLimit"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("KBPSLimit") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Player")> _
        Public Property DefaultUsername() As String
            Get
                Return CType(Me("DefaultUsername"), String)
            End Get
            Set(ByVal value As String)
                Me("DefaultUsername") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property DefaultUserId() As String
            Get
                Return CType(Me("DefaultUserId"), String)
            End Get
            Set(ByVal value As String)
                Me("DefaultUserId") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.RBXPrivateLauncher.My.MySettings
            Get
                Return Global.RBXPrivateLauncher.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
