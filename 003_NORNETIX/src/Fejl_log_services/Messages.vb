' Request and response messages of the Fejl_log_services service operations, as their interface's Actions describe them.
Imports System.Runtime.Serialization
Imports System.ServiceModel

Namespace Fejl_log_services

    ''' <summary>
    ''' IsWrapped False adds no wrapper element, so the single body member, written as the element
    ''' Fejl_log, is itself the root of the SOAP body.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class Fejl_logRequest
        <MessageBodyMember(Name:="Fejl_log", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As Fejl_logRequestBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class Fejl_logRequestBody
        ''' <summary>
        ''' Order 0 to 3 fixes the XML sequence of the four fields, and EmitDefaultValue False
        ''' leaves a field out of the message when it is Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Tjek As String
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public body As String
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public Licens As String
        <DataMember(EmitDefaultValue:=False, Order:=3)>
        Public Fejltekst As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class Fejl_logResponse
        <MessageBodyMember(Name:="Fejl_logResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As Fejl_logResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class Fejl_logResponseBody
        ''' <summary>
        ''' The result is typed Object, so the caller must check or cast it.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Fejl_logResult As Object
    End Class
End Namespace
