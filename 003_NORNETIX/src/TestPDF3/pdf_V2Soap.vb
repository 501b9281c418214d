' Declares a WCF service contract with two operations, each sending one request wrapper from
' NORNETIX.TestPDF3 under its own SOAP Action and returning one response wrapper; a client or
' channel built on this interface is dispatched by those Action strings.
Option Strict On
Option Explicit On


Namespace TestPDF3
    
    ''' <summary>
    ''' ConfigurationName is TestPDF3.pdf_V2Soap. With no XmlSerializerFormat set, these operations
    ''' use DataContractSerializer.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="TestPDF3.pdf_V2Soap")>  _
    Public Interface pdf_V2Soap
        
        ''' <summary>
        ''' ReplyAction "*" accepts a reply under any Action header.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Saldo_2_txt", ReplyAction:="*")>  _
        Function Saldo_2_txt(ByVal request As NORNETIX.TestPDF3.Saldo_2_txtRequest) As NORNETIX.TestPDF3.Saldo_2_txtResponse
        
        ''' <summary>
        ''' The Action alone decides which server operation runs, so the method name can change
        ''' without affecting the call.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/pdf_2_txt", ReplyAction:="*")>  _
        Function pdf_2_txt(ByVal request As NORNETIX.TestPDF3.pdf_2_txtRequest) As NORNETIX.TestPDF3.pdf_2_txtResponse
        
    End Interface
    
End Namespace
