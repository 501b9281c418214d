' Request and response messages of the Gem_arbejdsplaner_HTML service operations, as their interface's Actions describe them.
Imports System.Runtime.Serialization
Imports System.ServiceModel

Namespace Gem_arbejdsplaner_HTML

    ''' <summary>
    ''' As in every request here, IsWrapped False adds no outer element: the body member named
    ''' ICAL2Webserver2 is the body's root, and its class's fields are the children.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class ICAL2Webserver2Request
        <MessageBodyMember(Name:="ICAL2Webserver2", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As ICAL2Webserver2RequestBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class ICAL2Webserver2RequestBody
        ''' <summary>
        ''' The Order numbers set the child elements' sequence, which has to match the service's
        ''' schema. Because EmitDefaultValue is False, any field left as Nothing is left out of the
        ''' message rather than sent as an empty element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public str As String
        ''' <summary>
        ''' The second element is text (stri) here. ICAL2Webserver's request carries a byte array
        ''' (pdf) in the same place and is otherwise built the same way.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public stri As String
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public webkode As String
        <DataMember(EmitDefaultValue:=False, Order:=3)>
        Public Brugernavn As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class ICAL2Webserver2Response
        <MessageBodyMember(Name:="ICAL2Webserver2Response", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As ICAL2Webserver2ResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class ICAL2Webserver2ResponseBody
        ''' <summary>
        ''' The result is declared as Object, so the caller has to check or cast whatever the answer
        ''' deserialises to.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public ICAL2Webserver2Result As Object
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class ICAL2WebserverRequest
        <MessageBodyMember(Name:="ICAL2Webserver", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As ICAL2WebserverRequestBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class ICAL2WebserverRequestBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public str As String
        ''' <summary>
        ''' The data contract serialiser writes a Byte array as a single base64 text element. With
        ''' EmitDefaultValue False, a pdf of Nothing is omitted altogether.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public pdf() As Byte
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public webkode As String
        <DataMember(EmitDefaultValue:=False, Order:=3)>
        Public Brugernavn As String
    End Class

    ''' <summary>
    ''' Each response names its body element after the operation with "Response" appended. Renaming
    ''' either side stops it matching the service's message.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class ICAL2WebserverResponse
        <MessageBodyMember(Name:="ICAL2WebserverResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As ICAL2WebserverResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class ICAL2WebserverResponseBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public ICAL2WebserverResult As Object
    End Class

    ''' <summary>
    ''' Gem_arbjdsplaner, Gem_arbjdsplanerWithId and Gem_arbjdsplanerWithIdNew3 each have their own
    ''' request and response pair. Only the element names tell their messages apart on the wire.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class Gem_arbjdsplanerWithIdNew3Request
        <MessageBodyMember(Name:="Gem_arbjdsplanerWithIdNew3", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As Gem_arbjdsplanerWithIdNew3RequestBody
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class Gem_arbjdsplanerWithIdNew3Response
        <MessageBodyMember(Name:="Gem_arbjdsplanerWithIdNew3Response", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As Gem_arbjdsplanerWithIdNew3ResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class Gem_arbjdsplanerWithIdNew3ResponseBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Gem_arbjdsplanerWithIdNew3Result As Object
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class Gem_arbjdsplanerRequest
        <MessageBodyMember(Name:="Gem_arbjdsplaner", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As Gem_arbjdsplanerRequestBody
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class Gem_arbjdsplanerResponse
        <MessageBodyMember(Name:="Gem_arbjdsplanerResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As Gem_arbjdsplanerResponseBody
    End Class

    ''' <summary>
    ''' Like the other save results, this one is typed Object and must be cast by the caller.
    ''' </summary>
    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class Gem_arbjdsplanerResponseBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Gem_arbjdsplanerResult As Object
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class Gem_arbjdsplanerWithIdRequest
        <MessageBodyMember(Name:="Gem_arbjdsplanerWithId", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As Gem_arbjdsplanerWithIdRequestBody
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class Gem_arbjdsplanerWithIdResponse
        <MessageBodyMember(Name:="Gem_arbjdsplanerWithIdResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As Gem_arbjdsplanerWithIdResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class Gem_arbjdsplanerWithIdResponseBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Gem_arbjdsplanerWithIdResult As Object
    End Class
End Namespace
