' Declares a WCF contract with one wrapper-style operation, HelloWorld, serialized by the default
' data contract serializer.
Option Strict On
Option Explicit On


Namespace Titler
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="Titler.TitlerSoap")>  _
    Public Interface TitlerSoap
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/HelloWorld", ReplyAction:="*")>  _
        Function HelloWorld(ByVal request As NORNETIX.Titler.HelloWorldRequest) As NORNETIX.Titler.HelloWorldResponse
        
    End Interface
    
End Namespace
