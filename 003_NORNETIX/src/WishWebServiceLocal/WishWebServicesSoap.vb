' Declares a WCF contract for saving text and days and for reading periods, functions and work
' codes. Each of its six operations exchanges one request wrapper for one response wrapper and,
' with no XmlSerializerFormat, uses the default data contract serializer. The caller builds each
' request type and reads the matching response type.
Option Strict On
Option Explicit On


Namespace WishWebServiceLocal
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="WishWebServiceLocal.WishWebServicesSoap")>  _
    Public Interface WishWebServicesSoap
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SaveText", ReplyAction:="*")>  _
        Function SaveText(ByVal request As NORNETIX.WishWebServiceLocal.SaveTextRequest) As NORNETIX.WishWebServiceLocal.SaveTextResponse
        
        ''' <summary>
        ''' GetPeriode and GetPeriodeV2 have separate wrapper classes and Actions, so a caller
        ''' switching versions must build the V2 request type.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetPeriode", ReplyAction:="*")>  _
        Function GetPeriode(ByVal request As NORNETIX.WishWebServiceLocal.GetPeriodeRequest) As NORNETIX.WishWebServiceLocal.GetPeriodeResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetPeriodeV2", ReplyAction:="*")>  _
        Function GetPeriodeV2(ByVal request As NORNETIX.WishWebServiceLocal.GetPeriodeV2Request) As NORNETIX.WishWebServiceLocal.GetPeriodeV2Response
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetFunction", ReplyAction:="*")>  _
        Function GetFunction(ByVal request As NORNETIX.WishWebServiceLocal.GetFunctionRequest) As NORNETIX.WishWebServiceLocal.GetFunctionResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetWorkCode", ReplyAction:="*")>  _
        Function GetWorkCode(ByVal request As NORNETIX.WishWebServiceLocal.GetWorkCodeRequest) As NORNETIX.WishWebServiceLocal.GetWorkCodeResponse
        
        ''' <summary>
        ''' SaveDay, like SaveText, sends its data inside the request wrapper.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SaveDay", ReplyAction:="*")>  _
        Function SaveDay(ByVal request As NORNETIX.WishWebServiceLocal.SaveDayRequest) As NORNETIX.WishWebServiceLocal.SaveDayResponse
        
    End Interface
    
End Namespace
