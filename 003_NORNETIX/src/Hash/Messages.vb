' Request and response messages of the Hash service operations, as their interface's Actions describe them.
Imports System.ServiceModel

Namespace Hash

    <MessageContract(WrapperName:="VerifyHashResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class VerifyHashResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public VerifyHashResult As String
    End Class

    <MessageContract(WrapperName:="NewHashResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class NewHashResponse
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public NewHashResult As String
    End Class
End Namespace
