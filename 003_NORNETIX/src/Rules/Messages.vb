' Request and response messages of the Rules service operations, as their interface's Actions describe them.
Imports System.ServiceModel

Namespace Rules

    <MessageContract(WrapperName:="RulesV2Response", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class RulesV2Response
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public RulesV2Result As Object
    End Class
End Namespace
