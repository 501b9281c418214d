' Request and response messages of the TestGetFileFromWebmodule service operations, as their interface's Actions describe them.
Imports System.Runtime.Serialization
Imports System.ServiceModel

Namespace TestGetFileFromWebmodule

    ''' <summary>
    ''' Unwrapped contract: the GetFile element below is the whole SOAP body of the request.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class GetFileRequest
        <MessageBodyMember(Name:="GetFile", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As GetFileRequestBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class GetFileRequestBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Dep As String
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public Filename As String
        ''' <summary>
        ''' Id1 and Id11 have no EmitDefaultValue False, so they are always sent, even when 0, while
        ''' Dep and Filename are left out when Nothing.
        ''' </summary>
        <DataMember(Order:=2)>
        Public Id1 As Integer
        <DataMember(Order:=3)>
        Public Id11 As Integer
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class GetFileResponse
        <MessageBodyMember(Name:="GetFileResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As GetFileResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class GetFileResponseBody
        ''' <summary>
        ''' Typed as Object, so its runtime type is whatever the serializer resolves from the
        ''' response element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetFileResult As Object
    End Class
End Namespace
