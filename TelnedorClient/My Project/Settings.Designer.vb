Namespace My

    ''' <summary>
    ''' The application's settings: the addresses of the upgrade service and of the currencies page.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:9101/SeltevanSoftware.asmx")> _
        Public ReadOnly Property TelnedorClient_seltevan_SeltevanSoftware() As String
            Get
                Return CType(Me("TelnedorClient_seltevan_SeltevanSoftware"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.fxboard.example/currencies/index.shtm")> _
        Public ReadOnly Property CurrenciesPage() As String
            Get
                Return CType(Me("CurrenciesPage"), String)
            End Get
        End Property

    End Class

End Namespace
