' Declares the SOAP operations a client can call on one service, from ConvertLonart to
' ValidateAdmin. A WCF proxy built on this interface sends each call as one synchronous
' request-reply exchange and returns once the reply arrives, and server faults surface as
' exceptions. The interface keeps no state and the contract imposes no order between calls. Every
' operation uses the XmlSerializer, so any change must keep the XML shape the service reads.
Option Strict On
Option Explicit On


Namespace DN2Lkey
    
    ''' <summary>
    ''' ConfigurationName is the key WCF looks up in the client endpoint configuration, so an
    ''' endpoint entry must name DN2Lkey.DN2LkeySoap as its contract or the proxy cannot be built
    ''' from configuration.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="DN2Lkey.DN2LkeySoap")>  _
    Public Interface DN2LkeySoap
        
        ''' <summary>
        ''' Each operation sends its Action as the SOAP action header that the service dispatches
        ''' on, and ReplyAction "*" accepts any reply action. With SupportFaults set, fault details
        ''' are read by the XmlSerializer too. No Name is given, so the method and parameter names
        ''' become the XML element names, and renaming them changes the message.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ConvertLonart", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function ConvertLonart(ByVal Dep As String, ByVal UserId As String, ByVal MTT_Koder_Version As String, ByVal Codes As String, ByVal Lonart As String) As String
        
        ''' <summary>
        ''' UserId is an Integer here but a String in ConvertLonart, GetWorkHours and later
        ''' operations. Plannr is an Integer here and in GetWorkHours but a String in
        ''' GetNormFOrOneDay and SaveVagtseddel. Each one must keep the type the service declares,
        ''' because the value is written and parsed by that type.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetLonarter", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetLonarter(ByVal Dep As String, ByVal UserId As Integer, ByVal PlanAnsat As String, ByVal Plannr As Integer, ByVal Dat As Integer, ByVal MTTKoderVersion As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetWorkHours", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetWorkHours(ByVal Dep As String, ByVal UserID As String, ByVal Dat As Integer, ByVal Plannr As Integer) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetNormFOrOneDay", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetNormFOrOneDay(ByVal Dep As String, ByVal UserID As String, ByVal PlanAnsat As String, ByVal Dat As Integer, ByVal Code As String, ByVal Plannr As String, ByVal MTT_Koder_Version As String) As String
        
        ''' <summary>
        ''' SaveWorkHours names its target by TopInst, Inst and AfdCode instead of the Dep string
        ''' the other plain-parameter operations take, and it passes LN and Aplan as strings.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SaveWorkHours", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function SaveWorkHours(ByVal TopInst As String, ByVal Inst As String, ByVal AfdCode As String, ByVal LN As String, ByVal Aplan As String) As String
        
        ''' <summary>
        ''' The thirteen parameters are written as child elements in declaration order, and Delete
        ''' is written as an XML boolean. Reordering or inserting parameters changes the layout the
        ''' service has to read.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SaveVagtseddel", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function SaveVagtseddel(ByVal Dep As String, ByVal UserID As String, ByVal PlanAnsat As String, ByVal Dat As Integer, ByVal Plannr As String, ByVal Codes As String, ByVal NewNorm As String, ByVal OpvCode As String, ByVal OpvNorm As String, ByVal NewCodesByUser As String, ByVal Textmes As String, ByVal Button As String, ByVal Delete As Boolean) As String
        
        ''' <summary>
        ''' From here on each operation takes one request object and returns one response object, so
        ''' its fields live in those types and are changed there rather than in this interface.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetUserChangeCode", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetUserChangeCode(ByVal request As GetUserChangeCodeRequest) As GetUserChangeCodeResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/DN2Key", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function DN2Key(ByVal request As DN2KeyRequest) As DN2KeyResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/User2Key", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function User2Key(ByVal request As User2KeyRequest) As User2KeyResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/User2Server", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function User2Server(ByVal request As User2ServerRequest) As User2ServerResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/FindLDAP", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function FindLDAP(ByVal request As FindLDAPRequest) As FindLDAPResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/User2AllKeys", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function User2AllKeys(ByVal request As User2AllKeysRequest) As User2AllKeysResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CHASHA", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CHASHA(ByVal request As CHASHARequest) As CHASHAResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Admin2AllKeys", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function Admin2AllKeys(ByVal request As Admin2AllKeysRequest) As Admin2AllKeysResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetHashAdmin", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetHashAdmin(ByVal request As GetHashAdminRequest) As GetHashAdminResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SallaryUpdate", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function SallaryUpdate(ByVal request As SallaryUpdateRequest) As SallaryUpdateResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/TopInstAfd2AllKeys", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function TopInstAfd2AllKeys(ByVal request As TopInstAfd2AllKeysRequest) As TopInstAfd2AllKeysResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ValidateAdmin", ReplyAction:="*")>  _
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function ValidateAdmin(ByVal request As ValidateAdminRequest) As ValidateAdminResponse
    End Interface
    
End Namespace
