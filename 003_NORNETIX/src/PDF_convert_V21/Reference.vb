' Defines the SOAP messages and the client proxy for a remote service offering Calendar,
' Saldo_2_txt and pdf_2_txt. Callers normally use the loose-argument overloads on
' pdf_V2SoapClient. Each of these fills a request message object, sends it through the typed
' contract and returns the single result field of the response. Only Calendar carries
' AuthenticationHeader, as a SOAP header. The two PDF operations send a byte array and plain
' fields in the body, with no header.
Option Strict On
Option Explicit On


Namespace PDF_convert_V21
    
    ''' <summary>
    ''' XmlSerializer writes this as a header element with UserName first and Password second, as
    ''' the Order values require. Each setter raises PropertyChanged on every assignment, even when
    ''' the new value equals the old one.
    ''' </summary>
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
        ''' Collects any extra XML attributes found on the header element during deserialization, so
        ''' they are kept and written back out instead of being dropped.
        ''' </summary>
        Private anyAttrField() As System.Xml.XmlAttribute
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property UserName() As String
            Get
                Return Me.userNameField
            End Get
            Set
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
        ''' RaiseEvent does nothing when there are no subscribers, so the setters need no null
        ''' check. Property names are passed as literal strings, so renaming a property means
        ''' editing its setter's argument by hand.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' IsWrapped nests the body members inside a Calendar wrapper element, and Order fixes their
    ''' sequence as Id1, Folder, Brugernavn, Text. The header field goes into the SOAP header, not
    ''' into that wrapper.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="Calendar", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class CalendarRequest
        
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")>  _
        Public AuthenticationHeader As NORNETIX.PDF_convert_V21.AuthenticationHeader
        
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
        ''' Copies all five values exactly as given. Nothing is checked here, so Nothing strings and
        ''' a Nothing header are accepted.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As NORNETIX.PDF_convert_V21.AuthenticationHeader, ByVal Id1 As String, ByVal Folder As String, ByVal Brugernavn As String, ByVal Text As String)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.Id1 = Id1
            Me.Folder = Folder
            Me.Brugernavn = Brugernavn
            Me.Text = Text
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="Saldo_2_txt", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class Saldo_2_txtRequest
        
        ''' <summary>
        ''' The byte array is sent base64-encoded, which takes about four characters for every three
        ''' bytes. For example, a 300000-byte PDF becomes about 400000 characters in the message.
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
    ''' Same body as Saldo_2_txtRequest plus a trailing Boolean Udfyld at Order 3. Udfyld is a value
    ''' type, so it holds False unless set, never Nothing.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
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
    ''' Each operation has two overloads. The request-object overload implements the contract and
    ''' goes straight to the channel. The loose-argument overload builds the request and calls the
    ''' first overload through the interface.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class pdf_V2SoapClient
        Inherits System.ServiceModel.ClientBase(Of NORNETIX.PDF_convert_V21.pdf_V2Soap)
        Implements NORNETIX.PDF_convert_V21.pdf_V2Soap
        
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
        ''' Marked Advanced so editors hide it. It sends a prebuilt CalendarRequest to the channel
        ''' unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function Calendar(ByVal request As NORNETIX.PDF_convert_V21.CalendarRequest) As NORNETIX.PDF_convert_V21.CalendarResponse Implements NORNETIX.PDF_convert_V21.pdf_V2Soap.Calendar
            Return MyBase.Channel.Calendar(request)
        End Function
        
        ''' <summary>
        ''' Declared As Object, so callers must cast the result to whatever type they expect. A
        ''' Nothing header argument simply leaves the request's header field unset.
        ''' </summary>
        Public Function Calendar(ByVal AuthenticationHeader As NORNETIX.PDF_convert_V21.AuthenticationHeader, ByVal Id1 As String, ByVal Folder As String, ByVal Brugernavn As String, ByVal Text As String) As Object
            Dim inValue As NORNETIX.PDF_convert_V21.CalendarRequest = New NORNETIX.PDF_convert_V21.CalendarRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Id1 = Id1
            inValue.Folder = Folder
            inValue.Brugernavn = Brugernavn
            inValue.Text = Text
            ' Casting Me to the interface makes the call resolve to the contract method above
            ' rather than back into this overload, so the request reaches MyBase.Channel.
            Dim retVal As NORNETIX.PDF_convert_V21.CalendarResponse = CType(Me,NORNETIX.PDF_convert_V21.pdf_V2Soap).Calendar(inValue)
            Return retVal.CalendarResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function Saldo_2_txt(ByVal request As NORNETIX.PDF_convert_V21.Saldo_2_txtRequest) As NORNETIX.PDF_convert_V21.Saldo_2_txtResponse Implements NORNETIX.PDF_convert_V21.pdf_V2Soap.Saldo_2_txt
            Return MyBase.Channel.Saldo_2_txt(request)
        End Function
        
        ''' <summary>
        ''' Unlike the other two operations, this overload is typed: it returns the String array
        ''' from the response's result field.
        ''' </summary>
        Public Function Saldo_2_txt(ByVal pdf() As Byte, ByVal licens As String, ByVal plan As String) As String()
            Dim inValue As NORNETIX.PDF_convert_V21.Saldo_2_txtRequest = New NORNETIX.PDF_convert_V21.Saldo_2_txtRequest()
            inValue.pdf = pdf
            inValue.licens = licens
            inValue.plan = plan
            ' Uses the same interface cast as Calendar, which selects the request-object overload
            ' and so the channel.
            Dim retVal As NORNETIX.PDF_convert_V21.Saldo_2_txtResponse = CType(Me,NORNETIX.PDF_convert_V21.pdf_V2Soap).Saldo_2_txt(inValue)
            Return retVal.Saldo_2_txtResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function pdf_2_txt(ByVal request As NORNETIX.PDF_convert_V21.pdf_2_txtRequest) As NORNETIX.PDF_convert_V21.pdf_2_txtResponse Implements NORNETIX.PDF_convert_V21.pdf_V2Soap.pdf_2_txt
            Return MyBase.Channel.pdf_2_txt(request)
        End Function
        
        ''' <summary>
        ''' Udfyld is passed through as given. As with Calendar, the result comes back as Object for
        ''' the caller to cast.
        ''' </summary>
        Public Function pdf_2_txt(ByVal pdf() As Byte, ByVal licens As String, ByVal plan As String, ByVal Udfyld As Boolean) As Object
            Dim inValue As NORNETIX.PDF_convert_V21.pdf_2_txtRequest = New NORNETIX.PDF_convert_V21.pdf_2_txtRequest()
            inValue.pdf = pdf
            inValue.licens = licens
            inValue.plan = plan
            inValue.Udfyld = Udfyld
            Dim retVal As NORNETIX.PDF_convert_V21.pdf_2_txtResponse = CType(Me,NORNETIX.PDF_convert_V21.pdf_V2Soap).pdf_2_txt(inValue)
            Return retVal.pdf_2_txtResult
        End Function
    End Class
    
End Namespace
