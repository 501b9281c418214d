' Request and response messages of the CountUsersWebServicesHTTPS service operations, as their interface's Actions describe them.
Imports System.Runtime.Serialization
Imports System.ServiceModel

Namespace CountUsersWebServicesHTTPS

    ''' <summary>
    ''' This is an unwrapped contract. The message adds no wrapper of its own, so the single body
    ''' member, named Test in tempuri.org, is the body's top element, and its content comes from
    ''' TestRequestBody.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class TestRequest
        <MessageBodyMember(Name:="Test", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As TestRequestBody
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class TestResponse
        ''' <summary>
        ''' The response has the same shape, with its top element named TestResponse.
        ''' </summary>
        <MessageBodyMember(Name:="TestResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As TestResponseBody
    End Class

    ''' <summary>
    ''' This is a data contract read by the DataContractSerializer, which matches members by name
    ''' and Order within tempuri.org.
    ''' </summary>
    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class TestResponseBody
        ''' <summary>
        ''' With EmitDefaultValue False, a Nothing result is left out of the XML instead of being
        ''' written as an explicit nil element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public TestResult As Object
    End Class

    ''' <summary>
    ''' The TestV2, InsertUsers and InsertUsersV2 operations below repeat the same request, response
    ''' and body trio; only the result types differ.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class TestV2Request
        <MessageBodyMember(Name:="TestV2", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As TestV2RequestBody
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class TestV2Response
        <MessageBodyMember(Name:="TestV2Response", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As TestV2ResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class TestV2ResponseBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public TestV2Result As Object
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class InsertUsersRequest
        <MessageBodyMember(Name:="InsertUsers", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As InsertUsersRequestBody
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class InsertUsersResponse
        <MessageBodyMember(Name:="InsertUsersResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As InsertUsersResponseBody
    End Class

    ''' <summary>
    ''' The InsertUsers results are strings, while Test and TestV2 return Object.
    ''' </summary>
    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class InsertUsersResponseBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public InsertUsersResult As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class InsertUsersV2Request
        <MessageBodyMember(Name:="InsertUsersV2", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As InsertUsersV2RequestBody
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class InsertUsersV2Response
        <MessageBodyMember(Name:="InsertUsersV2Response", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As InsertUsersV2ResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class InsertUsersV2ResponseBody
        ''' <summary>
        ''' As above, a missing element deserializes to Nothing, so callers must allow for an absent
        ''' InsertUsersV2Result.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public InsertUsersV2Result As String
    End Class
End Namespace
