' Three SOAP operations are declared here. All of them use the XmlSerializer, and each is called
' as a synchronous request-reply exchange.
Option Strict On
Option Explicit On


Namespace Hash
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="Hash.HashSoap")>  _
    Public Interface HashSoap
        
        ''' <summary>
        ''' HelloWorld takes no arguments and returns a plain string. VerifyHash and NewHash instead
        ''' wrap their inputs and outputs in request and response objects, so their fields are
        ''' changed in those types.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/HelloWorld", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function HelloWorld() As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/VerifyHash", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function VerifyHash(ByVal request As VerifyHashRequest) As VerifyHashResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/NewHash", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function NewHash(ByVal request As NewHashRequest) As NewHashResponse
    End Interface
    
End Namespace
