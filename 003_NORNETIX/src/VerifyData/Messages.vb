' Request and response messages of the VerifyData service operations, as their interface's Actions describe them.
Imports System.Runtime.Serialization
Imports System.ServiceModel

Namespace VerifyData

    ''' <summary>
    ''' IsWrapped False makes the one body member the SOAP body element pdf_2_txt_Verify itself,
    ''' with no extra wrapper.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class pdf_2_txt_VerifyRequest
        <MessageBodyMember(Name:="pdf_2_txt_Verify", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As pdf_2_txt_VerifyRequestBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class pdf_2_txt_VerifyRequestBody
        ''' <summary>
        ''' EmitDefaultValue False leaves out pdf, licens or plan when it is Nothing; Order fixes
        ''' the sequence pdf, licens, plan.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public pdf() As Byte
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public licens As String
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public plan As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class pdf_2_txt_VerifyResponse
        <MessageBodyMember(Name:="pdf_2_txt_VerifyResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As pdf_2_txt_VerifyResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class pdf_2_txt_VerifyResponseBody
        ''' <summary>
        ''' Typed Object, the result is whatever the serializer makes of the element, so callers
        ''' convert it.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public pdf_2_txt_VerifyResult As Object
    End Class
End Namespace
