Namespace My

    ''' <summary>
    ''' Settings of this project. The web service address can be replaced in the program's configuration file
    ''' (applicationSettings, My.MySettings); by default it points at this machine.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("https://127.0.0.1:8443/wsremcarne/RemCarneService")>
        Public ReadOnly Property BaseForms_WSREMCARNE_RemCarneService() As String
            Get
                Return CType(Me("BaseForms_WSREMCARNE_RemCarneService"), String)
            End Get
        End Property
    End Class
End Namespace
