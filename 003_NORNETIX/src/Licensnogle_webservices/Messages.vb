' Request and response messages of the Licensnogle_webservices service operations, as their interface's Actions describe them.
Imports System.ServiceModel
Imports System.Xml.Serialization

Namespace Licensnogle_webservices

    ''' <summary>
    ''' IsWrapped puts the body inside one element named by WrapperName in the tempuri.org
    ''' namespace, and the result element sits inside it.
    ''' </summary>
    <MessageContract(WrapperName:="LicencsnogleCryptResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class LicencsnogleCryptResponse
        ''' <summary>
        ''' XmlElement with base64Binary makes the XmlSerializer carry these bytes as base64 text
        ''' instead of as a list of byte elements.
        ''' </summary>
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0), XmlElement(DataType:="base64Binary")>
        Public LicencsnogleCryptResult() As Byte
    End Class

    ''' <summary>
    ''' This has the same shape as LicencsnogleCryptResponse. The wrapper and element names are read
    ''' as written, so they must match the reply element by element.
    ''' </summary>
    <MessageContract(WrapperName:="WebCodeCryptResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class WebCodeCryptResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0), XmlElement(DataType:="base64Binary")>
        Public WebCodeCryptResult() As Byte
    End Class

    <MessageContract(WrapperName:="WebDomainCryptResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class WebDomainCryptResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0), XmlElement(DataType:="base64Binary")>
        Public WebDomainCryptResult() As Byte
    End Class

    <MessageContract(WrapperName:="TextCodeCryptResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class TextCodeCryptResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0), XmlElement(DataType:="base64Binary")>
        Public TextCodeCryptResult() As Byte
    End Class

    ''' <summary>
    ''' The result is typed Object, so this class fixes no XML type or base64 handling for it. The
    ''' serializer settles what is read.
    ''' </summary>
    <MessageContract(WrapperName:="WebCalFolderResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class WebCalFolderResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public WebCalFolderResult As Object
    End Class

    <MessageContract(WrapperName:="ToInformationResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class ToInformationResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public ToInformationResult As Object
    End Class

    ''' <summary>
    ''' The V2 reply keeps its own wrapper name, so its results are not read through
    ''' ToInformationResponse.
    ''' </summary>
    <MessageContract(WrapperName:="ToInformationV2Response", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class ToInformationV2Response
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public ToInformationV2Result As Object
    End Class
End Namespace
