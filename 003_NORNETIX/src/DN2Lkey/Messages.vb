' Request and response messages of the DN2Lkey service operations, as their interface's Actions describe them.
Imports System.ServiceModel
Imports System.Xml.Serialization

Namespace DN2Lkey

    ''' <summary>
    ''' These are wrapped responses. Each SOAP body is one element, named by WrapperName in
    ''' tempuri.org, that holds the result member.
    ''' </summary>
    <MessageContract(WrapperName:="GetUserChangeCodeResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class GetUserChangeCodeResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public GetUserChangeCodeResult As String
    End Class

    <MessageContract(WrapperName:="DN2KeyResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class DN2KeyResponse
        ''' <summary>
        ''' XmlElement with base64Binary sends the byte array as base64 text and decodes it back to
        ''' bytes. Every other byte-array result below does the same.
        ''' </summary>
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0), XmlElement(DataType:="base64Binary")>
        Public DN2KeyResult() As Byte
    End Class

    <MessageContract(WrapperName:="User2KeyResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class User2KeyResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0), XmlElement(DataType:="base64Binary")>
        Public User2KeyResult() As Byte
    End Class

    ''' <summary>
    ''' This response has no body members, so it is an empty wrapper element and carries no result.
    ''' </summary>
    <MessageContract(WrapperName:="User2ServerResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class User2ServerResponse
    End Class

    ''' <summary>
    ''' In this request the AuthenticationHeader is sent as a SOAP header, not in the body, and the
    ''' FindLDAP wrapper itself stays empty.
    ''' </summary>
    <MessageContract(WrapperName:="FindLDAP", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class FindLDAPRequest
        ''' <summary>
        ''' MessageHeader places this field in the SOAP envelope header under tempuri.org, apart
        ''' from the body.
        ''' </summary>
        <MessageHeader(Namespace:="http://tempuri.org/")>
        Public AuthenticationHeader As AuthenticationHeader
    End Class

    <MessageContract(WrapperName:="FindLDAPResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class FindLDAPResponse
        ''' <summary>
        ''' The LDAP result is typed Object, so its runtime type follows the returned XML and needs
        ''' a cast before use.
        ''' </summary>
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public FindLDAPResult As Object
    End Class

    <MessageContract(WrapperName:="User2AllKeysResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class User2AllKeysResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0), XmlElement(DataType:="base64Binary")>
        Public User2AllKeysResult() As Byte
    End Class

    <MessageContract(WrapperName:="CHASHAResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class CHASHAResponse
        ''' <summary>
        ''' CHASHA answers with an Integer, the only numeric result among these responses.
        ''' </summary>
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public CHASHAResult As Integer
    End Class

    <MessageContract(WrapperName:="Admin2AllKeysResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class Admin2AllKeysResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0), XmlElement(DataType:="base64Binary")>
        Public Admin2AllKeysResult() As Byte
    End Class

    ''' <summary>
    ''' GetHashAdmin returns its result as bytes decoded from base64.
    ''' </summary>
    <MessageContract(WrapperName:="GetHashAdminResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class GetHashAdminResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0), XmlElement(DataType:="base64Binary")>
        Public GetHashAdminResult() As Byte
    End Class

    ''' <summary>
    ''' This request has the same header-only shape as FindLDAP: the credentials travel in
    ''' AuthenticationHeader and the SallaryUpdate body wrapper is empty.
    ''' </summary>
    <MessageContract(WrapperName:="SallaryUpdate", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class SallaryUpdateRequest
        <MessageHeader(Namespace:="http://tempuri.org/")>
        Public AuthenticationHeader As AuthenticationHeader
    End Class

    <MessageContract(WrapperName:="SallaryUpdateResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class SallaryUpdateResponse
        ''' <summary>
        ''' The salary update returns its result as bytes decoded from base64 rather than as a
        ''' status value.
        ''' </summary>
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0), XmlElement(DataType:="base64Binary")>
        Public SallaryUpdateResult() As Byte
    End Class

    ''' <summary>
    ''' TopInstAfd2AllKeys returns bytes in the same base64 form as the other key results.
    ''' </summary>
    <MessageContract(WrapperName:="TopInstAfd2AllKeysResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class TopInstAfd2AllKeysResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0), XmlElement(DataType:="base64Binary")>
        Public TopInstAfd2AllKeysResult() As Byte
    End Class

    ''' <summary>
    ''' ValidateAdmin answers with bytes rather than a Boolean, so the caller has to interpret their
    ''' content.
    ''' </summary>
    <MessageContract(WrapperName:="ValidateAdminResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class ValidateAdminResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0), XmlElement(DataType:="base64Binary")>
        Public ValidateAdminResult() As Byte
    End Class
End Namespace
