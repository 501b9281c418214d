' Defines the XML-serialized data types and the wrapped SOAP request messages for a parameter
' service. Each of the four request classes carries an AuthenticationHeader as a SOAP header, and
' its other fields become ordered body elements inside a wrapper element named after the
' operation. The two data classes keep their values in private backing fields and raise
' PropertyChanged from every setter, so observers see each assignment. The request classes are
' plain field holders whose full constructors copy their arguments one to one.
Namespace TestGetparameter

    ''' <summary>
    ''' Credentials object sent as a SOAP header. XmlSerializer writes UserName and then Password as
    ''' child elements.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class AuthenticationHeader
        Implements Global.System.ComponentModel.INotifyPropertyChanged

        Private userNameField As String

        Private passwordField As String

        ''' <summary>
        ''' Holds XML attributes on the header element that match no declared member, so they are
        ''' kept on deserialization and written back on serialization.
        ''' </summary>
        Private anyAttrField() As Global.System.Xml.XmlAttribute

        Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Once any element of a type has an explicit Order, XmlSerializer requires every element
        ''' of that type to have one, so new members must get an Order too.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property UserName() As String
            Get
                Return Me.userNameField
            End Get
            Set
                ' The field is assigned before the event is raised, so handlers that read the
                ' property see the new value; the event fires even when the value has not changed.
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
        Public Property AnyAttr() As Global.System.Xml.XmlAttribute()
            Get
                Return Me.anyAttrField
            End Get
            Set
                Me.anyAttrField = value
                Me.RaisePropertyChanged("AnyAttr")
            End Set
        End Property

        ''' <summary>
        ''' The event argument carries the property name as a string literal, so renaming a property
        ''' without changing its literal silently breaks change notification for that property.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Data type of five ordered elements: two strings, two integers and a closing string. Like
    ''' AuthenticationHeader, it raises a change notification from each setter.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class KMDStrukture
        Implements Global.System.ComponentModel.INotifyPropertyChanged

        Private individField As String

        Private datanavnField As String

        ''' <summary>
        ''' The integer fields default to 0 and are always serialized. String fields left as Nothing
        ''' are omitted from the XML instead.
        ''' </summary>
        Private positionField As Integer

        Private antalposField As Integer

        Private bestrivelseField As String

        Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged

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
                ' Setting Position to 0 still raises PropertyChanged, because no equality check
                ' comes before the event.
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

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Because IsWrapped is true, the three body members are sent as child elements of one
    ''' GetFunctionForAWeek element, while AuthenticationHeader goes into the SOAP header section.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetFunctionForAWeek", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class GetFunctionForAWeekRequest

        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")>  _
        Public AuthenticationHeader As NORNETIX.TestGetparameter.AuthenticationHeader

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
        Public FromLnogle As String

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>  _
        Public Info As String

        ''' <summary>
        ''' Dat is a value type, so it is sent as 0 when never set.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2)>  _
        Public Dat As Integer

        ''' <summary>
        ''' Serialization needs this parameterless constructor; it leaves references as Nothing and
        ''' Dat as 0.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Arguments map one to one, in the same order as the fields.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As NORNETIX.TestGetparameter.AuthenticationHeader, ByVal FromLnogle As String, ByVal Info As String, ByVal Dat As Integer)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.FromLnogle = FromLnogle
            Me.Info = Info
            Me.Dat = Dat
        End Sub
    End Class

    ''' <summary>
    ''' Message for the V2 operation. It repeats the first three body members with the same orders
    ''' and adds FromPlan at order 3, so the earlier elements keep their positions.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetFunctionForAWeekV2", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class GetFunctionForAWeekV2Request

        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")>  _
        Public AuthenticationHeader As NORNETIX.TestGetparameter.AuthenticationHeader

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
        Public FromLnogle As String

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>  _
        Public Info As String

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2)>  _
        Public Dat As Integer

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=3)>  _
        Public FromPlan As String

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal AuthenticationHeader As NORNETIX.TestGetparameter.AuthenticationHeader, ByVal FromLnogle As String, ByVal Info As String, ByVal Dat As Integer, ByVal FromPlan As String)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.FromLnogle = FromLnogle
            Me.Info = Info
            Me.Dat = Dat
            Me.FromPlan = FromPlan
        End Sub
    End Class

    ''' <summary>
    ''' Has the same header and body members as GetFunctionForAWeekV2Request. Only the wrapper
    ''' element name differs, and that name decides which operation the service runs.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetFunctionForAWeekV3", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class GetFunctionForAWeekV3Request

        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")>  _
        Public AuthenticationHeader As NORNETIX.TestGetparameter.AuthenticationHeader

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
        Public FromLnogle As String

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>  _
        Public Info As String

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2)>  _
        Public Dat As Integer

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=3)>  _
        Public FromPlan As String

        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Fills all five fields in one step.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As NORNETIX.TestGetparameter.AuthenticationHeader, ByVal FromLnogle As String, ByVal Info As String, ByVal Dat As Integer, ByVal FromPlan As String)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.FromLnogle = FromLnogle
            Me.Info = Info
            Me.Dat = Dat
            Me.FromPlan = FromPlan
        End Sub
    End Class

    ''' <summary>
    ''' Message for the GetFunctionName operation, with three string body members in the order
    ''' Lnogle, Aplan, Nr, wrapped in a GetFunctionName element.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetFunctionName", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class GetFunctionNameRequest

        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")>  _
        Public AuthenticationHeader As NORNETIX.TestGetparameter.AuthenticationHeader

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
        Public Lnogle As String

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>  _
        Public Aplan As String

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2)>  _
        Public Nr As String

        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Copies the header and the three strings into the matching fields without checking them.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As NORNETIX.TestGetparameter.AuthenticationHeader, ByVal Lnogle As String, ByVal Aplan As String, ByVal Nr As String)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.Lnogle = Lnogle
            Me.Aplan = Aplan
            Me.Nr = Nr
        End Sub
    End Class
End Namespace
