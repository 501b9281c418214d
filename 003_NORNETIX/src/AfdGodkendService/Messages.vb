' Request and response messages of the AfdGodkendService service operations, as their interface's Actions describe them.
Imports System.ServiceModel

Namespace AfdGodkendService

    ''' <summary>
    ''' This is a wrapped contract. The SOAP body holds one LoadAfdGodkendDataResponse element in
    ''' the tempuri.org namespace, and the result travels inside it as a string.
    ''' </summary>
    <MessageContract(WrapperName:="LoadAfdGodkendDataResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class LoadAfdGodkendDataResponse
        ''' <summary>
        ''' Order 0 puts the result first in the wrapper, and since it is the only member it is the
        ''' wrapper's only child.
        ''' </summary>
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public LoadAfdGodkendDataResult As String
    End Class

    ''' <summary>
    ''' The Save, Update, Delete and CheckDuplicate responses below have the same shape, and each
    ''' carries only its string result.
    ''' </summary>
    <MessageContract(WrapperName:="SaveAfdGodkendDataResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class SaveAfdGodkendDataResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public SaveAfdGodkendDataResult As String
    End Class

    <MessageContract(WrapperName:="UpdateAfdGodkendDataResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class UpdateAfdGodkendDataResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public UpdateAfdGodkendDataResult As String
    End Class

    <MessageContract(WrapperName:="DeleteAfdGodkendDataResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class DeleteAfdGodkendDataResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public DeleteAfdGodkendDataResult As String
    End Class

    ''' <summary>
    ''' The duplicate check also answers with a string rather than a Boolean, so its meaning lies in
    ''' the text the service sends.
    ''' </summary>
    <MessageContract(WrapperName:="CheckDuplicateAfdGodkendResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class CheckDuplicateAfdGodkendResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public CheckDuplicateAfdGodkendResult As String
    End Class
End Namespace
