' Request and response messages of the Nyheder_webservices service operations, as their interface's Actions describe them.
Imports System.Runtime.Serialization
Imports System.ServiceModel

Namespace Nyheder_webservices

    ''' <summary>
    ''' The request is unwrapped, so the element named Upload_nyhed is the only child of the SOAP
    ''' body and the operation is recognised by that name and namespace.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class Upload_nyhedRequest
        <MessageBodyMember(Name:="Upload_nyhed", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As Upload_nyhedRequestBody
    End Class

    ''' <summary>
    ''' The response is read from the element named Upload_nyhedResponse, so this Name has to match
    ''' what the service writes.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class Upload_nyhedResponse
        <MessageBodyMember(Name:="Upload_nyhedResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As Upload_nyhedResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class Upload_nyhedResponseBody
        ''' <summary>
        ''' The service answers with a single string; a Nothing result is left out of the XML
        ''' because EmitDefaultValue is False.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Upload_nyhedResult As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class Get_sync_NyhederRequest
        <MessageBodyMember(Name:="Get_sync_Nyheder", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As Get_sync_NyhederRequestBody
    End Class

    ''' <summary>
    ''' Licens is matched by name only inside this namespace, which therefore has to be the
    ''' service's.
    ''' </summary>
    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class Get_sync_NyhederRequestBody
        ''' <summary>
        ''' Licens is the only input of this call; when it is Nothing the element is omitted and the
        ''' service receives an empty body element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Licens As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class Get_sync_NyhederResponse
        <MessageBodyMember(Name:="Get_sync_NyhederResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As Get_sync_NyhederResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class Get_sync_NyhederResponseBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Get_sync_NyhederResult As String
    End Class

    ''' <summary>
    ''' Like the other requests here, the body element carries the bare operation name and its
    ''' response carries the name plus Response.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class pass_sync_NyhederRequest
        <MessageBodyMember(Name:="pass_sync_Nyheder", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As pass_sync_NyhederRequestBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class pass_sync_NyhederRequestBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Licens As String
        ''' <summary>
        ''' update follows Licens at Order 1, and either string is dropped from the XML when it is
        ''' Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public update As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class pass_sync_NyhederResponse
        <MessageBodyMember(Name:="pass_sync_NyhederResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As pass_sync_NyhederResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class pass_sync_NyhederResponseBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public pass_sync_NyhederResult As String
    End Class

    ''' <summary>
    ''' This unwrapped request's only body element is pass_Files in the service namespace.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class pass_FilesRequest
        <MessageBodyMember(Name:="pass_Files", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As pass_FilesRequestBody
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class pass_FilesResponse
        <MessageBodyMember(Name:="pass_FilesResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As pass_FilesResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class pass_FilesResponseBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public pass_FilesResult As String
    End Class

    ''' <summary>
    ''' Delete_Files is the element name by which the service recognises this request; the
    ''' deletion's arguments travel as the children of Body.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class Delete_FilesRequest
        <MessageBodyMember(Name:="Delete_Files", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As Delete_FilesRequestBody
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class Delete_FilesResponse
        <MessageBodyMember(Name:="Delete_FilesResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As Delete_FilesResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class Delete_FilesResponseBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Delete_FilesResult As String
    End Class

    ''' <summary>
    ''' Upload_grundata follows the same one-element body layout as the other operations.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class Upload_grundataRequest
        <MessageBodyMember(Name:="Upload_grundata", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As Upload_grundataRequestBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class Upload_grundataRequestBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Licens As String
        ''' <summary>
        ''' Data is written after Licens; a Nothing Data is omitted rather than sent empty, so the
        ''' element is simply absent.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public Data As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class Upload_grundataResponse
        <MessageBodyMember(Name:="Upload_grundataResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As Upload_grundataResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class Upload_grundataResponseBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Upload_grundataResult As String
    End Class

    ''' <summary>
    ''' Both this request and its response use the full operation name, including the _delete
    ''' suffix, as element name.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class Hent_Nyheder_skrevet_paa_webmodul_deleteRequest
        <MessageBodyMember(Name:="Hent_Nyheder_skrevet_paa_webmodul_delete", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As Hent_Nyheder_skrevet_paa_webmodul_deleteRequestBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class Hent_Nyheder_skrevet_paa_webmodul_deleteRequestBody
        ''' <summary>
        ''' Licens_lnogle may be omitted when Nothing, whereas Id1 has no EmitDefaultValue False and
        ''' is therefore always written, even as 0.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Licens_lnogle As String
        <DataMember(Order:=1)>
        Public Id1 As Integer
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class Hent_Nyheder_skrevet_paa_webmodul_deleteResponse
        <MessageBodyMember(Name:="Hent_Nyheder_skrevet_paa_webmodul_deleteResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As Hent_Nyheder_skrevet_paa_webmodul_deleteResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class Hent_Nyheder_skrevet_paa_webmodul_deleteResponseBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Hent_Nyheder_skrevet_paa_webmodul_deleteResult As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class Hent_Nyheder_skrevet_paa_webmodulRequest
        <MessageBodyMember(Name:="Hent_Nyheder_skrevet_paa_webmodul", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As Hent_Nyheder_skrevet_paa_webmodulRequestBody
    End Class

    ''' <summary>
    ''' The plain fetch and the fetch-and-delete requests share Licens_lnogle as first element; only
    ''' the delete variant adds Id1.
    ''' </summary>
    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class Hent_Nyheder_skrevet_paa_webmodulRequestBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Licens_lnogle As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class Hent_Nyheder_skrevet_paa_webmodulResponse
        <MessageBodyMember(Name:="Hent_Nyheder_skrevet_paa_webmodulResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As Hent_Nyheder_skrevet_paa_webmodulResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class Hent_Nyheder_skrevet_paa_webmodulResponseBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Hent_Nyheder_skrevet_paa_webmodulResult As String
    End Class

    ''' <summary>
    ''' pass_messages travels as the only body element, and its request body type supplies the
    ''' children.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class pass_messagesRequest
        <MessageBodyMember(Name:="pass_messages", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As pass_messagesRequestBody
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class pass_messagesResponse
        <MessageBodyMember(Name:="pass_messagesResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As pass_messagesResponseBody
    End Class

    ''' <summary>
    ''' pass_messagesResult is Nothing after the call when the reply carries no such element.
    ''' </summary>
    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class pass_messagesResponseBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public pass_messagesResult As String
    End Class
End Namespace
