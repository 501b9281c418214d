' Declares the client contract for a SOAP service whose synchronous request-reply operations each
' take their own request object and return their own response object. Calls are routed by their
' Action strings alone and share no state through this interface, so no call order is imposed
' here. The channel's binding and address come from the configuration entry named
' Nyheder_webservices.Nyheder_webservicesSoap.
Option Strict On
Option Explicit On


Namespace Nyheder_webservices
    
    ''' <summary>
    ''' No XmlSerializerFormatAttribute appears here, so WCF's default serializer formats all nine
    ''' operations.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="Nyheder_webservices.Nyheder_webservicesSoap")>  _
    Public Interface Nyheder_webservicesSoap
        
        ''' <summary>
        ''' Each Action here is the operation name under one shared namespace and is compared as an
        ''' exact string. Upload_nyhed and pass_sync_Nyheder must therefore keep their mixed casing
        ''' to match the service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Upload_nyhed", ReplyAction:="*")>  _
        Function Upload_nyhed(ByVal request As Upload_nyhedRequest) As Upload_nyhedResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Get_sync_Nyheder", ReplyAction:="*")>  _
        Function Get_sync_Nyheder(ByVal request As Get_sync_NyhederRequest) As Get_sync_NyhederResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/pass_sync_Nyheder", ReplyAction:="*")>  _
        Function pass_sync_Nyheder(ByVal request As pass_sync_NyhederRequest) As pass_sync_NyhederResponse
        
        ''' <summary>
        ''' pass_Files and Delete_Files are independent calls, and nothing in the contract ties a
        ''' delete to an earlier pass.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/pass_Files", ReplyAction:="*")>  _
        Function pass_Files(ByVal request As pass_FilesRequest) As pass_FilesResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Delete_Files", ReplyAction:="*")>  _
        Function Delete_Files(ByVal request As Delete_FilesRequest) As Delete_FilesResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Upload_grundata", ReplyAction:="*")>  _
        Function Upload_grundata(ByVal request As Upload_grundataRequest) As Upload_grundataResponse
        
        ''' <summary>
        ''' This operation and Hent_Nyheder_skrevet_paa_webmodul differ only by the "_delete"
        ''' suffix, yet each has its own Action and message types. Check which one a caller targets.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Hent_Nyheder_skrevet_paa_webmodul_delete", ReplyAction:="*")>  _
        Function Hent_Nyheder_skrevet_paa_webmodul_delete(ByVal request As Hent_Nyheder_skrevet_paa_webmodul_deleteRequest) As Hent_Nyheder_skrevet_paa_webmodul_deleteResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Hent_Nyheder_skrevet_paa_webmodul", ReplyAction:="*")>  _
        Function Hent_Nyheder_skrevet_paa_webmodul(ByVal request As Hent_Nyheder_skrevet_paa_webmodulRequest) As Hent_Nyheder_skrevet_paa_webmodulResponse
        
        ''' <summary>
        ''' pass_messages returns a pass_messagesResponse even if the caller ignores it. A
        ''' ReplyAction of "*" means the reply's action header is not checked against a fixed URI.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/pass_messages", ReplyAction:="*")>  _
        Function pass_messages(ByVal request As pass_messagesRequest) As pass_messagesResponse
    End Interface
    
End Namespace
