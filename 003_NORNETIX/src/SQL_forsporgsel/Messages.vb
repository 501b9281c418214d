' Request and response messages of the SQL_forsporgsel service operations, as their interface's Actions describe them.
Imports System.Runtime.Serialization
Imports System.ServiceModel

Namespace SQL_forsporgsel

    ''' <summary>
    ''' The message is unwrapped, so the body holds one REG_SQL element carrying conn and sql in the
    ''' tempuri namespace.
    ''' </summary>
    <MessageContract(IsWrapped:=False)>
    Public Class REG_SQLRequest
        <MessageBodyMember(Name:="REG_SQL", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As REG_SQLRequestBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class REG_SQLRequestBody
        ''' <summary>
        ''' With EmitDefaultValue off, a Nothing value leaves its element out of the message instead
        ''' of sending an empty one.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public conn As String
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public sql As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class REG_SQLResponse
        <MessageBodyMember(Name:="REG_SQLResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As REG_SQLResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class REG_SQLResponseBody
        ''' <summary>
        ''' The result is typed Object, so its content is not fixed by this contract.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public REG_SQLResult As Object
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class ConnSQLRequest
        <MessageBodyMember(Name:="ConnSQL", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As ConnSQLRequestBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class ConnSQLRequestBody
        ''' <summary>
        ''' Order gives the element sequence the service expects: sqls, Name, conn, Ref,
        ''' Commandbuilder, StopAtError.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public sqls As String
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public Name As String
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public conn As String
        <DataMember(EmitDefaultValue:=False, Order:=3)>
        Public Ref As String
        ''' <summary>
        ''' The two flags keep the default emit setting, so they are always sent, False included.
        ''' </summary>
        <DataMember(Order:=4)>
        Public Commandbuilder As Boolean
        <DataMember(Order:=5)>
        Public StopAtError As Boolean
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class ConnSQLResponse
        <MessageBodyMember(Name:="ConnSQLResponse", Namespace:="http://tempuri.org/", Order:=0)>
        Public Body As ConnSQLResponseBody
    End Class

    <DataContract(Namespace:="http://tempuri.org/")>
    Public Class ConnSQLResponseBody
        ''' <summary>
        ''' It has the same shape as REG_SQLResponseBody: one result element, left out when it is
        ''' Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public ConnSQLResult As Object
    End Class
End Namespace
