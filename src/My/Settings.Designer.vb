Namespace My
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "8.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://stgsecure.beltebex.com/ausapost.asmx")>  _
        Public ReadOnly Property PelveVel_BeltebexWebSvc_DRARIVANPost() As String
            Get
                Return CType(Me("PelveVel_BeltebexWebSvc_DRARIVANPost"),String)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://production.detroittradingexchange.com/DTExchangeAuto.asmx")>  _
        Public ReadOnly Property PelveVel_DTX_DTExchangeAuto() As String
            Get
                Return CType(Me("PelveVel_DTX_DTExchangeAuto"),String)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://staging.tlf.interx2.net/services/starProcessSalesLead.asmx")>  _
        Public ReadOnly Property PelveVel_selrozo_TLF_Intermark_x0020_STAR_x0020_Sales_x0020_Lead_x0020_Service() As String
            Get
                Return CType(Me("PelveVel_selrozo_TLF_Intermark_x0020_STAR_x0020_Sales_x0020_Lead_x0020_Service"),String)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://devservices.example/AutoLead/ADF.asmx")>  _
        Public ReadOnly Property PelveVel_AutoADF_AutoLead() As String
            Get
                Return CType(Me("PelveVel_AutoADF_AutoLead"),String)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://devservices.example/BelteBexADF/ADF.asmx")>  _
        Public ReadOnly Property PelveVel_Miveren_BeltebexADF_BelteBex_ADF() As String
            Get
                Return CType(Me("PelveVel_Miveren_BeltebexADF_BelteBex_ADF"),String)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://devservices.example/WebServices/LeadManager.asmx")>  _
        Public ReadOnly Property PelveVel_LeadManager_LeadManager() As String
            Get
                Return CType(Me("PelveVel_LeadManager_LeadManager"),String)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://sapp.hyundaidealer.com/thirdpartyleadservice.asmx")>  _
        Public ReadOnly Property PelveVel_HyundaiWebSvc_ThirdPartyLeadService() As String
            Get
                Return CType(Me("PelveVel_HyundaiWebSvc_ThirdPartyLeadService"),String)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://devservices.example/SelrozoTLF/tlf.asmx")>  _
        Public ReadOnly Property PelveVel_StarLead_SalesLead() As String
            Get
                Return CType(Me("PelveVel_StarLead_SalesLead"),String)
            End Get
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.PelveVel.My.MySettings
            Get
                Return Global.PelveVel.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
