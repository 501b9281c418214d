' Request and response messages of the pdf_convert service operations, as their interface's Actions describe them.
Imports System.Runtime.Serialization
Imports System.ServiceModel

Namespace pdf_convert

    ''' <summary>
    ''' Unwrapped, the body member is itself the SOAP body element pdf_2_txt in the tempuri
    ''' namespace.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class pdf_2_txtRequest
        <MessageBodyMember(Name:="pdf_2_txt", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As pdf_2_txtRequestBody
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class pdf_2_txtResponse
        <MessageBodyMember(Name:="pdf_2_txtResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As pdf_2_txtResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class pdf_2_txtResponseBody
        ''' <summary>
        ''' Typed Object, the result arrives as whatever the serializer makes of the element, so
        ''' callers convert it themselves.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public pdf_2_txtResult As Object
    End Class
End Namespace
