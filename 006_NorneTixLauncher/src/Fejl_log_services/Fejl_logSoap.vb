#Disable Warning BC42016 ' Konvertering fra 'Object' til 'System.Web.Services.Protocols.SoapHeader' er indsnævrende.
#Disable Warning BC42016 ' Konvertering fra 'Object' til 'System.Web.Services.Protocols.SoapHeader' er indsnævrende.
#Disable Warning BC42016 ' Konvertering fra 'Object' til 'System.Web.Services.Protocols.SoapHeader' er indsnævrende.
#Disable Warning BC42016 ' Konvertering fra 'Object' til 'System.Web.Services.Protocols.SoapHeader' er indsnævrende.
#Disable Warning BC42016 ' Konvertering fra 'Object' til 'System.Web.Services.Protocols.SoapHeader' er indsnævrende.
Option Strict On
Option Explicit On


Namespace Fejl_log_services
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     Global.System.ServiceModel.ServiceContractAttribute(ConfigurationName:="Fejl_log_services.Fejl_logSoap")>  _
    Public Interface Fejl_logSoap
        
        <Global.System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Fejl_log", ReplyAction:="*")>  _
        Function Fejl_log(ByVal request As Global.NorneTixLauncher.Fejl_log_services.Fejl_logRequest) As Global.NorneTixLauncher.Fejl_log_services.Fejl_logResponse
    End Interface
    
End Namespace
