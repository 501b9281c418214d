' Defines the SOAP message shapes and the client used to call a web service, with credentials
' carried in a SOAP header. AuthenticationHeader holds the user name, password and any extra XML
' attributes, and raises a change notification on every property set. Each request class maps one
' operation's arguments onto a wrapped message: header members go into the SOAP header, and body
' members go into a wrapper element in their Order sequence. GetParameterSoapClient offers every
' operation in two forms. One form takes a full request and hands it to the channel. The other
' takes flat arguments, builds that request, sends it through the contract interface and returns
' only the result member of the response.
Option Strict On
Option Explicit On


Namespace Test

    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://tempuri.org/")>
    Partial Public Class AuthenticationHeader
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Backing store for UserName, serialized as the first child element of the header because
        ''' of Order 0 on the property.
        ''' </summary>
        Private userNameField As String

        ''' <summary>
        ''' Backing store for Password, sent as the second header element, after UserName.
        ''' </summary>
        Private passwordField As String

        ''' <summary>
        ''' Holds attributes on the header element that match no declared member; XmlAnyAttribute
        ''' makes the serializer collect them on read and write them back out on write, so they
        ''' survive a round trip.
        ''' </summary>
        Private anyAttrField() As System.Xml.XmlAttribute

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>
        Public Property UserName() As String
            Get
                Return Me.userNameField
            End Get
            Set(value As String)
                ' Stores the value before notifying, so a handler that reads UserName inside
                ' PropertyChanged already sees the new value.
                Me.userNameField = value
                ' Raised on every set, even when the new value equals the old one, so listeners
                ' may get notifications that change nothing.
                Me.RaisePropertyChanged("UserName")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>
        Public Property Password() As String
            Get
                Return Me.passwordField
            End Get
            Set(value As String)
                ' The password is kept as plain text in this field and is serialized as an element
                ' in the same way as UserName.
                Me.passwordField = value
                Me.RaisePropertyChanged("Password")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAnyAttributeAttribute()>
        Public Property AnyAttr() As System.Xml.XmlAttribute()
            Get
                Return Me.anyAttrField
            End Get
            Set(value As System.Xml.XmlAttribute())
                Me.anyAttrField = value
                ' Replacing the array raises the event, but changing single elements inside the
                ' existing array raises none, because only the setter notifies.
                Me.RaisePropertyChanged("AnyAttr")
            End Set
        End Property

        ''' <summary>
        ''' Fulfils INotifyPropertyChanged so that data binding or other listeners can watch the
        ''' three properties; the serializer does not use it.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Shared by all three setters; Protected so that a partial or derived class can raise
        ''' notifications for members it adds.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' In Visual Basic, RaiseEvent does nothing when no handler is attached, so setters
            ' called during deserialization work with no listeners. The sender is always this
            ' instance.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),
     System.ServiceModel.MessageContractAttribute(
         WrapperName:="UserCheck",
         WrapperNamespace:="http://tempuri.org/",
         IsWrapped:=True)>
    Partial Public Class UserCheckRequest
        Inherits Object

        ''' <remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0), System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
        Public Domain() As Byte

        ''' <remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1), System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
        Public ActiveSync() As Byte

        ''' <remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=2), System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
        Public Name() As Byte

        ''' <remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=3), System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
        Public Name1 As Byte()

        ''' <summary>
        ''' The parameterless constructor leaves all four arrays as Nothing. WCF needs this
        ''' constructor so that it can create the message object before it fills the members.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Assigns the four arrays by reference without copying them, so if the caller changes an
        ''' array before the message is sent, the change is sent too.
        ''' </summary>
        Public Sub New(ByVal Domain() As Byte, ByVal ActiveSync() As Byte, ByVal Name() As Byte, ByVal Name1() As Byte)
            MyBase.New()
            ' Me is required because each parameter shadows the public field with the same name;
            ' without it the assignment would write the parameter to itself.
            Me.Domain = Domain
            Me.ActiveSync = ActiveSync
            Me.Name = Name
            Me.Name1 = Name1
        End Sub
    End Class

    ''' <remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),
     System.ServiceModel.MessageContractAttribute(
         WrapperName:="UserLogonA",
         WrapperNamespace:="http://tempuri.org/",
         IsWrapped:=True)>
    Partial Public Class UserLogonARequest
        Inherits Object

        ''' <remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>
        Public User As String

        ''' <remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1), System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
        Public UserP() As Byte

        ''' <remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=2), System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
        Public UserPN() As Byte

        ''' <summary>
        ''' Creates an empty message; User is Nothing and both byte arrays are Nothing until they
        ''' are assigned.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' User is sent as a plain string element, while UserP and UserPN are byte arrays encoded
        ''' as base64 text in the body, in that order.
        ''' </summary>
        Public Sub New(ByVal User As String, ByVal UserP() As Byte, ByVal UserPN() As Byte)
            MyBase.New()
            ' Me is needed here for the same shadowing reason as in the other request
            ' constructors.
            Me.User = User
            Me.UserP = UserP
            Me.UserPN = UserPN
        End Sub
    End Class

End Namespace

Namespace TestWebservices
    ''' <remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),
     System.ServiceModel.MessageContractAttribute(
         WrapperName:="GetFunctionForAWeek",
         WrapperNamespace:="http://tempuri.org/",
         IsWrapped:=True)>
    Partial Public Class GetFunctionForAWeekRequest
        Inherits Object

        ''' <remarks/>
        <System.ServiceModel.MessageHeaderAttribute(Namespace:="http://tempuri.org/")>
        Public AuthenticationHeader As AuthenticationHeader

        ''' <remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>
        Public FromLnogle As String

        ''' <remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>
        Public Info As String

        ''' <remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=2)>
        Public Dat As Integer

        ''' <summary>
        ''' Leaves Dat at the Integer default of 0. Because it is a value type, Dat is always sent,
        ''' so a caller who never sets it sends 0 and not an empty element.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The header object is stored by reference, so one AuthenticationHeader instance can be
        ''' shared by many requests; a later change to it affects every request that has not been
        ''' sent yet.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal FromLnogle As String, ByVal Info As String, ByVal Dat As Integer)
            MyBase.New()
            ' This member is marked MessageHeader, so it is placed in the SOAP header and not
            ' inside the wrapper element with the body members.
            Me.AuthenticationHeader = AuthenticationHeader
            Me.FromLnogle = FromLnogle
            Me.Info = Info
            ' Integer fields need no null handling; any Int32 value, negative ones included, is
            ' passed through unchanged.
            Me.Dat = Dat
        End Sub
    End Class

    ''' <remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),
     System.ServiceModel.MessageContractAttribute(
         WrapperName:="GetFunctionForAWeekV2",
         WrapperNamespace:="http://tempuri.org/",
         IsWrapped:=True)>
    Partial Public Class GetFunctionForAWeekV2Request
        Inherits Object

        ''' <remarks/>
        <System.ServiceModel.MessageHeaderAttribute(Namespace:="http://tempuri.org/")>
        Public AuthenticationHeader As AuthenticationHeader

        ''' <remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>
        Public FromLnogle As String

        ''' <remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>
        Public Info As String

        ''' <remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=2)>
        Public Dat As Integer

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=3)>
        Public FromPlan As String

        ''' <summary>
        ''' Like the first version, but with a fourth body member, FromPlan, at Order 3, so it is
        ''' serialized after Dat.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Takes the same first four arguments as GetFunctionForAWeekRequest plus FromPlan, so
        ''' callers moving between the two operations only add the last argument.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal FromLnogle As String, ByVal Info As String, ByVal Dat As Integer, ByVal FromPlan As String)
            MyBase.New()
            Me.AuthenticationHeader = AuthenticationHeader
            Me.FromLnogle = FromLnogle
            Me.Info = Info
            Me.Dat = Dat
            ' FromPlan is set last, matching its position as the last element in the message body.
            Me.FromPlan = FromPlan
        End Sub
    End Class

    ''' <remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),
     System.ServiceModel.MessageContractAttribute(
         WrapperName:="GetFunctionName",
         WrapperNamespace:="http://tempuri.org/",
         IsWrapped:=True)>
    Partial Public Class GetFunctionNameRequest
        Inherits Object

        ''' <remarks/>
        <System.ServiceModel.MessageHeaderAttribute(Namespace:="http://tempuri.org/")>
        Public AuthenticationHeader As AuthenticationHeader

        ''' <remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>
        Public Lnogle As String

        ''' <remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>
        Public Aplan As String

        ''' <remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=2)>
        Public Nr As String

        ''' <summary>
        ''' All three body members are strings, so an empty instance has Nothing in each of them and
        ''' an unset header.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Body order is Lnogle, Aplan, Nr, as set by Order 0 to 2; changing those Order values
        ''' changes the element order on the wire.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal Lnogle As String, ByVal Aplan As String, ByVal Nr As String)
            MyBase.New()
            Me.AuthenticationHeader = AuthenticationHeader
            Me.Lnogle = Lnogle
            Me.Aplan = Aplan
            Me.Nr = Nr
        End Sub
    End Class

    ''' <remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),
     System.ServiceModel.MessageContractAttribute(
         WrapperName:="GetSetPermissionGivenToOthers",
         WrapperNamespace:="http://tempuri.org/",
         IsWrapped:=True)>
    Partial Public Class GetSetPermissionGivenToOthersRequest
        Inherits Object

        ''' <remarks/>
        <System.ServiceModel.MessageHeaderAttribute(Namespace:="http://tempuri.org/")>
        Public AuthenticationHeader As AuthenticationHeader

        ''' <remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>
        Public Lnogle As String

        ''' <remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>
        Public Permission As String

        ''' <summary>
        ''' Creates an empty message for the GetSetPermissionGivenToOthers wrapper; set the header
        ''' and both strings before sending.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Lnogle and Permission are sent as the two body elements of the wrapper, in that order,
        ''' with the header kept apart in the SOAP header.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal Lnogle As String, ByVal Permission As String)
            MyBase.New()
            Me.AuthenticationHeader = AuthenticationHeader
            Me.Lnogle = Lnogle
            Me.Permission = Permission
        End Sub
    End Class

    ''' <remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),
     System.ServiceModel.MessageContractAttribute(
         WrapperName:="GetP",
         WrapperNamespace:="http://tempuri.org/",
         IsWrapped:=True)>
    Partial Public Class GetPRequest
        Inherits Object

        ''' <remarks/>
        <System.ServiceModel.MessageHeaderAttribute(Namespace:="http://tempuri.org/")>
        Public AuthenticationHeader As AuthenticationHeader

        ''' <remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0), System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
        Public Licens() As Byte

        ''' <remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>
        Public Parameter As String

        ''' <summary>
        ''' Licens starts as Nothing; only after it is assigned is there an array to encode as
        ''' base64.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Combines a base64 byte array and a plain string in one body: Licens goes first (Order 0)
        ''' and Parameter second (Order 1).
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal Licens() As Byte, ByVal Parameter As String)
            MyBase.New()
            Me.AuthenticationHeader = AuthenticationHeader
            Me.Licens = Licens
            Me.Parameter = Parameter
        End Sub
    End Class

    ''' <remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>
    Partial Public Class GetParameterSoapClient
        Inherits System.ServiceModel.ClientBase(Of GetParameterSoap)
        Implements GetParameterSoap

        ''' <summary>
        ''' Uses the endpoint configuration for the GetParameterSoap contract found in the
        ''' application configuration; ClientBase throws if that cannot be resolved to one endpoint.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Picks a named endpoint from configuration, which is needed when more than one endpoint
        ''' is set up for this contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub

        ''' <summary>
        ''' Takes binding and behaviour from the named endpoint but overrides its address with the
        ''' given string.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        ''' <summary>
        ''' Same as the string form, but the address is passed as an EndpointAddress object, which
        ''' can carry more than a plain URI.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        ''' <summary>
        ''' Builds the client entirely in code, without reading configuration, from a binding and an
        ''' address supplied by the caller.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub

        ''' <summary>
        ''' Request/response form: it passes the request object unchanged to the underlying channel
        ''' and returns the full response message.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>
        Public Function GetPermissionForOtherDepartments(ByVal request As GetPermissionForOtherDepartmentsRequest) As GetPermissionForOtherDepartmentsResponse Implements GetParameterSoap.GetPermissionForOtherDepartments
            ' The channel performs the real network call, so faults and communication errors from
            ' the service are raised from this point.
            Return MyBase.Channel.GetPermissionForOtherDepartments(request)
        End Function

        ''' <summary>
        ''' Convenience form: the caller passes plain arguments and gets back only the string
        ''' result.
        ''' </summary>
        Public Function GetPermissionForOtherDepartments(ByVal AuthenticationHeader As AuthenticationHeader, ByVal Lnogle As String) As String
            Dim inValue As GetPermissionForOtherDepartmentsRequest = New GetPermissionForOtherDepartmentsRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Lnogle = Lnogle
            ' Calling through the interface cast dispatches to the Implements method above, not
            ' back to this overload, and that method forwards to the channel.
            Dim retVal As GetPermissionForOtherDepartmentsResponse = CType(Me, GetParameterSoap).GetPermissionForOtherDepartments(inValue)
            ' Unwraps the single result member of the response; the other members of the response
            ' message are discarded.
            Return retVal.GetPermissionForOtherDepartmentsResult
        End Function

        ''' <summary>
        ''' Passes the wrapped request straight to the channel; use this form when the whole
        ''' response message is needed.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>
        Public Function GetFunctionForAWeek(ByVal request As GetFunctionForAWeekRequest) As GetFunctionForAWeekResponse Implements GetParameterSoap.GetFunctionForAWeek
            Return MyBase.Channel.GetFunctionForAWeek(request)
        End Function

        ''' <summary>
        ''' Copies the four arguments into a new request on every call, so no request state is kept
        ''' between calls on the same client.
        ''' </summary>
        Public Function GetFunctionForAWeek(ByVal AuthenticationHeader As AuthenticationHeader, ByVal FromLnogle As String, ByVal Info As String, ByVal Dat As Integer) As String
            Dim inValue As GetFunctionForAWeekRequest = New GetFunctionForAWeekRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.FromLnogle = FromLnogle
            inValue.Info = Info
            inValue.Dat = Dat
            ' Sends through GetParameterSoap so that the request-typed implementation runs, and
            ' only then reads the result field.
            Dim retVal As GetFunctionForAWeekResponse = CType(Me, GetParameterSoap).GetFunctionForAWeek(inValue)
            Return retVal.GetFunctionForAWeekResult
        End Function

        ''' <summary>
        ''' Forwards the version-two request, the one that has the extra FromPlan member, to the
        ''' channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>
        Public Function GetFunctionForAWeekV2(ByVal request As GetFunctionForAWeekV2Request) As GetFunctionForAWeekV2Response Implements GetParameterSoap.GetFunctionForAWeekV2
            Return MyBase.Channel.GetFunctionForAWeekV2(request)
        End Function

        ''' <summary>
        ''' Takes the same arguments as GetFunctionForAWeek plus FromPlan, and builds a
        ''' GetFunctionForAWeekV2Request from them.
        ''' </summary>
        Public Function GetFunctionForAWeekV2(ByVal AuthenticationHeader As AuthenticationHeader, ByVal FromLnogle As String, ByVal Info As String, ByVal Dat As Integer, ByVal FromPlan As String) As String
            Dim inValue As GetFunctionForAWeekV2Request = New GetFunctionForAWeekV2Request()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.FromLnogle = FromLnogle
            inValue.Info = Info
            inValue.Dat = Dat
            inValue.FromPlan = FromPlan
            ' Only the result member of GetFunctionForAWeekV2Response is returned to the caller.
            Dim retVal As GetFunctionForAWeekV2Response = CType(Me, GetParameterSoap).GetFunctionForAWeekV2(inValue)
            Return retVal.GetFunctionForAWeekV2Result
        End Function

        ''' <summary>
        ''' Sends a prepared GetFunctionNameRequest to the channel and returns the full response.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>
        Public Function GetFunctionName(ByVal request As GetFunctionNameRequest) As GetFunctionNameResponse Implements GetParameterSoap.GetFunctionName
            Return MyBase.Channel.GetFunctionName(request)
        End Function

        ''' <summary>
        ''' Packs the header and the three strings into a request, and returns the string result of
        ''' the operation.
        ''' </summary>
        Public Function GetFunctionName(ByVal AuthenticationHeader As AuthenticationHeader, ByVal Lnogle As String, ByVal Aplan As String, ByVal Nr As String) As String
            Dim inValue As GetFunctionNameRequest = New GetFunctionNameRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Lnogle = Lnogle
            inValue.Aplan = Aplan
            inValue.Nr = Nr
            Dim retVal As GetFunctionNameResponse = CType(Me, GetParameterSoap).GetFunctionName(inValue)
            Return retVal.GetFunctionNameResult
        End Function

        ''' <summary>
        ''' Forwards a GetPermissionForPlansRequest to the channel without any change.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>
        Public Function GetPermissionForPlans(ByVal request As GetPermissionForPlansRequest) As GetPermissionForPlansResponse Implements GetParameterSoap.GetPermissionForPlans
            Return MyBase.Channel.GetPermissionForPlans(request)
        End Function

        ''' <summary>
        ''' Needs only the header and Lnogle; it builds the request, sends it and unwraps the string
        ''' result.
        ''' </summary>
        Public Function GetPermissionForPlans(ByVal AuthenticationHeader As AuthenticationHeader, ByVal Lnogle As String) As String
            Dim inValue As GetPermissionForPlansRequest = New GetPermissionForPlansRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Lnogle = Lnogle
            Dim retVal As GetPermissionForPlansResponse = CType(Me, GetParameterSoap).GetPermissionForPlans(inValue)
            Return retVal.GetPermissionForPlansResult
        End Function

        ''' <summary>
        ''' Request/response form of GetSetPermissionGivenToOthers; the request is passed through as
        ''' given.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>
        Public Function GetSetPermissionGivenToOthers(ByVal request As GetSetPermissionGivenToOthersRequest) As GetSetPermissionGivenToOthersResponse Implements GetParameterSoap.GetSetPermissionGivenToOthers
            Return MyBase.Channel.GetSetPermissionGivenToOthers(request)
        End Function

        ''' <summary>
        ''' Builds the request from the header, Lnogle and Permission, then returns the string
        ''' result of the operation.
        ''' </summary>
        Public Function GetSetPermissionGivenToOthers(ByVal AuthenticationHeader As AuthenticationHeader, ByVal Lnogle As String, ByVal Permission As String) As String
            Dim inValue As GetSetPermissionGivenToOthersRequest = New GetSetPermissionGivenToOthersRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Lnogle = Lnogle
            inValue.Permission = Permission
            Dim retVal As GetSetPermissionGivenToOthersResponse = CType(Me, GetParameterSoap).GetSetPermissionGivenToOthers(inValue)
            Return retVal.GetSetPermissionGivenToOthersResult
        End Function

        ''' <summary>
        ''' Passes a GetPRequest, with its base64 Licens bytes, straight to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>
        Public Function GetP(ByVal request As GetPRequest) As GetPResponse Implements GetParameterSoap.GetP
            Return MyBase.Channel.GetP(request)
        End Function

        ''' <summary>
        ''' The byte array is passed on by reference and is not copied; it is encoded as base64 only
        ''' when the message is serialized.
        ''' </summary>
        Public Function GetP(ByVal AuthenticationHeader As AuthenticationHeader, ByVal Licens() As Byte, ByVal Parameter As String) As String
            Dim inValue As GetPRequest = New GetPRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Licens = Licens
            inValue.Parameter = Parameter
            ' Sends through the interface so that the request-typed GetP implementation performs
            ' the call, then unwraps GetPResult.
            Dim retVal As GetPResponse = CType(Me, GetParameterSoap).GetP(inValue)
            Return retVal.GetPResult
        End Function

        ''' <summary>
        ''' This method implements GetParameterSoap.GetDataTableKMD under a longer name, so it is
        ''' reachable by that name or through the interface. The flat form below calls it only
        ''' through the interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>
        Public Function TestWebservices_GetParameterSoap_GetDataTableKMD(ByVal request As GetDataTableKMDRequest) As GetDataTableKMDResponse Implements GetParameterSoap.GetDataTableKMD
            ' The channel method keeps the contract name GetDataTableKMD, even though the method
            ' that implements it here is named differently.
            Return MyBase.Channel.GetDataTableKMD(request)
        End Function

        ''' <summary>
        ''' The only flat form that returns an array: the caller gets the KMDStrukture elements from
        ''' the response, not a string.
        ''' </summary>
        Public Function GetDataTableKMD(ByVal AuthenticationHeader As AuthenticationHeader) As KMDStrukture()
            Dim inValue As GetDataTableKMDRequest = New GetDataTableKMDRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            ' The cast to GetParameterSoap is required here, because this class has no public
            ' method taking a GetDataTableKMDRequest under the name GetDataTableKMD.
            Dim retVal As GetDataTableKMDResponse = CType(Me, GetParameterSoap).GetDataTableKMD(inValue)
            ' Returns the array from the response as it is, without copying or checking it.
            Return retVal.GetDataTableKMDResult
        End Function
    End Class
End Namespace

Namespace Test
    ''' <remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),
     System.ServiceModel.MessageContractAttribute(
         WrapperName:="SallaryFromDate",
         WrapperNamespace:="http://tempuri.org/",
         IsWrapped:=True)>
    Partial Public Class SallaryFromDateRequest
        Inherits Object

        ''' <remarks/>
        <System.ServiceModel.MessageHeaderAttribute(Namespace:="http://tempuri.org/")>
        Public AuthenticationHeader As AuthenticationHeader

        ''' <remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>
        Public TopInst As String

        ''' <remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>
        Public Inst As String

        ''' <remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=2)>
        Public AfdCode As String

        ''' <summary>
        ''' Creates an empty SallaryFromDate message; the three strings and the header stay Nothing
        ''' until they are set.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Fills the header and the three body strings. TopInst, Inst and AfdCode are sent in Order
        ''' 0 to 2 inside the SallaryFromDate wrapper.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal TopInst As String, ByVal Inst As String, ByVal AfdCode As String)
            MyBase.New()
            ' The header is stored by reference and placed in the SOAP header, just as in the
            ' other request classes that carry an AuthenticationHeader.
            Me.AuthenticationHeader = AuthenticationHeader
            Me.TopInst = TopInst
            Me.Inst = Inst
            Me.AfdCode = AfdCode
        End Sub
    End Class

End Namespace
