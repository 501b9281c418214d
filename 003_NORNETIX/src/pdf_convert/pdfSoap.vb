Option Strict On
Option Explicit On


Namespace pdf_convert
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="pdf_convert.pdfSoap")>  _
    Public Interface pdfSoap
        
        ''' <summary>
        ''' This shares the pdf_2_txt Action with TestPDF2 and TestPDF3, but its wrapper types
        ''' belong to NORNETIX.pdf_convert.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/pdf_2_txt", ReplyAction:="*")>  _
        Function pdf_2_txt(ByVal request As NORNETIX.pdf_convert.pdf_2_txtRequest) As NORNETIX.pdf_convert.pdf_2_txtResponse
        
    End Interface
    
End Namespace
