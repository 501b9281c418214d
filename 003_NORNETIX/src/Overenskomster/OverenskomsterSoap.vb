' Gives three SOAP operations that each take two strings and return a System.Data.DataSet,
' formatted with the XmlSerializer. Calls are synchronous request-reply exchanges, the interface
' holds no state, and the contract sets no call order.
Option Strict On
Option Explicit On


Namespace Overenskomster
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="Overenskomster.OverenskomsterSoap")>  _
    Public Interface OverenskomsterSoap
        
        ''' <summary>
        ''' Since the result is a DataSet, callers read it through its tables, and under Option
        ''' Strict each column value must be converted explicitly from Object.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OrgStructure", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function OrgStructure(ByVal Str As String, ByVal Info As String) As System.Data.DataSet
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Overenskomster", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function Overenskomster(ByVal Str As String, ByVal Region As String) As System.Data.DataSet
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OverenskomsterArbejdsTidsRegler", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function OverenskomsterArbejdsTidsRegler(ByVal Str As String, ByVal Region As String) As System.Data.DataSet
    End Interface
    
End Namespace
