Namespace My

    ' The manager's own setting beside the MySettings class that it shares with cpprint.
    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' User-scoped, so each Windows user keeps a language of their own, "en" until one is
        ''' saved.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("en")> _
        Public Property Language() As String
            Get
                ' Before anything is saved, the indexer gives the default "en".
                Return CType(Me("Language"), String)
            End Get
            Set(value As String)
                Me("Language") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' HideModuleName lets code write My.Settings without the module's name.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.My.MySettings
            Get
                Return Global.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
