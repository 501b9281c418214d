' Calls a remote SOAP service over WCF for a single operation. HelloWorld takes one string, wraps
' it in the request's Body object, sends it through the interface member that holds the channel
' call, and unwraps the string result from the response Body.
Namespace Titler
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class TitlerSoapClient
        Inherits System.ServiceModel.ClientBase(Of NORNETIX.Titler.TitlerSoap)
        Implements NORNETIX.Titler.TitlerSoap
        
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
        
        ''' <summary>
        ''' Implements the contract's HelloWorld under a different name, so HelloWorld on this class
        ''' means the string overload; the cast below is the way in to this member.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function Titler_TitlerSoap_HelloWorld(ByVal request As NORNETIX.Titler.HelloWorldRequest) As NORNETIX.Titler.HelloWorldResponse Implements NORNETIX.Titler.TitlerSoap.HelloWorld
            Return MyBase.Channel.HelloWorld(request)
        End Function
        
        ''' <summary>
        ''' A new Body is assigned before its field is set, so the string lands on this request's
        ''' own body; the reply is read from Body as well.
        ''' </summary>
        Public Function HelloWorld(ByVal Kodestring As String) As String
            Dim inValue As NORNETIX.Titler.HelloWorldRequest = New NORNETIX.Titler.HelloWorldRequest()
            inValue.Body = New NORNETIX.Titler.HelloWorldRequestBody()
            inValue.Body.Kodestring = Kodestring
            Dim retVal As NORNETIX.Titler.HelloWorldResponse = CType(Me,NORNETIX.Titler.TitlerSoap).HelloWorld(inValue)
            Return retVal.Body.HelloWorldResult
        End Function
    End Class
End Namespace
