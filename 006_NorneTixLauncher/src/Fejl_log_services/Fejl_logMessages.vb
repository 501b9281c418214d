' Message types for a SOAP call named Fejl_log, exchanged through WCF: the request sends four
' strings and the response returns one value of no fixed type. Each message is unwrapped, so its
' single body member becomes the element the call reads or writes. That member's data contract
' supplies the fields in the order given.
Option Strict On
Option Explicit On

Namespace Fejl_log_services

    <System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class Fejl_logRequest

        <System.ServiceModel.MessageBodyMemberAttribute(Name:="Fejl_log", [Namespace]:="http://tempuri.org/", Order:=0)>  _
        Public Body As Fejl_logRequestBody
    End Class

    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://tempuri.org/")>  _
    Partial Public Class Fejl_logRequestBody

        ''' <summary>
        ''' Because EmitDefaultValue is false, a field left Nothing is omitted from the XML rather
        ''' than sent empty; Order keeps Tjek, body, Licens and Fejltekst in that sequence.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Tjek As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public body As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Licens As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Fejltekst As String
    End Class

    <System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class Fejl_logResponse

        <System.ServiceModel.MessageBodyMemberAttribute(Name:="Fejl_logResponse", [Namespace]:="http://tempuri.org/", Order:=0)>  _
        Public Body As Fejl_logResponseBody
    End Class

    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://tempuri.org/")>  _
    Partial Public Class Fejl_logResponseBody

        ''' <summary>
        ''' Typed Object, so the reply's value comes back without a fixed type and callers must
        ''' check what it holds; an absent element leaves it Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Fejl_logResult As Object
    End Class
End Namespace
