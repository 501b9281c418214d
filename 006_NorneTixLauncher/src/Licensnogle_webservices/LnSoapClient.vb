' A WCF client proxy for the LnSoap service contract. The string overload of Licencsnogle wraps
' its argument in a request and body, then sends it through the interface method. That method
' forwards the request to the channel that ClientBase builds from the endpoint the chosen
' constructor picked. The result string is then unwrapped from the response body.
Option Strict On
Option Explicit On


Namespace Licensnogle_webservices

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class LnSoapClient
        Inherits System.ServiceModel.ClientBase(Of NorneTixLauncher.Licensnogle_webservices.LnSoap)
        Implements NorneTixLauncher.Licensnogle_webservices.LnSoap

        ''' <summary>
        ''' The endpoint comes from the application configuration. This fails if it holds none, or
        ''' several, for this contract.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' The name selects one endpoint element for this contract from the application
        ''' configuration.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub

        ''' <summary>
        ''' The string address replaces the address of the named configured endpoint, while that
        ''' endpoint's binding is kept.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        ''' <summary>
        ''' Needs no configuration entry, since both the binding and the address are given in code.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub

        ''' <summary>
        ''' Implements LnSoap.Licencsnogle. The string overload below reaches it through the
        ''' interface cast.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function Licensnogle_webservices_LnSoap_Licencsnogle(ByVal request As NorneTixLauncher.Licensnogle_webservices.LicencsnogleRequest) As NorneTixLauncher.Licensnogle_webservices.LicencsnogleResponse Implements NorneTixLauncher.Licensnogle_webservices.LnSoap.Licencsnogle
            ' Channel is the contract proxy ClientBase creates, and communication or service
            ' faults surface from this call as exceptions.
            Return MyBase.Channel.Licencsnogle(request)
        End Function

        ''' <summary>
        ''' Sends Ln in the request body and returns the service's string result unchanged.
        ''' </summary>
        Public Function Licencsnogle(ByVal Ln As String) As String
            Dim inValue As NorneTixLauncher.Licensnogle_webservices.LicencsnogleRequest = New NorneTixLauncher.Licensnogle_webservices.LicencsnogleRequest()
            inValue.Body = New NorneTixLauncher.Licensnogle_webservices.LicencsnogleRequestBody()
            inValue.Body.Ln = Ln
            ' The cast is needed because the interface method is public under another name, so an
            ' unqualified Licencsnogle call would bind to this string overload.
            Dim retVal As NorneTixLauncher.Licensnogle_webservices.LicencsnogleResponse = CType(Me,NorneTixLauncher.Licensnogle_webservices.LnSoap).Licencsnogle(inValue)
            Return retVal.Body.LicencsnogleResult
        End Function
    End Class
End Namespace
