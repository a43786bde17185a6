Namespace My

    ''' <summary>
    ''' The program's own settings: MyAccuracy is the accuracy level last chosen on the slider, 7
    ''' until one is chosen.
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
         Global.System.Configuration.DefaultSettingValueAttribute("7")>
        Public Property MyAccuracy() As Integer
            Get
                Return CType(Me("MyAccuracy"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("MyAccuracy") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.PersonalSignatureRecognition.My.MySettings
            Get
                Return Global.PersonalSignatureRecognition.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
