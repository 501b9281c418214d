' Declares the WCF client contract for a SOAP service with four operations, each exposed as a
' blocking method and a Task-returning Async method. The two methods in each pair share one SOAP
' action, so WCF treats them as one operation. None of the methods applies XmlSerializerFormat, so
' messages use WCF's default serializer, unlike AfdGodkendServiceSoap. ConfigurationName ties the
' contract to the client endpoint configuration.
Imports System

Namespace CountUsersWebServicesHTTPS
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.ServiceModel.ServiceContractAttribute(ConfigurationName:="CountUsersWebServicesHTTPS.CountUsersSoap")>  _
    Public Interface CountUsersSoap
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Test", ReplyAction:="*")>  _
        Function Test(ByVal request As TestRequest) As TestResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Test", ReplyAction:="*")>  _
        Function TestAsync(ByVal request As TestRequest) As System.Threading.Tasks.Task(Of TestResponse)
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/TestV2", ReplyAction:="*")>  _
        Function TestV2(ByVal request As TestV2Request) As TestV2Response
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/TestV2", ReplyAction:="*")>  _
        Function TestV2Async(ByVal request As TestV2Request) As System.Threading.Tasks.Task(Of TestV2Response)
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/InsertUsers", ReplyAction:="*")>  _
        Function InsertUsers(ByVal request As InsertUsersRequest) As InsertUsersResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/InsertUsers", ReplyAction:="*")>  _
        Function InsertUsersAsync(ByVal request As InsertUsersRequest) As System.Threading.Tasks.Task(Of InsertUsersResponse)
        
        ''' <summary>
        ''' The V2 methods are separate operations with their own actions and wrapper types, and
        ''' both generations stay callable through this contract.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/InsertUsersV2", ReplyAction:="*")>  _
        Function InsertUsersV2(ByVal request As InsertUsersV2Request) As InsertUsersV2Response
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/InsertUsersV2", ReplyAction:="*")>  _
        Function InsertUsersV2Async(ByVal request As InsertUsersV2Request) As System.Threading.Tasks.Task(Of InsertUsersV2Response)
        
    End Interface
    
End Namespace
