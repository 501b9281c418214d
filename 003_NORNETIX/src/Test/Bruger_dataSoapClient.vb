' Calls a remote SOAP service over WCF, with one method per service operation, each handing its
' arguments to the channel that ClientBase keeps for the Bruger_dataSoap contract. Three
' operations (UserCheck, UserLogonA and SallaryFromDate) come in two forms. One form takes a
' request object and returns the response object. The other packs loose arguments into a new
' request, sends it back through the interface, and returns only the result member. Every call is
' synchronous and uses the single channel owned by the client instance, so the endpoint must be
' settled at construction, before the first call.
Namespace Test
    
    ''' <summary>
    ''' The debugger steps over these members instead of into them. Each instance owns one channel,
    ''' which ClientBase creates on first use of Channel; after a communication fault the instance
    ''' is unusable and should be aborted and replaced rather than reused.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class Bruger_dataSoapClient
        Inherits System.ServiceModel.ClientBase(Of NORNETIX.Test.Bruger_dataSoap)
        Implements NORNETIX.Test.Bruger_dataSoap
        
        ''' <summary>
        ''' Takes binding and address from the application configuration entry for the
        ''' Bruger_dataSoap contract; ClientBase throws if the configuration holds no such endpoint
        ''' or more than one, since it cannot choose.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects the configured endpoint by its name, which is needed when several endpoints for
        ''' this contract exist in configuration.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Uses the named configuration's binding but sends to the given address string instead of
        ''' the configured one, for example to point the same settings at another server.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no configuration file at all; the caller supplies both the binding and the address
        ''' in code.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Hidden from default IntelliSense listings; it passes the whole request object to the
        ''' channel unchanged, and the loose-argument overload below builds that object.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UserCheck(ByVal request As NORNETIX.Test.UserCheckRequest) As NORNETIX.Test.UserCheckResponse Implements NORNETIX.Test.Bruger_dataSoap.UserCheck
            Return MyBase.Channel.UserCheck(request)
        End Function
        
        ''' <summary>
        ''' The four byte arrays are placed on the request as given, with no copying, encoding or
        ''' length check here; a Nothing array is sent as whatever the serializer makes of a missing
        ''' value.
        ''' </summary>
        Public Function UserCheck(ByVal Domain() As Byte, ByVal ActiveSync() As Byte, ByVal Name() As Byte, ByVal Name1() As Byte) As Object
            Dim inValue As NORNETIX.Test.UserCheckRequest = New NORNETIX.Test.UserCheckRequest()
            inValue.Domain = Domain
            inValue.ActiveSync = ActiveSync
            inValue.Name = Name
            inValue.Name1 = Name1
            ' The cast makes the call bind to the interface member implemented above, not to this
            ' overload, so the request travels through Channel exactly once.
            Dim retVal As NORNETIX.Test.UserCheckResponse = CType(Me,NORNETIX.Test.Bruger_dataSoap).UserCheck(inValue)
            ' Only the result member comes back, typed as Object, so the caller must cast it to
            ' whatever type the service actually returned.
            Return retVal.UserCheckResult
        End Function
        
        ''' <summary>
        ''' Integers and strings go out unconverted; any date encoding in Dat is agreed between
        ''' caller and service, not checked here.
        ''' </summary>
        Public Function CheckState(ByVal Dep As String, ByVal Id11 As Integer, ByVal Dat As Integer, ByVal Plannr As String) As Object Implements NORNETIX.Test.Bruger_dataSoap.CheckState
            Return MyBase.Channel.CheckState(Dep, Id11, Dat, Plannr)
        End Function
        
        ''' <summary>
        ''' Both position values travel as strings, so the caller decides their number format before
        ''' calling; nothing here parses or validates them.
        ''' </summary>
        Public Function CheckInOut(ByVal Dep As String, ByVal Id11 As Integer, ByVal InOut As String, ByVal Text As String, ByVal CheckInPositionB As String, ByVal CheckInPositionL As String, ByVal Plannr As String) As Object Implements NORNETIX.Test.Bruger_dataSoap.CheckInOut
            Return MyBase.Channel.CheckInOut(Dep, Id11, InOut, Text, CheckInPositionB, CheckInPositionL, Plannr)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UserLogonA(ByVal request As NORNETIX.Test.UserLogonARequest) As NORNETIX.Test.UserLogonAResponse Implements NORNETIX.Test.Bruger_dataSoap.UserLogonA
            Return MyBase.Channel.UserLogonA(request)
        End Function
        
        ''' <summary>
        ''' Same pattern as UserCheck: User goes as text and the two byte arrays go as given, and
        ''' the interface call returns one response whose result member is handed back as Object.
        ''' </summary>
        Public Function UserLogonA(ByVal User As String, ByVal UserP() As Byte, ByVal UserPN() As Byte) As Object
            Dim inValue As NORNETIX.Test.UserLogonARequest = New NORNETIX.Test.UserLogonARequest()
            inValue.User = User
            inValue.UserP = UserP
            inValue.UserPN = UserPN
            Dim retVal As NORNETIX.Test.UserLogonAResponse = CType(Me,NORNETIX.Test.Bruger_dataSoap).UserLogonA(inValue)
            Return retVal.UserLogonAResult
        End Function
        
        Public Function AutoLogonInfo(ByVal Dep As String, ByVal Id11 As Integer) As Object Implements NORNETIX.Test.Bruger_dataSoap.AutoLogonInfo
            Return MyBase.Channel.AutoLogonInfo(Dep, Id11)
        End Function
        
        ''' <summary>
        ''' Every argument is a string and the reply is untyped; the meaning and format of each
        ''' string is decided by the service.
        ''' </summary>
        Public Function Bruger_data(ByVal Tjek As String, ByVal licens As String, ByVal Brugere As String, ByVal Tlfliste As String) As Object Implements NORNETIX.Test.Bruger_dataSoap.Bruger_data
            Return MyBase.Channel.Bruger_data(Tjek, licens, Brugere, Tlfliste)
        End Function
        
        Public Function MessageSave(ByVal Dep As String, ByVal User As String, ByVal UserName As String, ByVal SendId1 As String, ByVal Headline As String, ByVal BodyText As String) As Object Implements NORNETIX.Test.Bruger_dataSoap.MessageSave
            Return MyBase.Channel.MessageSave(Dep, User, UserName, SendId1, Headline, BodyText)
        End Function
        
        ''' <summary>
        ''' The array's length and order come entirely from the service reply; an empty array and
        ''' Nothing are both passed straight to the caller.
        ''' </summary>
        Public Function NewMessageGetNames(ByVal Dep As String) As String() Implements NORNETIX.Test.Bruger_dataSoap.NewMessageGetNames
            Return MyBase.Channel.NewMessageGetNames(Dep)
        End Function
        
        Public Function GetUserID(ByVal Dep As String, ByVal User As String) As Object Implements NORNETIX.Test.Bruger_dataSoap.GetUserID
            Return MyBase.Channel.GetUserID(Dep, User)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SallaryFromDate(ByVal request As NORNETIX.Test.SallaryFromDateRequest) As NORNETIX.Test.SallaryFromDateResponse Implements NORNETIX.Test.Bruger_dataSoap.SallaryFromDate
            Return MyBase.Channel.SallaryFromDate(request)
        End Function
        
        ''' <summary>
        ''' Unlike the other wrappers, this returns a typed Integer, and it carries the caller's
        ''' AuthenticationHeader object on the request next to the three strings.
        ''' </summary>
        Public Function SallaryFromDate(ByVal AuthenticationHeader As NORNETIX.Test.AuthenticationHeader, ByVal TopInst As String, ByVal Inst As String, ByVal AfdCode As String) As Integer
            Dim inValue As NORNETIX.Test.SallaryFromDateRequest = New NORNETIX.Test.SallaryFromDateRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.TopInst = TopInst
            inValue.Inst = Inst
            inValue.AfdCode = AfdCode
            Dim retVal As NORNETIX.Test.SallaryFromDateResponse = CType(Me,NORNETIX.Test.Bruger_dataSoap).SallaryFromDate(inValue)
            Return retVal.SallaryFromDateResult
        End Function
        
        ''' <summary>
        ''' Takes the same three strings as Godkend below plus one Integer; each name maps to its
        ''' own service operation, so switching between them changes which server code runs.
        ''' </summary>
        Public Function GodkendV2(ByVal Afd As String, ByVal Brugernavn As String, ByVal Password As String, ByVal Id1 As Integer) As Object Implements NORNETIX.Test.Bruger_dataSoap.GodkendV2
            Return MyBase.Channel.GodkendV2(Afd, Brugernavn, Password, Id1)
        End Function
        
        Public Function Godkend(ByVal Afd As String, ByVal Brugernavn As String, ByVal Password As String) As Object Implements NORNETIX.Test.Bruger_dataSoap.Godkend
            Return MyBase.Channel.Godkend(Afd, Brugernavn, Password)
        End Function
        
        ''' <summary>
        ''' Expired travels as a string, so the caller must format it the way the service parses it;
        ''' only HighPrioitet is sent as a Boolean.
        ''' </summary>
        Public Function NewsSave(ByVal Dep As String, ByVal User As String, ByVal UserName As String, ByVal Plans As String, ByVal Headline As String, ByVal BodyText As String, ByVal Kategori As String, ByVal Expired As String, ByVal AddId1 As String, ByVal HighPrioitet As Boolean) As Object Implements NORNETIX.Test.Bruger_dataSoap.NewsSave
            Return MyBase.Channel.NewsSave(Dep, User, UserName, Plans, Headline, BodyText, Kategori, Expired, AddId1, HighPrioitet)
        End Function
        
        Public Function MessageHead(ByVal Dep As String, ByVal User As String, ByVal Kategori As Integer) As String() Implements NORNETIX.Test.Bruger_dataSoap.MessageHead
            Return MyBase.Channel.MessageHead(Dep, User, Kategori)
        End Function
        
        ''' <summary>
        ''' Differs from MessageHead only by the extra Integer ID sent to the service.
        ''' </summary>
        Public Function MessageHeadV2(ByVal Dep As String, ByVal User As String, ByVal Kategori As Integer, ByVal ID As Integer) As String() Implements NORNETIX.Test.Bruger_dataSoap.MessageHeadV2
            Return MyBase.Channel.MessageHeadV2(Dep, User, Kategori, ID)
        End Function
        
        ''' <summary>
        ''' Here Kategori is a string, while MessageHead and MessageHeadV2 take it as an Integer, so
        ''' callers must convert between the two forms themselves.
        ''' </summary>
        Public Function MessageHeadLastId(ByVal Dep As String, ByVal User As String, ByVal Kategori As String) As String Implements NORNETIX.Test.Bruger_dataSoap.MessageHeadLastId
            Return MyBase.Channel.MessageHeadLastId(Dep, User, Kategori)
        End Function
        
        Public Function MessageBody(ByVal Dep As String, ByVal User As String, ByVal Id1 As Integer) As Object Implements NORNETIX.Test.Bruger_dataSoap.MessageBody
            Return MyBase.Channel.MessageBody(Dep, User, Id1)
        End Function
        
        Public Function GetMessageKategori(ByVal Dep As String, ByVal User As String) As String() Implements NORNETIX.Test.Bruger_dataSoap.GetMessageKategori
            Return MyBase.Channel.GetMessageKategori(Dep, User)
        End Function
        
        Public Function MessagePreferred(ByVal Dep As String, ByVal User As String, ByVal Id1 As String, ByVal Preferred As String) As Object Implements NORNETIX.Test.Bruger_dataSoap.MessagePreferred
            Return MyBase.Channel.MessagePreferred(Dep, User, Id1, Preferred)
        End Function
        
        ''' <summary>
        ''' Read and Preferred are strings, not Booleans, so the caller chooses the text the service
        ''' expects.
        ''' </summary>
        Public Function MessageRead(ByVal Dep As String, ByVal User As String, ByVal Id1 As String, ByVal Read As String) As Object Implements NORNETIX.Test.Bruger_dataSoap.MessageRead
            Return MyBase.Channel.MessageRead(Dep, User, Id1, Read)
        End Function
        
        Public Function GetPhoneNumber(ByVal Dep As String, ByVal User As String, ByVal Book As String) As String() Implements NORNETIX.Test.Bruger_dataSoap.GetPhoneNumber
            Return MyBase.Channel.GetPhoneNumber(Dep, User, Book)
        End Function
        
        Public Function GetKategori(ByVal Dep As String) As String() Implements NORNETIX.Test.Bruger_dataSoap.GetKategori
            Return MyBase.Channel.GetKategori(Dep)
        End Function
        
        Public Function NewsHead(ByVal Dep As String, ByVal User As String, ByVal Kategori As Integer, ByVal Plans As String) As String() Implements NORNETIX.Test.Bruger_dataSoap.NewsHead
            Return MyBase.Channel.NewsHead(Dep, User, Kategori, Plans)
        End Function
        
        Public Function NewsRead(ByVal Dep As String, ByVal User As String, ByVal Id1 As String, ByVal Read As String) As Object Implements NORNETIX.Test.Bruger_dataSoap.NewsRead
            Return MyBase.Channel.NewsRead(Dep, User, Id1, Read)
        End Function
        
        Public Function NewsPreferred(ByVal Dep As String, ByVal User As String, ByVal Id1 As String, ByVal Preferred As String) As Object Implements NORNETIX.Test.Bruger_dataSoap.NewsPreferred
            Return MyBase.Channel.NewsPreferred(Dep, User, Id1, Preferred)
        End Function
        
        Public Function NewsBody(ByVal Dep As String, ByVal User As String, ByVal Id1 As Integer) As String() Implements NORNETIX.Test.Bruger_dataSoap.NewsBody
            Return MyBase.Channel.NewsBody(Dep, User, Id1)
        End Function
        
        ''' <summary>
        ''' FromDate and Days are both strings; the service, not this client, parses them, so a
        ''' malformed value fails remotely and comes back as a fault or error reply.
        ''' </summary>
        Public Function WebCalendar1(ByVal Dep As String, ByVal User As String, ByVal FromDate As String, ByVal Days As String, ByVal Plannr As String, ByVal ShowAcceptPlans As String) As Object Implements NORNETIX.Test.Bruger_dataSoap.WebCalendar1
            Return MyBase.Channel.WebCalendar1(Dep, User, FromDate, Days, Plannr, ShowAcceptPlans)
        End Function
        
        ''' <summary>
        ''' V3 and V4 take PlanAnsat in addition to the six arguments of WebCalendar1 and
        ''' WebCalendarV2; all four forward in the same order.
        ''' </summary>
        Public Function WebCalendarV4(ByVal Dep As String, ByVal User As String, ByVal FromDate As String, ByVal Days As String, ByVal Plannr As String, ByVal ShowAcceptPlans As String, ByVal PlanAnsat As String) As Object Implements NORNETIX.Test.Bruger_dataSoap.WebCalendarV4
            Return MyBase.Channel.WebCalendarV4(Dep, User, FromDate, Days, Plannr, ShowAcceptPlans, PlanAnsat)
        End Function
        
        Public Function WebCalendarV3(ByVal Dep As String, ByVal User As String, ByVal FromDate As String, ByVal Days As String, ByVal Plannr As String, ByVal ShowAcceptPlans As String, ByVal PlanAnsat As String) As Object Implements NORNETIX.Test.Bruger_dataSoap.WebCalendarV3
            Return MyBase.Channel.WebCalendarV3(Dep, User, FromDate, Days, Plannr, ShowAcceptPlans, PlanAnsat)
        End Function
        
        Public Function WebCalendarV2(ByVal Dep As String, ByVal User As String, ByVal FromDate As String, ByVal Days As String, ByVal Plannr As String, ByVal ShowAcceptPlans As String) As Object Implements NORNETIX.Test.Bruger_dataSoap.WebCalendarV2
            Return MyBase.Channel.WebCalendarV2(Dep, User, FromDate, Days, Plannr, ShowAcceptPlans)
        End Function
        
        Public Function NewsFull(ByVal Dep As String, ByVal User As String, ByVal Id1 As String) As Object Implements NORNETIX.Test.Bruger_dataSoap.NewsFull
            Return MyBase.Channel.NewsFull(Dep, User, Id1)
        End Function
        
        ''' <summary>
        ''' WebCalendarFull, V2 and V3 share one signature and differ only in the operation name
        ''' sent, so picking one is a choice of server behaviour.
        ''' </summary>
        Public Function WebCalendarFullV2(ByVal Dep As String, ByVal User As String, ByVal FromDate As String, ByVal Plannr As String, ByVal ShowAcceptPlans As String, ByVal Type As String, ByVal Simple As String) As Object Implements NORNETIX.Test.Bruger_dataSoap.WebCalendarFullV2
            Return MyBase.Channel.WebCalendarFullV2(Dep, User, FromDate, Plannr, ShowAcceptPlans, Type, Simple)
        End Function
        
        Public Function WebCalendarFull(ByVal Dep As String, ByVal User As String, ByVal FromDate As String, ByVal Plannr As String, ByVal ShowAcceptPlans As String, ByVal Type As String, ByVal Simple As String) As Object Implements NORNETIX.Test.Bruger_dataSoap.WebCalendarFull
            Return MyBase.Channel.WebCalendarFull(Dep, User, FromDate, Plannr, ShowAcceptPlans, Type, Simple)
        End Function
        
        Public Function WebCalendarFullV3(ByVal Dep As String, ByVal User As String, ByVal FromDate As String, ByVal Plannr As String, ByVal ShowAcceptPlans As String, ByVal Type As String, ByVal Simple As String) As Object Implements NORNETIX.Test.Bruger_dataSoap.WebCalendarFullV3
            Return MyBase.Channel.WebCalendarFullV3(Dep, User, FromDate, Plannr, ShowAcceptPlans, Type, Simple)
        End Function
        
        ''' <summary>
        ''' Blocks until the reply arrives or the binding's timeout runs out; a timeout or service
        ''' fault surfaces as a WCF exception from the channel.
        ''' </summary>
        Public Function MessageNotRead(ByVal Dep As String, ByVal User As String) As Object Implements NORNETIX.Test.Bruger_dataSoap.MessageNotRead
            Return MyBase.Channel.MessageNotRead(Dep, User)
        End Function
        
        Public Function CallVagterTilsalg(ByVal Dep As String, ByVal User As String, ByVal Plannr As String) As String() Implements NORNETIX.Test.Bruger_dataSoap.CallVagterTilsalg
            Return MyBase.Channel.CallVagterTilsalg(Dep, User, Plannr)
        End Function
        
        ''' <summary>
        ''' Id1 is an Integer here, while AfvigerListeUpdate and ForesporgListeUpdate1 take Id1 as a
        ''' string.
        ''' </summary>
        Public Function VagterUpdate(ByVal Dep As String, ByVal User As String, ByVal Plannr As String, ByVal Id1 As Integer, ByVal Insert As String, ByVal Text As String, ByVal Interrest As String) As Object Implements NORNETIX.Test.Bruger_dataSoap.VagterUpdate
            Return MyBase.Channel.VagterUpdate(Dep, User, Plannr, Id1, Insert, Text, Interrest)
        End Function
        
        Public Function AfvigerListe(ByVal Dep As String, ByVal User As String, ByVal Plannr As String, ByVal Show As String) As String() Implements NORNETIX.Test.Bruger_dataSoap.AfvigerListe
            Return MyBase.Channel.AfvigerListe(Dep, User, Plannr, Show)
        End Function
        
        ''' <summary>
        ''' Delete and Arr are strings whose format is agreed with the service; the reply is the
        ''' array the service sends back.
        ''' </summary>
        Public Function AfvigerListeUpdate(ByVal Dep As String, ByVal User As String, ByVal Plannr As String, ByVal Id1 As String, ByVal Delete As String, ByVal Arr As String) As String() Implements NORNETIX.Test.Bruger_dataSoap.AfvigerListeUpdate
            Return MyBase.Channel.AfvigerListeUpdate(Dep, User, Plannr, Id1, Delete, Arr)
        End Function
        
        Public Function ForesporgListe(ByVal Dep As String, ByVal User As String, ByVal Plannr As String, ByVal ShowEnded As String) As String() Implements NORNETIX.Test.Bruger_dataSoap.ForesporgListe
            Return MyBase.Channel.ForesporgListe(Dep, User, Plannr, ShowEnded)
        End Function
        
        ''' <summary>
        ''' Returns a single string, unlike the list operations around it, which return arrays.
        ''' </summary>
        Public Function ForesporgId1Read(ByVal Dep As String, ByVal User As String, ByVal Plannr As String, ByVal Id1 As String) As String Implements NORNETIX.Test.Bruger_dataSoap.ForesporgId1Read
            Return MyBase.Channel.ForesporgId1Read(Dep, User, Plannr, Id1)
        End Function
        
        Public Function ForesporgListeUpdate1(ByVal Dep As String, ByVal User As String, ByVal Plannr As String, ByVal Id1 As String, ByVal Delete As String, ByVal Arr As String) As String() Implements NORNETIX.Test.Bruger_dataSoap.ForesporgListeUpdate1
            Return MyBase.Channel.ForesporgListeUpdate1(Dep, User, Plannr, Id1, Delete, Arr)
        End Function
    End Class
End Namespace
