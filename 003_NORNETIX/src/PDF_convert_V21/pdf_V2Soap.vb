' Declares the client contract for a SOAP service with three synchronous operations, each blocking
' until its response object returns. The channel finds its binding and address under the
' configuration name PDF_convert_V21.pdf_V2Soap, and the calls share no state or order.
Option Strict On
Option Explicit On


Namespace PDF_convert_V21
    
    ''' <summary>
    ''' Each operation wraps its parameters in a request message and uses XmlSerializer with
    ''' SupportFaults. Service faults therefore surface as FaultException.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="PDF_convert_V21.pdf_V2Soap")>  _
    Public Interface pdf_V2Soap
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Calendar", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function Calendar(ByVal request As CalendarRequest) As CalendarResponse
        
        ''' <summary>
        ''' Saldo_2_txt and pdf_2_txt differ in Action and in message types, so a request built for
        ''' one cannot be sent to the other.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Saldo_2_txt", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function Saldo_2_txt(ByVal request As Saldo_2_txtRequest) As Saldo_2_txtResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/pdf_2_txt", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function pdf_2_txt(ByVal request As pdf_2_txtRequest) As pdf_2_txtResponse
    End Interface
    
End Namespace
