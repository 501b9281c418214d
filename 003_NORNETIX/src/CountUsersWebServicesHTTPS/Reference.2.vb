' Calls a SOAP web service through a WCF client, and defines request messages for a second service
' that carries a UserName and Password in a SOAP header. The client's four operations, Test,
' TestV2, InsertUsers and InsertUsersV2, each come in a synchronous and a Task-returning form.
' Each form has two overloads: one passes a ready request object straight to the ClientBase
' channel, and the other copies its arguments into a new request body and calls back through the
' contract interface, which reaches the first. All calls on one client instance share its single
' channel, so the client needs a resolvable endpoint at construction and works only while that
' channel is not faulted. In the second namespace, an AuthenticationHeader object goes into the
' SOAP header of each request message, the wrapper name on each message class picks the operation,
' and the Order values fix the sequence of the body elements.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace CountUsersWebServicesHTTPS
    
    ''' <summary>
    ''' The client inherits its channel management from ClientBase and also implements the contract
    ''' interface itself, which lets each flattened overload cast Me to the interface and reach the
    ''' request-object overload. One instance holds one channel for every call made on it. After a
    ''' communication failure that channel is faulted, so the instance has to be aborted and
    ''' replaced rather than reused.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class CountUsersSoapClient
        Inherits System.ServiceModel.ClientBase(Of NORNETIX.CountUsersWebServicesHTTPS.CountUsersSoap)
        Implements NORNETIX.CountUsersWebServicesHTTPS.CountUsersSoap
        
        ''' <summary>
        ''' Reads the endpoint for this contract from the application configuration. Construction
        ''' throws InvalidOperationException when no matching endpoint exists, and also when more
        ''' than one exists.
        ''' </summary>
        Public Sub New()
            ' Nothing is opened here. ClientBase opens the channel on the first operation call or
            ' on an explicit Open, so an unreachable service is only reported at that point.
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Picks the configuration endpoint whose name equals endpointConfigurationName.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            ' A name that matches no endpoint element makes construction throw
            ' InvalidOperationException, before any call is attempted.
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' The binding still comes from the named configuration endpoint; only the address is
        ''' replaced by remoteAddress.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            ' The string is turned into an EndpointAddress by the base class, so a malformed
            ' address fails here at construction rather than at the first call.
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Same as the string overload, except that it takes a ready EndpointAddress, which can
        ''' also carry identity or header settings for the endpoint.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Uses no configuration at all, so the binding passed in must match what the service
        ''' expects, including any transport security.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Hidden from IntelliSense so that callers normally use the flattened overload below. The
        ''' call blocks until the reply arrives or the binding's timeout expires.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function Test(ByVal request As NORNETIX.CountUsersWebServicesHTTPS.TestRequest) As NORNETIX.CountUsersWebServicesHTTPS.TestResponse Implements NORNETIX.CountUsersWebServicesHTTPS.CountUsersSoap.Test
            ' This method catches nothing: transport errors, timeouts and SOAP faults reach the
            ' caller as thrown exceptions, and the flattened Test overload inherits the same
            ' behaviour.
            Return MyBase.Channel.Test(request)
        End Function
        
        ''' <summary>
        ''' Builds a TestRequest from the arguments and returns only the result taken from the reply
        ''' body. Aplan, DatForm, Dat and Time go as Integer, while every other value goes as a
        ''' string.
        ''' </summary>
        Public Function Test(ByVal Tjek As String, ByVal Lnogle As String, ByVal Aplan As Integer, ByVal DatForm As Integer, ByVal Dat As Integer, ByVal Time As Integer, ByVal FormName As String, ByVal LoadForm As String, ByVal LoadNorm As String, ByVal LoadWorkRules As String, ByVal LoadAvCount As String, ByVal AllLoad As String, ByVal Citrix As String, ByVal LogonUser As String, ByVal Version As String, ByVal Computer As String, ByVal WeekLoaded As String) As Object
            ' A fresh request and body are built on every call, so concurrent calls through this
            ' overload share no message state, only the channel.
            Dim inValue As NORNETIX.CountUsersWebServicesHTTPS.TestRequest = New NORNETIX.CountUsersWebServicesHTTPS.TestRequest()
            ' The body has to exist before the assignments below, because each of them writes
            ' through inValue.Body.
            inValue.Body = New NORNETIX.CountUsersWebServicesHTTPS.TestRequestBody()
            ' Each argument is copied into the body field of the same name, and no value is
            ' checked or trimmed here. A Nothing string is passed on as Nothing, and how it
            ' appears on the wire depends on the body type's serialization.
            inValue.Body.Tjek = Tjek
            inValue.Body.Lnogle = Lnogle
            inValue.Body.Aplan = Aplan
            inValue.Body.DatForm = DatForm
            inValue.Body.Dat = Dat
            inValue.Body.Time = Time
            inValue.Body.FormName = FormName
            inValue.Body.LoadForm = LoadForm
            inValue.Body.LoadNorm = LoadNorm
            inValue.Body.LoadWorkRules = LoadWorkRules
            inValue.Body.LoadAvCount = LoadAvCount
            inValue.Body.AllLoad = AllLoad
            inValue.Body.Citrix = Citrix
            inValue.Body.LogonUser = LogonUser
            inValue.Body.Version = Version
            inValue.Body.Computer = Computer
            inValue.Body.WeekLoaded = WeekLoaded
            ' The cast sends the call through the contract interface, which lands in the
            ' request-object overload above and from there reaches the channel. The flattened
            ' parameters exist only to build this message.
            Dim retVal As NORNETIX.CountUsersWebServicesHTTPS.TestResponse = CType(Me,NORNETIX.CountUsersWebServicesHTTPS.CountUsersSoap).Test(inValue)
            ' The result is typed Object, so callers must convert it themselves.
            Return retVal.Body.TestResult
        End Function
        
        ''' <summary>
        ''' The channel's task is returned without being awaited, so the outcome of the reply,
        ''' including a SOAP fault, is seen when the caller awaits it.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TestAsync(ByVal request As NORNETIX.CountUsersWebServicesHTTPS.TestRequest) As System.Threading.Tasks.Task(Of NORNETIX.CountUsersWebServicesHTTPS.TestResponse) Implements NORNETIX.CountUsersWebServicesHTTPS.CountUsersSoap.TestAsync
            Return MyBase.Channel.TestAsync(request)
        End Function
        
        ''' <summary>
        ''' Unlike the synchronous overload, this returns the whole response task and unwraps
        ''' nothing. The caller awaits it and reads Body.TestResult.
        ''' </summary>
        Public Function TestAsync(ByVal Tjek As String, ByVal Lnogle As String, ByVal Aplan As Integer, ByVal DatForm As Integer, ByVal Dat As Integer, ByVal Time As Integer, ByVal FormName As String, ByVal LoadForm As String, ByVal LoadNorm As String, ByVal LoadWorkRules As String, ByVal LoadAvCount As String, ByVal AllLoad As String, ByVal Citrix As String, ByVal LogonUser As String, ByVal Version As String, ByVal Computer As String, ByVal WeekLoaded As String) As System.Threading.Tasks.Task(Of NORNETIX.CountUsersWebServicesHTTPS.TestResponse)
            ' Fills the same fields in the same way as the synchronous Test overload, and both
            ' send the same body type. A field added to one overload has to be added to the other,
            ' or the two forms send different messages.
            Dim inValue As NORNETIX.CountUsersWebServicesHTTPS.TestRequest = New NORNETIX.CountUsersWebServicesHTTPS.TestRequest()
            inValue.Body = New NORNETIX.CountUsersWebServicesHTTPS.TestRequestBody()
            inValue.Body.Tjek = Tjek
            inValue.Body.Lnogle = Lnogle
            inValue.Body.Aplan = Aplan
            inValue.Body.DatForm = DatForm
            inValue.Body.Dat = Dat
            inValue.Body.Time = Time
            inValue.Body.FormName = FormName
            inValue.Body.LoadForm = LoadForm
            inValue.Body.LoadNorm = LoadNorm
            inValue.Body.LoadWorkRules = LoadWorkRules
            inValue.Body.LoadAvCount = LoadAvCount
            inValue.Body.AllLoad = AllLoad
            inValue.Body.Citrix = Citrix
            inValue.Body.LogonUser = LogonUser
            inValue.Body.Version = Version
            inValue.Body.Computer = Computer
            inValue.Body.WeekLoaded = WeekLoaded
            ' The task returned here is the one from the request-object TestAsync, so it completes
            ' when the reply arrives and carries the full TestResponse.
            Return CType(Me,NORNETIX.CountUsersWebServicesHTTPS.CountUsersSoap).TestAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Like Test, this passes the request untouched to the channel. It also serves as the
        ''' target of the interface dispatch in the flattened TestV2 overload.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TestV2(ByVal request As NORNETIX.CountUsersWebServicesHTTPS.TestV2Request) As NORNETIX.CountUsersWebServicesHTTPS.TestV2Response Implements NORNETIX.CountUsersWebServicesHTTPS.CountUsersSoap.TestV2
            Return MyBase.Channel.TestV2(request)
        End Function
        
        ''' <summary>
        ''' Same fields as Test, with TopInst and Inst set first. TestV2 is a separate service
        ''' operation, so moving a caller from Test to TestV2 changes which operation receives the
        ''' data.
        ''' </summary>
        Public Function TestV2(ByVal TopInst As String, ByVal Inst As String, ByVal Tjek As String, ByVal Lnogle As String, ByVal Aplan As Integer, ByVal DatForm As Integer, ByVal Dat As Integer, ByVal Time As Integer, ByVal FormName As String, ByVal LoadForm As String, ByVal LoadNorm As String, ByVal LoadWorkRules As String, ByVal LoadAvCount As String, ByVal AllLoad As String, ByVal Citrix As String, ByVal LogonUser As String, ByVal Version As String, ByVal Computer As String, ByVal WeekLoaded As String) As Object
            ' Setting TopInst and Inst first has no effect on the wire. The element order comes
            ' from the body type's serialization settings, not from the order in which these
            ' properties are assigned.
            Dim inValue As NORNETIX.CountUsersWebServicesHTTPS.TestV2Request = New NORNETIX.CountUsersWebServicesHTTPS.TestV2Request()
            inValue.Body = New NORNETIX.CountUsersWebServicesHTTPS.TestV2RequestBody()
            inValue.Body.TopInst = TopInst
            inValue.Body.Inst = Inst
            inValue.Body.Tjek = Tjek
            inValue.Body.Lnogle = Lnogle
            inValue.Body.Aplan = Aplan
            inValue.Body.DatForm = DatForm
            inValue.Body.Dat = Dat
            inValue.Body.Time = Time
            inValue.Body.FormName = FormName
            inValue.Body.LoadForm = LoadForm
            inValue.Body.LoadNorm = LoadNorm
            inValue.Body.LoadWorkRules = LoadWorkRules
            inValue.Body.LoadAvCount = LoadAvCount
            inValue.Body.AllLoad = AllLoad
            inValue.Body.Citrix = Citrix
            inValue.Body.LogonUser = LogonUser
            inValue.Body.Version = Version
            inValue.Body.Computer = Computer
            inValue.Body.WeekLoaded = WeekLoaded
            ' The interface cast routes the call to the request-object TestV2 above, so both
            ' overloads travel the same channel path.
            Dim retVal As NORNETIX.CountUsersWebServicesHTTPS.TestV2Response = CType(Me,NORNETIX.CountUsersWebServicesHTTPS.CountUsersSoap).TestV2(inValue)
            ' The response wrapper is dropped and only TestV2Result goes back, typed Object like
            ' TestResult, so the caller converts it.
            Return retVal.Body.TestV2Result
        End Function
        
        ''' <summary>
        ''' Returns the channel's task unawaited, the same pattern as TestAsync, and faults appear
        ''' when that task is awaited.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TestV2Async(ByVal request As NORNETIX.CountUsersWebServicesHTTPS.TestV2Request) As System.Threading.Tasks.Task(Of NORNETIX.CountUsersWebServicesHTTPS.TestV2Response) Implements NORNETIX.CountUsersWebServicesHTTPS.CountUsersSoap.TestV2Async
            Return MyBase.Channel.TestV2Async(request)
        End Function
        
        ''' <summary>
        ''' Returns the whole TestV2Response task rather than unwrapping it. After awaiting, the
        ''' caller reads Body.TestV2Result, unlike the synchronous TestV2, which returns that value
        ''' directly.
        ''' </summary>
        Public Function TestV2Async(ByVal TopInst As String, ByVal Inst As String, ByVal Tjek As String, ByVal Lnogle As String, ByVal Aplan As Integer, ByVal DatForm As Integer, ByVal Dat As Integer, ByVal Time As Integer, ByVal FormName As String, ByVal LoadForm As String, ByVal LoadNorm As String, ByVal LoadWorkRules As String, ByVal LoadAvCount As String, ByVal AllLoad As String, ByVal Citrix As String, ByVal LogonUser As String, ByVal Version As String, ByVal Computer As String, ByVal WeekLoaded As String) As System.Threading.Tasks.Task(Of NORNETIX.CountUsersWebServicesHTTPS.TestV2Response)
            Dim inValue As NORNETIX.CountUsersWebServicesHTTPS.TestV2Request = New NORNETIX.CountUsersWebServicesHTTPS.TestV2Request()
            inValue.Body = New NORNETIX.CountUsersWebServicesHTTPS.TestV2RequestBody()
            inValue.Body.TopInst = TopInst
            inValue.Body.Inst = Inst
            inValue.Body.Tjek = Tjek
            inValue.Body.Lnogle = Lnogle
            inValue.Body.Aplan = Aplan
            inValue.Body.DatForm = DatForm
            inValue.Body.Dat = Dat
            inValue.Body.Time = Time
            inValue.Body.FormName = FormName
            inValue.Body.LoadForm = LoadForm
            inValue.Body.LoadNorm = LoadNorm
            inValue.Body.LoadWorkRules = LoadWorkRules
            inValue.Body.LoadAvCount = LoadAvCount
            inValue.Body.AllLoad = AllLoad
            inValue.Body.Citrix = Citrix
            inValue.Body.LogonUser = LogonUser
            inValue.Body.Version = Version
            inValue.Body.Computer = Computer
            inValue.Body.WeekLoaded = WeekLoaded
            ' Dispatch through the interface reaches the request-object TestV2Async, which hands
            ' the request to the channel.
            Return CType(Me,NORNETIX.CountUsersWebServicesHTTPS.CountUsersSoap).TestV2Async(inValue)
        End Function
        
        ''' <summary>
        ''' Sends the request as built by the caller. Nothing here fills in or checks the body.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function InsertUsers(ByVal request As NORNETIX.CountUsersWebServicesHTTPS.InsertUsersRequest) As NORNETIX.CountUsersWebServicesHTTPS.InsertUsersResponse Implements NORNETIX.CountUsersWebServicesHTTPS.CountUsersSoap.InsertUsers
            Return MyBase.Channel.InsertUsers(request)
        End Function
        
        ''' <summary>
        ''' NumberOfUsers is sent as given, next to Users, and nothing in this method relates the
        ''' two values.
        ''' </summary>
        Public Function InsertUsers(ByVal Tjek As String, ByVal Licens As String, ByVal NumberOfUsers As Integer, ByVal Users As String) As String
            ' Only four fields are set, with no relation to the Test messages. A call here does
            ' not need any of the Test parameters.
            Dim inValue As NORNETIX.CountUsersWebServicesHTTPS.InsertUsersRequest = New NORNETIX.CountUsersWebServicesHTTPS.InsertUsersRequest()
            inValue.Body = New NORNETIX.CountUsersWebServicesHTTPS.InsertUsersRequestBody()
            inValue.Body.Tjek = Tjek
            inValue.Body.Licens = Licens
            inValue.Body.NumberOfUsers = NumberOfUsers
            inValue.Body.Users = Users
            ' Goes through the contract interface to the request-object InsertUsers, so exceptions
            ' from the channel propagate from this line.
            Dim retVal As NORNETIX.CountUsersWebServicesHTTPS.InsertUsersResponse = CType(Me,NORNETIX.CountUsersWebServicesHTTPS.CountUsersSoap).InsertUsers(inValue)
            ' InsertUsersResult comes back as a String, so unlike the Test overloads the caller
            ' needs no conversion.
            Return retVal.Body.InsertUsersResult
        End Function
        
        ''' <summary>
        ''' Returns the channel task directly, so a caller awaiting it gets the InsertUsersResponse
        ''' with its body still wrapped.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function InsertUsersAsync(ByVal request As NORNETIX.CountUsersWebServicesHTTPS.InsertUsersRequest) As System.Threading.Tasks.Task(Of NORNETIX.CountUsersWebServicesHTTPS.InsertUsersResponse) Implements NORNETIX.CountUsersWebServicesHTTPS.CountUsersSoap.InsertUsersAsync
            Return MyBase.Channel.InsertUsersAsync(request)
        End Function
        
        ''' <summary>
        ''' Builds the same four-field body as the synchronous InsertUsers and returns the response
        ''' task without unwrapping InsertUsersResult.
        ''' </summary>
        Public Function InsertUsersAsync(ByVal Tjek As String, ByVal Licens As String, ByVal NumberOfUsers As Integer, ByVal Users As String) As System.Threading.Tasks.Task(Of NORNETIX.CountUsersWebServicesHTTPS.InsertUsersResponse)
            Dim inValue As NORNETIX.CountUsersWebServicesHTTPS.InsertUsersRequest = New NORNETIX.CountUsersWebServicesHTTPS.InsertUsersRequest()
            inValue.Body = New NORNETIX.CountUsersWebServicesHTTPS.InsertUsersRequestBody()
            inValue.Body.Tjek = Tjek
            inValue.Body.Licens = Licens
            inValue.Body.NumberOfUsers = NumberOfUsers
            inValue.Body.Users = Users
            ' The interface cast lands in the request-object InsertUsersAsync above.
            Return CType(Me,NORNETIX.CountUsersWebServicesHTTPS.CountUsersSoap).InsertUsersAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request-object form of InsertUsersV2. It is the only path from this client to that
        ''' operation's channel method.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function InsertUsersV2(ByVal request As NORNETIX.CountUsersWebServicesHTTPS.InsertUsersV2Request) As NORNETIX.CountUsersWebServicesHTTPS.InsertUsersV2Response Implements NORNETIX.CountUsersWebServicesHTTPS.CountUsersSoap.InsertUsersV2
            Return MyBase.Channel.InsertUsersV2(request)
        End Function
        
        ''' <summary>
        ''' V2 adds Planner; Tjek, Licens, NumberOfUsers and Users are filled exactly as in
        ''' InsertUsers.
        ''' </summary>
        Public Function InsertUsersV2(ByVal Tjek As String, ByVal Licens As String, ByVal NumberOfUsers As Integer, ByVal Users As String, ByVal Planner As String) As String
            ' A new V2 request is built per call, and its body type differs from
            ' InsertUsersRequestBody, so the two operations cannot share a request object.
            Dim inValue As NORNETIX.CountUsersWebServicesHTTPS.InsertUsersV2Request = New NORNETIX.CountUsersWebServicesHTTPS.InsertUsersV2Request()
            inValue.Body = New NORNETIX.CountUsersWebServicesHTTPS.InsertUsersV2RequestBody()
            inValue.Body.Tjek = Tjek
            inValue.Body.Licens = Licens
            inValue.Body.NumberOfUsers = NumberOfUsers
            inValue.Body.Users = Users
            inValue.Body.Planner = Planner
            ' Dispatch through the interface reaches the request-object InsertUsersV2 and then the
            ' channel.
            Dim retVal As NORNETIX.CountUsersWebServicesHTTPS.InsertUsersV2Response = CType(Me,NORNETIX.CountUsersWebServicesHTTPS.CountUsersSoap).InsertUsersV2(inValue)
            ' Only InsertUsersV2Result, a String, is handed back to the caller.
            Return retVal.Body.InsertUsersV2Result
        End Function
        
        ''' <summary>
        ''' Returns the channel's task unawaited, as the other request-object async overloads do.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function InsertUsersV2Async(ByVal request As NORNETIX.CountUsersWebServicesHTTPS.InsertUsersV2Request) As System.Threading.Tasks.Task(Of NORNETIX.CountUsersWebServicesHTTPS.InsertUsersV2Response) Implements NORNETIX.CountUsersWebServicesHTTPS.CountUsersSoap.InsertUsersV2Async
            Return MyBase.Channel.InsertUsersV2Async(request)
        End Function
        
        ''' <summary>
        ''' Same body as the synchronous InsertUsersV2, Planner included. The caller awaits the task
        ''' and reads Body.InsertUsersV2Result.
        ''' </summary>
        Public Function InsertUsersV2Async(ByVal Tjek As String, ByVal Licens As String, ByVal NumberOfUsers As Integer, ByVal Users As String, ByVal Planner As String) As System.Threading.Tasks.Task(Of NORNETIX.CountUsersWebServicesHTTPS.InsertUsersV2Response)
            Dim inValue As NORNETIX.CountUsersWebServicesHTTPS.InsertUsersV2Request = New NORNETIX.CountUsersWebServicesHTTPS.InsertUsersV2Request()
            inValue.Body = New NORNETIX.CountUsersWebServicesHTTPS.InsertUsersV2RequestBody()
            inValue.Body.Tjek = Tjek
            inValue.Body.Licens = Licens
            inValue.Body.NumberOfUsers = NumberOfUsers
            inValue.Body.Users = Users
            inValue.Body.Planner = Planner
            ' Routed through the contract interface to the request-object InsertUsersV2Async.
            Return CType(Me,NORNETIX.CountUsersWebServicesHTTPS.CountUsersSoap).InsertUsersV2Async(inValue)
        End Function
    End Class
End Namespace

Namespace DN2Lkey
    
    ''' <summary>
    ''' The DN2Lkey request classes send this as a SOAP header, not in the body. Its tempuri.org
    ''' namespace must match the one the service declares for the header.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class AuthenticationHeader
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Backing field for UserName. Writing it only through the property is what makes a change
        ''' raise PropertyChanged.
        ''' </summary>
        Private userNameField As String
        
        ''' <summary>
        ''' Backing field for Password. Setting this field directly would change the serialized
        ''' header without notifying listeners.
        ''' </summary>
        Private passwordField As String
        
        ''' <summary>
        ''' When this is Nothing, the header element carries no extra attributes.
        ''' </summary>
        Private anyAttrField() As System.Xml.XmlAttribute
        
        ''' <summary>
        ''' Order fixes the element sequence, so UserName always precedes Password in the serialized
        ''' header. Changing either value changes the XML the service receives.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property UserName() As String
            Get
                Return Me.userNameField
            End Get
            Set
                ' PropertyChanged fires on every set, even when the new value equals the old one.
                Me.userNameField = value
                ' The field is assigned before this call, so a handler that reads UserName already
                ' sees the new value.
                Me.RaisePropertyChanged("UserName")
            End Set
        End Property
        
        ''' <summary>
        ''' Order 1 places Password after UserName inside the header element. The string is written
        ''' exactly as given, with no transformation in this class.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property Password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                ' Same order as UserName: store the value first, then notify.
                Me.passwordField = value
                Me.RaisePropertyChanged("Password")
            End Set
        End Property
        
        ''' <summary>
        ''' Attributes on the header element that match no property are collected here instead of
        ''' being dropped, so they survive reading the header and writing it back.
        ''' </summary>
        <System.Xml.Serialization.XmlAnyAttributeAttribute()>  _
        Public Property AnyAttr() As System.Xml.XmlAttribute()
            Get
                Return Me.anyAttrField
            End Get
            Set
                ' The array reference is stored as given, so changing its elements later alters
                ' what is serialized without raising PropertyChanged.
                Me.anyAttrField = value
                Me.RaisePropertyChanged("AnyAttr")
            End Set
        End Property
        
        ''' <summary>
        ''' Each of the three property setters raises this event with its own property name, which
        ''' is the contract that data binding relies on.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected so that a derived class can raise the event for members it adds. The name
        ''' passed in must match the property's name exactly, or bound listeners will not refresh
        ''' it.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' When no handler is attached, RaiseEvent does nothing, so the notification only costs
            ' something when a handler is attached, as under data binding.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' IsWrapped puts the body members inside a GetUserChangeCode element in the tempuri.org
    ''' namespace. That element name, not the class name, tells the service which operation is
    ''' meant, and the Order values fix the sequence of the members inside it.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetUserChangeCode", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class GetUserChangeCodeRequest
        
        ''' <summary>
        ''' Serialized into the SOAP header, separately from the wrapped body, so it does not appear
        ''' inside the GetUserChangeCode element.
        ''' </summary>
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")>  _
        Public AuthenticationHeader As AuthenticationHeader
        
        ''' <summary>
        ''' Order 0 through 4 put TopInst, Inst, AfdCode, LN and Aplan in that sequence inside the
        ''' wrapper. Renumbering them changes the XML the service has to accept.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
        Public TopInst As String
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>  _
        Public Inst As String
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2)>  _
        Public AfdCode As String
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=3)>  _
        Public LN As String
        
        ''' <summary>
        ''' In this message Aplan is a string, whereas the CountUsers operations send it as an
        ''' Integer.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=4)>  _
        Public Aplan As String
        
        ''' <summary>
        ''' Lets a caller create the message empty and fill the public fields one at a time.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Copies each argument into the field of the same name. The header is stored by reference,
        ''' so one AuthenticationHeader shared by several requests shows later edits in each of
        ''' them.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal TopInst As String, ByVal Inst As String, ByVal AfdCode As String, ByVal LN As String, ByVal Aplan As String)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.TopInst = TopInst
            Me.Inst = Inst
            Me.AfdCode = AfdCode
            Me.LN = LN
            Me.Aplan = Aplan
        End Sub
    End Class
    
    ''' <summary>
    ''' DN2KeyRequest, User2KeyRequest, User2ServerRequest, User2AllKeysRequest,
    ''' Admin2AllKeysRequest and GetHashAdminRequest carry the same header and byte array. Only
    ''' WrapperName differs, and it alone selects the service operation, so these classes cannot be
    ''' merged and their wrapper names cannot be swapped.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="DN2Key", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class DN2KeyRequest
        
        ''' <summary>
        ''' A header member identical to the one in GetUserChangeCodeRequest. Each request class
        ''' declares its own, and no base class is shared.
        ''' </summary>
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")>  _
        Public AuthenticationHeader As AuthenticationHeader
        
        ''' <summary>
        ''' base64Binary sends the bytes as Base64 text, where every 3 bytes become 4 characters.
        ''' For example, a 20-byte array goes out as 28 characters: 7 groups, the last one padded.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public DNByte() As Byte
        
        ''' <summary>
        ''' Leaves the header and DNByte as Nothing, so the caller sets both before the message is
        ''' sent.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The array is stored by reference, not copied, so changing its bytes before the call is
        ''' sent changes what goes out.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal DNByte() As Byte)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.DNByte = DNByte
        End Sub
    End Class
    
    ''' <summary>
    ''' The wrapper element User2Key selects the operation. The header and DNByte members are
    ''' declared separately from DN2KeyRequest, so a change to one class does not carry over to the
    ''' other.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="User2Key", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class User2KeyRequest
        
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")>  _
        Public AuthenticationHeader As AuthenticationHeader
        
        ''' <summary>
        ''' Sent as Base64 text. For example, a 4-byte array becomes 8 characters: one full group
        ''' plus one group padded with two padding characters.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public DNByte() As Byte
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores both arguments as given, and no length or null check is made on DNByte.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal DNByte() As Byte)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.DNByte = DNByte
        End Sub
    End Class
    
    ''' <summary>
    ''' User2Server is the wrapper name, and it alone routes this message. Otherwise the members
    ''' match DN2KeyRequest.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="User2Server", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class User2ServerRequest
        
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")>  _
        Public AuthenticationHeader As AuthenticationHeader
        
        ''' <summary>
        ''' Byte order in the array is kept as is, and Base64 encoding is applied only when the
        ''' message is written.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public DNByte() As Byte
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Header and array references are kept, not copied, as in the other single-array requests.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal DNByte() As Byte)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.DNByte = DNByte
        End Sub
    End Class
    
    ''' <summary>
    ''' The wrapper is named User2AllKeys, and the body holds one base64Binary element named DNByte.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="User2AllKeys", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class User2AllKeysRequest
        
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")>  _
        Public AuthenticationHeader As AuthenticationHeader
        
        ''' <summary>
        ''' Order 0 is the only position in this body, so DNByte is the wrapper's sole child
        ''' element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public DNByte() As Byte
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Assigns the header and the byte array without validation, and the message is sent as
        ''' filled.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal DNByte() As Byte)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.DNByte = DNByte
        End Sub
    End Class
    
    ''' <summary>
    ''' CHASHA carries the byte array first and Action second, in the element order set by Order 0
    ''' and 1.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="CHASHA", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class CHASHARequest
        
        ''' <summary>
        ''' Carries the same header type as the other requests, in the SOAP header rather than the
        ''' CHASHA wrapper.
        ''' </summary>
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")>  _
        Public AuthenticationHeader As AuthenticationHeader
        
        ''' <summary>
        ''' Base64 text as elsewhere. A 3-byte array becomes exactly 4 characters with no padding.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public DNByte() As Byte
        
        ''' <summary>
        ''' Action is a plain string element, and nothing in this class restricts its value.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>  _
        Public Action As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Sets all three members in one call, and the byte array is kept by reference.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal DNByte() As Byte, ByVal Action As String)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.DNByte = DNByte
            Me.Action = Action
        End Sub
    End Class
    
    ''' <summary>
    ''' The Admin2AllKeys wrapper name is what routes this otherwise one-array message to its
    ''' operation.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="Admin2AllKeys", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class Admin2AllKeysRequest
        
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")>  _
        Public AuthenticationHeader As AuthenticationHeader
        
        ''' <summary>
        ''' A single base64Binary body element at Order 0, identical in shape to the other
        ''' single-array requests.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public DNByte() As Byte
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the header and the array as passed, and neither is checked here.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal DNByte() As Byte)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.DNByte = DNByte
        End Sub
    End Class
    
    ''' <summary>
    ''' The wrapper is named GetHashAdmin. Header and body are the same as DN2KeyRequest, so only
    ''' the wrapper name separates the two on the wire.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetHashAdmin", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class GetHashAdminRequest
        
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")>  _
        Public AuthenticationHeader As AuthenticationHeader
        
        ''' <summary>
        ''' The array is written as Base64 text. A 6-byte array, for example, becomes 8 characters
        ''' with no padding.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public DNByte() As Byte
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Assigns the header and the array by reference, and the message is ready to send once
        ''' both are set.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal DNByte() As Byte)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.DNByte = DNByte
        End Sub
    End Class
End Namespace
