' Holds client-side contracts for a SOAP service that loads, saves, updates, deletes and
' duplicate-checks department approval records. Each operation has a wrapped request class. Its
' AuthHeader travels in the SOAP header, and its other fields travel as ordered body elements.
' AfdGodkendServiceSoapClient packs plain arguments into those request objects and sends them
' through the channel that ClientBase creates. The synchronous convenience overloads unwrap the
' response to its result string. The asynchronous overloads hand back the whole response task.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace AfdGodkendService

    ''' <summary>
    ''' Credential object that XmlSerializer writes as the SOAP header of every request in this
    ''' file. The element order is fixed by the Order values, with UserName first and Password
    ''' second.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class AuthHeader
        Implements System.ComponentModel.INotifyPropertyChanged

        Private userNameField As String

        Private passwordField As String

        ''' <summary>
        ''' Filled on deserialization with any XML attributes on the header element that match no
        ''' declared member, and written back out on serialization, so unknown attributes survive a
        ''' round trip.
        ''' </summary>
        Private anyAttrField() As System.Xml.XmlAttribute

        ''' <summary>
        ''' Parameterless constructor required by XmlSerializer. All three properties stay Nothing
        ''' until they are set.
        ''' </summary>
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
                ' The value is stored without comparing it to the old one, so every assignment
                ' raises PropertyChanged, even when the value is the same.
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
                ' Stored exactly as given, with no trimming or encoding; the serializer writes it
                ' into the header element as ordinary text.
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
                ' Only replacing the whole array raises the event. Changing elements of the
                ' existing array in place notifies nobody.
                Me.anyAttrField = value
                Me.RaisePropertyChanged("AnyAttr")
            End Set
        End Property

        ''' <summary>
        ''' Has no subscribers by default. VB's RaiseEvent does nothing when the handler list is
        ''' empty, so setters work without listeners.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' The name passed in must match the property name exactly, as in "UserName", or bound
        ''' listeners will not match it to a property.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="LoadAfdGodkendData", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class LoadAfdGodkendDataRequest

        '''<remarks/>
        <System.ServiceModel.MessageHeaderAttribute(Namespace:="http://tempuri.org/")>  _
        Public AuthHeader As AuthHeader

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Dep As String

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>  _
        Public TopInst As String

        ''' <summary>
        ''' Used by the client's convenience overloads and by the serializer. Dep, TopInst and
        ''' AuthHeader start as Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Keeps the caller's AuthHeader reference rather than a copy, so later changes to that
        ''' object are seen if this request is sent afterwards.
        ''' </summary>
        Public Sub New(ByVal AuthHeader As AuthHeader, ByVal Dep As String, ByVal TopInst As String)
            MyBase.New
            Me.AuthHeader = AuthHeader
            Me.Dep = Dep
            Me.TopInst = TopInst
        End Sub
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="SaveAfdGodkendData", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class SaveAfdGodkendDataRequest

        '''<remarks/>
        <System.ServiceModel.MessageHeaderAttribute(Namespace:="http://tempuri.org/")>  _
        Public AuthHeader As AuthHeader

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Dep As String

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>  _
        Public TopInst As String

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=2)>  _
        Public Inst As String

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=3)>  _
        Public AfdCode As String

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=4)>  _
        Public SendToSallaryFromDat As String

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=5)>  _
        Public SendMonth As Boolean

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=6)>  _
        Public Logs As String

        ''' <summary>
        ''' Leaves every string as Nothing and SendMonth as False, its Boolean default, until the
        ''' fields are assigned.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' The parameter order matches the body Order values 0 to 6 after the header.
        ''' SendToSallaryFromDat is a String and is passed through unparsed, so any date format is
        ''' decided by the caller and the service.
        ''' </summary>
        Public Sub New(ByVal AuthHeader As AuthHeader, ByVal Dep As String, ByVal TopInst As String, ByVal Inst As String, ByVal AfdCode As String, ByVal SendToSallaryFromDat As String, ByVal SendMonth As Boolean, ByVal Logs As String)
            MyBase.New
            Me.AuthHeader = AuthHeader
            Me.Dep = Dep
            Me.TopInst = TopInst
            Me.Inst = Inst
            Me.AfdCode = AfdCode
            Me.SendToSallaryFromDat = SendToSallaryFromDat
            Me.SendMonth = SendMonth
            Me.Logs = Logs
        End Sub
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="UpdateAfdGodkendData", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class UpdateAfdGodkendDataRequest

        '''<remarks/>
        <System.ServiceModel.MessageHeaderAttribute(Namespace:="http://tempuri.org/")>  _
        Public AuthHeader As AuthHeader

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Dep As String

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>  _
        Public Id1 As Integer

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=2)>  _
        Public TopInst As String

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=3)>  _
        Public Inst As String

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=4)>  _
        Public AfdCode As String

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=5)>  _
        Public SendToSallaryFromDat As String

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=6)>  _
        Public SendMonth As Boolean

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=7)>  _
        Public Logs As String

        ''' <summary>
        ''' Leaves Id1 at 0 and SendMonth at False until assigned; an unset Id1 is still sent as 0
        ''' because Integer cannot be Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Id1 sits at body Order 1, between Dep and TopInst, so this parameter list differs from
        ''' the save request's by that inserted Integer. Callers reusing argument lists from the
        ''' save call must slot it in second after the header.
        ''' </summary>
        Public Sub New(ByVal AuthHeader As AuthHeader, ByVal Dep As String, ByVal Id1 As Integer, ByVal TopInst As String, ByVal Inst As String, ByVal AfdCode As String, ByVal SendToSallaryFromDat As String, ByVal SendMonth As Boolean, ByVal Logs As String)
            MyBase.New
            Me.AuthHeader = AuthHeader
            Me.Dep = Dep
            Me.Id1 = Id1
            Me.TopInst = TopInst
            Me.Inst = Inst
            Me.AfdCode = AfdCode
            Me.SendToSallaryFromDat = SendToSallaryFromDat
            Me.SendMonth = SendMonth
            Me.Logs = Logs
        End Sub
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="DeleteAfdGodkendData", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class DeleteAfdGodkendDataRequest

        '''<remarks/>
        <System.ServiceModel.MessageHeaderAttribute(Namespace:="http://tempuri.org/")>  _
        Public AuthHeader As AuthHeader

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Dep As String

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>  _
        Public Id1 As Integer

        ''' <summary>
        ''' Dep starts as Nothing and Id1 as 0, so a request built this way and sent unchanged
        ''' carries Id1 = 0.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Only the header, Dep and the Integer Id1 are carried. No TopInst or Inst travels with a
        ''' delete.
        ''' </summary>
        Public Sub New(ByVal AuthHeader As AuthHeader, ByVal Dep As String, ByVal Id1 As Integer)
            MyBase.New
            Me.AuthHeader = AuthHeader
            Me.Dep = Dep
            Me.Id1 = Id1
        End Sub
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="CheckDuplicateAfdGodkend", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class CheckDuplicateAfdGodkendRequest

        '''<remarks/>
        <System.ServiceModel.MessageHeaderAttribute(Namespace:="http://tempuri.org/")>  _
        Public AuthHeader As AuthHeader

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Dep As String

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>  _
        Public TopInst As String

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=2)>  _
        Public Inst As String

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=3)>  _
        Public AfdCode As String

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=4)>  _
        Public ExcludeId As Integer

        ''' <summary>
        ''' ExcludeId defaults to 0 here; it is always serialized because it is a value type.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Sends the same Dep, TopInst, Inst and AfdCode fields as a save, plus ExcludeId at Order
        ''' 4. The service, not this class, decides how ExcludeId affects the result.
        ''' </summary>
        Public Sub New(ByVal AuthHeader As AuthHeader, ByVal Dep As String, ByVal TopInst As String, ByVal Inst As String, ByVal AfdCode As String, ByVal ExcludeId As Integer)
            MyBase.New
            Me.AuthHeader = AuthHeader
            Me.Dep = Dep
            Me.TopInst = TopInst
            Me.Inst = Inst
            Me.AfdCode = AfdCode
            Me.ExcludeId = ExcludeId
        End Sub
    End Class

    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class AfdGodkendServiceSoapClient
        Inherits System.ServiceModel.ClientBase(Of AfdGodkendServiceSoap)
        Implements AfdGodkendServiceSoap

        ''' <summary>
        ''' Takes the endpoint for the AfdGodkendServiceSoap contract from the application
        ''' configuration file; ClientBase throws if none, or more than one, matches.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Picks a named endpoint element from configuration when several endpoints serve this
        ''' contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub

        ''' <summary>
        ''' Uses the named configuration but replaces its address with the given URI string.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        ''' <summary>
        ''' Builds the client wholly from code, with no configuration file lookup, using the
        ''' supplied binding and address.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub

        ''' <summary>
        ''' Forwards the request object to the channel, which ClientBase opens on first use.
        ''' Communication errors and SOAP faults from the channel propagate to the caller.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function LoadAfdGodkendData(ByVal request As LoadAfdGodkendDataRequest) As LoadAfdGodkendDataResponse Implements AfdGodkendServiceSoap.LoadAfdGodkendData
            Return MyBase.Channel.LoadAfdGodkendData(request)
        End Function

        ''' <summary>
        ''' Builds a LoadAfdGodkendDataRequest from the arguments. The cast to the interface routes
        ''' the call to the request overload above, and only the result string is returned, so the
        ''' response wrapper is discarded.
        ''' </summary>
        Public Function LoadAfdGodkendData(ByVal AuthHeader As AuthHeader, ByVal Dep As String, ByVal TopInst As String) As String
            Dim inValue As LoadAfdGodkendDataRequest = New LoadAfdGodkendDataRequest()
            inValue.AuthHeader = AuthHeader
            inValue.Dep = Dep
            inValue.TopInst = TopInst
            Dim retVal As LoadAfdGodkendDataResponse = CType(Me,AfdGodkendServiceSoap).LoadAfdGodkendData(inValue)
            Return retVal.LoadAfdGodkendDataResult
        End Function

        ''' <summary>
        ''' Returns the channel's task directly; nothing is awaited here, so exceptions surface when
        ''' the caller awaits the task.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function LoadAfdGodkendDataAsync(ByVal request As LoadAfdGodkendDataRequest) As System.Threading.Tasks.Task(Of LoadAfdGodkendDataResponse) Implements AfdGodkendServiceSoap.LoadAfdGodkendDataAsync
            Return MyBase.Channel.LoadAfdGodkendDataAsync(request)
        End Function

        ''' <summary>
        ''' Unlike its synchronous twin, this returns the whole response task, so callers read
        ''' LoadAfdGodkendDataResult from the awaited response themselves.
        ''' </summary>
        Public Function LoadAfdGodkendDataAsync(ByVal AuthHeader As AuthHeader, ByVal Dep As String, ByVal TopInst As String) As System.Threading.Tasks.Task(Of LoadAfdGodkendDataResponse)
            Dim inValue As LoadAfdGodkendDataRequest = New LoadAfdGodkendDataRequest()
            inValue.AuthHeader = AuthHeader
            inValue.Dep = Dep
            inValue.TopInst = TopInst
            Return CType(Me,AfdGodkendServiceSoap).LoadAfdGodkendDataAsync(inValue)
        End Function

        ''' <summary>
        ''' Passes a prebuilt save request straight to the channel; the caller must have filled the
        ''' header and all body fields it needs.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SaveAfdGodkendData(ByVal request As SaveAfdGodkendDataRequest) As SaveAfdGodkendDataResponse Implements AfdGodkendServiceSoap.SaveAfdGodkendData
            Return MyBase.Channel.SaveAfdGodkendData(request)
        End Function

        ''' <summary>
        ''' Copies the eight arguments into a SaveAfdGodkendDataRequest in body order, sends it
        ''' through the interface implementation and returns only SaveAfdGodkendDataResult.
        ''' </summary>
        Public Function SaveAfdGodkendData(ByVal AuthHeader As AuthHeader, ByVal Dep As String, ByVal TopInst As String, ByVal Inst As String, ByVal AfdCode As String, ByVal SendToSallaryFromDat As String, ByVal SendMonth As Boolean, ByVal Logs As String) As String
            Dim inValue As SaveAfdGodkendDataRequest = New SaveAfdGodkendDataRequest()
            inValue.AuthHeader = AuthHeader
            inValue.Dep = Dep
            inValue.TopInst = TopInst
            inValue.Inst = Inst
            inValue.AfdCode = AfdCode
            inValue.SendToSallaryFromDat = SendToSallaryFromDat
            inValue.SendMonth = SendMonth
            inValue.Logs = Logs
            Dim retVal As SaveAfdGodkendDataResponse = CType(Me,AfdGodkendServiceSoap).SaveAfdGodkendData(inValue)
            Return retVal.SaveAfdGodkendDataResult
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SaveAfdGodkendDataAsync(ByVal request As SaveAfdGodkendDataRequest) As System.Threading.Tasks.Task(Of SaveAfdGodkendDataResponse) Implements AfdGodkendServiceSoap.SaveAfdGodkendDataAsync
            Return MyBase.Channel.SaveAfdGodkendDataAsync(request)
        End Function

        ''' <summary>
        ''' Packs the same eight arguments as the synchronous save but returns the task of the full
        ''' response without waiting for it.
        ''' </summary>
        Public Function SaveAfdGodkendDataAsync(ByVal AuthHeader As AuthHeader, ByVal Dep As String, ByVal TopInst As String, ByVal Inst As String, ByVal AfdCode As String, ByVal SendToSallaryFromDat As String, ByVal SendMonth As Boolean, ByVal Logs As String) As System.Threading.Tasks.Task(Of SaveAfdGodkendDataResponse)
            Dim inValue As SaveAfdGodkendDataRequest = New SaveAfdGodkendDataRequest()
            inValue.AuthHeader = AuthHeader
            inValue.Dep = Dep
            inValue.TopInst = TopInst
            inValue.Inst = Inst
            inValue.AfdCode = AfdCode
            inValue.SendToSallaryFromDat = SendToSallaryFromDat
            inValue.SendMonth = SendMonth
            inValue.Logs = Logs
            Return CType(Me,AfdGodkendServiceSoap).SaveAfdGodkendDataAsync(inValue)
        End Function

        ''' <summary>
        ''' Forwards a prebuilt update request to the channel unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UpdateAfdGodkendData(ByVal request As UpdateAfdGodkendDataRequest) As UpdateAfdGodkendDataResponse Implements AfdGodkendServiceSoap.UpdateAfdGodkendData
            Return MyBase.Channel.UpdateAfdGodkendData(request)
        End Function

        ''' <summary>
        ''' Packs nine arguments, with Id1 second after the header, sends them through the interface
        ''' implementation and returns UpdateAfdGodkendDataResult. For example, an Id1 of 42 is
        ''' copied unchanged into the body element at Order 1.
        ''' </summary>
        Public Function UpdateAfdGodkendData(ByVal AuthHeader As AuthHeader, ByVal Dep As String, ByVal Id1 As Integer, ByVal TopInst As String, ByVal Inst As String, ByVal AfdCode As String, ByVal SendToSallaryFromDat As String, ByVal SendMonth As Boolean, ByVal Logs As String) As String
            Dim inValue As UpdateAfdGodkendDataRequest = New UpdateAfdGodkendDataRequest()
            inValue.AuthHeader = AuthHeader
            inValue.Dep = Dep
            inValue.Id1 = Id1
            inValue.TopInst = TopInst
            inValue.Inst = Inst
            inValue.AfdCode = AfdCode
            inValue.SendToSallaryFromDat = SendToSallaryFromDat
            inValue.SendMonth = SendMonth
            inValue.Logs = Logs
            Dim retVal As UpdateAfdGodkendDataResponse = CType(Me,AfdGodkendServiceSoap).UpdateAfdGodkendData(inValue)
            Return retVal.UpdateAfdGodkendDataResult
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UpdateAfdGodkendDataAsync(ByVal request As UpdateAfdGodkendDataRequest) As System.Threading.Tasks.Task(Of UpdateAfdGodkendDataResponse) Implements AfdGodkendServiceSoap.UpdateAfdGodkendDataAsync
            Return MyBase.Channel.UpdateAfdGodkendDataAsync(request)
        End Function

        ''' <summary>
        ''' Same packing as the synchronous update. The returned task yields the full response, and
        ''' errors appear only when it is awaited.
        ''' </summary>
        Public Function UpdateAfdGodkendDataAsync(ByVal AuthHeader As AuthHeader, ByVal Dep As String, ByVal Id1 As Integer, ByVal TopInst As String, ByVal Inst As String, ByVal AfdCode As String, ByVal SendToSallaryFromDat As String, ByVal SendMonth As Boolean, ByVal Logs As String) As System.Threading.Tasks.Task(Of UpdateAfdGodkendDataResponse)
            Dim inValue As UpdateAfdGodkendDataRequest = New UpdateAfdGodkendDataRequest()
            inValue.AuthHeader = AuthHeader
            inValue.Dep = Dep
            inValue.Id1 = Id1
            inValue.TopInst = TopInst
            inValue.Inst = Inst
            inValue.AfdCode = AfdCode
            inValue.SendToSallaryFromDat = SendToSallaryFromDat
            inValue.SendMonth = SendMonth
            inValue.Logs = Logs
            Return CType(Me,AfdGodkendServiceSoap).UpdateAfdGodkendDataAsync(inValue)
        End Function

        ''' <summary>
        ''' Forwards a prebuilt delete request to the channel unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DeleteAfdGodkendData(ByVal request As DeleteAfdGodkendDataRequest) As DeleteAfdGodkendDataResponse Implements AfdGodkendServiceSoap.DeleteAfdGodkendData
            Return MyBase.Channel.DeleteAfdGodkendData(request)
        End Function

        ''' <summary>
        ''' Sends only the header, Dep and Id1, and returns DeleteAfdGodkendDataResult. Passing 0
        ''' for Id1 sends 0; this method does no checking.
        ''' </summary>
        Public Function DeleteAfdGodkendData(ByVal AuthHeader As AuthHeader, ByVal Dep As String, ByVal Id1 As Integer) As String
            Dim inValue As DeleteAfdGodkendDataRequest = New DeleteAfdGodkendDataRequest()
            inValue.AuthHeader = AuthHeader
            inValue.Dep = Dep
            inValue.Id1 = Id1
            Dim retVal As DeleteAfdGodkendDataResponse = CType(Me,AfdGodkendServiceSoap).DeleteAfdGodkendData(inValue)
            Return retVal.DeleteAfdGodkendDataResult
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DeleteAfdGodkendDataAsync(ByVal request As DeleteAfdGodkendDataRequest) As System.Threading.Tasks.Task(Of DeleteAfdGodkendDataResponse) Implements AfdGodkendServiceSoap.DeleteAfdGodkendDataAsync
            Return MyBase.Channel.DeleteAfdGodkendDataAsync(request)
        End Function

        ''' <summary>
        ''' Same three fields as the synchronous delete, but it returns the response task unawaited.
        ''' </summary>
        Public Function DeleteAfdGodkendDataAsync(ByVal AuthHeader As AuthHeader, ByVal Dep As String, ByVal Id1 As Integer) As System.Threading.Tasks.Task(Of DeleteAfdGodkendDataResponse)
            Dim inValue As DeleteAfdGodkendDataRequest = New DeleteAfdGodkendDataRequest()
            inValue.AuthHeader = AuthHeader
            inValue.Dep = Dep
            inValue.Id1 = Id1
            Return CType(Me,AfdGodkendServiceSoap).DeleteAfdGodkendDataAsync(inValue)
        End Function

        ''' <summary>
        ''' Forwards a prebuilt duplicate-check request to the channel unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function CheckDuplicateAfdGodkend(ByVal request As CheckDuplicateAfdGodkendRequest) As CheckDuplicateAfdGodkendResponse Implements AfdGodkendServiceSoap.CheckDuplicateAfdGodkend
            Return MyBase.Channel.CheckDuplicateAfdGodkend(request)
        End Function

        ''' <summary>
        ''' Copies the record fields plus ExcludeId into the request, then returns
        ''' CheckDuplicateAfdGodkendResult as a string. Callers must interpret that string
        ''' themselves, because nothing here turns it into a Boolean.
        ''' </summary>
        Public Function CheckDuplicateAfdGodkend(ByVal AuthHeader As AuthHeader, ByVal Dep As String, ByVal TopInst As String, ByVal Inst As String, ByVal AfdCode As String, ByVal ExcludeId As Integer) As String
            Dim inValue As CheckDuplicateAfdGodkendRequest = New CheckDuplicateAfdGodkendRequest()
            inValue.AuthHeader = AuthHeader
            inValue.Dep = Dep
            inValue.TopInst = TopInst
            inValue.Inst = Inst
            inValue.AfdCode = AfdCode
            inValue.ExcludeId = ExcludeId
            Dim retVal As CheckDuplicateAfdGodkendResponse = CType(Me,AfdGodkendServiceSoap).CheckDuplicateAfdGodkend(inValue)
            Return retVal.CheckDuplicateAfdGodkendResult
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function CheckDuplicateAfdGodkendAsync(ByVal request As CheckDuplicateAfdGodkendRequest) As System.Threading.Tasks.Task(Of CheckDuplicateAfdGodkendResponse) Implements AfdGodkendServiceSoap.CheckDuplicateAfdGodkendAsync
            Return MyBase.Channel.CheckDuplicateAfdGodkendAsync(request)
        End Function

        ''' <summary>
        ''' Packs the same six arguments as the synchronous check and returns the full response task
        ''' for the caller to await and unwrap.
        ''' </summary>
        Public Function CheckDuplicateAfdGodkendAsync(ByVal AuthHeader As AuthHeader, ByVal Dep As String, ByVal TopInst As String, ByVal Inst As String, ByVal AfdCode As String, ByVal ExcludeId As Integer) As System.Threading.Tasks.Task(Of CheckDuplicateAfdGodkendResponse)
            Dim inValue As CheckDuplicateAfdGodkendRequest = New CheckDuplicateAfdGodkendRequest()
            inValue.AuthHeader = AuthHeader
            inValue.Dep = Dep
            inValue.TopInst = TopInst
            inValue.Inst = Inst
            inValue.AfdCode = AfdCode
            inValue.ExcludeId = ExcludeId
            Return CType(Me,AfdGodkendServiceSoap).CheckDuplicateAfdGodkendAsync(inValue)
        End Function
    End Class
End Namespace
