' Request and response messages of the Helligdage_mttkoder2 service operations, as their interface's Actions describe them.
Imports System.Runtime.Serialization
Imports System.ServiceModel

Namespace Helligdage_mttkoder2

    ''' <summary>
    ''' Unwrapped, so the Helligdage_MTT element is the body itself.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class Helligdage_MTTRequest
        <MessageBodyMember(Name:="Helligdage_MTT", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As Helligdage_MTTRequestBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class Helligdage_MTTRequestBody
        ''' <summary>
        ''' The only request field; it is omitted from the message when left as Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Kodestring As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class Helligdage_MTTResponse
        <MessageBodyMember(Name:="Helligdage_MTTResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As Helligdage_MTTResponseBody
    End Class

    ''' <summary>
    ''' The operation's answer text; it stays Nothing when the reply lacks the element.
    ''' </summary>
    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class Helligdage_MTTResponseBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Helligdage_MTTResult As String
    End Class
End Namespace
