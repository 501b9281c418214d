' Request and response messages of the GetParameterFromWebservice service operations, as their interface's Actions describe them.
Imports System.ServiceModel
Imports System.Xml.Serialization

Namespace GetParameterFromWebservice

    ''' <summary>
    ''' IsWrapped True makes WrapperName the outer element in the tempuri namespace. Each body
    ''' member is a child element inside it, named after the field, so SalaryCodeResult sits inside
    ''' SalaryCodeResponse.
    ''' </summary>
    <MessageContract(WrapperName:="SalaryCodeResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class SalaryCodeResponse
        ''' <summary>
        ''' The result is typed Object and is not fixed to one type here, so callers cast it.
        ''' </summary>
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public SalaryCodeResult As Object
    End Class

    <MessageContract(WrapperName:="SalaryCodeBatchResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class SalaryCodeBatchResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public SalaryCodeBatchResult As Object
    End Class

    <MessageContract(WrapperName:="GetFPTResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class GetFPTResponse
        ''' <summary>
        ''' DataType base64Binary tells the XmlSerializer to read the element's base64 text into the
        ''' Byte array. The data contract serialiser ignores XmlElement attributes.
        ''' </summary>
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0), XmlElement(DataType:="base64Binary")>
        Public GetFPTResult() As Byte
    End Class

    ''' <summary>
    ''' A request's wrapper is named after the operation itself (GetToInfo), while its answer's
    ''' wrapper adds "Response".
    ''' </summary>
    <MessageContract(WrapperName:="GetToInfo", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class GetToInfoRequest
        ''' <summary>
        ''' MessageHeader sends AuthenticationHeader as a SOAP header beside the body, not inside
        ''' the GetToInfo wrapper with Info.
        ''' </summary>
        <MessageHeader(Namespace:="http://tempuri.org/")>
        Public AuthenticationHeader As AuthenticationHeader
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public Info As String
    End Class

    <MessageContract(WrapperName:="GetToInfoResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class GetToInfoResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0), XmlElement(DataType:="base64Binary")>
        Public GetToInfoResult() As Byte
    End Class

    ''' <summary>
    ''' GetLocation, GetPermissionForOtherDepartments and GetPermissionForPlans requests share one
    ''' shape: the authentication header plus a single Lnogle element in the body.
    ''' </summary>
    <MessageContract(WrapperName:="GetLocation", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class GetLocationRequest
        <MessageHeader(Namespace:="http://tempuri.org/")>
        Public AuthenticationHeader As AuthenticationHeader
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public Lnogle As String
    End Class

    <MessageContract(WrapperName:="GetLocationResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class GetLocationResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0), XmlElement(DataType:="base64Binary")>
        Public GetLocationResult() As Byte
    End Class

    <MessageContract(WrapperName:="GetPermissionForOtherDepartments", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class GetPermissionForOtherDepartmentsRequest
        <MessageHeader(Namespace:="http://tempuri.org/")>
        Public AuthenticationHeader As AuthenticationHeader
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public Lnogle As String
    End Class

    <MessageContract(WrapperName:="GetPermissionForOtherDepartmentsResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class GetPermissionForOtherDepartmentsResponse
        ''' <summary>
        ''' Unlike GetToInfo and GetLocation, this answer arrives as a plain string, not base64
        ''' bytes.
        ''' </summary>
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public GetPermissionForOtherDepartmentsResult As String
    End Class

    ''' <summary>
    ''' The GetFunctionForAWeek, V2 and V3 answers hold one string each under their own wrapper
    ''' name. An answer is matched by that name, so one version's class cannot read another's
    ''' message.
    ''' </summary>
    <MessageContract(WrapperName:="GetFunctionForAWeekResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class GetFunctionForAWeekResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public GetFunctionForAWeekResult As String
    End Class

    <MessageContract(WrapperName:="GetFunctionForAWeekV2Response", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class GetFunctionForAWeekV2Response
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public GetFunctionForAWeekV2Result As String
    End Class

    <MessageContract(WrapperName:="GetFunctionForAWeekV3Response", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class GetFunctionForAWeekV3Response
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public GetFunctionForAWeekV3Result As String
    End Class

    <MessageContract(WrapperName:="GetFunctionNameResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class GetFunctionNameResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public GetFunctionNameResult As String
    End Class

    <MessageContract(WrapperName:="GetPermissionForPlans", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class GetPermissionForPlansRequest
        <MessageHeader(Namespace:="http://tempuri.org/")>
        Public AuthenticationHeader As AuthenticationHeader
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public Lnogle As String
    End Class

    <MessageContract(WrapperName:="GetPermissionForPlansResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class GetPermissionForPlansResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public GetPermissionForPlansResult As String
    End Class

    <MessageContract(WrapperName:="IsThisFunctionSharedToOthersResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class IsThisFunctionSharedToOthersResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public IsThisFunctionSharedToOthersResult As String
    End Class

    <MessageContract(WrapperName:="GetSetPermissionGivenToOthersResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class GetSetPermissionGivenToOthersResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public GetSetPermissionGivenToOthersResult As String
    End Class

    ''' <summary>
    ''' The GetP and GetParaForUserCode answers are again single strings inside a wrapper named
    ''' after the operation.
    ''' </summary>
    <MessageContract(WrapperName:="GetPResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class GetPResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public GetPResult As String
    End Class

    <MessageContract(WrapperName:="GetParaForUserCodeResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class GetParaForUserCodeResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public GetParaForUserCodeResult As String
    End Class

    ''' <summary>
    ''' Only a header is declared, so the body holds just the empty GetDataTableKMD wrapper element.
    ''' </summary>
    <MessageContract(WrapperName:="GetDataTableKMD", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class GetDataTableKMDRequest
        <MessageHeader(Namespace:="http://tempuri.org/")>
        Public AuthenticationHeader As AuthenticationHeader
    End Class

    <MessageContract(WrapperName:="GetDataTableKMDResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class GetDataTableKMDResponse
        ''' <summary>
        ''' The array is read as the result element with one child element per KMDStrukture item. An
        ''' answer with no items gives an empty array or Nothing, depending on whether the element
        ''' is present.
        ''' </summary>
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public GetDataTableKMDResult() As KMDStrukture
    End Class
End Namespace
