' Request and response messages of the MTTkoder_Helligdage service operations, as their interface's Actions describe them.
Imports System.Runtime.Serialization
Imports System.ServiceModel

Namespace MTTkoder_Helligdage

    ''' <summary>
    ''' The message is unwrapped, so the body member's element, "HelloWorld", is the SOAP body
    ''' itself.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class HelloWorldRequest
        <MessageBodyMember(Name:="HelloWorld", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As HelloWorldRequestBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class HelloWorldRequestBody
        ''' <summary>
        ''' With EmitDefaultValue False, a Nothing Kodestring is left out of the request instead of
        ''' being sent as nil.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Kodestring As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class HelloWorldResponse
        <MessageBodyMember(Name:="HelloWorldResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As HelloWorldResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class HelloWorldResponseBody
        ''' <summary>
        ''' The result is read from HelloWorldResponse. It is Nothing if the element is absent.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public HelloWorldResult As String
    End Class
End Namespace
