' Types and request messages for a SOAP service whose calls carry a credentials header. The header
' class and the five-field structure class are serialized with XmlSerializer. Each property setter
' stores its value and then raises PropertyChanged with the property's name, so listeners see
' every assignment. The two request classes are wrapped message contracts. Each puts an
' AuthenticationHeader into the SOAP header and a few strings into the body, so a caller fills in
' the header once and assigns it to each request.
Imports System.Xml.Serialization

Namespace GetParameterFromWebservice
    
    ''' <summary>
    ''' Header object sent with each request. XmlElement Order 0 and 1 place UserName before
    ''' Password in the serialized header.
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
        ''' Backing store for AnyAttr; it stays Nothing unless incoming XML carries attributes on
        ''' this element that match no declared member.
        ''' </summary>
        Private anyAttrField() As System.Xml.XmlAttribute
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property UserName() As String
            Get
                Return Me.userNameField
            End Get
            Set
                Me.userNameField = value
                ' The event fires after the field is updated, and it fires even when the new value
                ' equals the old one.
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
        ''' During deserialization, XmlAnyAttribute collects attributes on the header element that
        ''' have no matching property. It writes them back on serialization, so extra attributes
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
        ''' Raises PropertyChanged with the given name. RaiseEvent does nothing when no handler is
        ''' attached, so setters can call it without checking. The names are literal strings, so a
        ''' property renamed without updating its string leaves listeners watching the old name.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Structure exchanged with the service, serialized in Order 0 to 4 as Individ, Datanavn,
    ''' Position, Antalpos, Bestrivelse. Its setters raise PropertyChanged the same way the header's
    ''' do.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class KMDStrukture
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private individField As String
        
        Private datanavnField As String
        
        ''' <summary>
        ''' Position and Antalpos are Integer, so an unset value reads as 0 and is serialized as 0,
        ''' with no way to mark it absent.
        ''' </summary>
        Private positionField As Integer
        
        Private antalposField As Integer
        
        Private bestrivelseField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Individ() As String
            Get
                Return Me.individField
            End Get
            Set
                Me.individField = value
                Me.RaisePropertyChanged("Individ")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property Datanavn() As String
            Get
                Return Me.datanavnField
            End Get
            Set
                Me.datanavnField = value
                Me.RaisePropertyChanged("Datanavn")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property Position() As Integer
            Get
                Return Me.positionField
            End Get
            Set
                Me.positionField = value
                Me.RaisePropertyChanged("Position")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property Antalpos() As Integer
            Get
                Return Me.antalposField
            End Get
            Set
                Me.antalposField = value
                Me.RaisePropertyChanged("Antalpos")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=4)>  _
        Public Property Bestrivelse() As String
            Get
                Return Me.bestrivelseField
            End Get
            Set
                Me.bestrivelseField = value
                Me.RaisePropertyChanged("Bestrivelse")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Wrapped message contract. The body members are written inside a SalaryCode element in Order
    ''' 0 to 3, while the AuthenticationHeader field goes into the SOAP header instead of the body.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="SalaryCode", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class SalaryCodeRequest
        
        ''' <summary>
        ''' Header slot. MessageHeader sends this field, and the UserName and Password it holds, as
        ''' a SOAP header in the same namespace as the body.
        ''' </summary>
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")>  _
        Public AuthenticationHeader As AuthenticationHeader
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
        Public TopInst As String
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>  _
        Public Inst As String
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2)>  _
        Public Afdcode As String
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=3)>  _
        Public SendMonthNew As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Fills the header and all four body members in one call, in the same order as their Order
        ''' values.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal TopInst As String, ByVal Inst As String, ByVal Afdcode As String, ByVal SendMonthNew As String)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.TopInst = TopInst
            Me.Inst = Inst
            Me.Afdcode = Afdcode
            Me.SendMonthNew = SendMonthNew
        End Sub
    End Class
    
    ''' <summary>
    ''' Batch variant wrapped in a SalaryCodeBatch element. It carries the same header but only
    ''' TopInst and AllInstAfdCode in the body, at Order 0 and 1.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="SalaryCodeBatch", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class SalaryCodeBatchRequest
        
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")>  _
        Public AuthenticationHeader As AuthenticationHeader
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
        Public TopInst As String
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>  _
        Public AllInstAfdCode As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Sets the header and both body members; the header must be assigned here or afterwards
        ''' for the credentials to be sent.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal TopInst As String, ByVal AllInstAfdCode As String)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.TopInst = TopInst
            Me.AllInstAfdCode = AllInstAfdCode
        End Sub
    End Class
    
End Namespace
