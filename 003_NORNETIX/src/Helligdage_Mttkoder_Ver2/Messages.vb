' Request and response messages of the Helligdage_Mttkoder_Ver2 service operations, as their interface's Actions describe them.
Imports System.Runtime.Serialization
Imports System.ServiceModel

Namespace Helligdage_Mttkoder_Ver2

    ''' <summary>
    ''' IsWrapped False with one body member makes the Helligdage_MTT_Ver4 element itself the SOAP
    ''' body, holding the DataContract fields below.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class Helligdage_MTT_Ver4Request
        <MessageBodyMember(Name:="Helligdage_MTT_Ver4", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As Helligdage_MTT_Ver4RequestBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class Helligdage_MTT_Ver4RequestBody
        ''' <summary>
        ''' With EmitDefaultValue False, a field left as Nothing is omitted from the message rather
        ''' than sent empty. Order fixes Kodestring before Koder_tabel.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Kodestring As String
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public Koder_tabel As String
    End Class

    ''' <summary>
    ''' The reply's body element is Helligdage_MTT_Ver4Response, and the operation's text sits in
    ''' its single Result field.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class Helligdage_MTT_Ver4Response
        <MessageBodyMember(Name:="Helligdage_MTT_Ver4Response", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As Helligdage_MTT_Ver4ResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class Helligdage_MTT_Ver4ResponseBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Helligdage_MTT_Ver4Result As String
    End Class

    ''' <summary>
    ''' Ver3 carries the same two request fields in the same order as Ver4; only the element names
    ''' differ.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class Helligdage_MTT_Ver3Request
        <MessageBodyMember(Name:="Helligdage_MTT_Ver3", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As Helligdage_MTT_Ver3RequestBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class Helligdage_MTT_Ver3RequestBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Kodestring As String
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public Koder_tabel As String
    End Class

    ''' <summary>
    ''' As with Ver4, the Ver3 reply's text is read from Helligdage_MTT_Ver3Result, which stays
    ''' Nothing when the element is absent.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class Helligdage_MTT_Ver3Response
        <MessageBodyMember(Name:="Helligdage_MTT_Ver3Response", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As Helligdage_MTT_Ver3ResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class Helligdage_MTT_Ver3ResponseBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Helligdage_MTT_Ver3Result As String
    End Class

    ''' <summary>
    ''' Ver2 matches Ver4 and Ver3 in shape, so a caller switching version changes only the types
    ''' and element names.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class Helligdage_MTT_Ver2Request
        <MessageBodyMember(Name:="Helligdage_MTT_Ver2", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As Helligdage_MTT_Ver2RequestBody
    End Class

    ''' <summary>
    ''' Kodestring is serialized first and Koder_tabel second; a field left as Nothing is not sent.
    ''' </summary>
    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class Helligdage_MTT_Ver2RequestBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Kodestring As String
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public Koder_tabel As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class Helligdage_MTT_Ver2Response
        <MessageBodyMember(Name:="Helligdage_MTT_Ver2Response", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As Helligdage_MTT_Ver2ResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class Helligdage_MTT_Ver2ResponseBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public Helligdage_MTT_Ver2Result As String
    End Class
End Namespace
