' Declares the client-side WCF contract for a SOAP service that offers sixteen synchronous
' operations. Each operation takes one request object and returns the matching response object. A
' channel or generated client implements this interface, and every call blocks until the reply
' arrives or an exception is thrown. The service picks the method to run from the Action string
' alone. The interface keeps no state and imposes no call order, so operations can be made
' independently, and the endpoint's binding and address are read from configuration under
' GetParameterFromWebservice.GetParameterSoap.
Option Strict On
Option Explicit On


Namespace GetParameterFromWebservice
    
    ''' <summary>
    ''' Every operation here uses XmlSerializer with SupportFaults, so SOAP faults from the service
    ''' are read with XmlSerializer. None declares a fault contract, so they reach the caller as
    ''' FaultException.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="GetParameterFromWebservice.GetParameterSoap")>  _
    Public Interface GetParameterSoap
        
        ''' <summary>
        ''' The Action string, not the method name, decides which service method runs. Renaming
        ''' SalaryCode in VB leaves the wire call unchanged, while editing the Action string
        ''' redirects it. A ReplyAction of "*" tells WCF not to match the reply against a fixed
        ''' action URI.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SalaryCode", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function SalaryCode(ByVal request As SalaryCodeRequest) As SalaryCodeResponse
        
        ''' <summary>
        ''' SalaryCodeBatch has its own Action and its own request and response types, so it is a
        ''' separate operation from SalaryCode, and a SalaryCodeRequest cannot be passed here.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SalaryCodeBatch", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function SalaryCodeBatch(ByVal request As SalaryCodeBatchRequest) As SalaryCodeBatchResponse
        
        ''' <summary>
        ''' GetFPT, like every method in this contract, returns only after the reply arrives or the
        ''' call fails; a timeout or transport error surfaces as an exception rather than as an
        ''' empty response.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetFPT", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetFPT(ByVal request As GetFPTRequest) As GetFPTResponse
        
        ''' <summary>
        ''' GetToInfo and GetLocation each pair one request class with one response class. The
        ''' compiler enforces the pairing, so a wrong request type fails at build time rather than
        ''' at the service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetToInfo", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetToInfo(ByVal request As GetToInfoRequest) As GetToInfoResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetLocation", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetLocation(ByVal request As GetLocationRequest) As GetLocationResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetPermissionForOtherDepartments", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetPermissionForOtherDepartments(ByVal request As GetPermissionForOtherDepartmentsRequest) As GetPermissionForOtherDepartmentsResponse
        
        ''' <summary>
        ''' GetFunctionForAWeek remains callable beside the V2 and V3 variants and returns its own
        ''' response type, not theirs.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetFunctionForAWeek", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetFunctionForAWeek(ByVal request As GetFunctionForAWeekRequest) As GetFunctionForAWeekResponse
        
        ''' <summary>
        ''' GetFunctionForAWeek, V2 and V3 are separate Actions, each with its own request and
        ''' response classes. The service dispatches on the exact Action URI, so a call to one
        ''' version never reaches another. Moving between versions means building the request in the
        ''' other class.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetFunctionForAWeekV2", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetFunctionForAWeekV2(ByVal request As GetFunctionForAWeekV2Request) As GetFunctionForAWeekV2Response
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetFunctionForAWeekV3", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetFunctionForAWeekV3(ByVal request As GetFunctionForAWeekV3Request) As GetFunctionForAWeekV3Response
        
        ''' <summary>
        ''' GetFunctionName, like the other operations, has no IsOneWay setting, so it is
        ''' request-reply and the caller waits for a response message.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetFunctionName", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetFunctionName(ByVal request As GetFunctionNameRequest) As GetFunctionNameResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetPermissionForPlans", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetPermissionForPlans(ByVal request As GetPermissionForPlansRequest) As GetPermissionForPlansResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IsThisFunctionSharedToOthers", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function IsThisFunctionSharedToOthers(ByVal request As IsThisFunctionSharedToOthersRequest) As IsThisFunctionSharedToOthersResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetSetPermissionGivenToOthers", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetSetPermissionGivenToOthers(ByVal request As GetSetPermissionGivenToOthersRequest) As GetSetPermissionGivenToOthersResponse
        
        ''' <summary>
        ''' GetP and GetParaForUserCode are distinct operations, even though one name is a prefix of
        ''' the other. Action URIs are compared whole, not by prefix.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetP", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetP(ByVal request As GetPRequest) As GetPResponse
        
        ''' <summary>
        ''' GetParaForUserCode takes its own request type, so an object built for GetP will not
        ''' compile against this signature.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetParaForUserCode", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetParaForUserCode(ByVal request As GetParaForUserCodeRequest) As GetParaForUserCodeResponse
        
        ''' <summary>
        ''' The order of members in the interface has no bearing on dispatch, so new operations can
        ''' be added anywhere as long as each Action stays unique.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetDataTableKMD", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetDataTableKMD(ByVal request As GetDataTableKMDRequest) As GetDataTableKMDResponse
    End Interface
    
End Namespace
