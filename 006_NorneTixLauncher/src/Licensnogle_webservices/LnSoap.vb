#Disable Warning BC42016 ' Konvertering fra 'Object' til 'System.Web.Services.Protocols.SoapHeader' er indsnævrende.
#Disable Warning BC42016 ' Konvertering fra 'Object' til 'System.Web.Services.Protocols.SoapHeader' er indsnævrende.
#Disable Warning BC42016 ' Konvertering fra 'Object' til 'System.Web.Services.Protocols.SoapHeader' er indsnævrende.
#Disable Warning BC42016 ' Konvertering fra 'Object' til 'System.Web.Services.Protocols.SoapHeader' er indsnævrende.
#Disable Warning BC42016 ' Konvertering fra 'Object' til 'System.Web.Services.Protocols.SoapHeader' er indsnævrende.
Option Strict On
Option Explicit On


Namespace Licensnogle_webservices
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     Global.System.ServiceModel.ServiceContractAttribute(ConfigurationName:="Licensnogle_webservices.LnSoap")>  _
    Public Interface LnSoap
        
        <Global.System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Licencsnogle", ReplyAction:="*")>  _
        Function Licencsnogle(ByVal request As Global.NorneTixLauncher.Licensnogle_webservices.LicencsnogleRequest) As Global.NorneTixLauncher.Licensnogle_webservices.LicencsnogleResponse
    End Interface
    
End Namespace
