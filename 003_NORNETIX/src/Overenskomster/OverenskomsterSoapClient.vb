' Wraps a WCF channel for the OverenskomsterSoap contract so callers can invoke three remote
' operations as ordinary methods. Each method passes its two string arguments unchanged to
' MyBase.Channel and returns the DataSet the service sends back, with no validation or caching in
' between.
Option Strict On
Option Explicit On


Namespace Overenskomster
    
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class OverenskomsterSoapClient
        Inherits System.ServiceModel.ClientBase(Of NORNETIX.Overenskomster.OverenskomsterSoap)
        Implements NORNETIX.Overenskomster.OverenskomsterSoap
        
        ''' <summary>
        ''' Each constructor only chooses how ClientBase finds its binding and address: the default
        ''' configuration entry, a named endpoint configuration, that configuration with an
        ''' overriding address, or an explicit binding and address with no configuration at all.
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
        
        ''' <summary>
        ''' ClientBase creates the channel on first use. Transport errors and SOAP faults reach the
        ''' caller as exceptions rather than as a Nothing DataSet.
        ''' </summary>
        Public Function OrgStructure(ByVal Str As String, ByVal Info As String) As System.Data.DataSet Implements NORNETIX.Overenskomster.OverenskomsterSoap.OrgStructure
            Return MyBase.Channel.OrgStructure(Str, Info)
        End Function
        
        Public Function Overenskomster(ByVal Str As String, ByVal Region As String) As System.Data.DataSet Implements NORNETIX.Overenskomster.OverenskomsterSoap.Overenskomster
            Return MyBase.Channel.Overenskomster(Str, Region)
        End Function
        
        Public Function OverenskomsterArbejdsTidsRegler(ByVal Str As String, ByVal Region As String) As System.Data.DataSet Implements NORNETIX.Overenskomster.OverenskomsterSoap.OverenskomsterArbejdsTidsRegler
            Return MyBase.Channel.OverenskomsterArbejdsTidsRegler(Str, Region)
        End Function
    End Class
End Namespace
