' Lists three SOAP operations formatted with the XmlSerializer. They return a string array, an
' untyped Object and a RulesV2Response respectively.
Option Strict On
Option Explicit On


Namespace Rules
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="Rules.Rule_ShifttypeSoap")>  _
    Public Interface Rule_ShifttypeSoap
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Shifttype", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function Shifttype(ByVal Dep As String) As String()
        
        ''' <summary>
        ''' Rules returns Object, so under Option Strict On a caller must cast the result
        ''' explicitly. Its runtime type follows what the reply's XML carries.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Rules", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function Rules(ByVal Dep As String, ByVal Name As String, ByVal s As String) As Object
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/RulesV2", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function RulesV2(ByVal request As RulesV2Request) As RulesV2Response
    End Interface
    
End Namespace
