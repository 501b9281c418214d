' Calls a remote SOAP service over WCF with one operation that sends a byte array and two strings.
' The loose-argument overload builds a request with a Body, fills it, and calls the interface
' member that forwards to ClientBase's channel. It then returns the Body's result as Object, whose
' type the caller must know.
Namespace VerifyData
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class VerifyDataSoapClient
        Inherits System.ServiceModel.ClientBase(Of NORNETIX.VerifyData.VerifyDataSoap)
        Implements NORNETIX.VerifyData.VerifyDataSoap
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function pdf_2_txt_Verify(ByVal request As NORNETIX.VerifyData.pdf_2_txt_VerifyRequest) As NORNETIX.VerifyData.pdf_2_txt_VerifyResponse Implements NORNETIX.VerifyData.VerifyDataSoap.pdf_2_txt_Verify
            Return MyBase.Channel.pdf_2_txt_Verify(request)
        End Function
        
        ''' <summary>
        ''' The byte array is passed as given, with no size limit here, so a large document can
        ''' exceed the binding's configured message size and fail on send.
        ''' </summary>
        Public Function pdf_2_txt_Verify(ByVal pdf() As Byte, ByVal licens As String, ByVal plan As String) As Object
            Dim inValue As NORNETIX.VerifyData.pdf_2_txt_VerifyRequest = New NORNETIX.VerifyData.pdf_2_txt_VerifyRequest()
            inValue.Body = New NORNETIX.VerifyData.pdf_2_txt_VerifyRequestBody()
            inValue.Body.pdf = pdf
            inValue.Body.licens = licens
            inValue.Body.plan = plan
            ' The cast reaches the interface member above, since calling pdf_2_txt_Verify on Me
            ' with one argument would also resolve there but through the class, not the contract.
            Dim retVal As NORNETIX.VerifyData.pdf_2_txt_VerifyResponse = CType(Me,NORNETIX.VerifyData.VerifyDataSoap).pdf_2_txt_Verify(inValue)
            Return retVal.Body.pdf_2_txt_VerifyResult
        End Function
    End Class
End Namespace
