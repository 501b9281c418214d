' Declares a one-operation WCF client contract whose single call sends a Helligdage_MTTRequest and
' waits for a Helligdage_MTTResponse.
Option Strict On
Option Explicit On


Namespace Helligdage_mttkoder2
    
    ''' <summary>
    ''' The endpoint configuration must spell Helligdage_MMTKoderSoap exactly as written in
    ''' ConfigurationName.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="Helligdage_mttkoder2.Helligdage_MMTKoderSoap")>  _
    Public Interface Helligdage_MMTKoderSoap
        
        ''' <summary>
        ''' No XmlSerializerFormatAttribute is applied, so this call uses WCF's default
        ''' DataContractSerializer for its messages.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Helligdage_MTT", ReplyAction:="*")>  _
        Function Helligdage_MTT(ByVal request As Helligdage_MTTRequest) As Helligdage_MTTResponse
    End Interface
    
End Namespace
