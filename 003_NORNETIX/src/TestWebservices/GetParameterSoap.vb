' Declares a WCF contract for a set of permission, function and data-table lookups, each taking
' one request wrapper and returning one response wrapper from NORNETIX.TestWebservices. Every
' operation uses XmlSerializer formatting with fault support. The client sends each operation's
' Action as the SOAP action, and the server dispatches on it. ReplyAction "*" accepts a reply with
' any action.
Option Strict On
Option Explicit On


Namespace TestWebservices
    
    ''' <summary>
    ''' ConfigurationName ties this interface to an endpoint's contract attribute in configuration,
    ''' and it must match exactly for a configured client to start.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="TestWebservices.GetParameterSoap")>  _
    Public Interface GetParameterSoap
        
        ''' <summary>
        ''' Request and response wrappers live in NORNETIX.TestWebservices. They are distinct types
        ''' from the same-named ones in TestGetparameter, so values cannot be passed directly
        ''' between the two clients.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetPermissionForOtherDepartments", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetPermissionForOtherDepartments(ByVal request As NORNETIX.TestWebservices.GetPermissionForOtherDepartmentsRequest) As NORNETIX.TestWebservices.GetPermissionForOtherDepartmentsResponse
        
        ''' <summary>
        ''' GetFunctionForAWeek and GetFunctionForAWeekV2 use different wrapper classes and
        ''' different Actions. Moving a caller to V2 means building the V2 request type and reading
        ''' the V2 response type.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetFunctionForAWeek", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetFunctionForAWeek(ByVal request As NORNETIX.TestWebservices.GetFunctionForAWeekRequest) As NORNETIX.TestWebservices.GetFunctionForAWeekResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetFunctionForAWeekV2", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetFunctionForAWeekV2(ByVal request As NORNETIX.TestWebservices.GetFunctionForAWeekV2Request) As NORNETIX.TestWebservices.GetFunctionForAWeekV2Response
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetFunctionName", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetFunctionName(ByVal request As NORNETIX.TestWebservices.GetFunctionNameRequest) As NORNETIX.TestWebservices.GetFunctionNameResponse
        
        ''' <summary>
        ''' GetPermissionForPlans, like the other permission operations here, has wrapper types of
        ''' its own, so its request class cannot be reused for GetPermissionForOtherDepartments or
        ''' GetSetPermissionGivenToOthers.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetPermissionForPlans", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetPermissionForPlans(ByVal request As NORNETIX.TestWebservices.GetPermissionForPlansRequest) As NORNETIX.TestWebservices.GetPermissionForPlansResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetSetPermissionGivenToOthers", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetSetPermissionGivenToOthers(ByVal request As NORNETIX.TestWebservices.GetSetPermissionGivenToOthersRequest) As NORNETIX.TestWebservices.GetSetPermissionGivenToOthersResponse
        
        ''' <summary>
        ''' The Action text is what the server matches for this operation, so it must stay exactly
        ''' as written.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetP", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetP(ByVal request As NORNETIX.TestWebservices.GetPRequest) As NORNETIX.TestWebservices.GetPResponse
        
        ''' <summary>
        ''' The response wrapper carries whatever data the service returns; any conversion to a
        ''' DataTable happens outside this interface.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetDataTableKMD", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetDataTableKMD(ByVal request As NORNETIX.TestWebservices.GetDataTableKMDRequest) As NORNETIX.TestWebservices.GetDataTableKMDResponse
        
    End Interface
    
End Namespace
