' Two SOAP operations, REG_SQL and ConnSQL, each send one request object and return one response
' object in a synchronous exchange. WCF's default serializer formats them because no
' XmlSerializerFormat is set.
Option Strict On
Option Explicit On


Namespace SQL_forsporgsel
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="SQL_forsporgsel.SQLSoap")>  _
    Public Interface SQLSoap
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/REG_SQL", ReplyAction:="*")>  _
        Function REG_SQL(ByVal request As REG_SQLRequest) As REG_SQLResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ConnSQL", ReplyAction:="*")>  _
        Function ConnSQL(ByVal request As ConnSQLRequest) As ConnSQLResponse
    End Interface
    
End Namespace
