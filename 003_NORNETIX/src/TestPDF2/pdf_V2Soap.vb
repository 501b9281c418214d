' Declares a WCF contract with three wrapper-style operations, Calendar, Saldo_2_txt and
' pdf_2_txt. Each is marked with XmlSerializerFormat, so its request and response types are
' serialized by XmlSerializer.
Option Strict On
Option Explicit On


Namespace TestPDF2
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="TestPDF2.pdf_V2Soap")>  _
    Public Interface pdf_V2Soap
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Calendar", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function Calendar(ByVal request As NORNETIX.TestPDF2.CalendarRequest) As NORNETIX.TestPDF2.CalendarResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Saldo_2_txt", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function Saldo_2_txt(ByVal request As NORNETIX.TestPDF2.Saldo_2_txtRequest) As NORNETIX.TestPDF2.Saldo_2_txtResponse
        
        ''' <summary>
        ''' This operation shares its Action with pdf_2_txt in pdf_convert, but its request and
        ''' response types belong to NORNETIX.TestPDF2. Values from one client therefore cannot be
        ''' handed to the other without copying.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/pdf_2_txt", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function pdf_2_txt(ByVal request As NORNETIX.TestPDF2.pdf_2_txtRequest) As NORNETIX.TestPDF2.pdf_2_txtResponse
        
    End Interface
    
End Namespace
