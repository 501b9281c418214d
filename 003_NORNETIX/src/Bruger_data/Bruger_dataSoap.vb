' Declares the client side of a SOAP web service: each method stands for one server operation,
' chosen by its explicit Action, and WCF builds a proxy implementing this interface from a
' configured endpoint. A call serializes its arguments with XmlSerializer into a SOAP request,
' sends it with that Action, and blocks until the reply is deserialized into the declared return
' type, because no operation is marked one-way. The interface keeps no state between calls, so
' values such as Dep, User and Plannr must be passed again on every call. Several operations come
' in numbered variants whose signatures match or nearly match, so calling the right method is the
' only thing that selects the right server behaviour. A server fault comes back to the caller as
' an exception from the proxy rather than as a return value.
Imports System

Namespace Bruger_data
    
    ''' <summary>
    ''' Generated WCF client contract, so regenerating the service reference overwrites hand edits.
    ''' ConfigurationName must match the contract of an endpoint in the application configuration,
    ''' or no client can be created.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.ServiceModel.ServiceContractAttribute(ConfigurationName:="Bruger_data.Bruger_dataSoap")>  _
    Public Interface Bruger_dataSoap
        
        ''' <summary>
        ''' Every operation here uses XmlSerializer, so parameter names become SOAP element names
        ''' and renaming one changes the message. Action must equal the server's SOAP action
        ''' exactly. ReplyAction "*" accepts any reply action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/UserCheck", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function UserCheck(ByVal request As UserCheckRequest) As UserCheckResponse
        
        ''' <summary>
        ''' Operations declared As Object return whatever XmlSerializer maps the reply to, and
        ''' callers must cast it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CheckState", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CheckState(ByVal Dep As String, ByVal Id11 As Integer, ByVal Dat As Integer, ByVal Plannr As String) As Object
        
        ''' <summary>
        ''' Of the seven arguments only Id11 is an Integer, and CheckInPositionB and
        ''' CheckInPositionL are sent as text. The caller's number formatting therefore reaches the
        ''' server unchanged, and the server has to parse exactly that form.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CheckInOut", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CheckInOut(ByVal Dep As String, ByVal Id11 As Integer, ByVal InOut As String, ByVal Text As String, ByVal CheckInPositionB As String, ByVal CheckInPositionL As String, ByVal Plannr As String) As Object
        
        ''' <summary>
        ''' UserLogonA, UserCheck and SallaryFromDate take request and response message types. The
        ''' other operations take plain parameters.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/UserLogonA", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function UserLogonA(ByVal request As UserLogonARequest) As UserLogonAResponse
        
        ''' <summary>
        ''' Takes only the Dep and Id11 pair that also opens CheckState and CheckInOut, with no date
        ''' or Plannr, so the reply can vary only by those two values.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/AutoLogonInfo", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function AutoLogonInfo(ByVal Dep As String, ByVal Id11 As Integer) As Object
        
        ''' <summary>
        ''' Unlike the operations around it, this one takes no Dep, and all four arguments are
        ''' strings. Its method name equals the namespace name, so code elsewhere may need to
        ''' qualify references to tell the two apart.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Bruger_data", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function Bruger_data(ByVal Tjek As String, ByVal licens As String, ByVal Brugere As String, ByVal Tlfliste As String) As Object
        
        ''' <summary>
        ''' SendId1 is a String even though several other operations type their ids as Integer, so
        ''' the caller decides the text form of the id that reaches the server.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/MessageSave", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function MessageSave(ByVal Dep As String, ByVal User As String, ByVal UserName As String, ByVal SendId1 As String, ByVal Headline As String, ByVal BodyText As String) As Object
        
        ''' <summary>
        ''' The only argument is Dep, so at the contract level the list of names it returns cannot
        ''' differ between users of the same Dep.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/NewMessageGetNames", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function NewMessageGetNames(ByVal Dep As String) As String()
        
        ''' <summary>
        ''' Its reply is an Object, while CheckState, CheckInOut and AutoLogonInfo expect an Integer
        ''' Id11, so any value passed on from here has to be converted by the caller first.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetUserID", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetUserID(ByVal Dep As String, ByVal User As String) As Object
        
        ''' <summary>
        ''' The argument and reply are message types rather than plain values, so the element names
        ''' and order on the wire come from those types and not from this signature.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SallaryFromDate", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function SallaryFromDate(ByVal request As SallaryFromDateRequest) As SallaryFromDateResponse
        
        ''' <summary>
        ''' GodkendV2 differs from Godkend only by Id1. Each is its own action that the server must
        ''' expose.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GodkendV2", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GodkendV2(ByVal Afd As String, ByVal Brugernavn As String, ByVal Password As String, ByVal Id1 As Integer) As Object
        
        ''' <summary>
        ''' Password travels as an ordinary String element in the SOAP body, so how it is protected
        ''' in transit depends only on the security the configured binding applies.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Godkend", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function Godkend(ByVal Afd As String, ByVal Brugernavn As String, ByVal Password As String) As Object
        
        ''' <summary>
        ''' NewsSave is the only operation here with a Boolean parameter. Expired and AddId1 are
        ''' still sent as strings.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/NewsSave", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function NewsSave(ByVal Dep As String, ByVal User As String, ByVal UserName As String, ByVal Plans As String, ByVal Headline As String, ByVal BodyText As String, ByVal Kategori As String, ByVal Expired As String, ByVal AddId1 As String, ByVal HighPrioitet As Boolean) As Object
        
        ''' <summary>
        ''' Returns a String() of message heads selected by Dep, User and an Integer Kategori. A
        ''' Kategori taken from the String() of GetMessageKategori has to be converted before it is
        ''' passed here.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/MessageHead", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function MessageHead(ByVal Dep As String, ByVal User As String, ByVal Kategori As Integer) As String()
        
        ''' <summary>
        ''' MessageHeadV2 adds ID to the MessageHead parameters under a separate action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/MessageHeadV2", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function MessageHeadV2(ByVal Dep As String, ByVal User As String, ByVal Kategori As Integer, ByVal ID As Integer) As String()
        
        ''' <summary>
        ''' Kategori is a String here but an Integer in MessageHead and MessageHeadV2.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/MessageHeadLastId", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function MessageHeadLastId(ByVal Dep As String, ByVal User As String, ByVal Kategori As String) As String
        
        ''' <summary>
        ''' Id1 is an Integer in MessageBody and NewsBody but a String in MessageRead,
        ''' MessagePreferred, NewsRead, NewsPreferred and NewsFull.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/MessageBody", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function MessageBody(ByVal Dep As String, ByVal User As String, ByVal Id1 As Integer) As Object
        
        ''' <summary>
        ''' Takes User as well as Dep, whereas GetKategori takes only Dep, so these two calls can
        ''' return different category lists for the same Dep.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetMessageKategori", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetMessageKategori(ByVal Dep As String, ByVal User As String) As String()
        
        ''' <summary>
        ''' Has the same shape as NewsPreferred, and only the action tells the server whether a
        ''' message or a news item is meant. Calling the wrong one still sends a valid request, but
        ''' to a different handler.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/MessagePreferred", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function MessagePreferred(ByVal Dep As String, ByVal User As String, ByVal Id1 As String, ByVal Preferred As String) As Object
        
        ''' <summary>
        ''' Read and Preferred are sent as strings, not Booleans.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/MessageRead", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function MessageRead(ByVal Dep As String, ByVal User As String, ByVal Id1 As String, ByVal Read As String) As Object
        
        ''' <summary>
        ''' Book is a free String selector that the contract does not check, so the server alone
        ''' decides which values are accepted.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetPhoneNumber", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetPhoneNumber(ByVal Dep As String, ByVal User As String, ByVal Book As String) As String()
        
        ''' <summary>
        ''' Returns a String() for a Dep alone, with no User argument, unlike GetMessageKategori.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetKategori", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetKategori(ByVal Dep As String) As String()
        
        ''' <summary>
        ''' Mirrors MessageHead with an Integer Kategori and adds Plans as a String, so news heads
        ''' can be narrowed by Plans while message heads cannot.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/NewsHead", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function NewsHead(ByVal Dep As String, ByVal User As String, ByVal Kategori As Integer, ByVal Plans As String) As String()
        
        ''' <summary>
        ''' Has the same parameters as MessageRead, so the action is the only thing that separates
        ''' marking news as read from marking a message as read.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/NewsRead", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function NewsRead(ByVal Dep As String, ByVal User As String, ByVal Id1 As String, ByVal Read As String) As Object
        
        ''' <summary>
        ''' Returns an Object like NewsRead. Swapping the two calls would silently send the
        ''' Preferred flag to the read handler, because their signatures match.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/NewsPreferred", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function NewsPreferred(ByVal Dep As String, ByVal User As String, ByVal Id1 As String, ByVal Preferred As String) As Object
        
        ''' <summary>
        ''' NewsBody returns String() while MessageBody returns Object.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/NewsBody", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function NewsBody(ByVal Dep As String, ByVal User As String, ByVal Id1 As Integer) As String()
        
        ''' <summary>
        ''' WebCalendar1 and WebCalendarV2 share one signature, and V3 and V4 each add PlanAnsat.
        ''' Only the action name selects the server variant.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/WebCalendar1", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function WebCalendar1(ByVal Dep As String, ByVal User As String, ByVal FromDate As String, ByVal Days As String, ByVal Plannr As String, ByVal ShowAcceptPlans As String) As Object
        
        ''' <summary>
        ''' V4 is declared before V3 and V2, but the order of declarations has no effect. WCF
        ''' chooses the server operation only from the Action given on each method.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/WebCalendarV4", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function WebCalendarV4(ByVal Dep As String, ByVal User As String, ByVal FromDate As String, ByVal Days As String, ByVal Plannr As String, ByVal ShowAcceptPlans As String, ByVal PlanAnsat As String) As Object
        
        ''' <summary>
        ''' V3 and V4 have the same seven parameters, so switching a call between them changes the
        ''' Action header and leaves the message body the same.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/WebCalendarV3", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function WebCalendarV3(ByVal Dep As String, ByVal User As String, ByVal FromDate As String, ByVal Days As String, ByVal Plannr As String, ByVal ShowAcceptPlans As String, ByVal PlanAnsat As String) As Object
        
        ''' <summary>
        ''' FromDate and Days are strings, so the caller's date format and day count reach the
        ''' server exactly as the caller wrote them, with no check on the client side.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/WebCalendarV2", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function WebCalendarV2(ByVal Dep As String, ByVal User As String, ByVal FromDate As String, ByVal Days As String, ByVal Plannr As String, ByVal ShowAcceptPlans As String) As Object
        
        ''' <summary>
        ''' Takes Id1 as a String and returns an Object, whereas NewsBody takes an Integer Id1 and
        ''' returns a String(), so the two calls cannot share argument or result handling.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/NewsFull", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function NewsFull(ByVal Dep As String, ByVal User As String, ByVal Id1 As String) As Object
        
        ''' <summary>
        ''' WebCalendarFull, V2 and V3 have identical parameters, so only the action tells them
        ''' apart.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/WebCalendarFullV2", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function WebCalendarFullV2(ByVal Dep As String, ByVal User As String, ByVal FromDate As String, ByVal Plannr As String, ByVal ShowAcceptPlans As String, ByVal Type As String, ByVal Simple As String) As Object
        
        ''' <summary>
        ''' Unlike WebCalendar1 through V4 there is no Days argument, and Type and Simple are extra
        ''' string flags that go to the server without any check.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/WebCalendarFull", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function WebCalendarFull(ByVal Dep As String, ByVal User As String, ByVal FromDate As String, ByVal Plannr As String, ByVal ShowAcceptPlans As String, ByVal Type As String, ByVal Simple As String) As Object
        
        ''' <summary>
        ''' Because all three WebCalendarFull variants have the same signature, a call to the wrong
        ''' one compiles and runs, and only the server's different behaviour shows the mistake.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/WebCalendarFullV3", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function WebCalendarFullV3(ByVal Dep As String, ByVal User As String, ByVal FromDate As String, ByVal Plannr As String, ByVal ShowAcceptPlans As String, ByVal Type As String, ByVal Simple As String) As Object
        
        ''' <summary>
        ''' Takes only Dep and User and returns an Object, so any count or list it gives must be
        ''' read from the untyped reply.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/MessageNotRead", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function MessageNotRead(ByVal Dep As String, ByVal User As String) As Object
        
        ''' <summary>
        ''' Returns a String() chosen by Dep, User and Plannr. The later VagterUpdate call takes an
        ''' Integer Id1, so ids read from this list need converting before they are sent back.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CallVagterTilsalg", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CallVagterTilsalg(ByVal Dep As String, ByVal User As String, ByVal Plannr As String) As String()
        
        ''' <summary>
        ''' VagterUpdate takes an Integer Id1 but String flags for Insert and Interrest.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/VagterUpdate", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function VagterUpdate(ByVal Dep As String, ByVal User As String, ByVal Plannr As String, ByVal Id1 As Integer, ByVal Insert As String, ByVal Text As String, ByVal Interrest As String) As Object
        
        ''' <summary>
        ''' Show is a String flag, not a Boolean, so the server decides which text values count as
        ''' on or off.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/AfvigerListe", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function AfvigerListe(ByVal Dep As String, ByVal User As String, ByVal Plannr As String, ByVal Show As String) As String()
        
        ''' <summary>
        ''' AfvigerListeUpdate and ForesporgListeUpdate1 share a signature and both return String().
        ''' Delete and Arr are sent as strings.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/AfvigerListeUpdate", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function AfvigerListeUpdate(ByVal Dep As String, ByVal User As String, ByVal Plannr As String, ByVal Id1 As String, ByVal Delete As String, ByVal Arr As String) As String()
        
        ''' <summary>
        ''' Has the same shape as AfvigerListe, with ShowEnded in the place of Show. Only the action
        ''' separates the two lists.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ForesporgListe", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function ForesporgListe(ByVal Dep As String, ByVal User As String, ByVal Plannr As String, ByVal ShowEnded As String) As String()
        
        ''' <summary>
        ''' ForesporgId1Read returns a single String, unlike the list operations around it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ForesporgId1Read", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function ForesporgId1Read(ByVal Dep As String, ByVal User As String, ByVal Plannr As String, ByVal Id1 As String) As String
        
        ''' <summary>
        ''' The Action is set explicitly, so the method name does not choose the server operation.
        ''' It still names the request wrapper element, though, so this method should only be
        ''' renamed together with the server.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ForesporgListeUpdate1", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function ForesporgListeUpdate1(ByVal Dep As String, ByVal User As String, ByVal Plannr As String, ByVal Id1 As String, ByVal Delete As String, ByVal Arr As String) As String()
        
    End Interface
    
End Namespace
