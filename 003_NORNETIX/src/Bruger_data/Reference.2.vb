' Client-side proxy for the Bruger_data SOAP service. The request classes hold the parameters of
' the operations that use message contracts, and Bruger_dataSoapClient sends every operation
' through the channel that its ClientBase parent builds from a binding and an endpoint. Three
' operations (UserCheck, UserLogonA, SallaryFromDate) each have two overloads. One takes the
' request object directly. The other accepts plain arguments, fills a new request object, calls
' the first overload through the Bruger_dataSoap interface and returns only the result member of
' the response. All other operations pass their arguments straight to the channel unchanged. The
' only state is the channel that ClientBase owns.
Namespace Bruger_data

    ''' <summary>
    ''' Wrapped message contract: the SOAP body holds a single UserLogonA element whose children are
    ''' the three fields below. Each field's element name, namespace and position must match the
    ''' service contract, or the service will not bind the parameters.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.ServiceModel.MessageContractAttribute(WrapperName:="UserLogonA", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)> _
    Public Class UserLogonARequest

        ''' <summary>
        ''' Order sets the sequence of child elements inside the wrapper. User is written first,
        ''' then UserP, then UserPN. Renumbering these values changes the message the service
        ''' receives.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)> _
        Public User As String

        ''' <summary>
        ''' DataType base64Binary makes the XML serializer write the byte array as base64 text
        ''' rather than as a sequence of elements.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1), _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> _
        Public UserP() As Byte

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2), _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> _
        Public UserPN() As Byte

        ''' <summary>
        ''' A parameterless constructor lets the serializer create the object and lets the
        ''' convenience overload of UserLogonA create it and then set the fields one at a time.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Stores the arguments as given. The byte arrays are kept by reference, so a caller that
        ''' changes an array after this call changes what gets sent.
        ''' </summary>
        Public Sub New(ByVal User As String, ByVal UserP() As Byte, ByVal UserPN() As Byte)
            MyBase.New
            Me.User = User
            Me.UserP = UserP
            Me.UserPN = UserPN
        End Sub
    End Class

    ''' <summary>
    ''' Unlike UserLogonARequest, this contract carries a SOAP header as well as body members. The
    ''' AuthenticationHeader travels in the envelope header, and the three strings go in the wrapped
    ''' SallaryFromDate body element.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.ServiceModel.MessageContractAttribute(WrapperName:="SallaryFromDate", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)> _
    Public Class SallaryFromDateRequest

        ''' <summary>
        ''' MessageHeader places this object in the SOAP header, not in the body. It is therefore
        ''' kept apart from the Order sequence of the body members.
        ''' </summary>
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")> _
        Public AuthenticationHeader As AuthenticationHeader

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)> _
        Public TopInst As String

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)> _
        Public Inst As String

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2)> _
        Public AfdCode As String

        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Fills the header and the three body values in one step. This is the same result the
        ''' SallaryFromDate convenience overload gets by setting the fields one at a time.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal TopInst As String, ByVal Inst As String, ByVal AfdCode As String)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.TopInst = TopInst
            Me.Inst = Inst
            Me.AfdCode = AfdCode
        End Sub
    End Class

    ''' <summary>
    ''' Typed client. The base class creates a channel that implements Bruger_dataSoap, and each
    ''' method here forwards one contract operation to that channel.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")> _
    Public Class Bruger_dataSoapClient
        Inherits System.ServiceModel.ClientBase(Of NORNETIX.Bruger_data.Bruger_dataSoap)
        Implements NORNETIX.Bruger_data.Bruger_dataSoap

        ''' <summary>
        ''' Takes the binding and address from the endpoint configured for this contract in the
        ''' application configuration.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Chooses a named endpoint from the configuration, useful when more than one endpoint is
        ''' configured for the contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub

        ''' <summary>
        ''' Uses the named configured endpoint but replaces its address with the given string, for
        ''' example to point the same binding at another server.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        ''' <summary>
        ''' Needs no configuration file: the caller supplies the binding and address directly.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub

        ''' <summary>
        ''' Message-form UserCheck, kept out of IntelliSense by EditorBrowsable Advanced. It is the
        ''' member that actually implements the interface operation.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>
        Public Function UserCheck(ByVal request As NORNETIX.Bruger_data.UserCheckRequest) As NORNETIX.Bruger_data.UserCheckResponse Implements NORNETIX.Bruger_data.Bruger_dataSoap.UserCheck
            Return MyBase.Channel.UserCheck(request)
        End Function

        ''' <summary>
        ''' Convenience overload. It copies the four byte arrays into a new UserCheckRequest, sends
        ''' it through the message-form method and unwraps the result. For example, UserCheck(d, a,
        ''' n, n1) produces a request with Domain=d, ActiveSync=a, Name=n and Name1=n1.
        ''' </summary>
        Public Function UserCheck(ByVal Domain() As Byte, ByVal ActiveSync() As Byte, ByVal Name() As Byte, ByVal Name1() As Byte) As Object
            Dim inValue As NORNETIX.Bruger_data.UserCheckRequest = New NORNETIX.Bruger_data.UserCheckRequest()
            inValue.Domain = Domain
            inValue.ActiveSync = ActiveSync
            inValue.Name = Name
            inValue.Name1 = Name1
            ' Casting Me to Bruger_dataSoap routes the call to the interface implementation above,
            ' which hands the request to the channel.
            Dim retVal As NORNETIX.Bruger_data.UserCheckResponse = CType(Me, NORNETIX.Bruger_data.Bruger_dataSoap).UserCheck(inValue)
            ' Only UserCheckResult is returned to the caller, typed as Object. The caller has to
            ' convert it to whatever the service actually sent.
            Return retVal.UserCheckResult
        End Function

        ''' <summary>
        ''' Parameter-style operation with no message contract. The arguments go to the channel in
        ''' the same order, and the Object result comes back without any processing.
        ''' </summary>
        Public Function CheckState(ByVal Dep As String, ByVal Id11 As Integer, ByVal Dat As Integer, ByVal Plannr As String) As Object Implements NORNETIX.Bruger_data.Bruger_dataSoap.CheckState
            Return MyBase.Channel.CheckState(Dep, Id11, Dat, Plannr)
        End Function

        ''' <summary>
        ''' All seven strings and the integer are forwarded unchanged, including the two
        ''' CheckInPosition values. No check or conversion happens on the client side.
        ''' </summary>
        Public Function CheckInOut(ByVal Dep As String, ByVal Id11 As Integer, ByVal InOut As String, ByVal Text As String, ByVal CheckInPositionB As String, ByVal CheckInPositionL As String, ByVal Plannr As String) As Object Implements NORNETIX.Bruger_data.Bruger_dataSoap.CheckInOut
            Return MyBase.Channel.CheckInOut(Dep, Id11, InOut, Text, CheckInPositionB, CheckInPositionL, Plannr)
        End Function

        ''' <summary>
        ''' Message-form UserLogonA, which the convenience overload below calls through the
        ''' interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>
        Public Function UserLogonA(ByVal request As NORNETIX.Bruger_data.UserLogonARequest) As NORNETIX.Bruger_data.UserLogonAResponse Implements NORNETIX.Bruger_data.Bruger_dataSoap.UserLogonA
            Return MyBase.Channel.UserLogonA(request)
        End Function

        ''' <summary>
        ''' Builds a UserLogonARequest from the user string and two byte arrays, then returns only
        ''' UserLogonAResult from the response.
        ''' </summary>
        Public Function UserLogonA(ByVal User As String, ByVal UserP() As Byte, ByVal UserPN() As Byte) As Object
            Dim inValue As NORNETIX.Bruger_data.UserLogonARequest = New NORNETIX.Bruger_data.UserLogonARequest()
            inValue.User = User
            inValue.UserP = UserP
            inValue.UserPN = UserPN
            ' The call goes through the contract interface, so it reaches the message-form method
            ' and from there the channel.
            Dim retVal As NORNETIX.Bruger_data.UserLogonAResponse = CType(Me, NORNETIX.Bruger_data.Bruger_dataSoap).UserLogonA(inValue)
            Return retVal.UserLogonAResult
        End Function

        Public Function AutoLogonInfo(ByVal Dep As String, ByVal Id11 As Integer) As Object Implements NORNETIX.Bruger_data.Bruger_dataSoap.AutoLogonInfo
            Return MyBase.Channel.AutoLogonInfo(Dep, Id11)
        End Function

        ''' <summary>
        ''' Four strings are passed to the Bruger_data operation. The method shares its name with
        ''' the namespace and the service, so a qualified name is needed to reach the namespace from
        ''' inside the class.
        ''' </summary>
        Public Function Bruger_data(ByVal Tjek As String, ByVal licens As String, ByVal Brugere As String, ByVal Tlfliste As String) As Object Implements NORNETIX.Bruger_data.Bruger_dataSoap.Bruger_data
            Return MyBase.Channel.Bruger_data(Tjek, licens, Brugere, Tlfliste)
        End Function

        Public Function MessageSave(ByVal Dep As String, ByVal User As String, ByVal UserName As String, ByVal SendId1 As String, ByVal Headline As String, ByVal BodyText As String) As Object Implements NORNETIX.Bruger_data.Bruger_dataSoap.MessageSave
            Return MyBase.Channel.MessageSave(Dep, User, UserName, SendId1, Headline, BodyText)
        End Function

        ''' <summary>
        ''' Returns the String array from the service as it arrives.
        ''' </summary>
        Public Function NewMessageGetNames(ByVal Dep As String) As String() Implements NORNETIX.Bruger_data.Bruger_dataSoap.NewMessageGetNames
            Return MyBase.Channel.NewMessageGetNames(Dep)
        End Function

        Public Function GetUserID(ByVal Dep As String, ByVal User As String) As Object Implements NORNETIX.Bruger_data.Bruger_dataSoap.GetUserID
            Return MyBase.Channel.GetUserID(Dep, User)
        End Function

        ''' <summary>
        ''' Message-form SallaryFromDate, which carries the AuthenticationHeader as a SOAP header.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>
        Public Function SallaryFromDate(ByVal request As NORNETIX.Bruger_data.SallaryFromDateRequest) As NORNETIX.Bruger_data.SallaryFromDateResponse Implements NORNETIX.Bruger_data.Bruger_dataSoap.SallaryFromDate
            Return MyBase.Channel.SallaryFromDate(request)
        End Function

        ''' <summary>
        ''' Convenience overload. The caller provides the header with every call, and nothing is
        ''' stored between calls. Unlike the other two convenience overloads, this one returns the
        ''' result as Integer.
        ''' </summary>
        Public Function SallaryFromDate(ByVal AuthenticationHeader As NORNETIX.Bruger_data.AuthenticationHeader, ByVal TopInst As String, ByVal Inst As String, ByVal AfdCode As String) As Integer
            Dim inValue As NORNETIX.Bruger_data.SallaryFromDateRequest = New NORNETIX.Bruger_data.SallaryFromDateRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.TopInst = TopInst
            inValue.Inst = Inst
            inValue.AfdCode = AfdCode
            ' The request goes through the interface to the message-form method. The header and
            ' body are sent together in one envelope.
            Dim retVal As NORNETIX.Bruger_data.SallaryFromDateResponse = CType(Me, NORNETIX.Bruger_data.Bruger_dataSoap).SallaryFromDate(inValue)
            Return retVal.SallaryFromDateResult
        End Function

        ''' <summary>
        ''' GodkendV2 takes the same arguments as Godkend plus the integer Id1. Both are separate
        ''' service operations and both forward unchanged.
        ''' </summary>
        Public Function GodkendV2(ByVal Afd As String, ByVal Brugernavn As String, ByVal Password As String, ByVal Id1 As Integer) As Object Implements NORNETIX.Bruger_data.Bruger_dataSoap.GodkendV2
            Return MyBase.Channel.GodkendV2(Afd, Brugernavn, Password, Id1)
        End Function

        Public Function Godkend(ByVal Afd As String, ByVal Brugernavn As String, ByVal Password As String) As Object Implements NORNETIX.Bruger_data.Bruger_dataSoap.Godkend
            Return MyBase.Channel.Godkend(Afd, Brugernavn, Password)
        End Function

        Public Function NewsSave(ByVal Dep As String, ByVal User As String, ByVal UserName As String, ByVal Plans As String, ByVal Headline As String, ByVal BodyText As String, ByVal Kategori As String, ByVal Expired As String, ByVal AddId1 As String, ByVal HighPrioitet As Boolean) As Object Implements NORNETIX.Bruger_data.Bruger_dataSoap.NewsSave
            Return MyBase.Channel.NewsSave(Dep, User, UserName, Plans, Headline, BodyText, Kategori, Expired, AddId1, HighPrioitet)
        End Function

        ''' <summary>
        ''' MessageHead and MessageHeadV2 differ only by the extra integer ID in V2. Each is a
        ''' separate operation on the service.
        ''' </summary>
        Public Function MessageHead(ByVal Dep As String, ByVal User As String, ByVal Kategori As Integer) As String() Implements NORNETIX.Bruger_data.Bruger_dataSoap.MessageHead
            Return MyBase.Channel.MessageHead(Dep, User, Kategori)
        End Function

        Public Function MessageHeadV2(ByVal Dep As String, ByVal User As String, ByVal Kategori As Integer, ByVal ID As Integer) As String() Implements NORNETIX.Bruger_data.Bruger_dataSoap.MessageHeadV2
            Return MyBase.Channel.MessageHeadV2(Dep, User, Kategori, ID)
        End Function

        ''' <summary>
        ''' Kategori is a String here, while MessageHead and MessageHeadV2 take it as an Integer.
        ''' Callers must pass the type that each signature expects.
        ''' </summary>
        Public Function MessageHeadLastId(ByVal Dep As String, ByVal User As String, ByVal Kategori As String) As String Implements NORNETIX.Bruger_data.Bruger_dataSoap.MessageHeadLastId
            Return MyBase.Channel.MessageHeadLastId(Dep, User, Kategori)
        End Function

        ''' <summary>
        ''' The message is chosen by the integer Id1. MessagePreferred and MessageRead below take
        ''' Id1 as a String instead.
        ''' </summary>
        Public Function MessageBody(ByVal Dep As String, ByVal User As String, ByVal Id1 As Integer) As Object Implements NORNETIX.Bruger_data.Bruger_dataSoap.MessageBody
            Return MyBase.Channel.MessageBody(Dep, User, Id1)
        End Function

        Public Function GetMessageKategori(ByVal Dep As String, ByVal User As String) As String() Implements NORNETIX.Bruger_data.Bruger_dataSoap.GetMessageKategori
            Return MyBase.Channel.GetMessageKategori(Dep, User)
        End Function

        Public Function MessagePreferred(ByVal Dep As String, ByVal User As String, ByVal Id1 As String, ByVal Preferred As String) As Object Implements NORNETIX.Bruger_data.Bruger_dataSoap.MessagePreferred
            Return MyBase.Channel.MessagePreferred(Dep, User, Id1, Preferred)
        End Function

        Public Function MessageRead(ByVal Dep As String, ByVal User As String, ByVal Id1 As String, ByVal Read As String) As Object Implements NORNETIX.Bruger_data.Bruger_dataSoap.MessageRead
            Return MyBase.Channel.MessageRead(Dep, User, Id1, Read)
        End Function

        ''' <summary>
        ''' Book is passed to the service unchanged together with the department and user.
        ''' </summary>
        Public Function GetPhoneNumber(ByVal Dep As String, ByVal User As String, ByVal Book As String) As String() Implements NORNETIX.Bruger_data.Bruger_dataSoap.GetPhoneNumber
            Return MyBase.Channel.GetPhoneNumber(Dep, User, Book)
        End Function

        Public Function GetKategori(ByVal Dep As String) As String() Implements NORNETIX.Bruger_data.Bruger_dataSoap.GetKategori
            Return MyBase.Channel.GetKategori(Dep)
        End Function

        ''' <summary>
        ''' NewsHead extends the MessageHead pattern with the Plans string. The news methods below
        ''' take the Id1 values that the service returns.
        ''' </summary>
        Public Function NewsHead(ByVal Dep As String, ByVal User As String, ByVal Kategori As Integer, ByVal Plans As String) As String() Implements NORNETIX.Bruger_data.Bruger_dataSoap.NewsHead
            Return MyBase.Channel.NewsHead(Dep, User, Kategori, Plans)
        End Function

        Public Function NewsRead(ByVal Dep As String, ByVal User As String, ByVal Id1 As String, ByVal Read As String) As Object Implements NORNETIX.Bruger_data.Bruger_dataSoap.NewsRead
            Return MyBase.Channel.NewsRead(Dep, User, Id1, Read)
        End Function

        Public Function NewsPreferred(ByVal Dep As String, ByVal User As String, ByVal Id1 As String, ByVal Preferred As String) As Object Implements NORNETIX.Bruger_data.Bruger_dataSoap.NewsPreferred
            Return MyBase.Channel.NewsPreferred(Dep, User, Id1, Preferred)
        End Function

        ''' <summary>
        ''' NewsBody returns a String array, while NewsFull below returns a single Object for the
        ''' same kind of Id1.
        ''' </summary>
        Public Function NewsBody(ByVal Dep As String, ByVal User As String, ByVal Id1 As Integer) As String() Implements NORNETIX.Bruger_data.Bruger_dataSoap.NewsBody
            Return MyBase.Channel.NewsBody(Dep, User, Id1)
        End Function

        ''' <summary>
        ''' The WebCalendar operations pass FromDate and Days as strings. Any date or number
        ''' formatting is therefore left to the caller and the service.
        ''' </summary>
        Public Function WebCalendar1(ByVal Dep As String, ByVal User As String, ByVal FromDate As String, ByVal Days As String, ByVal Plannr As String, ByVal ShowAcceptPlans As String) As Object Implements NORNETIX.Bruger_data.Bruger_dataSoap.WebCalendar1
            Return MyBase.Channel.WebCalendar1(Dep, User, FromDate, Days, Plannr, ShowAcceptPlans)
        End Function

        ''' <summary>
        ''' V4 and V3 take the same arguments, including PlanAnsat. They are separate operations and
        ''' each forwards to its own channel method.
        ''' </summary>
        Public Function WebCalendarV4(ByVal Dep As String, ByVal User As String, ByVal FromDate As String, ByVal Days As String, ByVal Plannr As String, ByVal ShowAcceptPlans As String, ByVal PlanAnsat As String) As Object Implements NORNETIX.Bruger_data.Bruger_dataSoap.WebCalendarV4
            Return MyBase.Channel.WebCalendarV4(Dep, User, FromDate, Days, Plannr, ShowAcceptPlans, PlanAnsat)
        End Function

        Public Function WebCalendarV3(ByVal Dep As String, ByVal User As String, ByVal FromDate As String, ByVal Days As String, ByVal Plannr As String, ByVal ShowAcceptPlans As String, ByVal PlanAnsat As String) As Object Implements NORNETIX.Bruger_data.Bruger_dataSoap.WebCalendarV3
            Return MyBase.Channel.WebCalendarV3(Dep, User, FromDate, Days, Plannr, ShowAcceptPlans, PlanAnsat)
        End Function

        ''' <summary>
        ''' V2 has the same argument list as WebCalendar1, with no PlanAnsat.
        ''' </summary>
        Public Function WebCalendarV2(ByVal Dep As String, ByVal User As String, ByVal FromDate As String, ByVal Days As String, ByVal Plannr As String, ByVal ShowAcceptPlans As String) As Object Implements NORNETIX.Bruger_data.Bruger_dataSoap.WebCalendarV2
            Return MyBase.Channel.WebCalendarV2(Dep, User, FromDate, Days, Plannr, ShowAcceptPlans)
        End Function

        Public Function NewsFull(ByVal Dep As String, ByVal User As String, ByVal Id1 As String) As Object Implements NORNETIX.Bruger_data.Bruger_dataSoap.NewsFull
            Return MyBase.Channel.NewsFull(Dep, User, Id1)
        End Function

        ''' <summary>
        ''' WebCalendarFull, V2 and V3 share one signature with Type and Simple and no Days. Each
        ''' one calls a different service operation.
        ''' </summary>
        Public Function WebCalendarFullV2(ByVal Dep As String, ByVal User As String, ByVal FromDate As String, ByVal Plannr As String, ByVal ShowAcceptPlans As String, ByVal Type As String, ByVal Simple As String) As Object Implements NORNETIX.Bruger_data.Bruger_dataSoap.WebCalendarFullV2
            Return MyBase.Channel.WebCalendarFullV2(Dep, User, FromDate, Plannr, ShowAcceptPlans, Type, Simple)
        End Function

        Public Function WebCalendarFull(ByVal Dep As String, ByVal User As String, ByVal FromDate As String, ByVal Plannr As String, ByVal ShowAcceptPlans As String, ByVal Type As String, ByVal Simple As String) As Object Implements NORNETIX.Bruger_data.Bruger_dataSoap.WebCalendarFull
            Return MyBase.Channel.WebCalendarFull(Dep, User, FromDate, Plannr, ShowAcceptPlans, Type, Simple)
        End Function

        Public Function WebCalendarFullV3(ByVal Dep As String, ByVal User As String, ByVal FromDate As String, ByVal Plannr As String, ByVal ShowAcceptPlans As String, ByVal Type As String, ByVal Simple As String) As Object Implements NORNETIX.Bruger_data.Bruger_dataSoap.WebCalendarFullV3
            Return MyBase.Channel.WebCalendarFullV3(Dep, User, FromDate, Plannr, ShowAcceptPlans, Type, Simple)
        End Function

        ''' <summary>
        ''' Only the department and user identify the query. The result comes back as an untyped
        ''' Object.
        ''' </summary>
        Public Function MessageNotRead(ByVal Dep As String, ByVal User As String) As Object Implements NORNETIX.Bruger_data.Bruger_dataSoap.MessageNotRead
            Return MyBase.Channel.MessageNotRead(Dep, User)
        End Function

        Public Function CallVagterTilsalg(ByVal Dep As String, ByVal User As String, ByVal Plannr As String) As String() Implements NORNETIX.Bruger_data.Bruger_dataSoap.CallVagterTilsalg
            Return MyBase.Channel.CallVagterTilsalg(Dep, User, Plannr)
        End Function

        ''' <summary>
        ''' Sends an update for the item with id Id1 in plan Plannr. Insert, Text and Interrest
        ''' travel as strings.
        ''' </summary>
        Public Function VagterUpdate(ByVal Dep As String, ByVal User As String, ByVal Plannr As String, ByVal Id1 As Integer, ByVal Insert As String, ByVal Text As String, ByVal Interrest As String) As Object Implements NORNETIX.Bruger_data.Bruger_dataSoap.VagterUpdate
            Return MyBase.Channel.VagterUpdate(Dep, User, Plannr, Id1, Insert, Text, Interrest)
        End Function

        Public Function AfvigerListe(ByVal Dep As String, ByVal User As String, ByVal Plannr As String, ByVal Show As String) As String() Implements NORNETIX.Bruger_data.Bruger_dataSoap.AfvigerListe
            Return MyBase.Channel.AfvigerListe(Dep, User, Plannr, Show)
        End Function

        ''' <summary>
        ''' The update operations return a String array rather than a status Object. The service's
        ''' reply to the change reaches the caller in that array.
        ''' </summary>
        Public Function AfvigerListeUpdate(ByVal Dep As String, ByVal User As String, ByVal Plannr As String, ByVal Id1 As String, ByVal Delete As String, ByVal Arr As String) As String() Implements NORNETIX.Bruger_data.Bruger_dataSoap.AfvigerListeUpdate
            Return MyBase.Channel.AfvigerListeUpdate(Dep, User, Plannr, Id1, Delete, Arr)
        End Function

        Public Function ForesporgListe(ByVal Dep As String, ByVal User As String, ByVal Plannr As String, ByVal ShowEnded As String) As String() Implements NORNETIX.Bruger_data.Bruger_dataSoap.ForesporgListe
            Return MyBase.Channel.ForesporgListe(Dep, User, Plannr, ShowEnded)
        End Function

        ''' <summary>
        ''' Returns a single String for one Id1, while ForesporgListe above returns a String array.
        ''' </summary>
        Public Function ForesporgId1Read(ByVal Dep As String, ByVal User As String, ByVal Plannr As String, ByVal Id1 As String) As String Implements NORNETIX.Bruger_data.Bruger_dataSoap.ForesporgId1Read
            Return MyBase.Channel.ForesporgId1Read(Dep, User, Plannr, Id1)
        End Function

        ''' <summary>
        ''' The same argument pattern as AfvigerListeUpdate, sent to the ForesporgListeUpdate1
        ''' operation.
        ''' </summary>
        Public Function ForesporgListeUpdate1(ByVal Dep As String, ByVal User As String, ByVal Plannr As String, ByVal Id1 As String, ByVal Delete As String, ByVal Arr As String) As String() Implements NORNETIX.Bruger_data.Bruger_dataSoap.ForesporgListeUpdate1
            Return MyBase.Channel.ForesporgListeUpdate1(Dep, User, Plannr, Id1, Delete, Arr)
        End Function
    End Class
End Namespace
