' Client side of a SOAP service reached through WCF. AuthenticationHeader carries a user name and
' password. Three request message types each pair that header with a byte array, and
' DN2LkeySoapClient sends them over the channel that ClientBase opens. Each convenience method on
' the client builds a request object, passes it through the DN2LkeySoap interface to the channel,
' and unwraps the result from the response. Credentials travel as a SOAP header rather than in the
' body, so the header must be set on every request; FindLDAP sends only the header and no byte
' data.
Option Strict On
Option Explicit On



Namespace DN2Lkey

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Partial Public Class AuthenticationHeader
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Private userNameField As String

        Private passwordField As String

        ''' <summary>
        ''' Keeps any extra XML attributes on the header element that match no declared member, so
        ''' they survive a read-then-write round trip.
        ''' </summary>
        Private anyAttrField() As System.Xml.XmlAttribute

        ''' <summary>
        ''' Order fixes the element sequence in the serialized header, with UserName before
        ''' Password.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property UserName() As String
            Get
                Return Me.userNameField
            End Get
            Set
                Me.userNameField = value
                ' The literal must match the property name exactly, or bound listeners will not
                ' see the change.
                Me.RaisePropertyChanged("UserName")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property Password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
                Me.RaisePropertyChanged("Password")
            End Set
        End Property

        <System.Xml.Serialization.XmlAnyAttributeAttribute()>  _
        Public Property AnyAttr() As System.Xml.XmlAttribute()
            Get
                Return Me.anyAttrField
            End Get
            Set
                Me.anyAttrField = value
                Me.RaisePropertyChanged("AnyAttr")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Raises the event with Me as sender; with no subscribers the event is Nothing and
        ''' RaiseEvent does nothing.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="DN2Key", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Partial Public Class DN2KeyRequest

        ''' <summary>
        ''' Serialized into the SOAP header, not the body, so the service reads credentials apart
        ''' from the payload.
        ''' </summary>
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")>  _
        Public AuthenticationHeader As AuthenticationHeader

        ''' <summary>
        ''' Sent as base64 text inside the wrapped DN2Key body element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public DNByte() As Byte

        ''' <summary>
        ''' The parameterless constructor lets the serializer and the convenience methods create the
        ''' request first and fill its fields afterwards.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal DNByte() As Byte)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.DNByte = DNByte
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="User2Key", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Partial Public Class User2KeyRequest

        ''' <summary>
        ''' Same header-plus-bytes shape as DN2KeyRequest; only the wrapper name User2Key differs,
        ''' and that name selects the operation in the message.
        ''' </summary>
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")>  _
        Public AuthenticationHeader As AuthenticationHeader

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public DNByte() As Byte

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal DNByte() As Byte)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.DNByte = DNByte
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="User2Server", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Partial Public Class User2ServerRequest

        ''' <summary>
        ''' Same shape again, wrapped as User2Server.
        ''' </summary>
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")>  _
        Public AuthenticationHeader As AuthenticationHeader

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public DNByte() As Byte

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal DNByte() As Byte)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.DNByte = DNByte
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class DN2LkeySoapClient
        Inherits System.ServiceModel.ClientBase(Of NorneTixLauncher.DN2Lkey.DN2LkeySoap)
        Implements NorneTixLauncher.DN2Lkey.DN2LkeySoap

        ''' <summary>
        ''' Uses the endpoint from configuration; WCF throws if the config does not define exactly
        ''' one endpoint for this contract.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Picks a named endpoint from configuration; the overloads below also override its
        ''' address, and the binding overload needs no configuration at all.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DN2Key(ByVal request As NorneTixLauncher.DN2Lkey.DN2KeyRequest) As NorneTixLauncher.DN2Lkey.DN2KeyResponse Implements NorneTixLauncher.DN2Lkey.DN2LkeySoap.DN2Key
            ' Forwards to the channel from ClientBase; service faults and communication failures
            ' reach the caller as exceptions here.
            Return MyBase.Channel.DN2Key(request)
        End Function

        Public Function DN2Key(ByVal AuthenticationHeader As NorneTixLauncher.DN2Lkey.AuthenticationHeader, ByVal DNByte() As Byte) As Byte()
            Dim inValue As NorneTixLauncher.DN2Lkey.DN2KeyRequest = New NorneTixLauncher.DN2Lkey.DN2KeyRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.DNByte = DNByte
            ' Casting Me to the interface routes the call through the Implements method above,
            ' which forwards to the channel.
            Dim retVal As NorneTixLauncher.DN2Lkey.DN2KeyResponse = CType(Me,NorneTixLauncher.DN2Lkey.DN2LkeySoap).DN2Key(inValue)
            ' Only the result bytes are handed back; the rest of the response object is dropped.
            Return retVal.DN2KeyResult
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function User2Key(ByVal request As NorneTixLauncher.DN2Lkey.User2KeyRequest) As NorneTixLauncher.DN2Lkey.User2KeyResponse Implements NorneTixLauncher.DN2Lkey.DN2LkeySoap.User2Key
            Return MyBase.Channel.User2Key(request)
        End Function

        ''' <summary>
        ''' Same pattern as DN2Key: wrap the header and bytes, call through the interface, and
        ''' return the result bytes.
        ''' </summary>
        Public Function User2Key(ByVal AuthenticationHeader As NorneTixLauncher.DN2Lkey.AuthenticationHeader, ByVal DNByte() As Byte) As Byte()
            Dim inValue As NorneTixLauncher.DN2Lkey.User2KeyRequest = New NorneTixLauncher.DN2Lkey.User2KeyRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.DNByte = DNByte
            Dim retVal As NorneTixLauncher.DN2Lkey.User2KeyResponse = CType(Me,NorneTixLauncher.DN2Lkey.DN2LkeySoap).User2Key(inValue)
            Return retVal.User2KeyResult
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function User2Server(ByVal request As NorneTixLauncher.DN2Lkey.User2ServerRequest) As NorneTixLauncher.DN2Lkey.User2ServerResponse Implements NorneTixLauncher.DN2Lkey.DN2LkeySoap.User2Server
            Return MyBase.Channel.User2Server(request)
        End Function

        Public Sub User2Server(ByVal AuthenticationHeader As NorneTixLauncher.DN2Lkey.AuthenticationHeader, ByVal DNByte() As Byte)
            Dim inValue As NorneTixLauncher.DN2Lkey.User2ServerRequest = New NorneTixLauncher.DN2Lkey.User2ServerRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.DNByte = DNByte
            ' The response is received but not returned, so the caller still waits for the round
            ' trip and still gets exceptions on failure.
            Dim retVal As NorneTixLauncher.DN2Lkey.User2ServerResponse = CType(Me,NorneTixLauncher.DN2Lkey.DN2LkeySoap).User2Server(inValue)
        End Sub

        ''' <summary>
        ''' This implements the interface's FindLDAP under another name; callers reach it through
        ''' the DN2LkeySoap interface, as the FindLDAP overload below does.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DN2Lkey_DN2LkeySoap_FindLDAP(ByVal request As NorneTixLauncher.DN2Lkey.FindLDAPRequest) As NorneTixLauncher.DN2Lkey.FindLDAPResponse Implements NorneTixLauncher.DN2Lkey.DN2LkeySoap.FindLDAP
            Return MyBase.Channel.FindLDAP(request)
        End Function

        ''' <summary>
        ''' Sends only the header; callers receive the result as Object and must cast it.
        ''' </summary>
        Public Function FindLDAP(ByVal AuthenticationHeader As NorneTixLauncher.DN2Lkey.AuthenticationHeader) As Object
            Dim inValue As NorneTixLauncher.DN2Lkey.FindLDAPRequest = New NorneTixLauncher.DN2Lkey.FindLDAPRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            ' The interface cast routes the call through DN2Lkey_DN2LkeySoap_FindLDAP to the
            ' channel.
            Dim retVal As NorneTixLauncher.DN2Lkey.FindLDAPResponse = CType(Me,NorneTixLauncher.DN2Lkey.DN2LkeySoap).FindLDAP(inValue)
            Return retVal.FindLDAPResult
        End Function
    End Class
End Namespace
