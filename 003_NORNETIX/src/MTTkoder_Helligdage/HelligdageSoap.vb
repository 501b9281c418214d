' Declares a one-operation WCF client contract whose single call blocks until its response object
' returns or the channel throws.
Option Strict On
Option Explicit On


Namespace MTTkoder_Helligdage
    
    ''' <summary>
    ''' The default DataContractSerializer formats this contract, since no
    ''' XmlSerializerFormatAttribute is applied.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="MTTkoder_Helligdage.HelligdageSoap")>  _
    Public Interface HelligdageSoap
        
        ''' <summary>
        ''' Unlike Hash.HashSoap.HelloWorld, this HelloWorld takes and returns wrapper messages.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/HelloWorld", ReplyAction:="*")>  _
        Function HelloWorld(ByVal request As HelloWorldRequest) As HelloWorldResponse
    End Interface
    
End Namespace
