' Offers three SOAP operations, Helligdage_MTT_Ver2 through Ver4, side by side, each with its own
' action and its own request and response types. Calls use WCF's default serializer and run as
' synchronous request-reply exchanges.
Option Strict On
Option Explicit On


Namespace Helligdage_Mttkoder_Ver2
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="Helligdage_Mttkoder_Ver2.Helligdage_Mttkoder_Ver2Soap")>  _
    Public Interface Helligdage_Mttkoder_Ver2Soap
        
        ''' <summary>
        ''' Each variant is independent on the client side, and calling Ver4 does not involve Ver3
        ''' or Ver2.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Helligdage_MTT_Ver4", ReplyAction:="*")>  _
        Function Helligdage_MTT_Ver4(ByVal request As Helligdage_MTT_Ver4Request) As Helligdage_MTT_Ver4Response
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Helligdage_MTT_Ver3", ReplyAction:="*")>  _
        Function Helligdage_MTT_Ver3(ByVal request As Helligdage_MTT_Ver3Request) As Helligdage_MTT_Ver3Response
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Helligdage_MTT_Ver2", ReplyAction:="*")>  _
        Function Helligdage_MTT_Ver2(ByVal request As Helligdage_MTT_Ver2Request) As Helligdage_MTT_Ver2Response
    End Interface
    
End Namespace
