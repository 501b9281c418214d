' Declares the WCF service contract that a client proxy uses to call one SOAP endpoint, with one
' method per remote operation. Each method is bound to a remote operation by its Action URI, which
' the client sends as the SOAP action and the server dispatches on. ReplyAction "*" means the
' client accepts a reply carrying any action. Every operation here is marked with
' XmlSerializerFormat, so arguments and results are read and written under XmlSerializer rules
' rather than by the default data contract serializer. The interface keeps no state, so each call
' is a separate request and reply.
Option Strict On
Option Explicit On


Namespace Test
    
    ''' <summary>
    ''' ConfigurationName must equal the contract attribute of the endpoint element in the
    ''' application configuration; otherwise a client or ChannelFactory built from configuration
    ''' cannot find its endpoint. WCF also refuses to load a contract in which two operations share
    ''' an Action, so every Action string below must stay unique within this interface.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="Test.Bruger_dataSoap")>  _
    Public Interface Bruger_dataSoap
        
        ''' <summary>
        ''' UserCheck, UserLogonA and SallaryFromDate take one request wrapper and return one
        ''' response wrapper instead of plain parameters. A caller fills the wrapper's members
        ''' before the call and reads its results from the returned wrapper object.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/UserCheck", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function UserCheck(ByVal request As NORNETIX.Test.UserCheckRequest) As NORNETIX.Test.UserCheckResponse
        
        ''' <summary>
        ''' Where an operation returns Object, the result is whatever XmlSerializer builds from the
        ''' reply. Under Option Strict On the caller must convert it explicitly, for example
        ''' CType(result, String), and that conversion fails at run time if the reply held an
        ''' incompatible type.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CheckState", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CheckState(ByVal Dep As String, ByVal Id11 As Integer, ByVal Dat As Integer, ByVal Plannr As String) As Object
        
        ''' <summary>
        ''' Every CheckInOut argument except Id11 is a String, including both position values, so
        ''' the caller chooses their textual form before the call. This contract neither converts
        ''' nor checks them.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CheckInOut", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CheckInOut(ByVal Dep As String, ByVal Id11 As Integer, ByVal InOut As String, ByVal Text As String, ByVal CheckInPositionB As String, ByVal CheckInPositionL As String, ByVal Plannr As String) As Object
        
        ''' <summary>
        ''' UserLogonA's request and response types are different classes from those of UserCheck,
        ''' so a wrapper built for one operation cannot be passed to the other.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/UserLogonA", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function UserLogonA(ByVal request As NORNETIX.Test.UserLogonARequest) As NORNETIX.Test.UserLogonAResponse
        
        ''' <summary>
        ''' Id11 is an Integer here, as in CheckState and CheckInOut, so a value is always sent.
        ''' Passing Nothing gives 0 rather than an absent element.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/AutoLogonInfo", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function AutoLogonInfo(ByVal Dep As String, ByVal Id11 As Integer) As Object
        
        ''' <summary>
        ''' This method shares its name with the contract's configuration name but is an ordinary
        ''' operation, reached only through its own Action. All four of its arguments travel as
        ''' strings.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Bruger_data", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function Bruger_data(ByVal Tjek As String, ByVal licens As String, ByVal Brugere As String, ByVal Tlfliste As String) As Object
        
        ''' <summary>
        ''' MessageSave carries the sender as two strings, User and UserName, and sends Headline and
        ''' BodyText as separate strings; NewsSave follows the same pattern.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/MessageSave", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function MessageSave(ByVal Dep As String, ByVal User As String, ByVal UserName As String, ByVal SendId1 As String, ByVal Headline As String, ByVal BodyText As String) As Object
        
        ''' <summary>
        ''' The String array is filled from the reply's repeated elements, so its length is set by
        ''' the server and callers should not assume a fixed size.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/NewMessageGetNames", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function NewMessageGetNames(ByVal Dep As String) As String()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetUserID", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetUserID(ByVal Dep As String, ByVal User As String) As Object
        
        ''' <summary>
        ''' SallaryFromDate is matched on the server by its exact Action string, so the method name
        ''' and the Action must keep their current spelling.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SallaryFromDate", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function SallaryFromDate(ByVal request As NORNETIX.Test.SallaryFromDateRequest) As NORNETIX.Test.SallaryFromDateResponse
        
        ''' <summary>
        ''' GodkendV2 differs from Godkend only by the extra Integer Id1 and by its Action. Each
        ''' method reaches a separate server operation, so switching between them changes which
        ''' operation runs, not just one argument.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GodkendV2", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GodkendV2(ByVal Afd As String, ByVal Brugernavn As String, ByVal Password As String, ByVal Id1 As Integer) As Object
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Godkend", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function Godkend(ByVal Afd As String, ByVal Brugernavn As String, ByVal Password As String) As Object
        
        ''' <summary>
        ''' HighPrioitet is the only Boolean parameter in this contract and is always written as
        ''' true or false. Expired and AddId1 are strings, so their format is left to the caller.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/NewsSave", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function NewsSave(ByVal Dep As String, ByVal User As String, ByVal UserName As String, ByVal Plans As String, ByVal Headline As String, ByVal BodyText As String, ByVal Kategori As String, ByVal Expired As String, ByVal AddId1 As String, ByVal HighPrioitet As Boolean) As Object
        
        ''' <summary>
        ''' MessageHead takes Kategori as an Integer, while MessageHeadLastId takes it as a String.
        ''' The same category, say 3, is passed as 3 here and as "3" there.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/MessageHead", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function MessageHead(ByVal Dep As String, ByVal User As String, ByVal Kategori As Integer) As String()
        
        ''' <summary>
        ''' MessageHeadV2 adds an Integer ID to the MessageHead arguments and returns the same
        ''' String array shape, but it is a separate operation with its own Action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/MessageHeadV2", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function MessageHeadV2(ByVal Dep As String, ByVal User As String, ByVal Kategori As Integer, ByVal ID As Integer) As String()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/MessageHeadLastId", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function MessageHeadLastId(ByVal Dep As String, ByVal User As String, ByVal Kategori As String) As String
        
        ''' <summary>
        ''' MessageBody, NewsBody and VagterUpdate take Id1 as an Integer, while MessagePreferred,
        ''' MessageRead, NewsRead, NewsPreferred and NewsFull take it as a String. An id of 42 is
        ''' therefore sent as 42 to the first group and as "42" to the second.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/MessageBody", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function MessageBody(ByVal Dep As String, ByVal User As String, ByVal Id1 As Integer) As Object
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetMessageKategori", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetMessageKategori(ByVal Dep As String, ByVal User As String) As String()
        
        ''' <summary>
        ''' MessagePreferred and MessageRead pass their flag as a String rather than a Boolean, so
        ''' the caller supplies the exact text that goes on the wire.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/MessagePreferred", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function MessagePreferred(ByVal Dep As String, ByVal User As String, ByVal Id1 As String, ByVal Preferred As String) As Object
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/MessageRead", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function MessageRead(ByVal Dep As String, ByVal User As String, ByVal Id1 As String, ByVal Read As String) As Object
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetPhoneNumber", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetPhoneNumber(ByVal Dep As String, ByVal User As String, ByVal Book As String) As String()
        
        ''' <summary>
        ''' GetKategori takes only Dep, whereas GetMessageKategori also requires User; both return a
        ''' String array.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetKategori", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetKategori(ByVal Dep As String) As String()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/NewsHead", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function NewsHead(ByVal Dep As String, ByVal User As String, ByVal Kategori As Integer, ByVal Plans As String) As String()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/NewsRead", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function NewsRead(ByVal Dep As String, ByVal User As String, ByVal Id1 As String, ByVal Read As String) As Object
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/NewsPreferred", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function NewsPreferred(ByVal Dep As String, ByVal User As String, ByVal Id1 As String, ByVal Preferred As String) As Object
        
        ''' <summary>
        ''' NewsBody returns a String array, while MessageBody returns Object, so callers handle the
        ''' two body reads differently.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/NewsBody", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function NewsBody(ByVal Dep As String, ByVal User As String, ByVal Id1 As Integer) As String()
        
        ''' <summary>
        ''' WebCalendar1 and WebCalendarV2 have identical parameter lists, as do WebCalendarV3 and
        ''' WebCalendarV4, which add PlanAnsat. Only the method name and Action tell them apart, so
        ''' calling the wrong one still compiles and reaches a different server operation. FromDate
        ''' and Days are strings, so the caller formats them.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/WebCalendar1", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function WebCalendar1(ByVal Dep As String, ByVal User As String, ByVal FromDate As String, ByVal Days As String, ByVal Plannr As String, ByVal ShowAcceptPlans As String) As Object
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/WebCalendarV4", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function WebCalendarV4(ByVal Dep As String, ByVal User As String, ByVal FromDate As String, ByVal Days As String, ByVal Plannr As String, ByVal ShowAcceptPlans As String, ByVal PlanAnsat As String) As Object
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/WebCalendarV3", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function WebCalendarV3(ByVal Dep As String, ByVal User As String, ByVal FromDate As String, ByVal Days As String, ByVal Plannr As String, ByVal ShowAcceptPlans As String, ByVal PlanAnsat As String) As Object
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/WebCalendarV2", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function WebCalendarV2(ByVal Dep As String, ByVal User As String, ByVal FromDate As String, ByVal Days As String, ByVal Plannr As String, ByVal ShowAcceptPlans As String) As Object
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/NewsFull", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function NewsFull(ByVal Dep As String, ByVal User As String, ByVal Id1 As String) As Object
        
        ''' <summary>
        ''' WebCalendarFull, WebCalendarFullV2 and WebCalendarFullV3 share one parameter list with
        ''' no Days argument. As with the other calendar operations, only the Action separates them.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/WebCalendarFullV2", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function WebCalendarFullV2(ByVal Dep As String, ByVal User As String, ByVal FromDate As String, ByVal Plannr As String, ByVal ShowAcceptPlans As String, ByVal Type As String, ByVal Simple As String) As Object
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/WebCalendarFull", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function WebCalendarFull(ByVal Dep As String, ByVal User As String, ByVal FromDate As String, ByVal Plannr As String, ByVal ShowAcceptPlans As String, ByVal Type As String, ByVal Simple As String) As Object
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/WebCalendarFullV3", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function WebCalendarFullV3(ByVal Dep As String, ByVal User As String, ByVal FromDate As String, ByVal Plannr As String, ByVal ShowAcceptPlans As String, ByVal Type As String, ByVal Simple As String) As Object
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/MessageNotRead", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function MessageNotRead(ByVal Dep As String, ByVal User As String) As Object
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CallVagterTilsalg", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CallVagterTilsalg(ByVal Dep As String, ByVal User As String, ByVal Plannr As String) As String()
        
        ''' <summary>
        ''' VagterUpdate takes Id1 as an Integer, while AfvigerListeUpdate and ForesporgListeUpdate1
        ''' take it as a String. Insert, Text and Interrest are all sent as text.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/VagterUpdate", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function VagterUpdate(ByVal Dep As String, ByVal User As String, ByVal Plannr As String, ByVal Id1 As Integer, ByVal Insert As String, ByVal Text As String, ByVal Interrest As String) As Object
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/AfvigerListe", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function AfvigerListe(ByVal Dep As String, ByVal User As String, ByVal Plannr As String, ByVal Show As String) As String()
        
        ''' <summary>
        ''' AfvigerListeUpdate and ForesporgListeUpdate1 have the same six-parameter shape and both
        ''' return a String array. Delete and Arr are plain strings passed through unchanged.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/AfvigerListeUpdate", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function AfvigerListeUpdate(ByVal Dep As String, ByVal User As String, ByVal Plannr As String, ByVal Id1 As String, ByVal Delete As String, ByVal Arr As String) As String()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ForesporgListe", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function ForesporgListe(ByVal Dep As String, ByVal User As String, ByVal Plannr As String, ByVal ShowEnded As String) As String()
        
        ''' <summary>
        ''' ForesporgId1Read returns a single String rather than an array or Object, so its result
        ''' can be used without a cast.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ForesporgId1Read", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function ForesporgId1Read(ByVal Dep As String, ByVal User As String, ByVal Plannr As String, ByVal Id1 As String) As String
        
        ''' <summary>
        ''' The trailing 1 is part of both the method name and its Action, and the server matches on
        ''' the Action text.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ForesporgListeUpdate1", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function ForesporgListeUpdate1(ByVal Dep As String, ByVal User As String, ByVal Plannr As String, ByVal Id1 As String, ByVal Delete As String, ByVal Arr As String) As String()
        
    End Interface
    
End Namespace
