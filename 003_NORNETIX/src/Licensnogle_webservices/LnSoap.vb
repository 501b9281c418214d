' Declares the client contract for a SOAP service with eight synchronous operations, each of which
' blocks until its reply arrives or an exception is thrown. The service routes each call solely by
' its Action string, so renaming a VB method does not change what it invokes. The contract keeps
' no state and needs no call order. The binding and address are looked up in configuration under
' Licensnogle_webservices.LnSoap.
Option Strict On
Option Explicit On


Namespace Licensnogle_webservices
    
    ''' <summary>
    ''' ConfigurationName is given explicitly, so the configuration must use this exact string even
    ''' if VB prepends a root namespace to the interface's full type name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="Licensnogle_webservices.LnSoap")>  _
    Public Interface LnSoap
        
        ''' <summary>
        ''' Every operation except Licencsnogle exchanges wrapper request and response messages.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/LicencsnogleCrypt", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function LicencsnogleCrypt(ByVal request As LicencsnogleCryptRequest) As LicencsnogleCryptResponse
        
        ''' <summary>
        ''' WebCodeCrypt, WebDomainCrypt and TextCodeCrypt each have their own Action and message
        ''' types. None shares a request class with the others, so switching between them means
        ''' building a different request object.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/WebCodeCrypt", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function WebCodeCrypt(ByVal request As WebCodeCryptRequest) As WebCodeCryptResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/WebDomainCrypt", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function WebDomainCrypt(ByVal request As WebDomainCryptRequest) As WebDomainCryptResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/TextCodeCrypt", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function TextCodeCrypt(ByVal request As TextCodeCryptRequest) As TextCodeCryptResponse
        
        ''' <summary>
        ''' WebCalFolder is request-reply like the rest, and the caller waits for a
        ''' WebCalFolderResponse before continuing.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/WebCalFolder", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function WebCalFolder(ByVal request As WebCalFolderRequest) As WebCalFolderResponse
        
        ''' <summary>
        ''' ToInformation and ToInformationV2 are routed by their exact Action URIs. A
        ''' ToInformationV2Request only fits the V2 operation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ToInformation", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function ToInformation(ByVal request As ToInformationRequest) As ToInformationResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ToInformationV2", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function ToInformationV2(ByVal request As ToInformationV2Request) As ToInformationV2Response
        
        ''' <summary>
        ''' Licencsnogle sends its single argument as an element named Ln and returns a String.
        ''' Renaming the parameter changes the element name the service reads.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Licencsnogle", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function Licencsnogle(ByVal Ln As String) As String
    End Interface
    
End Namespace
