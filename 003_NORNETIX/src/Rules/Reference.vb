' Client-side types for a service with Shifttype, Rules and RulesV2 operations. Shifttype and
' Rules are plain forwarders on Rule_ShifttypeSoapClient. RulesV2 uses a message contract so it
' can carry AuthenticationHeader in the SOAP header; its loose-argument overload packs the
' arguments into RulesV2Request and unwraps the result. AuthenticationHeader here has the same
' shape as the one in PDF_convert_V21 but is a separate type, so an instance of one cannot be
' passed to the other client.
Option Strict On
Option Explicit On


Namespace Rules
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class AuthenticationHeader
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private userNameField As String
        
        Private passwordField As String
        
        ''' <summary>
        ''' Keeps unrecognized XML attributes from the header element, so a deserialized header
        ''' writes them back out unchanged.
        ''' </summary>
        Private anyAttrField() As System.Xml.XmlAttribute
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property UserName() As String
            Get
                Return Me.userNameField
            End Get
            Set
                ' Every assignment raises PropertyChanged, with no comparison against the previous
                ' value.
                Me.userNameField = value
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
        ''' Listeners receive the literal property name, so it must match the property's actual name
        ''' for bindings to react.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Body members Dep, Name and s are wrapped in a RulesV2 element in that order. The header
    ''' member is emitted separately in the SOAP header.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="RulesV2", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class RulesV2Request
        
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")>  _
        Public AuthenticationHeader As NORNETIX.Rules.AuthenticationHeader
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
        Public Dep As String
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>  _
        Public Name As String
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2)>  _
        Public s As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the four values as given, with no checks on any of them.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As NORNETIX.Rules.AuthenticationHeader, ByVal Dep As String, ByVal Name As String, ByVal s As String)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.Dep = Dep
            Me.Name = Name
            Me.s = s
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class Rule_ShifttypeSoapClient
        Inherits System.ServiceModel.ClientBase(Of NORNETIX.Rules.Rule_ShifttypeSoap)
        Implements NORNETIX.Rules.Rule_ShifttypeSoap
        
        Public Sub New()
            MyBase.New
        End Sub
        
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
        
        ''' <summary>
        ''' Passes Dep through unchanged and returns the service's String array directly, whether it
        ''' is empty, filled or Nothing.
        ''' </summary>
        Public Function Shifttype(ByVal Dep As String) As String() Implements NORNETIX.Rules.Rule_ShifttypeSoap.Shifttype
            Return MyBase.Channel.Shifttype(Dep)
        End Function
        
        ''' <summary>
        ''' Takes the same three arguments as RulesV2 but sends no header. The result is returned as
        ''' Object for the caller to cast.
        ''' </summary>
        Public Function Rules(ByVal Dep As String, ByVal Name As String, ByVal s As String) As Object Implements NORNETIX.Rules.Rule_ShifttypeSoap.Rules
            Return MyBase.Channel.Rules(Dep, Name, s)
        End Function
        
        ''' <summary>
        ''' Marked Advanced so editors hide it. It sends a prebuilt RulesV2Request to the channel
        ''' unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function RulesV2(ByVal request As NORNETIX.Rules.RulesV2Request) As NORNETIX.Rules.RulesV2Response Implements NORNETIX.Rules.Rule_ShifttypeSoap.RulesV2
            Return MyBase.Channel.RulesV2(request)
        End Function
        
        ''' <summary>
        ''' Builds the request, calls through the interface so the request-object overload above is
        ''' chosen, and returns only RulesV2Result.
        ''' </summary>
        Public Function RulesV2(ByVal AuthenticationHeader As NORNETIX.Rules.AuthenticationHeader, ByVal Dep As String, ByVal Name As String, ByVal s As String) As Object
            Dim inValue As NORNETIX.Rules.RulesV2Request = New NORNETIX.Rules.RulesV2Request()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Dep = Dep
            inValue.Name = Name
            inValue.s = s
            Dim retVal As NORNETIX.Rules.RulesV2Response = CType(Me,NORNETIX.Rules.Rule_ShifttypeSoap).RulesV2(inValue)
            Return retVal.RulesV2Result
        End Function
    End Class
    
End Namespace
