' Declares a WCF service contract for a SOAP service with four operations. Each operation takes
' one request message type and returns its matching response type. The XmlSerializer reads and
' writes every message, and each call is sent with the SOAP action set on its operation.
#Disable Warning BC42016 ' Konvertering fra 'Object' til 'System.Web.Services.Protocols.SoapHeader' er indsnævrende.
#Disable Warning BC42016 ' Konvertering fra 'Object' til 'System.Web.Services.Protocols.SoapHeader' er indsnævrende.
#Disable Warning BC42016 ' Konvertering fra 'Object' til 'System.Web.Services.Protocols.SoapHeader' er indsnævrende.
#Disable Warning BC42016 ' Konvertering fra 'Object' til 'System.Web.Services.Protocols.SoapHeader' er indsnævrende.
#Disable Warning BC42016 ' Konvertering fra 'Object' til 'System.Web.Services.Protocols.SoapHeader' er indsnævrende.
Option Strict On
Option Explicit On


Namespace DN2Lkey
    
    ''' <summary>
    ''' ConfigurationName must match the contract name in the client endpoint configuration, or WCF
    ''' cannot find an endpoint for this contract.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     Global.System.ServiceModel.ServiceContractAttribute(ConfigurationName:="DN2Lkey.DN2LkeySoap")>  _
    Public Interface DN2LkeySoap
        
        ''' <summary>
        ''' A ReplyAction of "*" accepts a reply with any action. SupportFaults lets the
        ''' XmlSerializer also read SOAP fault details.
        ''' </summary>
        <Global.System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/DN2Key", ReplyAction:="*"),  _
         Global.System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function DN2Key(ByVal request As Global.NorneTixLauncher.DN2Lkey.DN2KeyRequest) As Global.NorneTixLauncher.DN2Lkey.DN2KeyResponse
        
        <Global.System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/User2Key", ReplyAction:="*"),  _
         Global.System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function User2Key(ByVal request As Global.NorneTixLauncher.DN2Lkey.User2KeyRequest) As Global.NorneTixLauncher.DN2Lkey.User2KeyResponse
        
        <Global.System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/User2Server", ReplyAction:="*"),  _
         Global.System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function User2Server(ByVal request As Global.NorneTixLauncher.DN2Lkey.User2ServerRequest) As Global.NorneTixLauncher.DN2Lkey.User2ServerResponse
        
        <Global.System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/FindLDAP", ReplyAction:="*"),  _
         Global.System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function FindLDAP(ByVal request As Global.NorneTixLauncher.DN2Lkey.FindLDAPRequest) As Global.NorneTixLauncher.DN2Lkey.FindLDAPResponse
    End Interface
    
End Namespace
