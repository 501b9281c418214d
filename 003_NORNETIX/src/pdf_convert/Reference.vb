' Holds the body type and the client proxy for a pdf_2_txt operation whose parameters travel in a
' data-contract body object. The loose-argument overload fills pdf_2_txtRequestBody, attaches it
' to a request message, calls the contract through the interface and returns the result from the
' response body as Object.
Option Strict On
Option Explicit On


Namespace pdf_convert
    
    ''' <summary>
    ''' Because EmitDefaultValue is False on pdf, licens and plan, any of them left as Nothing is
    ''' omitted from the XML entirely rather than sent as an empty element. Udfyld lacks that
    ''' setting, so False is still written.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class pdf_2_txtRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public pdf() As Byte
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public licens As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public plan As String
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)>  _
        Public Udfyld As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Copies all four values as given, with no checks.
        ''' </summary>
        Public Sub New(ByVal pdf() As Byte, ByVal licens As String, ByVal plan As String, ByVal Udfyld As Boolean)
            MyBase.New
            Me.pdf = pdf
            Me.licens = licens
            Me.plan = plan
            Me.Udfyld = Udfyld
        End Sub
    End Class
    
    ''' <summary>
    ''' Unlike the PDF_convert_V21 client, this one nests its parameters in a separate Body object
    ''' rather than making them members of the request itself.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class pdfSoapClient
        Inherits System.ServiceModel.ClientBase(Of NORNETIX.pdf_convert.pdfSoap)
        Implements NORNETIX.pdf_convert.pdfSoap
        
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
        Public Function pdf_2_txt(ByVal request As NORNETIX.pdf_convert.pdf_2_txtRequest) As NORNETIX.pdf_convert.pdf_2_txtResponse Implements NORNETIX.pdf_convert.pdfSoap.pdf_2_txt
            Return MyBase.Channel.pdf_2_txt(request)
        End Function
        
        ''' <summary>
        ''' The result is Object, so the caller must cast it. An empty or Nothing pdf array is sent
        ''' as given.
        ''' </summary>
        Public Function pdf_2_txt(ByVal pdf() As Byte, ByVal licens As String, ByVal plan As String, ByVal Udfyld As Boolean) As Object
            Dim inValue As NORNETIX.pdf_convert.pdf_2_txtRequest = New NORNETIX.pdf_convert.pdf_2_txtRequest()
            inValue.Body = New NORNETIX.pdf_convert.pdf_2_txtRequestBody()
            inValue.Body.pdf = pdf
            inValue.Body.licens = licens
            inValue.Body.plan = plan
            inValue.Body.Udfyld = Udfyld
            ' The interface cast selects the request-object overload, so this call goes to the
            ' channel rather than recursing into this method.
            Dim retVal As NORNETIX.pdf_convert.pdf_2_txtResponse = CType(Me,NORNETIX.pdf_convert.pdfSoap).pdf_2_txt(inValue)
            Return retVal.Body.pdf_2_txtResult
        End Function
    End Class
    
End Namespace
