' Gives the program a WCF client for a SOAP service with three operations, Helligdage_MTT_Ver2,
' Ver3 and Ver4, each taking two strings and returning one string. Each operation has two
' overloads. The message-level overload hands a ready request object straight to the ClientBase
' channel. The string-level overload wraps its arguments in a request and body, sends them through
' the message-level overload, and unwraps the result string from the response body. The endpoint,
' binding and address are fixed by whichever constructor is used, before any call reaches the
' channel.
Option Strict Off
Option Explicit On

Imports System
Imports System.Diagnostics
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.ServiceModel

Namespace Helligdage_Mttkoder_Ver2
    
    ''' <summary>
    ''' Derives from ClientBase, which owns the channel and its lifetime. It also implements the
    ''' service contract itself, so the string-level overloads can call the contract's methods on
    ''' Me.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class Helligdage_Mttkoder_Ver2SoapClient
        Inherits System.ServiceModel.ClientBase(Of NORNETIX.Helligdage_Mttkoder_Ver2.Helligdage_Mttkoder_Ver2Soap)
        Implements NORNETIX.Helligdage_Mttkoder_Ver2.Helligdage_Mttkoder_Ver2Soap
        
        ''' <summary>
        ''' Takes the endpoint settings for this contract from the application configuration;
        ''' ClientBase throws if no suitable endpoint is configured.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Uses the named configuration entry but replaces its address with remoteAddress, so one
        ''' entry can serve several servers.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no configuration file, because the binding and the address are both supplied in
        ''' code.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function Helligdage_MTT_Ver4(ByVal request As NORNETIX.Helligdage_Mttkoder_Ver2.Helligdage_MTT_Ver4Request) As NORNETIX.Helligdage_Mttkoder_Ver2.Helligdage_MTT_Ver4Response Implements NORNETIX.Helligdage_Mttkoder_Ver2.Helligdage_Mttkoder_Ver2Soap.Helligdage_MTT_Ver4
            Return MyBase.Channel.Helligdage_MTT_Ver4(request)
        End Function
        
        ''' <summary>
        ''' Both strings go into the request body unchanged and are not checked here. Nothing in
        ''' this method validates Kodestring or Koder_tabel.
        ''' </summary>
        Public Function Helligdage_MTT_Ver4(ByVal Kodestring As String, ByVal Koder_tabel As String) As String
            Dim inValue As NORNETIX.Helligdage_Mttkoder_Ver2.Helligdage_MTT_Ver4Request = New NORNETIX.Helligdage_Mttkoder_Ver2.Helligdage_MTT_Ver4Request()
            inValue.Body = New NORNETIX.Helligdage_Mttkoder_Ver2.Helligdage_MTT_Ver4RequestBody()
            inValue.Body.Kodestring = Kodestring
            inValue.Body.Koder_tabel = Koder_tabel
            ' The cast to the contract interface sends the call to the message-level overload
            ' above rather than back into this string overload, so the request takes the same
            ' channel path.
            Dim retVal As NORNETIX.Helligdage_Mttkoder_Ver2.Helligdage_MTT_Ver4Response = CType(Me,NORNETIX.Helligdage_Mttkoder_Ver2.Helligdage_Mttkoder_Ver2Soap).Helligdage_MTT_Ver4(inValue)
            ' If the response carries no Body, this line throws NullReferenceException instead of
            ' returning Nothing.
            Return retVal.Body.Helligdage_MTT_Ver4Result
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function Helligdage_MTT_Ver3(ByVal request As NORNETIX.Helligdage_Mttkoder_Ver2.Helligdage_MTT_Ver3Request) As NORNETIX.Helligdage_Mttkoder_Ver2.Helligdage_MTT_Ver3Response Implements NORNETIX.Helligdage_Mttkoder_Ver2.Helligdage_Mttkoder_Ver2Soap.Helligdage_MTT_Ver3
            Return MyBase.Channel.Helligdage_MTT_Ver3(request)
        End Function
        
        ''' <summary>
        ''' Uses the same wrapping and unwrapping as the Ver4 overload, but with the Ver3 request,
        ''' body and response types, so the call reaches the Ver3 operation.
        ''' </summary>
        Public Function Helligdage_MTT_Ver3(ByVal Kodestring As String, ByVal Koder_tabel As String) As String
            Dim inValue As NORNETIX.Helligdage_Mttkoder_Ver2.Helligdage_MTT_Ver3Request = New NORNETIX.Helligdage_Mttkoder_Ver2.Helligdage_MTT_Ver3Request()
            inValue.Body = New NORNETIX.Helligdage_Mttkoder_Ver2.Helligdage_MTT_Ver3RequestBody()
            inValue.Body.Kodestring = Kodestring
            inValue.Body.Koder_tabel = Koder_tabel
            Dim retVal As NORNETIX.Helligdage_Mttkoder_Ver2.Helligdage_MTT_Ver3Response = CType(Me,NORNETIX.Helligdage_Mttkoder_Ver2.Helligdage_Mttkoder_Ver2Soap).Helligdage_MTT_Ver3(inValue)
            Return retVal.Body.Helligdage_MTT_Ver3Result
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function Helligdage_MTT_Ver2(ByVal request As NORNETIX.Helligdage_Mttkoder_Ver2.Helligdage_MTT_Ver2Request) As NORNETIX.Helligdage_Mttkoder_Ver2.Helligdage_MTT_Ver2Response Implements NORNETIX.Helligdage_Mttkoder_Ver2.Helligdage_Mttkoder_Ver2Soap.Helligdage_MTT_Ver2
            Return MyBase.Channel.Helligdage_MTT_Ver2(request)
        End Function
        
        ''' <summary>
        ''' Follows the same steps again, this time with the Ver2 request, body and response types.
        ''' </summary>
        Public Function Helligdage_MTT_Ver2(ByVal Kodestring As String, ByVal Koder_tabel As String) As String
            Dim inValue As NORNETIX.Helligdage_Mttkoder_Ver2.Helligdage_MTT_Ver2Request = New NORNETIX.Helligdage_Mttkoder_Ver2.Helligdage_MTT_Ver2Request()
            inValue.Body = New NORNETIX.Helligdage_Mttkoder_Ver2.Helligdage_MTT_Ver2RequestBody()
            inValue.Body.Kodestring = Kodestring
            inValue.Body.Koder_tabel = Koder_tabel
            Dim retVal As NORNETIX.Helligdage_Mttkoder_Ver2.Helligdage_MTT_Ver2Response = CType(Me,NORNETIX.Helligdage_Mttkoder_Ver2.Helligdage_Mttkoder_Ver2Soap).Helligdage_MTT_Ver2(inValue)
            Return retVal.Body.Helligdage_MTT_Ver2Result
        End Function
    End Class
End Namespace
