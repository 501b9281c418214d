' Wraps a SOAP service in a WCF client that offers three operations, Ver4, Ver3 and Ver2, each in
' two forms. The request-object form hands its message straight to the channel that ClientBase
' builds from the chosen endpoint. The two-string form packs Kodestring and Koder_tabel into a new
' request and body, calls the request-object form through the service interface, and unwraps the
' single result string. The class keeps no state of its own; endpoint, binding and channel all
' live in ClientBase.
Option Strict On
Option Explicit On


Namespace TestHelligdage_Mttkoder_Ver2
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class Helligdage_Mttkoder_Ver2SoapClient
        Inherits System.ServiceModel.ClientBase(Of Global.NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_Mttkoder_Ver2Soap)
        Implements Global.NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_Mttkoder_Ver2Soap
        
        ''' <summary>
        ''' Same endpoint rules as the other client. Without arguments, the single configured
        ''' endpoint for Helligdage_Mttkoder_Ver2Soap is used.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Looks up the endpoint element with this name in the client configuration, which is
        ''' needed when several endpoints for the contract are configured.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Takes binding and behaviours from the named configuration but sends to the given URI
        ''' instead of the configured address.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Same as the string form, but the EndpointAddress object can also carry identity and
        ''' headers along with the URI.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Skips configuration entirely; the caller supplies both binding and address.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Unlike the GetParameter service, these requests carry no authentication header, so the
        ''' two strings are the whole input.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function Helligdage_MTT_Ver4(ByVal request As Global.NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_MTT_Ver4Request) As Global.NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_MTT_Ver4Response Implements Global.NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_Mttkoder_Ver2Soap.Helligdage_MTT_Ver4
            ' ClientBase creates and opens the channel on first use, so the first call on this
            ' instance pays the open cost and later calls reuse the same channel.
            Return MyBase.Channel.Helligdage_MTT_Ver4(request)
        End Function
        
        ''' <summary>
        ''' Body is given a new object before Kodestring and Koder_tabel are assigned through it,
        ''' and that order is required. The result is likewise read through the Body of the
        ''' response.
        ''' </summary>
        Public Function Helligdage_MTT_Ver4(ByVal Kodestring As String, ByVal Koder_tabel As String) As String
            Dim inValue As Global.NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_MTT_Ver4Request = New Global.NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_MTT_Ver4Request()
            inValue.Body = New Global.NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_MTT_Ver4RequestBody()
            inValue.Body.Kodestring = Kodestring
            inValue.Body.Koder_tabel = Koder_tabel
            ' Calling through the interface reaches the request-object method above, so the
            ' message goes out over the shared channel; a service fault arrives here as an
            ' exception and nothing is returned.
            Dim retVal As Global.NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_MTT_Ver4Response = CType(Me,Global.NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_Mttkoder_Ver2Soap).Helligdage_MTT_Ver4(inValue)
            ' Only the result string survives; the response wrapper is discarded.
            Return retVal.Body.Helligdage_MTT_Ver4Result
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function Helligdage_MTT_Ver3(ByVal request As Global.NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_MTT_Ver3Request) As Global.NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_MTT_Ver3Response Implements Global.NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_Mttkoder_Ver2Soap.Helligdage_MTT_Ver3
            ' Same pass-through as Ver4 but bound to the Ver3 contract operation; each version has
            ' its own request and response types even though the body fields set below match.
            Return MyBase.Channel.Helligdage_MTT_Ver3(request)
        End Function
        
        ''' <summary>
        ''' Ver3 and Ver2 take the same two strings as Ver4. Only the version in the name selects
        ''' which service operation handles them.
        ''' </summary>
        Public Function Helligdage_MTT_Ver3(ByVal Kodestring As String, ByVal Koder_tabel As String) As String
            Dim inValue As Global.NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_MTT_Ver3Request = New Global.NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_MTT_Ver3Request()
            inValue.Body = New Global.NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_MTT_Ver3RequestBody()
            inValue.Body.Kodestring = Kodestring
            inValue.Body.Koder_tabel = Koder_tabel
            ' Dispatches to the Ver3 request-object method, not to the Ver4 one, because the
            ' interface member is chosen by name.
            Dim retVal As Global.NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_MTT_Ver3Response = CType(Me,Global.NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_Mttkoder_Ver2Soap).Helligdage_MTT_Ver3(inValue)
            Return retVal.Body.Helligdage_MTT_Ver3Result
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function Helligdage_MTT_Ver2(ByVal request As Global.NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_MTT_Ver2Request) As Global.NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_MTT_Ver2Response Implements Global.NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_Mttkoder_Ver2Soap.Helligdage_MTT_Ver2
            ' Pass-through for the Ver2 operation, with its own request and response types.
            Return MyBase.Channel.Helligdage_MTT_Ver2(request)
        End Function
        
        ''' <summary>
        ''' Builds the Ver2 request exactly as Ver4 and Ver3 do; for the same two strings, only the
        ''' operation called differs.
        ''' </summary>
        Public Function Helligdage_MTT_Ver2(ByVal Kodestring As String, ByVal Koder_tabel As String) As String
            Dim inValue As Global.NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_MTT_Ver2Request = New Global.NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_MTT_Ver2Request()
            inValue.Body = New Global.NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_MTT_Ver2RequestBody()
            inValue.Body.Kodestring = Kodestring
            inValue.Body.Koder_tabel = Koder_tabel
            Dim retVal As Global.NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_MTT_Ver2Response = CType(Me,Global.NORNETIX.TestHelligdage_Mttkoder_Ver2.Helligdage_Mttkoder_Ver2Soap).Helligdage_MTT_Ver2(inValue)
            ' The result field name carries the version, so each overload reads its own property
            ' from the response body.
            Return retVal.Body.Helligdage_MTT_Ver2Result
        End Function
    End Class
    
End Namespace
