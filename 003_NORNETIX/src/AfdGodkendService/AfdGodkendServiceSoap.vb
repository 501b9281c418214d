' Declares the WCF client contract for a SOAP service with five record operations: load, save,
' update, delete and duplicate check. Each operation appears twice, once as a blocking method and
' once as a Task-returning Async method. The two methods in each pair share one SOAP action, so
' callers can pick either style for the same server call. Every call sends one request wrapper
' object and gets back one response wrapper object.
Imports System

Namespace AfdGodkendService
    
    ''' <summary>
    ''' ConfigurationName is the key the client endpoint configuration uses to select this contract,
    ''' so renaming it without updating that configuration stops the endpoint from binding.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.ServiceModel.ServiceContractAttribute(ConfigurationName:="AfdGodkendService.AfdGodkendServiceSoap")>  _
    Public Interface AfdGodkendServiceSoap
        
        ''' <summary>
        ''' Only the blocking methods carry XmlSerializerFormat with SupportFaults, so their bodies
        ''' and faults go through XmlSerializer. A ReplyAction of an asterisk accepts a reply
        ''' carrying any action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/LoadAfdGodkendData", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function LoadAfdGodkendData(ByVal request As LoadAfdGodkendDataRequest) As LoadAfdGodkendDataResponse
        
        ''' <summary>
        ''' WCF treats this method and its blocking partner as one operation because their action
        ''' strings match, so the two strings must stay identical.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/LoadAfdGodkendData", ReplyAction:="*")>  _
        Function LoadAfdGodkendDataAsync(ByVal request As LoadAfdGodkendDataRequest) As System.Threading.Tasks.Task(Of LoadAfdGodkendDataResponse)
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SaveAfdGodkendData", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function SaveAfdGodkendData(ByVal request As SaveAfdGodkendDataRequest) As SaveAfdGodkendDataResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SaveAfdGodkendData", ReplyAction:="*")>  _
        Function SaveAfdGodkendDataAsync(ByVal request As SaveAfdGodkendDataRequest) As System.Threading.Tasks.Task(Of SaveAfdGodkendDataResponse)
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/UpdateAfdGodkendData", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function UpdateAfdGodkendData(ByVal request As UpdateAfdGodkendDataRequest) As UpdateAfdGodkendDataResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/UpdateAfdGodkendData", ReplyAction:="*")>  _
        Function UpdateAfdGodkendDataAsync(ByVal request As UpdateAfdGodkendDataRequest) As System.Threading.Tasks.Task(Of UpdateAfdGodkendDataResponse)
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/DeleteAfdGodkendData", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function DeleteAfdGodkendData(ByVal request As DeleteAfdGodkendDataRequest) As DeleteAfdGodkendDataResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/DeleteAfdGodkendData", ReplyAction:="*")>  _
        Function DeleteAfdGodkendDataAsync(ByVal request As DeleteAfdGodkendDataRequest) As System.Threading.Tasks.Task(Of DeleteAfdGodkendDataResponse)
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CheckDuplicateAfdGodkend", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CheckDuplicateAfdGodkend(ByVal request As CheckDuplicateAfdGodkendRequest) As CheckDuplicateAfdGodkendResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CheckDuplicateAfdGodkend", ReplyAction:="*")>  _
        Function CheckDuplicateAfdGodkendAsync(ByVal request As CheckDuplicateAfdGodkendRequest) As System.Threading.Tasks.Task(Of CheckDuplicateAfdGodkendResponse)
        
    End Interface
    
End Namespace
