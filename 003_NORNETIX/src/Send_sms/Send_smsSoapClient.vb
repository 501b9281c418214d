' Provides a WCF proxy for a single Send_sms_to_server operation. The loose-argument overload
' copies its five arguments into a body object nested inside a request message. It then sends the
' request through the contract and returns the string result read from the response body.
Option Strict On
Option Explicit On


Namespace Send_sms
    
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class Send_smsSoapClient
        Inherits System.ServiceModel.ClientBase(Of NORNETIX.Send_sms.Send_smsSoap)
        Implements NORNETIX.Send_sms.Send_smsSoap
        
        ''' <summary>
        ''' The constructors only choose how ClientBase resolves its binding and endpoint. The
        ''' channel is created when the first operation is called, not here.
        ''' </summary>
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
        Public Function Send_sms_to_server(ByVal request As NORNETIX.Send_sms.Send_sms_to_serverRequest) As NORNETIX.Send_sms.Send_sms_to_serverResponse Implements NORNETIX.Send_sms.Send_smsSoap.Send_sms_to_server
            Return MyBase.Channel.Send_sms_to_server(request)
        End Function
        
        ''' <summary>
        ''' Message is a byte array rather than text, so the caller decides its encoding before
        ''' calling. Key, Phone, Ln_Lnogle and Sent_by are passed through unchanged.
        ''' </summary>
        Public Function Send_sms_to_server(ByVal key As String, ByVal Phone As String, ByVal Message() As Byte, ByVal Ln_Lnogle As String, ByVal Sent_by As String) As String
            Dim inValue As NORNETIX.Send_sms.Send_sms_to_serverRequest = New NORNETIX.Send_sms.Send_sms_to_serverRequest()
            ' The request itself holds only this body wrapper, so the body must exist before the
            ' five values can be stored in it.
            inValue.Body = New NORNETIX.Send_sms.Send_sms_to_serverRequestBody()
            inValue.Body.key = key
            inValue.Body.Phone = Phone
            inValue.Body.Message = Message
            inValue.Body.Ln_Lnogle = Ln_Lnogle
            inValue.Body.Sent_by = Sent_by
            ' Calling through the interface selects the request-object overload above, which
            ' forwards to MyBase.Channel.
            Dim retVal As NORNETIX.Send_sms.Send_sms_to_serverResponse = CType(Me,NORNETIX.Send_sms.Send_smsSoap).Send_sms_to_server(inValue)
            Return retVal.Body.Send_sms_to_serverResult
        End Function
    End Class
    
End Namespace
