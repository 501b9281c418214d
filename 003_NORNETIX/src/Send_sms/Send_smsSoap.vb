' Declares a one-operation WCF client contract whose call sends a Send_sms_to_serverRequest and
' waits for a Send_sms_to_serverResponse.
Option Strict On
Option Explicit On


Namespace Send_sms
    
    ''' <summary>
    ''' This one-operation contract resolves its endpoint through ConfigurationName
    ''' Send_sms.Send_smsSoap.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="Send_sms.Send_smsSoap")>  _
    Public Interface Send_smsSoap
        
        ''' <summary>
        ''' With no XmlSerializerFormatAttribute, WCF's default DataContractSerializer formats both
        ''' messages of this call.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Send_sms_to_server", ReplyAction:="*")>  _
        Function Send_sms_to_server(ByVal request As Send_sms_to_serverRequest) As Send_sms_to_serverResponse
    End Interface
    
End Namespace
