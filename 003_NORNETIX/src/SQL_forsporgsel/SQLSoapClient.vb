' A WCF client proxy for a SOAP service with two operations. Each operation has two overloads. The
' contract overload forwards a prebuilt request message to the channel. The convenience overload
' fills a request body from plain arguments, calls through the service interface, and unwraps the
' single result from the response body as Object. The constructors differ only in how the endpoint
' is found: from a named configuration entry, or from an explicit binding and address.
Namespace SQL_forsporgsel

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class SQLSoapClient
        Inherits System.ServiceModel.ClientBase(Of NORNETIX.SQL_forsporgsel.SQLSoap)
        Implements NORNETIX.SQL_forsporgsel.SQLSoap

        ''' <summary>
        ''' Takes the endpoint for the SQLSoap contract from the application configuration, so that
        ''' configuration must supply one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub

        ''' <summary>
        ''' The binding settings come from the named configuration entry, while the address string
        ''' replaces the address configured there.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        ''' <summary>
        ''' Skips configuration entirely, so the caller must supply a binding that matches the
        ''' service.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function REG_SQL(ByVal request As NORNETIX.SQL_forsporgsel.REG_SQLRequest) As NORNETIX.SQL_forsporgsel.REG_SQLResponse Implements NORNETIX.SQL_forsporgsel.SQLSoap.REG_SQL
            ' ClientBase creates the channel on first access and opens the client if it is not yet
            ' open.
            Return MyBase.Channel.REG_SQL(request)
        End Function

        Public Function REG_SQL(ByVal conn As String, ByVal sql As String) As Object
            Dim inValue As NORNETIX.SQL_forsporgsel.REG_SQLRequest = New NORNETIX.SQL_forsporgsel.REG_SQLRequest()
            inValue.Body = New NORNETIX.SQL_forsporgsel.REG_SQLRequestBody()
            inValue.Body.conn = conn
            inValue.Body.sql = sql
            ' The cast to the interface selects the message-contract overload that this class
            ' implements; a direct call with two strings would resolve back to this overload
            ' instead.
            Dim retVal As NORNETIX.SQL_forsporgsel.REG_SQLResponse = CType(Me, NORNETIX.SQL_forsporgsel.SQLSoap).REG_SQL(inValue)
            ' Throws NullReferenceException if the reply has no body.
            Return retVal.Body.REG_SQLResult
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ConnSQL(ByVal request As NORNETIX.SQL_forsporgsel.ConnSQLRequest) As NORNETIX.SQL_forsporgsel.ConnSQLResponse Implements NORNETIX.SQL_forsporgsel.SQLSoap.ConnSQL
            Return MyBase.Channel.ConnSQL(request)
        End Function

        Public Function ConnSQL(ByVal sqls As String, ByVal Name As String, ByVal conn As String, ByVal Ref As String, ByVal Commandbuilder As Boolean, ByVal StopAtError As Boolean) As Object
            Dim inValue As NORNETIX.SQL_forsporgsel.ConnSQLRequest = New NORNETIX.SQL_forsporgsel.ConnSQLRequest()
            inValue.Body = New NORNETIX.SQL_forsporgsel.ConnSQLRequestBody()
            inValue.Body.sqls = sqls
            inValue.Body.Name = Name
            inValue.Body.conn = conn
            inValue.Body.Ref = Ref
            inValue.Body.Commandbuilder = Commandbuilder
            inValue.Body.StopAtError = StopAtError
            ' The same interface cast as in REG_SQL selects the request-object overload.
            Dim retVal As NORNETIX.SQL_forsporgsel.ConnSQLResponse = CType(Me, NORNETIX.SQL_forsporgsel.SQLSoap).ConnSQL(inValue)
            Return retVal.Body.ConnSQLResult
        End Function
    End Class
End Namespace
