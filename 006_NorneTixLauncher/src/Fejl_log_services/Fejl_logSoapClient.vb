' WCF client for an error-logging SOAP operation. The four-string overload packs its arguments
' into a request body, sends it through the Fejl_logSoap interface to the channel, and returns the
' body's result as Object. The constructors take the endpoint from configuration, from a named
' configuration with an optional address override, or from an explicit binding and address.
Option Strict On
Option Explicit On


Namespace Fejl_log_services

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class Fejl_logSoapClient
        Inherits System.ServiceModel.ClientBase(Of NorneTixLauncher.Fejl_log_services.Fejl_logSoap)
        Implements NorneTixLauncher.Fejl_log_services.Fejl_logSoap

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
        Public Function Fejl_log(ByVal request As NorneTixLauncher.Fejl_log_services.Fejl_logRequest) As NorneTixLauncher.Fejl_log_services.Fejl_logResponse Implements NorneTixLauncher.Fejl_log_services.Fejl_logSoap.Fejl_log
            ' Forwards to the channel; service faults surface here as exceptions.
            Return MyBase.Channel.Fejl_log(request)
        End Function

        ''' <summary>
        ''' Each parameter maps one-to-one onto the body field of the same name; callers receive the
        ''' result as Object and must cast it.
        ''' </summary>
        Public Function Fejl_log(ByVal Tjek As String, ByVal body As String, ByVal Licens As String, ByVal Fejltekst As String) As Object
            Dim inValue As NorneTixLauncher.Fejl_log_services.Fejl_logRequest = New NorneTixLauncher.Fejl_log_services.Fejl_logRequest()
            ' A fresh body is assigned before its fields are set.
            inValue.Body = New NorneTixLauncher.Fejl_log_services.Fejl_logRequestBody()
            inValue.Body.Tjek = Tjek
            inValue.Body.body = body
            inValue.Body.Licens = Licens
            inValue.Body.Fejltekst = Fejltekst
            ' The interface cast routes the call through Fejl_log(request) above to the channel.
            Dim retVal As NorneTixLauncher.Fejl_log_services.Fejl_logResponse = CType(Me,NorneTixLauncher.Fejl_log_services.Fejl_logSoap).Fejl_log(inValue)
            Return retVal.Body.Fejl_logResult
        End Function
    End Class
End Namespace
