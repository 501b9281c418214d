' Gives the program a WCF client for a SOAP service. Every operation except Licencsnogle carries
' an AuthenticationHeader in the SOAP header and one or two byte arrays in the body.
' AuthenticationHeader holds a user name and password and reports each change through
' INotifyPropertyChanged. Each request class pairs that header with its byte arrays and names the
' wrapper element sent in the body. LnSoapClient offers each header-carrying operation twice: a
' message-level overload that passes a ready request to the channel, and a parameter-level
' overload that builds the request, sends it through the message-level one via the contract
' interface, and returns the single result field. The header is placed on each request separately,
' so callers pass it with every call.
Option Strict Off
Option Explicit On

Imports System
Imports System.Diagnostics
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.ServiceModel

Namespace Licensnogle_webservices
    
    ''' <summary>
    ''' XmlSerializer writes this class as a complex type in the service namespace. Because it
    ''' implements INotifyPropertyChanged, UI or other code can bind to its properties and follow
    ''' their changes.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class AuthenticationHeader
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' The backing fields are written only through the properties below, so every change in
        ''' this class passes through RaisePropertyChanged.
        ''' </summary>
        Private userNameField As String
        
        Private passwordField As String
        
        ''' <summary>
        ''' Holds any XML attributes on the header element that have no matching property, so they
        ''' are kept on read and written back out on send. It is Nothing unless something sets or
        ''' fills it.
        ''' </summary>
        Private anyAttrField() As System.Xml.XmlAttribute
        
        ''' <summary>
        ''' Order 0 and 1 fix the element sequence as UserName, then Password. XmlSerializer
        ''' requires Order on every element member once any one member has it, which is why both
        ''' properties carry it.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property UserName() As String
            Get
                Return Me.userNameField
            End Get
            Set
                Me.userNameField = value
                ' The event fires on every assignment, even when the new value equals the old one.
                ' It fires only after the field is updated, so handlers read the new value.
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
                ' Same pattern as UserName: the field is updated first, then the event is raised
                ' with the property name.
                Me.RaisePropertyChanged("Password")
            End Set
        End Property
        
        ''' <summary>
        ''' Unlike the two element properties, this one has no Order, because it maps to attributes
        ''' rather than child elements.
        ''' </summary>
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
        
        ''' <summary>
        ''' Listeners receive the property name as a plain string, so it must match the names the
        ''' setters pass, such as "UserName".
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' RaiseEvent does nothing when no handler is attached, so the setters need no null check.
        ''' The method is Protected, so a derived class can raise the event for properties it adds.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' IsWrapped with WrapperName LicencsnogleCrypt places the body members inside a
    ''' LicencsnogleCrypt element. This wrapper name is the only difference between this class and
    ''' the three crypt request classes after it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="LicencsnogleCrypt", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class LicencsnogleCryptRequest
        
        ''' <summary>
        ''' The header is sent as a SOAP header element rather than in the body, so the credentials
        ''' travel beside the wrapped body, not inside it.
        ''' </summary>
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")>  _
        Public AuthenticationHeader As NORNETIX.Licensnogle_webservices.AuthenticationHeader
        
        ''' <summary>
        ''' The base64Binary type makes the byte array travel as Base64 text; for example, the bytes
        ''' 1, 2 and 3 become AQID.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Ln() As Byte
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The constructor stores the references as given. Any change to the caller's array or
        ''' header object before the send therefore shows up in the message.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As NORNETIX.Licensnogle_webservices.AuthenticationHeader, ByVal Ln() As Byte)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.Ln = Ln
        End Sub
    End Class
    
    ''' <summary>
    ''' Same layout as LicencsnogleCryptRequest; only the WebCodeCrypt wrapper name differs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="WebCodeCrypt", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class WebCodeCryptRequest
        
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")>  _
        Public AuthenticationHeader As NORNETIX.Licensnogle_webservices.AuthenticationHeader
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Ln() As Byte
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AuthenticationHeader As NORNETIX.Licensnogle_webservices.AuthenticationHeader, ByVal Ln() As Byte)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.Ln = Ln
        End Sub
    End Class
    
    ''' <summary>
    ''' Same layout again, with the WebDomainCrypt wrapper name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="WebDomainCrypt", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class WebDomainCryptRequest
        
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")>  _
        Public AuthenticationHeader As NORNETIX.Licensnogle_webservices.AuthenticationHeader
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Ln() As Byte
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AuthenticationHeader As NORNETIX.Licensnogle_webservices.AuthenticationHeader, ByVal Ln() As Byte)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.Ln = Ln
        End Sub
    End Class
    
    ''' <summary>
    ''' Same layout again, with the TextCodeCrypt wrapper name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="TextCodeCrypt", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class TextCodeCryptRequest
        
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")>  _
        Public AuthenticationHeader As NORNETIX.Licensnogle_webservices.AuthenticationHeader
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Ln() As Byte
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AuthenticationHeader As NORNETIX.Licensnogle_webservices.AuthenticationHeader, ByVal Ln() As Byte)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.Ln = Ln
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="WebCalFolder", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class WebCalFolderRequest
        
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")>  _
        Public AuthenticationHeader As NORNETIX.Licensnogle_webservices.AuthenticationHeader
        
        ''' <summary>
        ''' The body member is named Folder instead of Ln, so the element inside the WebCalFolder
        ''' wrapper is named Folder.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Folder() As Byte
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AuthenticationHeader As NORNETIX.Licensnogle_webservices.AuthenticationHeader, ByVal Folder() As Byte)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.Folder = Folder
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="ToInformation", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class ToInformationRequest
        
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")>  _
        Public AuthenticationHeader As NORNETIX.Licensnogle_webservices.AuthenticationHeader
        
        ''' <summary>
        ''' This request carries two body members. Order 0 and 1 put Lnogle before Info inside the
        ''' ToInformation wrapper.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Lnogle() As Byte
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Info() As Byte
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AuthenticationHeader As NORNETIX.Licensnogle_webservices.AuthenticationHeader, ByVal Lnogle() As Byte, ByVal Info() As Byte)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.Lnogle = Lnogle
            Me.Info = Info
        End Sub
    End Class
    
    ''' <summary>
    ''' Identical to ToInformationRequest except for the ToInformationV2 wrapper name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="ToInformationV2", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class ToInformationV2Request
        
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")>  _
        Public AuthenticationHeader As NORNETIX.Licensnogle_webservices.AuthenticationHeader
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Lnogle() As Byte
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Info() As Byte
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AuthenticationHeader As NORNETIX.Licensnogle_webservices.AuthenticationHeader, ByVal Lnogle() As Byte, ByVal Info() As Byte)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.Lnogle = Lnogle
            Me.Info = Info
        End Sub
    End Class
    
    ''' <summary>
    ''' Inherits channel handling from ClientBase and implements LnSoap itself, so the
    ''' parameter-level overloads can reach the message-level ones through that interface.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class LnSoapClient
        Inherits System.ServiceModel.ClientBase(Of NORNETIX.Licensnogle_webservices.LnSoap)
        Implements NORNETIX.Licensnogle_webservices.LnSoap
        
        ''' <summary>
        ''' Reads the endpoint for the LnSoap contract from configuration; ClientBase throws if no
        ''' suitable endpoint is found.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Keeps the binding and behaviours of the named configuration entry but sends to
        ''' remoteAddress instead of the configured address.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the client entirely in code, with no configuration entry needed.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function LicencsnogleCrypt(ByVal request As NORNETIX.Licensnogle_webservices.LicencsnogleCryptRequest) As NORNETIX.Licensnogle_webservices.LicencsnogleCryptResponse Implements NORNETIX.Licensnogle_webservices.LnSoap.LicencsnogleCrypt
            ' Channel is opened on first use. Once a call faults the channel, later calls on this
            ' client fail and a new client must be created.
            Return MyBase.Channel.LicencsnogleCrypt(request)
        End Function
        
        ''' <summary>
        ''' The same header object can be reused across calls, because each call copies only its
        ''' reference into a new request. A Nothing header or array is not checked here.
        ''' </summary>
        Public Function LicencsnogleCrypt(ByVal AuthenticationHeader As NORNETIX.Licensnogle_webservices.AuthenticationHeader, ByVal Ln() As Byte) As Byte()
            Dim inValue As NORNETIX.Licensnogle_webservices.LicencsnogleCryptRequest = New NORNETIX.Licensnogle_webservices.LicencsnogleCryptRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Ln = Ln
            ' Casting Me to LnSoap sends the request to the message-level overload, which uses the
            ' channel, so both overloads share one send path.
            Dim retVal As NORNETIX.Licensnogle_webservices.LicencsnogleCryptResponse = CType(Me,NORNETIX.Licensnogle_webservices.LnSoap).LicencsnogleCrypt(inValue)
            ' Only the result field is returned. A failed call never reaches this line, because
            ' the channel call throws first.
            Return retVal.LicencsnogleCryptResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function WebCodeCrypt(ByVal request As NORNETIX.Licensnogle_webservices.WebCodeCryptRequest) As NORNETIX.Licensnogle_webservices.WebCodeCryptResponse Implements NORNETIX.Licensnogle_webservices.LnSoap.WebCodeCrypt
            Return MyBase.Channel.WebCodeCrypt(request)
        End Function
        
        ''' <summary>
        ''' Follows the same build, send and unwrap steps as LicencsnogleCrypt, with the
        ''' WebCodeCrypt types.
        ''' </summary>
        Public Function WebCodeCrypt(ByVal AuthenticationHeader As NORNETIX.Licensnogle_webservices.AuthenticationHeader, ByVal Ln() As Byte) As Byte()
            Dim inValue As NORNETIX.Licensnogle_webservices.WebCodeCryptRequest = New NORNETIX.Licensnogle_webservices.WebCodeCryptRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Ln = Ln
            Dim retVal As NORNETIX.Licensnogle_webservices.WebCodeCryptResponse = CType(Me,NORNETIX.Licensnogle_webservices.LnSoap).WebCodeCrypt(inValue)
            Return retVal.WebCodeCryptResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function WebDomainCrypt(ByVal request As NORNETIX.Licensnogle_webservices.WebDomainCryptRequest) As NORNETIX.Licensnogle_webservices.WebDomainCryptResponse Implements NORNETIX.Licensnogle_webservices.LnSoap.WebDomainCrypt
            Return MyBase.Channel.WebDomainCrypt(request)
        End Function
        
        ''' <summary>
        ''' Same steps again, with the WebDomainCrypt types.
        ''' </summary>
        Public Function WebDomainCrypt(ByVal AuthenticationHeader As NORNETIX.Licensnogle_webservices.AuthenticationHeader, ByVal Ln() As Byte) As Byte()
            Dim inValue As NORNETIX.Licensnogle_webservices.WebDomainCryptRequest = New NORNETIX.Licensnogle_webservices.WebDomainCryptRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Ln = Ln
            Dim retVal As NORNETIX.Licensnogle_webservices.WebDomainCryptResponse = CType(Me,NORNETIX.Licensnogle_webservices.LnSoap).WebDomainCrypt(inValue)
            Return retVal.WebDomainCryptResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TextCodeCrypt(ByVal request As NORNETIX.Licensnogle_webservices.TextCodeCryptRequest) As NORNETIX.Licensnogle_webservices.TextCodeCryptResponse Implements NORNETIX.Licensnogle_webservices.LnSoap.TextCodeCrypt
            Return MyBase.Channel.TextCodeCrypt(request)
        End Function
        
        ''' <summary>
        ''' Same steps again, with the TextCodeCrypt types.
        ''' </summary>
        Public Function TextCodeCrypt(ByVal AuthenticationHeader As NORNETIX.Licensnogle_webservices.AuthenticationHeader, ByVal Ln() As Byte) As Byte()
            Dim inValue As NORNETIX.Licensnogle_webservices.TextCodeCryptRequest = New NORNETIX.Licensnogle_webservices.TextCodeCryptRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Ln = Ln
            Dim retVal As NORNETIX.Licensnogle_webservices.TextCodeCryptResponse = CType(Me,NORNETIX.Licensnogle_webservices.LnSoap).TextCodeCrypt(inValue)
            Return retVal.TextCodeCryptResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function WebCalFolder(ByVal request As NORNETIX.Licensnogle_webservices.WebCalFolderRequest) As NORNETIX.Licensnogle_webservices.WebCalFolderResponse Implements NORNETIX.Licensnogle_webservices.LnSoap.WebCalFolder
            Return MyBase.Channel.WebCalFolder(request)
        End Function
        
        ''' <summary>
        ''' Returns Object rather than a byte array, passing the response value through as is, so
        ''' the caller must cast it to whatever type comes back.
        ''' </summary>
        Public Function WebCalFolder(ByVal AuthenticationHeader As NORNETIX.Licensnogle_webservices.AuthenticationHeader, ByVal Folder() As Byte) As Object
            Dim inValue As NORNETIX.Licensnogle_webservices.WebCalFolderRequest = New NORNETIX.Licensnogle_webservices.WebCalFolderRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Folder = Folder
            Dim retVal As NORNETIX.Licensnogle_webservices.WebCalFolderResponse = CType(Me,NORNETIX.Licensnogle_webservices.LnSoap).WebCalFolder(inValue)
            Return retVal.WebCalFolderResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ToInformation(ByVal request As NORNETIX.Licensnogle_webservices.ToInformationRequest) As NORNETIX.Licensnogle_webservices.ToInformationResponse Implements NORNETIX.Licensnogle_webservices.LnSoap.ToInformation
            Return MyBase.Channel.ToInformation(request)
        End Function
        
        ''' <summary>
        ''' Lnogle and Info are assigned to the request in the same order the request's Order 0 and
        ''' 1 place them in the body.
        ''' </summary>
        Public Function ToInformation(ByVal AuthenticationHeader As NORNETIX.Licensnogle_webservices.AuthenticationHeader, ByVal Lnogle() As Byte, ByVal Info() As Byte) As Object
            Dim inValue As NORNETIX.Licensnogle_webservices.ToInformationRequest = New NORNETIX.Licensnogle_webservices.ToInformationRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Lnogle = Lnogle
            inValue.Info = Info
            Dim retVal As NORNETIX.Licensnogle_webservices.ToInformationResponse = CType(Me,NORNETIX.Licensnogle_webservices.LnSoap).ToInformation(inValue)
            Return retVal.ToInformationResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ToInformationV2(ByVal request As NORNETIX.Licensnogle_webservices.ToInformationV2Request) As NORNETIX.Licensnogle_webservices.ToInformationV2Response Implements NORNETIX.Licensnogle_webservices.LnSoap.ToInformationV2
            Return MyBase.Channel.ToInformationV2(request)
        End Function
        
        ''' <summary>
        ''' Same steps as ToInformation, with the V2 request and response types; the two calls
        ''' differ only in the wrapper name sent.
        ''' </summary>
        Public Function ToInformationV2(ByVal AuthenticationHeader As NORNETIX.Licensnogle_webservices.AuthenticationHeader, ByVal Lnogle() As Byte, ByVal Info() As Byte) As Object
            Dim inValue As NORNETIX.Licensnogle_webservices.ToInformationV2Request = New NORNETIX.Licensnogle_webservices.ToInformationV2Request()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Lnogle = Lnogle
            inValue.Info = Info
            Dim retVal As NORNETIX.Licensnogle_webservices.ToInformationV2Response = CType(Me,NORNETIX.Licensnogle_webservices.LnSoap).ToInformationV2(inValue)
            Return retVal.ToInformationV2Result
        End Function
        
        ''' <summary>
        ''' This is the only operation that takes and returns plain strings and carries no
        ''' AuthenticationHeader. It therefore has no message-level overload and goes straight to
        ''' the channel.
        ''' </summary>
        Public Function Licencsnogle(ByVal Ln As String) As String Implements NORNETIX.Licensnogle_webservices.LnSoap.Licencsnogle
            Return MyBase.Channel.Licencsnogle(Ln)
        End Function
    End Class
End Namespace
