' Calls a remote SOAP operation through a WCF client channel. The string-based HelloWorld packs
' its argument into a request body and passes the message through the interface implementation,
' which hands it to the channel; it then returns the single string result. Each constructor only
' chooses how ClientBase finds the endpoint, so the channel is ready once construction succeeds.
Namespace MTTkoder_Helligdage
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class HelligdageSoapClient
        Inherits System.ServiceModel.ClientBase(Of NORNETIX.MTTkoder_Helligdage.HelligdageSoap)
        Implements NORNETIX.MTTkoder_Helligdage.HelligdageSoap
        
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
        Public Function MTTkoder_Helligdage_HelligdageSoap_HelloWorld(ByVal request As NORNETIX.MTTkoder_Helligdage.HelloWorldRequest) As NORNETIX.MTTkoder_Helligdage.HelloWorldResponse Implements NORNETIX.MTTkoder_Helligdage.HelligdageSoap.HelloWorld
            Return MyBase.Channel.HelloWorld(request)
        End Function
        
        Public Function HelloWorld(ByVal Kodestring As String) As String
            Dim inValue As NORNETIX.MTTkoder_Helligdage.HelloWorldRequest = New NORNETIX.MTTkoder_Helligdage.HelloWorldRequest()
            inValue.Body = New NORNETIX.MTTkoder_Helligdage.HelloWorldRequestBody()
            inValue.Body.Kodestring = Kodestring
            ' Casting Me to the interface routes this call into the interface implementation above
            ' rather than back into this string overload.
            Dim retVal As NORNETIX.MTTkoder_Helligdage.HelloWorldResponse = CType(Me,NORNETIX.MTTkoder_Helligdage.HelligdageSoap).HelloWorld(inValue)
            Return retVal.Body.HelloWorldResult
        End Function
    End Class
End Namespace
