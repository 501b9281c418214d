' Declares a WCF contract holding three versions of one operation family, each with its own
' request and response wrapper types and its own Action. The caller picks a version by choosing
' which method to call. No XmlSerializerFormat is applied, so the default data contract serializer
' reads and writes the wrappers.
Option Strict On
Option Explicit On


Namespace TestHelligdage_Mttkoder_Ver2
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="TestHelligdage_Mttkoder_Ver2.Helligdage_Mttkoder_Ver2Soap")>  _
    Public Interface Helligdage_Mttkoder_Ver2Soap
        
        ''' <summary>
        ''' The Ver4, Ver3 and Ver2 wrappers are separate classes, so moving to another version
        ''' means building a different request type, not just calling another method.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Helligdage_MTT_Ver4", ReplyAction:="*")>  _
        Function Helligdage_MTT_Ver4(ByVal request As NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_MTT_Ver4Request) As NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_MTT_Ver4Response
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Helligdage_MTT_Ver3", ReplyAction:="*")>  _
        Function Helligdage_MTT_Ver3(ByVal request As NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_MTT_Ver3Request) As NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_MTT_Ver3Response
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Helligdage_MTT_Ver2", ReplyAction:="*")>  _
        Function Helligdage_MTT_Ver2(ByVal request As NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_MTT_Ver2Request) As NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_MTT_Ver2Response
        
    End Interface
    
End Namespace
