' Defines a WCF client for a single operation, Fejl_log, which sends four strings and returns the
' service's result as Object. Unlike the DN2Lkey client, the request keeps its fields on a
' separate Body object, and the result is read from the response's Body, so the plain-argument
' overload builds and unwraps that nesting.
Option Strict On
Option Explicit On


Namespace Fejl_log_services
    
    ''' <summary>
    ''' Follows the same ClientBase pattern as DN2LkeySoapClient, with the same endpoint selection
    ''' rules in its constructors.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class Fejl_logSoapClient
        Inherits System.ServiceModel.ClientBase(Of NORNETIX.Fejl_log_services.Fejl_logSoap)
        Implements NORNETIX.Fejl_log_services.Fejl_logSoap
        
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
        Public Function Fejl_log(ByVal request As NORNETIX.Fejl_log_services.Fejl_logRequest) As NORNETIX.Fejl_log_services.Fejl_logResponse Implements NORNETIX.Fejl_log_services.Fejl_logSoap.Fejl_log
            Return MyBase.Channel.Fejl_log(request)
        End Function
        
        ''' <summary>
        ''' Visual Basic ignores case, so within this method the name body refers to the parameter.
        ''' The Body object is reached only through inValue.
        ''' </summary>
        Public Function Fejl_log(ByVal Tjek As String, ByVal body As String, ByVal Licens As String, ByVal Fejltekst As String) As Object
            Dim inValue As NORNETIX.Fejl_log_services.Fejl_logRequest = New NORNETIX.Fejl_log_services.Fejl_logRequest()
            ' The four fields are written onto the Body object, so it is created before any of
            ' them is assigned.
            inValue.Body = New NORNETIX.Fejl_log_services.Fejl_logRequestBody()
            inValue.Body.Tjek = Tjek
            inValue.Body.body = body
            inValue.Body.Licens = Licens
            inValue.Body.Fejltekst = Fejltekst
            Dim retVal As NORNETIX.Fejl_log_services.Fejl_logResponse = CType(Me,NORNETIX.Fejl_log_services.Fejl_logSoap).Fejl_log(inValue)
            ' Reads the result from the response's Body, mirroring the nesting of the request, and
            ' returns it untyped as Object.
            Return retVal.Body.Fejl_logResult
        End Function
    End Class
End Namespace
