' Declares a WCF contract with one wrapper-style operation, pdf_2_txt_Verify, using the default
' data contract serializer.
Option Strict On
Option Explicit On


Namespace VerifyData
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="VerifyData.VerifyDataSoap")>  _
    Public Interface VerifyDataSoap
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/pdf_2_txt_Verify", ReplyAction:="*")>  _
        Function pdf_2_txt_Verify(ByVal request As NORNETIX.VerifyData.pdf_2_txt_VerifyRequest) As NORNETIX.VerifyData.pdf_2_txt_VerifyResponse
        
    End Interface
    
End Namespace
