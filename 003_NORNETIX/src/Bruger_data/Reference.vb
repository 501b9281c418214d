' Defines a credential header type and a wrapped UserCheck request for a SOAP service. Every body
' field of the request is a byte array, which XmlSerializer writes as base64 text.
' UserCheckRequest declares only body members, so nothing in it puts an AuthenticationHeader into
' the SOAP header.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Bruger_data

    ''' <summary>
    ''' Same shape as a plain credential header: UserName and Password as ordered elements, with
    ''' unknown attributes kept in AnyAttr. Each setter raises PropertyChanged unconditionally.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class AuthenticationHeader
        Implements System.ComponentModel.INotifyPropertyChanged

        Private userNameField As String

        Private passwordField As String

        Private anyAttrField() As System.Xml.XmlAttribute

        Public Sub New()
            MyBase.New
        End Sub

        '''<remarks/>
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

        '''<remarks/>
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

        '''<remarks/>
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

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="UserCheck", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class UserCheckRequest

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Domain() As Byte

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public ActiveSync() As Byte

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=2),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Name() As Byte

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=3),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Name1() As Byte

        ''' <summary>
        ''' Leaves all four byte arrays as Nothing for deserialization or for later assignment.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Stores the caller's arrays by reference without copying them, so bytes changed after
        ''' construction but before sending are the bytes that get base64-encoded into the body.
        ''' </summary>
        Public Sub New(ByVal Domain() As Byte, ByVal ActiveSync() As Byte, ByVal Name() As Byte, ByVal Name1() As Byte)
            MyBase.New
            Me.Domain = Domain
            Me.ActiveSync = ActiveSync
            Me.Name = Name
            Me.Name1 = Name1
        End Sub
    End Class

End Namespace
