' Request and response messages of the NotificationService service operations, as their interface's Actions describe them.
Imports System.Runtime.Serialization
Imports System.ServiceModel

Namespace NotificationService

    ''' <summary>
    ''' With IsWrapped False no element is written for the message itself, so the single body member
    ''' below is the only element in the SOAP body, under its own name and namespace.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class GetNotificatonSettingsRequest
        ''' <summary>
        ''' Order 0 is the only position used, since the message has one body member; the Body
        ''' object supplies that element's child values.
        ''' </summary>
        <MessageBodyMember(Name:="GetNotificatonSettings", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As GetNotificatonSettingsRequestBody
    End Class

    ''' <summary>
    ''' The namespace must equal the one the service uses, or the body's child elements are not
    ''' matched by name and the fields stay Nothing.
    ''' </summary>
    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class GetNotificatonSettingsRequestBody
        ''' <summary>
        ''' EmitDefaultValue False leaves a Nothing string out of the XML instead of sending an
        ''' empty element; Order puts User before Dep in the element sequence.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public User As String
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public Dep As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class GetNotificatonSettingsResponse
        <MessageBodyMember(Name:="GetNotificatonSettingsResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As GetNotificatonSettingsResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class GetNotificatonSettingsResponseBody
        ''' <summary>
        ''' The whole reply arrives as one string; any structure inside it is left for the caller to
        ''' parse.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetNotificatonSettingsResult As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class UpdateNotificatonSettingsRequest
        <MessageBodyMember(Name:="UpdateNotificatonSettings", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As UpdateNotificatonSettingsRequestBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class UpdateNotificatonSettingsRequestBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public User As String
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public Dep As String
        ''' <summary>
        ''' Setting comes third, after User and Dep; when it is Nothing it is omitted, and only the
        ''' two identifying fields reach the service.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public Setting As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class UpdateNotificatonSettingsResponse
        <MessageBodyMember(Name:="UpdateNotificatonSettingsResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As UpdateNotificatonSettingsResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class UpdateNotificatonSettingsResponseBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public UpdateNotificatonSettingsResult As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class GetSendNotificatonRequest
        <MessageBodyMember(Name:="GetSendNotificaton", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As GetSendNotificatonRequestBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class GetSendNotificatonRequestBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public UserId As String
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public Dep As String
        ''' <summary>
        ''' Integer members lack EmitDefaultValue False, so they are always written: FromId1 0 and
        ''' Quantity 0 still reach the service as explicit values.
        ''' </summary>
        <DataMember(Order:=2)>
        Public FromId1 As Integer
        <DataMember(Order:=3)>
        Public Quantity As Integer
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class GetSendNotificatonResponse
        <MessageBodyMember(Name:="GetSendNotificatonResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As GetSendNotificatonResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class GetSendNotificatonResponseBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetSendNotificatonResult As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class SendNotificatonRequest
        <MessageBodyMember(Name:="SendNotificaton", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As SendNotificatonRequestBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class SendNotificatonRequestBody
        ''' <summary>
        ''' Orders 0 to 6 give the sequence UserId, Dep, Headtext, Message, Page, Dat, Id; any of
        ''' the five strings is dropped when Nothing, while Dat and Id are always sent.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public UserId As String
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public Dep As String
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public Headtext As String
        <DataMember(EmitDefaultValue:=False, Order:=3)>
        Public Message As String
        <DataMember(EmitDefaultValue:=False, Order:=4)>
        Public Page As String
        <DataMember(Order:=5)>
        Public Dat As Integer
        <DataMember(Order:=6)>
        Public Id As Integer
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class SendNotificatonResponse
        <MessageBodyMember(Name:="SendNotificatonResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As SendNotificatonResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class SendNotificatonResponseBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public SendNotificatonResult As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class NotificatonIDRequest
        <MessageBodyMember(Name:="NotificatonID", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As NotificatonIDRequestBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class NotificatonIDRequestBody
        ''' <summary>
        ''' The request carries only this integer, and it is serialized even when it is 0.
        ''' </summary>
        <DataMember(Order:=0)>
        Public ID As Integer
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class NotificatonIDResponse
        <MessageBodyMember(Name:="NotificatonIDResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As NotificatonIDResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class NotificatonIDResponseBody
        ''' <summary>
        ''' The result string is Nothing after the call when the reply holds no NotificatonIDResult
        ''' element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public NotificatonIDResult As String
    End Class
End Namespace
