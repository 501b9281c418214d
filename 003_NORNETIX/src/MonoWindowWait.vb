Imports System.ServiceModel.Channels
Imports System.ServiceModel.Configuration
Imports System.ServiceModel.Description
Imports System.ServiceModel.Dispatcher
Imports System.Threading

''' <summary>
''' The web-service clients' endpoint behaviour (app.config). Mono's HTTP transport hands a reply to the
''' calling thread's SynchronizationContext, and a window's thread waiting for that reply can't run it, so a
''' call made from a window timed out whenever the reply came late (Windows doesn't do this): under Mono
''' the call is sent without the window's context, which is given back with the reply.
''' </summary>
Public Class MonoWindowWait
    Inherits BehaviorExtensionElement
    Implements IEndpointBehavior, IClientMessageInspector

    Public Overrides ReadOnly Property BehaviorType As Type
        Get
            Return GetType(MonoWindowWait)
        End Get
    End Property

    Protected Overrides Function CreateBehavior() As Object
        Return New MonoWindowWait
    End Function

    Public Sub ApplyClientBehavior(endpoint As ServiceEndpoint, clientRuntime As ClientRuntime) Implements IEndpointBehavior.ApplyClientBehavior
        If System.Type.GetType("Mono.Runtime") IsNot Nothing Then clientRuntime.MessageInspectors.Add(Me)
    End Sub

    Public Function BeforeSendRequest(ByRef request As Message, channel As System.ServiceModel.IClientChannel) As Object Implements IClientMessageInspector.BeforeSendRequest
        Dim Kontekst = SynchronizationContext.Current
        SynchronizationContext.SetSynchronizationContext(Nothing)
        Return Kontekst
    End Function

    Public Sub AfterReceiveReply(ByRef reply As Message, correlationState As Object) Implements IClientMessageInspector.AfterReceiveReply
        SynchronizationContext.SetSynchronizationContext(CType(correlationState, SynchronizationContext))
    End Sub

    Public Sub AddBindingParameters(endpoint As ServiceEndpoint, bindingParameters As BindingParameterCollection) Implements IEndpointBehavior.AddBindingParameters
    End Sub

    Public Sub ApplyDispatchBehavior(endpoint As ServiceEndpoint, endpointDispatcher As EndpointDispatcher) Implements IEndpointBehavior.ApplyDispatchBehavior
    End Sub

    Public Sub Validate(endpoint As ServiceEndpoint) Implements IEndpointBehavior.Validate
    End Sub
End Class
