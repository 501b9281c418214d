' Message contracts for the launcher's DN2Lkey SOAP calls: wrapped responses whose single body
' member is decoded from base64 into a byte array, a User2Server response with no body members,
' and a FindLDAP request that carries only an AuthenticationHeader in the SOAP header.
Option Strict On
Option Explicit On

Namespace DN2Lkey

    <System.ServiceModel.MessageContractAttribute(WrapperName:="DN2KeyResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Partial Public Class DN2KeyResponse

        ''' <summary>
        ''' The base64Binary element type has the XmlSerializer decode the element's text into the
        ''' bytes of DN2KeyResult.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public DN2KeyResult() As Byte
    End Class

    <System.ServiceModel.MessageContractAttribute(WrapperName:="User2KeyResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Partial Public Class User2KeyResponse

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public User2KeyResult() As Byte
    End Class

    <System.ServiceModel.MessageContractAttribute(WrapperName:="User2ServerResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Partial Public Class User2ServerResponse
    End Class

    <System.ServiceModel.MessageContractAttribute(WrapperName:="FindLDAP", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Partial Public Class FindLDAPRequest

        ''' <summary>
        ''' The credentials travel as a SOAP header, so the FindLDAP wrapper element in the body
        ''' stays empty.
        ''' </summary>
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")>  _
        Public AuthenticationHeader As AuthenticationHeader
    End Class

    <System.ServiceModel.MessageContractAttribute(WrapperName:="FindLDAPResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Partial Public Class FindLDAPResponse

        ''' <summary>
        ''' Typed Object, so callers convert the result themselves.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
        Public FindLDAPResult As Object
    End Class
End Namespace
