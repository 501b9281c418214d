' Request and response messages of the Bruger_data service operations, as their interface's Actions describe them.
Imports System.ServiceModel

Namespace Bruger_data

    ''' <summary>
    ''' UserCheckResult is typed Object, so what the caller gets depends on how the serializer reads
    ''' the returned XML, and it must be cast before use.
    ''' </summary>
    <MessageContract(WrapperName:="UserCheckResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class UserCheckResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public UserCheckResult As Object
    End Class

    <MessageContract(WrapperName:="UserLogonAResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class UserLogonAResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public UserLogonAResult As Object
    End Class

    ''' <summary>
    ''' Unlike the two responses above, the salary lookup's result is read as an Integer.
    ''' </summary>
    <MessageContract(WrapperName:="SallaryFromDateResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class SallaryFromDateResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public SallaryFromDateResult As Integer
    End Class
End Namespace
