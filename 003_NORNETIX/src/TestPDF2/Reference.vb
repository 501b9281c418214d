' Declares a client for a SOAP service whose operations take a byte array with `licens` and `plan`
' strings, plus a `Calendar` operation. Each call starts in a convenience overload on
' `pdf_V2SoapClient`, which copies its arguments into a wrapped message-contract request. It then
' calls itself through the `pdf_V2Soap` interface, so the request-based overload forwards the
' message over the WCF channel. Finally it unwraps the single result from the response.
' `AuthenticationHeader` travels as a SOAP header only on `Calendar` and reports each property
' assignment through `INotifyPropertyChanged`.
Option Strict On
Option Explicit On


Namespace TestPDF2
    
    ''' <summary>
    ''' Serialized with `XmlSerializer` rather than `DataContractSerializer`, so the `Order` values
    ''' on its properties fix element order and unmapped attributes land in `AnyAttr`.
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
        ''' Backing fields are touched only by the property accessors below, which keeps every
        ''' change routed through `RaisePropertyChanged`.
        ''' </summary>
        Private userNameField As String
        
        Private passwordField As String
        
        Private anyAttrField() As System.Xml.XmlAttribute
        
        ''' <summary>
        ''' `Order` 0 and 1 make `UserName` serialize before `Password`; once any element on the
        ''' type sets `Order`, all of its elements must, or `XmlSerializer` rejects the type.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property UserName() As String
            Get
                Return Me.userNameField
            End Get
            Set
                ' The field is assigned before the event fires, so handlers reading the property
                ' see the new value; the event fires on every assignment, including one that
                ' repeats the current value.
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
        
        ''' <summary>
        ''' On deserialization, attributes of the header element that match no other member are
        ''' collected here, and on serialization they are written back out, so extra attributes
        ''' survive a round trip.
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
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' `Protected`, so derived types can raise the event for their own properties.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' In VB, `RaiseEvent` with no subscribers does nothing, so no null check is needed
            ' before raising.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Wrapped message: the four body members are written inside one `Calendar` element in the
    ''' order given by their `Order` values, while the header goes to the SOAP header section.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="Calendar", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class CalendarRequest
        
        ''' <summary>
        ''' A `MessageHeader` member is sent in the SOAP header rather than the body; if left
        ''' Nothing, no authentication data accompanies the call.
        ''' </summary>
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")>  _
        Public AuthenticationHeader As NORNETIX.TestPDF2.AuthenticationHeader
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
        Public Id1 As String
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>  _
        Public Folder As String
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2)>  _
        Public Brugernavn As String
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=3)>  _
        Public Text As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Fills every part of the message in one step; the parameterless constructor leaves all
        ''' five members Nothing.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As NORNETIX.TestPDF2.AuthenticationHeader, ByVal Id1 As String, ByVal Folder As String, ByVal Brugernavn As String, ByVal Text As String)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.Id1 = Id1
            Me.Folder = Folder
            Me.Brugernavn = Brugernavn
            Me.Text = Text
        End Sub
    End Class
    
    ''' <summary>
    ''' Wrapped in a `Saldo_2_txt` element; its body is `pdf`, then `licens`, then `plan` per
    ''' `Order` 0 to 2.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="Saldo_2_txt", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class Saldo_2_txtRequest
        
        ''' <summary>
        ''' `base64Binary` makes the byte array travel as base64 text inside the element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public pdf() As Byte
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>  _
        Public licens As String
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2)>  _
        Public plan As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal pdf() As Byte, ByVal licens As String, ByVal plan As String)
            MyBase.New
            Me.pdf = pdf
            Me.licens = licens
            Me.plan = plan
        End Sub
    End Class
    
    ''' <summary>
    ''' Same body as `Saldo_2_txtRequest` plus a fourth member, `Udfyld`, wrapped in a `pdf_2_txt`
    ''' element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="pdf_2_txt", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class pdf_2_txtRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public pdf() As Byte
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>  _
        Public licens As String
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2)>  _
        Public plan As String
        
        ''' <summary>
        ''' `Boolean` is a value type, so a request built with the parameterless constructor sends
        ''' False here rather than omitting the element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=3)>  _
        Public Udfyld As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal pdf() As Byte, ByVal licens As String, ByVal plan As String, ByVal Udfyld As Boolean)
            MyBase.New
            Me.pdf = pdf
            Me.licens = licens
            Me.plan = plan
            Me.Udfyld = Udfyld
        End Sub
    End Class
    
    ''' <summary>
    ''' Inherits channel creation and lifetime from `ClientBase`; the channel is built from
    ''' configuration or from the binding and address given to the constructor.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class pdf_V2SoapClient
        Inherits System.ServiceModel.ClientBase(Of NORNETIX.TestPDF2.pdf_V2Soap)
        Implements NORNETIX.TestPDF2.pdf_V2Soap
        
        ''' <summary>
        ''' Uses the single endpoint configured for the `pdf_V2Soap` contract in the application
        ''' configuration.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Takes the binding from the named endpoint configuration but overrides its address with
        ''' the given URI string.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the client without reading configuration, so the caller supplies both binding and
        ''' address.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Interface implementation: passes the message contract unchanged to `Channel`, which
        ''' serializes it and performs the remote call.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function Calendar(ByVal request As NORNETIX.TestPDF2.CalendarRequest) As NORNETIX.TestPDF2.CalendarResponse Implements NORNETIX.TestPDF2.pdf_V2Soap.Calendar
            Return MyBase.Channel.Calendar(request)
        End Function
        
        ''' <summary>
        ''' Convenience overload taking loose arguments; the result comes back typed as `Object`.
        ''' </summary>
        Public Function Calendar(ByVal AuthenticationHeader As NORNETIX.TestPDF2.AuthenticationHeader, ByVal Id1 As String, ByVal Folder As String, ByVal Brugernavn As String, ByVal Text As String) As Object
            Dim inValue As NORNETIX.TestPDF2.CalendarRequest = New NORNETIX.TestPDF2.CalendarRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Id1 = Id1
            inValue.Folder = Folder
            inValue.Brugernavn = Brugernavn
            inValue.Text = Text
            ' Casting to the interface makes the call bind to the request-based overload above
            ' instead of recursing into this one.
            Dim retVal As NORNETIX.TestPDF2.CalendarResponse = CType(Me,NORNETIX.TestPDF2.pdf_V2Soap).Calendar(inValue)
            ' Only the result member of the response reaches the caller; the rest of the response
            ' is discarded.
            Return retVal.CalendarResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function Saldo_2_txt(ByVal request As NORNETIX.TestPDF2.Saldo_2_txtRequest) As NORNETIX.TestPDF2.Saldo_2_txtResponse Implements NORNETIX.TestPDF2.pdf_V2Soap.Saldo_2_txt
            Return MyBase.Channel.Saldo_2_txt(request)
        End Function
        
        ''' <summary>
        ''' Same build-call-unwrap path as `Calendar`, returning the result as a `String()`.
        ''' </summary>
        Public Function Saldo_2_txt(ByVal pdf() As Byte, ByVal licens As String, ByVal plan As String) As String()
            Dim inValue As NORNETIX.TestPDF2.Saldo_2_txtRequest = New NORNETIX.TestPDF2.Saldo_2_txtRequest()
            inValue.pdf = pdf
            inValue.licens = licens
            inValue.plan = plan
            Dim retVal As NORNETIX.TestPDF2.Saldo_2_txtResponse = CType(Me,NORNETIX.TestPDF2.pdf_V2Soap).Saldo_2_txt(inValue)
            Return retVal.Saldo_2_txtResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function pdf_2_txt(ByVal request As NORNETIX.TestPDF2.pdf_2_txtRequest) As NORNETIX.TestPDF2.pdf_2_txtResponse Implements NORNETIX.TestPDF2.pdf_V2Soap.pdf_2_txt
            Return MyBase.Channel.pdf_2_txt(request)
        End Function
        
        ''' <summary>
        ''' Passes `Udfyld` through unchanged and returns the service result as `Object`.
        ''' </summary>
        Public Function pdf_2_txt(ByVal pdf() As Byte, ByVal licens As String, ByVal plan As String, ByVal Udfyld As Boolean) As Object
            Dim inValue As NORNETIX.TestPDF2.pdf_2_txtRequest = New NORNETIX.TestPDF2.pdf_2_txtRequest()
            inValue.pdf = pdf
            inValue.licens = licens
            inValue.plan = plan
            inValue.Udfyld = Udfyld
            Dim retVal As NORNETIX.TestPDF2.pdf_2_txtResponse = CType(Me,NORNETIX.TestPDF2.pdf_V2Soap).pdf_2_txt(inValue)
            Return retVal.pdf_2_txtResult
        End Function
    End Class
    
End Namespace
