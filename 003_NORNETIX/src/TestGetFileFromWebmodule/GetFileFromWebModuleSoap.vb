' Declares a WCF contract with one operation, GetFile, which sends a request wrapper and returns a
' response wrapper. Without an XmlSerializerFormat attribute, WCF's default data contract
' serializer handles these messages.
Option Strict On
Option Explicit On


Namespace TestGetFileFromWebmodule
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="TestGetFileFromWebmodule.GetFileFromWebModuleSoap")>  _
    Public Interface GetFileFromWebModuleSoap
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetFile", ReplyAction:="*")>  _
        Function GetFile(ByVal request As NORNETIX.TestGetFileFromWebmodule.GetFileRequest) As NORNETIX.TestGetFileFromWebmodule.GetFileResponse
        
    End Interface
    
End Namespace
