' Exposes five SOAP operations, each sending one request object and blocking until its matching
' response object returns. No XmlSerializerFormat is set, so WCF's default data contract
' serializer formats the messages, and a proxy locates its endpoint by the ConfigurationName
' below. The interface keeps no state, and the contract enforces no order among the Get, Update
' and Send calls.
Option Strict On
Option Explicit On


Namespace NotificationService
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="NotificationService.NotificationSoap")>  _
    Public Interface NotificationSoap
        
        ''' <summary>
        ''' The action strings must stay exactly as written, including the Notificaton spelling, so
        ''' that they match the operations the service exposes.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetNotificatonSettings", ReplyAction:="*")>  _
        Function GetNotificatonSettings(ByVal request As GetNotificatonSettingsRequest) As GetNotificatonSettingsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/UpdateNotificatonSettings", ReplyAction:="*")>  _
        Function UpdateNotificatonSettings(ByVal request As UpdateNotificatonSettingsRequest) As UpdateNotificatonSettingsResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetSendNotificaton", ReplyAction:="*")>  _
        Function GetSendNotificaton(ByVal request As GetSendNotificatonRequest) As GetSendNotificatonResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SendNotificaton", ReplyAction:="*")>  _
        Function SendNotificaton(ByVal request As SendNotificatonRequest) As SendNotificatonResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/NotificatonID", ReplyAction:="*")>  _
        Function NotificatonID(ByVal request As NotificatonIDRequest) As NotificatonIDResponse
    End Interface
    
End Namespace
