Namespace My

    ''' <summary>
    ''' Application settings of Core. The web service address is replaced by Usuario with
    ''' UrlBradabex once the session starts.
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
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost/rotinas/rotina707.asmx")>
        Public ReadOnly Property Bradabex_Servicos_GerenciadorIndustrial_Core_Bradabex_Rotinas_R707ws_Rotina707ws() As String
            Get
                Return CType(Me("Bradabex_Servicos_GerenciadorIndustrial_Core_Bradabex_Rotinas_R707ws_Rotina707ws"), String)
            End Get
        End Property

    End Class

End Namespace
