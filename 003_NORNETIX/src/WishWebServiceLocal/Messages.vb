' Request and response messages of the WishWebServiceLocal service operations, as their interface's Actions describe them.
Imports System.Runtime.Serialization
Imports System.ServiceModel

Namespace WishWebServiceLocal

    ''' <summary>
    ''' IsWrapped False makes the one body member the SOAP body element SaveText itself, so the
    ''' operation's parameters are the fields of SaveTextRequestBody.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class SaveTextRequest
        <MessageBodyMember(Name:="SaveText", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As SaveTextRequestBody
    End Class

    ''' <summary>
    ''' The fields are serialized in Order 0 to 4, Dep, User, Plannr, Dat and TextString, under the
    ''' tempuri namespace.
    ''' </summary>
    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class SaveTextRequestBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Dep As String
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public User As String
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public Plannr As String
        ''' <summary>
        ''' Unlike the string fields, Dat has no EmitDefaultValue False, so a value of 0 is still
        ''' sent; the strings are left out when they are Nothing.
        ''' </summary>
        <DataMember(Order:=3)>
        Public Dat As Integer
        <DataMember(EmitDefaultValue:=False, Order:=4)>
        Public TextString As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class SaveTextResponse
        <MessageBodyMember(Name:="SaveTextResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As SaveTextResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class SaveTextResponseBody
        ''' <summary>
        ''' Typed Object, so the caller gets whatever the serializer makes of the element and has to
        ''' convert it.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public SaveTextResult As Object
    End Class

    ''' <summary>
    ''' GetPeriode sends only Dep, User and Plannr and gets back a list of strings.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class GetPeriodeRequest
        <MessageBodyMember(Name:="GetPeriode", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As GetPeriodeRequestBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class GetPeriodeRequestBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Dep As String
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public User As String
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public Plannr As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class GetPeriodeResponse
        <MessageBodyMember(Name:="GetPeriodeResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As GetPeriodeResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class GetPeriodeResponseBody
        ''' <summary>
        ''' An absent result element leaves this field Nothing rather than an empty list, so callers
        ''' check it before enumerating.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetPeriodeResult As ArrayOfString
    End Class

    ''' <summary>
    ''' Has the same three request fields and the same ArrayOfString result as GetPeriode; only the
    ''' element names GetPeriodeV2 and GetPeriodeV2Response differ.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class GetPeriodeV2Request
        <MessageBodyMember(Name:="GetPeriodeV2", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As GetPeriodeV2RequestBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class GetPeriodeV2RequestBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Dep As String
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public User As String
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public Plannr As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class GetPeriodeV2Response
        <MessageBodyMember(Name:="GetPeriodeV2Response", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As GetPeriodeV2ResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class GetPeriodeV2ResponseBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetPeriodeV2Result As ArrayOfString
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class GetFunctionRequest
        <MessageBodyMember(Name:="GetFunction", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As GetFunctionRequestBody
    End Class

    ''' <summary>
    ''' After the three shared fields come Start, Ends and PlanAnsat at orders 3 to 5; all of them
    ''' are strings and are left out when Nothing.
    ''' </summary>
    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class GetFunctionRequestBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Dep As String
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public User As String
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public Plannr As String
        <DataMember(EmitDefaultValue:=False, Order:=3)>
        Public Start As String
        <DataMember(EmitDefaultValue:=False, Order:=4)>
        Public Ends As String
        <DataMember(EmitDefaultValue:=False, Order:=5)>
        Public PlanAnsat As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class GetFunctionResponse
        <MessageBodyMember(Name:="GetFunctionResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As GetFunctionResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class GetFunctionResponseBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetFunctionResult As ArrayOfString
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class GetWorkCodeRequest
        <MessageBodyMember(Name:="GetWorkCode", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As GetWorkCodeRequestBody
    End Class

    ''' <summary>
    ''' Has the same fields in the same order as GetFunction's request, without PlanAnsat.
    ''' </summary>
    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class GetWorkCodeRequestBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Dep As String
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public User As String
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public Plannr As String
        <DataMember(EmitDefaultValue:=False, Order:=3)>
        Public Start As String
        <DataMember(EmitDefaultValue:=False, Order:=4)>
        Public Ends As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class GetWorkCodeResponse
        <MessageBodyMember(Name:="GetWorkCodeResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As GetWorkCodeResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class GetWorkCodeResponseBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetWorkCodeResult As ArrayOfString
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class SaveDayRequest
        <MessageBodyMember(Name:="SaveDay", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As SaveDayRequestBody
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class SaveDayResponse
        <MessageBodyMember(Name:="SaveDayResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As SaveDayResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class SaveDayResponseBody
        ''' <summary>
        ''' Unlike SaveTextResult this is typed String, so no conversion is needed, and a missing
        ''' element leaves it Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public SaveDayResult As String
    End Class

    ''' <summary>
    ''' CollectionDataContract serializes the list as an ArrayOfString element with one string
    ''' element per item, the shape the GetPeriode, GetPeriodeV2, GetFunction and GetWorkCode
    ''' results arrive in; inheriting List(Of String) lets callers index and enumerate the result
    ''' directly.
    ''' </summary>
    <CollectionDataContract(Name:="ArrayOfString", Namespace:="http://tempuri.org/", ItemName:="string")>
    Public Class ArrayOfString
        Inherits System.Collections.Generic.List(Of String)
    End Class
End Namespace
