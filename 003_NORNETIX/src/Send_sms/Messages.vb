' Request and response messages of the Send_sms service operations, as their interface's Actions describe them.
Imports System.Runtime.Serialization
Imports System.ServiceModel

Namespace Send_sms

    ''' <summary>
    ''' Unwrapped contract: the one body member is the whole SOAP body, so its Name sets the element
    ''' the service reads as the request.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class Send_sms_to_serverRequest
        <MessageBodyMember(Name:="Send_sms_to_server", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As Send_sms_to_serverRequestBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class Send_sms_to_serverRequestBody
        ''' <summary>
        ''' EmitDefaultValue False leaves a Nothing field out of the message instead of sending an
        ''' empty element; Order fixes the sequence key, Phone, Message, Ln_Lnogle, Sent_by.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public key As String
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public Phone As String
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public Message() As Byte
        <DataMember(EmitDefaultValue:=False, Order:=3)>
        Public Ln_Lnogle As String
        <DataMember(EmitDefaultValue:=False, Order:=4)>
        Public Sent_by As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class Send_sms_to_serverResponse
        <MessageBodyMember(Name:="Send_sms_to_serverResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As Send_sms_to_serverResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class Send_sms_to_serverResponseBody
        ''' <summary>
        ''' Stays Nothing when the response carries no result element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Send_sms_to_serverResult As String
    End Class
End Namespace
