' Message types for a SOAP call named Licencsnogle, exchanged through WCF: the request sends one
' string, Ln, and the response returns one string, LicencsnogleResult, each inside an unwrapped
' message whose body member names the element.
Option Strict On
Option Explicit On

Namespace Licensnogle_webservices

    <System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class LicencsnogleRequest

        <System.ServiceModel.MessageBodyMemberAttribute(Name:="Licencsnogle", [Namespace]:="http://tempuri.org/", Order:=0)>  _
        Public Body As LicencsnogleRequestBody
    End Class

    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://tempuri.org/")>  _
    Partial Public Class LicencsnogleRequestBody

        ''' <summary>
        ''' With EmitDefaultValue false, an Ln left Nothing is omitted from the request entirely.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Ln As String
    End Class

    <System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class LicencsnogleResponse

        <System.ServiceModel.MessageBodyMemberAttribute(Name:="LicencsnogleResponse", [Namespace]:="http://tempuri.org/", Order:=0)>  _
        Public Body As LicencsnogleResponseBody
    End Class

    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://tempuri.org/")>  _
    Partial Public Class LicencsnogleResponseBody

        ''' <summary>
        ''' Stays Nothing when the reply holds no result element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public LicencsnogleResult As String
    End Class
End Namespace
