Namespace My

    ''' <summary>
    ''' The library's own settings: MyLicense holds the saved licence key, empty until a valid key
    ''' is entered.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property MyLicense() As String
            Get
                Return CType(Me("MyLicense"), String)
            End Get
            Set(ByVal value As String)
                Me("MyLicense") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.IxsaTix.My.MySettings
            Get
                Return Global.IxsaTix.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
