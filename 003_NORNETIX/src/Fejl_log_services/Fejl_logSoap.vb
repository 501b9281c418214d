' Holds a single SOAP operation, Fejl_log, that sends a Fejl_logRequest and returns a
' Fejl_logResponse. It has no XmlSerializerFormat, so WCF's default data contract serializer
' formats it.
Option Strict On
Option Explicit On


Namespace Fejl_log_services
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="Fejl_log_services.Fejl_logSoap")>  _
    Public Interface Fejl_logSoap
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Fejl_log", ReplyAction:="*")>  _
        Function Fejl_log(ByVal request As Fejl_logRequest) As Fejl_logResponse
    End Interface
    
End Namespace
