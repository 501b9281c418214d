' Declares a client for a SOAP service with `Saldo_2_txt` and `pdf_2_txt` operations, using
' message contracts whose payload sits in a separate `Body` object. Each convenience overload on
' `pdf_V2SoapClient` creates the request and its `Body`, then fills the body fields. It calls
' itself through the `pdf_V2Soap` interface so the request passes to the WCF channel, then reads
' the result from the response's `Body`.
Option Strict On
Option Explicit On


Namespace TestPDF3
    
    ''' <summary>
    ''' `DataContract` body serialized by `DataContractSerializer`; member `Order` fixes the element
    ''' sequence as `pdf`, `licens`, `plan`, then `Udfyld`.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class pdf_2_txtRequestBody
        
        ''' <summary>
        ''' With `EmitDefaultValue` False, a Nothing value is left out of the XML entirely instead
        ''' of being written as a nil element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public pdf() As Byte
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public licens As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public plan As String
        
        ''' <summary>
        ''' No `EmitDefaultValue` setting here, so `Udfyld` is always written, False included.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)>  _
        Public Udfyld As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal pdf() As Byte, ByVal licens As String, ByVal plan As String, ByVal Udfyld As Boolean)
            MyBase.New
            Me.pdf = pdf
            Me.licens = licens
            Me.plan = plan
            Me.Udfyld = Udfyld
        End Sub
    End Class
    
    ''' <summary>
    ''' Channel creation and lifetime come from `ClientBase`; the constructors select configuration,
    ''' address or binding as in any `ClientBase` client.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class pdf_V2SoapClient
        Inherits System.ServiceModel.ClientBase(Of NORNETIX.TestPDF3.pdf_V2Soap)
        Implements NORNETIX.TestPDF3.pdf_V2Soap
        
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
        
        ''' <summary>
        ''' The only constructor that bypasses configuration files entirely.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function Saldo_2_txt(ByVal request As NORNETIX.TestPDF3.Saldo_2_txtRequest) As NORNETIX.TestPDF3.Saldo_2_txtResponse Implements NORNETIX.TestPDF3.pdf_V2Soap.Saldo_2_txt
            Return MyBase.Channel.Saldo_2_txt(request)
        End Function
        
        ''' <summary>
        ''' Returns the service result as `ArrayOfString`.
        ''' </summary>
        Public Function Saldo_2_txt(ByVal pdf() As Byte, ByVal licens As String, ByVal plan As String) As NORNETIX.TestPDF3.ArrayOfString
            Dim inValue As NORNETIX.TestPDF3.Saldo_2_txtRequest = New NORNETIX.TestPDF3.Saldo_2_txtRequest()
            ' The request does not create its own `Body` here, so it is assigned before any field
            ' is set; setting a field on a Nothing `Body` would throw.
            inValue.Body = New NORNETIX.TestPDF3.Saldo_2_txtRequestBody()
            inValue.Body.pdf = pdf
            inValue.Body.licens = licens
            inValue.Body.plan = plan
            ' Casting to the interface routes the call to the request-based overload, which hands
            ' the message to `Channel`.
            Dim retVal As NORNETIX.TestPDF3.Saldo_2_txtResponse = CType(Me,NORNETIX.TestPDF3.pdf_V2Soap).Saldo_2_txt(inValue)
            ' The result is read from the response's `Body`, mirroring how the request was packed.
            Return retVal.Body.Saldo_2_txtResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function pdf_2_txt(ByVal request As NORNETIX.TestPDF3.pdf_2_txtRequest) As NORNETIX.TestPDF3.pdf_2_txtResponse Implements NORNETIX.TestPDF3.pdf_V2Soap.pdf_2_txt
            Return MyBase.Channel.pdf_2_txt(request)
        End Function
        
        Public Function pdf_2_txt(ByVal pdf() As Byte, ByVal licens As String, ByVal plan As String, ByVal Udfyld As Boolean) As Object
            Dim inValue As NORNETIX.TestPDF3.pdf_2_txtRequest = New NORNETIX.TestPDF3.pdf_2_txtRequest()
            ' Same packing as `Saldo_2_txt`, with `Udfyld` as a fourth body field.
            inValue.Body = New NORNETIX.TestPDF3.pdf_2_txtRequestBody()
            inValue.Body.pdf = pdf
            inValue.Body.licens = licens
            inValue.Body.plan = plan
            inValue.Body.Udfyld = Udfyld
            Dim retVal As NORNETIX.TestPDF3.pdf_2_txtResponse = CType(Me,NORNETIX.TestPDF3.pdf_V2Soap).pdf_2_txt(inValue)
            Return retVal.Body.pdf_2_txtResult
        End Function
    End Class
End Namespace
