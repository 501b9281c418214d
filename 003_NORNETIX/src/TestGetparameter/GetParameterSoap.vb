' Declares the client-side WCF service contract for a SOAP service. Each method pairs one SOAP
' Action with a request wrapper and a response wrapper from the NORNETIX.TestGetparameter
' namespace. A channel or client built on this interface sends the wrapper as the message and is
' dispatched by the Action string, so the Action and the wrapper types, not the method names, must
' agree with the server. The interface itself holds no state and imposes no call order.
Option Strict On
Option Explicit On


Namespace TestGetparameter
    
    ''' <summary>
    ''' Bound through ConfigurationName TestGetparameter.GetParameterSoap.
    ''' TestWebservices.GetParameterSoap carries the same Actions but lacks GetFunctionForAWeekV3,
    ''' which only this contract offers.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="TestGetparameter.GetParameterSoap")>  _
    Public Interface GetParameterSoap
        
        ''' <summary>
        ''' Every operation here takes one request wrapper and returns one response wrapper.
        ''' SupportFaults makes the XmlSerializer read and write fault details as well.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetPermissionForOtherDepartments", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetPermissionForOtherDepartments(ByVal request As NORNETIX.TestGetparameter.GetPermissionForOtherDepartmentsRequest) As NORNETIX.TestGetparameter.GetPermissionForOtherDepartmentsResponse
        
        ''' <summary>
        ''' ReplyAction "*" lets the client accept a reply whatever Action header the server puts on
        ''' it, so only the request Action has to agree with the server; changing that string means
        ''' the server no longer matches this operation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetFunctionForAWeek", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetFunctionForAWeek(ByVal request As NORNETIX.TestGetparameter.GetFunctionForAWeekRequest) As NORNETIX.TestGetparameter.GetFunctionForAWeekResponse
        
        ''' <summary>
        ''' GetFunctionForAWeek, V2 and V3 are separate server operations, each with its own wrapper
        ''' types.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetFunctionForAWeekV2", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetFunctionForAWeekV2(ByVal request As NORNETIX.TestGetparameter.GetFunctionForAWeekV2Request) As NORNETIX.TestGetparameter.GetFunctionForAWeekV2Response
        
        ''' <summary>
        ''' Callers needing the V3 result must obtain a channel or client typed on this interface,
        ''' because the endpoint configuration is selected through this contract's
        ''' ConfigurationName.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetFunctionForAWeekV3", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetFunctionForAWeekV3(ByVal request As NORNETIX.TestGetparameter.GetFunctionForAWeekV3Request) As NORNETIX.TestGetparameter.GetFunctionForAWeekV3Response
        
        ''' <summary>
        ''' Removing XmlSerializerFormat here would switch this operation to DataContractSerializer,
        ''' which serializes the wrappers by different rules than the other operations use.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetFunctionName", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetFunctionName(ByVal request As NORNETIX.TestGetparameter.GetFunctionNameRequest) As NORNETIX.TestGetparameter.GetFunctionNameResponse
        
        ''' <summary>
        ''' Parameters use full NORNETIX.TestGetparameter type names so that wrappers with the same
        ''' name in other namespaces cannot be confused, and with Option Strict On a wrapper from
        ''' another contract does not convert implicitly.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetPermissionForPlans", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetPermissionForPlans(ByVal request As NORNETIX.TestGetparameter.GetPermissionForPlansRequest) As NORNETIX.TestGetparameter.GetPermissionForPlansResponse
        
        ''' <summary>
        ''' A fault returned by the server reaches the caller as an exception from this call instead
        ''' of as a response wrapper.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetSetPermissionGivenToOthers", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetSetPermissionGivenToOthers(ByVal request As NORNETIX.TestGetparameter.GetSetPermissionGivenToOthersRequest) As NORNETIX.TestGetparameter.GetSetPermissionGivenToOthersResponse
        
        ''' <summary>
        ''' The Action suffix matches the method name, as it does for each operation in this
        ''' interface, and the server must expose exactly this Action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetP", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetP(ByVal request As NORNETIX.TestGetparameter.GetPRequest) As NORNETIX.TestGetparameter.GetPResponse
        
        ''' <summary>
        ''' The TestWebservices contract uses the same Action, but its wrapper types are different
        ''' classes and cannot be passed here.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetDataTableKMD", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetDataTableKMD(ByVal request As NORNETIX.TestGetparameter.GetDataTableKMDRequest) As NORNETIX.TestGetparameter.GetDataTableKMDResponse
        
    End Interface
    
End Namespace
