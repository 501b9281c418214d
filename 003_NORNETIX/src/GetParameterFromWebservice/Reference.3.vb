' Wraps three remote SOAP services as WCF client classes, each built on ClientBase over a contract
' interface, so callers reach the services through ordinary method calls. Every operation except
' HelloWorld appears twice. One overload takes a request message and hands it straight to the base
' class Channel. The other copies its parameters into a fresh request object, calls the first
' overload through the contract interface, and returns only the result field of the response. A
' caller builds a client from an endpoint configuration name or from a binding and address, then
' calls operations; ClientBase creates and opens the channel on first use, and the GetParameter
' and Hash calls carry credentials in an AuthenticationHeader set on each request.
Option Strict On
Option Explicit On

Imports System

Namespace GetParameterFromWebservice
    
    ''' <summary>
    ''' Client for the GetParameterSoap contract. The class both inherits ClientBase typed to
    ''' GetParameterSoap and implements that interface, so every flat overload can cast Me to the
    ''' interface and land on the matching request overload, which then calls the proxy in
    ''' MyBase.Channel. Each instance wraps one WCF channel; once that channel faults after a
    ''' communication error it cannot be reused, and a new client must be created.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetParameterSoapClient
        Inherits System.ServiceModel.ClientBase(Of NORNETIX.GetParameterFromWebservice.GetParameterSoap)
        Implements NORNETIX.GetParameterFromWebservice.GetParameterSoap
        
        ''' <summary>
        ''' Reads the client endpoint for this contract from the application configuration file;
        ''' ClientBase throws if the configuration holds no endpoint for the contract, or more than
        ''' one, because it cannot choose between them.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Picks the configured endpoint whose name matches, which lets one configuration file hold
        ''' several endpoints for the same contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Takes binding and behaviours from the named configured endpoint but replaces its address
        ''' with the given string, which must parse as an absolute URI.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Same as the string overload, but the address arrives as an EndpointAddress, which can
        ''' also carry identity and address headers.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the client entirely in code with no configuration lookup, so both the binding and
        ''' the address must be supplied.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Request-message form of the operation, hidden from IntelliSense by the Advanced editor
        ''' state. It returns the whole response object, and any fault or communication exception
        ''' from the channel reaches the caller unchanged because nothing here catches it.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SalaryCode(ByVal request As NORNETIX.GetParameterFromWebservice.SalaryCodeRequest) As NORNETIX.GetParameterFromWebservice.SalaryCodeResponse Implements NORNETIX.GetParameterFromWebservice.GetParameterSoap.SalaryCode
            ' ClientBase creates the channel on first access to Channel and opens the client
            ' automatically on the first call.
            Return MyBase.Channel.SalaryCode(request)
        End Function
        
        ''' <summary>
        ''' Flat form of SalaryCode. The response field is typed Object, so under Option Strict On
        ''' the caller needs an explicit CType or DirectCast to the type the service actually sent;
        ''' a mismatch shows up there as an InvalidCastException, not here.
        ''' </summary>
        Public Function SalaryCode(ByVal AuthenticationHeader As NORNETIX.GetParameterFromWebservice.AuthenticationHeader, ByVal TopInst As String, ByVal Inst As String, ByVal Afdcode As String, ByVal SendMonthNew As String) As Object
            ' A new request is built on every call, so separate calls share no message state, and
            ' any field not assigned below stays Nothing.
            Dim inValue As NORNETIX.GetParameterFromWebservice.SalaryCodeRequest = New NORNETIX.GetParameterFromWebservice.SalaryCodeRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.TopInst = TopInst
            inValue.Inst = Inst
            inValue.Afdcode = Afdcode
            inValue.SendMonthNew = SendMonthNew
            ' Calling through the interface reaches whichever method implements the contract
            ' operation, whatever that method is named. This matters for GetDataTableKMD and
            ' Helligdage_MTT further down, where the implementing method carries a different name.
            Dim retVal As NORNETIX.GetParameterFromWebservice.SalaryCodeResponse = CType(Me,NORNETIX.GetParameterFromWebservice.GetParameterSoap).SalaryCode(inValue)
            ' Only the result field is returned and the response wrapper is discarded; whatever
            ' the service put in that field, Nothing included, comes back as is.
            Return retVal.SalaryCodeResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SalaryCodeBatch(ByVal request As NORNETIX.GetParameterFromWebservice.SalaryCodeBatchRequest) As NORNETIX.GetParameterFromWebservice.SalaryCodeBatchResponse Implements NORNETIX.GetParameterFromWebservice.GetParameterSoap.SalaryCodeBatch
            Return MyBase.Channel.SalaryCodeBatch(request)
        End Function
        
        ''' <summary>
        ''' Batch counterpart of SalaryCode. A single AllInstAfdCode string takes the place of the
        ''' separate Inst, Afdcode and SendMonthNew values, and the result is again an untyped
        ''' Object that the caller must convert.
        ''' </summary>
        Public Function SalaryCodeBatch(ByVal AuthenticationHeader As NORNETIX.GetParameterFromWebservice.AuthenticationHeader, ByVal TopInst As String, ByVal AllInstAfdCode As String) As Object
            Dim inValue As NORNETIX.GetParameterFromWebservice.SalaryCodeBatchRequest = New NORNETIX.GetParameterFromWebservice.SalaryCodeBatchRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.TopInst = TopInst
            inValue.AllInstAfdCode = AllInstAfdCode
            Dim retVal As NORNETIX.GetParameterFromWebservice.SalaryCodeBatchResponse = CType(Me,NORNETIX.GetParameterFromWebservice.GetParameterSoap).SalaryCodeBatch(inValue)
            Return retVal.SalaryCodeBatchResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFPT(ByVal request As NORNETIX.GetParameterFromWebservice.GetFPTRequest) As NORNETIX.GetParameterFromWebservice.GetFPTResponse Implements NORNETIX.GetParameterFromWebservice.GetParameterSoap.GetFPT
            Return MyBase.Channel.GetFPT(request)
        End Function
        
        ''' <summary>
        ''' Returns the byte array from the response untouched, so interpreting those bytes is left
        ''' to the caller. Lnogle and Key are sent exactly as given, with no check on this side for
        ''' empty or Nothing values.
        ''' </summary>
        Public Function GetFPT(ByVal AuthenticationHeader As NORNETIX.GetParameterFromWebservice.AuthenticationHeader, ByVal Lnogle As String, ByVal Key As String) As Byte()
            Dim inValue As NORNETIX.GetParameterFromWebservice.GetFPTRequest = New NORNETIX.GetParameterFromWebservice.GetFPTRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Lnogle = Lnogle
            inValue.Key = Key
            Dim retVal As NORNETIX.GetParameterFromWebservice.GetFPTResponse = CType(Me,NORNETIX.GetParameterFromWebservice.GetParameterSoap).GetFPT(inValue)
            Return retVal.GetFPTResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetToInfo(ByVal request As NORNETIX.GetParameterFromWebservice.GetToInfoRequest) As NORNETIX.GetParameterFromWebservice.GetToInfoResponse Implements NORNETIX.GetParameterFromWebservice.GetParameterSoap.GetToInfo
            Return MyBase.Channel.GetToInfo(request)
        End Function
        
        ''' <summary>
        ''' Sends the single Info string with the header and returns the response bytes unchanged.
        ''' </summary>
        Public Function GetToInfo(ByVal AuthenticationHeader As NORNETIX.GetParameterFromWebservice.AuthenticationHeader, ByVal Info As String) As Byte()
            Dim inValue As NORNETIX.GetParameterFromWebservice.GetToInfoRequest = New NORNETIX.GetParameterFromWebservice.GetToInfoRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Info = Info
            Dim retVal As NORNETIX.GetParameterFromWebservice.GetToInfoResponse = CType(Me,NORNETIX.GetParameterFromWebservice.GetParameterSoap).GetToInfo(inValue)
            Return retVal.GetToInfoResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetLocation(ByVal request As NORNETIX.GetParameterFromWebservice.GetLocationRequest) As NORNETIX.GetParameterFromWebservice.GetLocationResponse Implements NORNETIX.GetParameterFromWebservice.GetParameterSoap.GetLocation
            Return MyBase.Channel.GetLocation(request)
        End Function
        
        ''' <summary>
        ''' Same shape as GetToInfo but keyed by Lnogle; the byte result is returned exactly as
        ''' received.
        ''' </summary>
        Public Function GetLocation(ByVal AuthenticationHeader As NORNETIX.GetParameterFromWebservice.AuthenticationHeader, ByVal Lnogle As String) As Byte()
            Dim inValue As NORNETIX.GetParameterFromWebservice.GetLocationRequest = New NORNETIX.GetParameterFromWebservice.GetLocationRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Lnogle = Lnogle
            Dim retVal As NORNETIX.GetParameterFromWebservice.GetLocationResponse = CType(Me,NORNETIX.GetParameterFromWebservice.GetParameterSoap).GetLocation(inValue)
            Return retVal.GetLocationResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetPermissionForOtherDepartments(ByVal request As NORNETIX.GetParameterFromWebservice.GetPermissionForOtherDepartmentsRequest) As NORNETIX.GetParameterFromWebservice.GetPermissionForOtherDepartmentsResponse Implements NORNETIX.GetParameterFromWebservice.GetParameterSoap.GetPermissionForOtherDepartments
            Return MyBase.Channel.GetPermissionForOtherDepartments(request)
        End Function
        
        ''' <summary>
        ''' Returns the reply as the plain string the service sent, so any parsing of it belongs to
        ''' the caller.
        ''' </summary>
        Public Function GetPermissionForOtherDepartments(ByVal AuthenticationHeader As NORNETIX.GetParameterFromWebservice.AuthenticationHeader, ByVal Lnogle As String) As String
            Dim inValue As NORNETIX.GetParameterFromWebservice.GetPermissionForOtherDepartmentsRequest = New NORNETIX.GetParameterFromWebservice.GetPermissionForOtherDepartmentsRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Lnogle = Lnogle
            Dim retVal As NORNETIX.GetParameterFromWebservice.GetPermissionForOtherDepartmentsResponse = CType(Me,NORNETIX.GetParameterFromWebservice.GetParameterSoap).GetPermissionForOtherDepartments(inValue)
            Return retVal.GetPermissionForOtherDepartmentsResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFunctionForAWeek(ByVal request As NORNETIX.GetParameterFromWebservice.GetFunctionForAWeekRequest) As NORNETIX.GetParameterFromWebservice.GetFunctionForAWeekResponse Implements NORNETIX.GetParameterFromWebservice.GetParameterSoap.GetFunctionForAWeek
            Return MyBase.Channel.GetFunctionForAWeek(request)
        End Function
        
        ''' <summary>
        ''' Dat is the only Integer parameter in this client. Unlike the strings it can never be
        ''' Nothing, so a caller that passes no meaningful value still sends 0.
        ''' </summary>
        Public Function GetFunctionForAWeek(ByVal AuthenticationHeader As NORNETIX.GetParameterFromWebservice.AuthenticationHeader, ByVal FromLnogle As String, ByVal Info As String, ByVal Dat As Integer) As String
            Dim inValue As NORNETIX.GetParameterFromWebservice.GetFunctionForAWeekRequest = New NORNETIX.GetParameterFromWebservice.GetFunctionForAWeekRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.FromLnogle = FromLnogle
            inValue.Info = Info
            inValue.Dat = Dat
            Dim retVal As NORNETIX.GetParameterFromWebservice.GetFunctionForAWeekResponse = CType(Me,NORNETIX.GetParameterFromWebservice.GetParameterSoap).GetFunctionForAWeek(inValue)
            Return retVal.GetFunctionForAWeekResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFunctionForAWeekV2(ByVal request As NORNETIX.GetParameterFromWebservice.GetFunctionForAWeekV2Request) As NORNETIX.GetParameterFromWebservice.GetFunctionForAWeekV2Response Implements NORNETIX.GetParameterFromWebservice.GetParameterSoap.GetFunctionForAWeekV2
            Return MyBase.Channel.GetFunctionForAWeekV2(request)
        End Function
        
        ''' <summary>
        ''' Takes the same arguments as GetFunctionForAWeek plus FromPlan. V2 and V3 have identical
        ''' parameter lists, so the compiler cannot catch a call to the wrong one; each maps to its
        ''' own request type and contract operation.
        ''' </summary>
        Public Function GetFunctionForAWeekV2(ByVal AuthenticationHeader As NORNETIX.GetParameterFromWebservice.AuthenticationHeader, ByVal FromLnogle As String, ByVal Info As String, ByVal Dat As Integer, ByVal FromPlan As String) As String
            Dim inValue As NORNETIX.GetParameterFromWebservice.GetFunctionForAWeekV2Request = New NORNETIX.GetParameterFromWebservice.GetFunctionForAWeekV2Request()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.FromLnogle = FromLnogle
            inValue.Info = Info
            inValue.Dat = Dat
            inValue.FromPlan = FromPlan
            Dim retVal As NORNETIX.GetParameterFromWebservice.GetFunctionForAWeekV2Response = CType(Me,NORNETIX.GetParameterFromWebservice.GetParameterSoap).GetFunctionForAWeekV2(inValue)
            Return retVal.GetFunctionForAWeekV2Result
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFunctionForAWeekV3(ByVal request As NORNETIX.GetParameterFromWebservice.GetFunctionForAWeekV3Request) As NORNETIX.GetParameterFromWebservice.GetFunctionForAWeekV3Response Implements NORNETIX.GetParameterFromWebservice.GetParameterSoap.GetFunctionForAWeekV3
            Return MyBase.Channel.GetFunctionForAWeekV3(request)
        End Function
        
        ''' <summary>
        ''' The parameters match GetFunctionForAWeekV2 one for one; only the request type, and
        ''' therefore the operation invoked on the service, differs.
        ''' </summary>
        Public Function GetFunctionForAWeekV3(ByVal AuthenticationHeader As NORNETIX.GetParameterFromWebservice.AuthenticationHeader, ByVal FromLnogle As String, ByVal Info As String, ByVal Dat As Integer, ByVal FromPlan As String) As String
            Dim inValue As NORNETIX.GetParameterFromWebservice.GetFunctionForAWeekV3Request = New NORNETIX.GetParameterFromWebservice.GetFunctionForAWeekV3Request()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.FromLnogle = FromLnogle
            inValue.Info = Info
            inValue.Dat = Dat
            inValue.FromPlan = FromPlan
            Dim retVal As NORNETIX.GetParameterFromWebservice.GetFunctionForAWeekV3Response = CType(Me,NORNETIX.GetParameterFromWebservice.GetParameterSoap).GetFunctionForAWeekV3(inValue)
            Return retVal.GetFunctionForAWeekV3Result
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFunctionName(ByVal request As NORNETIX.GetParameterFromWebservice.GetFunctionNameRequest) As NORNETIX.GetParameterFromWebservice.GetFunctionNameResponse Implements NORNETIX.GetParameterFromWebservice.GetParameterSoap.GetFunctionName
            Return MyBase.Channel.GetFunctionName(request)
        End Function
        
        ''' <summary>
        ''' All three identifiers are strings and are copied into the request without trimming or
        ''' validation.
        ''' </summary>
        Public Function GetFunctionName(ByVal AuthenticationHeader As NORNETIX.GetParameterFromWebservice.AuthenticationHeader, ByVal Lnogle As String, ByVal Aplan As String, ByVal Nr As String) As String
            Dim inValue As NORNETIX.GetParameterFromWebservice.GetFunctionNameRequest = New NORNETIX.GetParameterFromWebservice.GetFunctionNameRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Lnogle = Lnogle
            inValue.Aplan = Aplan
            inValue.Nr = Nr
            Dim retVal As NORNETIX.GetParameterFromWebservice.GetFunctionNameResponse = CType(Me,NORNETIX.GetParameterFromWebservice.GetParameterSoap).GetFunctionName(inValue)
            Return retVal.GetFunctionNameResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetPermissionForPlans(ByVal request As NORNETIX.GetParameterFromWebservice.GetPermissionForPlansRequest) As NORNETIX.GetParameterFromWebservice.GetPermissionForPlansResponse Implements NORNETIX.GetParameterFromWebservice.GetParameterSoap.GetPermissionForPlans
            Return MyBase.Channel.GetPermissionForPlans(request)
        End Function
        
        ''' <summary>
        ''' Sends only Lnogle with the header and returns the service's string reply unchanged.
        ''' </summary>
        Public Function GetPermissionForPlans(ByVal AuthenticationHeader As NORNETIX.GetParameterFromWebservice.AuthenticationHeader, ByVal Lnogle As String) As String
            Dim inValue As NORNETIX.GetParameterFromWebservice.GetPermissionForPlansRequest = New NORNETIX.GetParameterFromWebservice.GetPermissionForPlansRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Lnogle = Lnogle
            Dim retVal As NORNETIX.GetParameterFromWebservice.GetPermissionForPlansResponse = CType(Me,NORNETIX.GetParameterFromWebservice.GetParameterSoap).GetPermissionForPlans(inValue)
            Return retVal.GetPermissionForPlansResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function IsThisFunctionSharedToOthers(ByVal request As NORNETIX.GetParameterFromWebservice.IsThisFunctionSharedToOthersRequest) As NORNETIX.GetParameterFromWebservice.IsThisFunctionSharedToOthersResponse Implements NORNETIX.GetParameterFromWebservice.GetParameterSoap.IsThisFunctionSharedToOthers
            Return MyBase.Channel.IsThisFunctionSharedToOthers(request)
        End Function
        
        ''' <summary>
        ''' The answer comes back as a String, not a Boolean, so the caller must compare or parse
        ''' it; no conversion happens here.
        ''' </summary>
        Public Function IsThisFunctionSharedToOthers(ByVal AuthenticationHeader As NORNETIX.GetParameterFromWebservice.AuthenticationHeader, ByVal Ln As String, ByVal Plan As String) As String
            Dim inValue As NORNETIX.GetParameterFromWebservice.IsThisFunctionSharedToOthersRequest = New NORNETIX.GetParameterFromWebservice.IsThisFunctionSharedToOthersRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Ln = Ln
            inValue.Plan = Plan
            Dim retVal As NORNETIX.GetParameterFromWebservice.IsThisFunctionSharedToOthersResponse = CType(Me,NORNETIX.GetParameterFromWebservice.GetParameterSoap).IsThisFunctionSharedToOthers(inValue)
            Return retVal.IsThisFunctionSharedToOthersResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetSetPermissionGivenToOthers(ByVal request As NORNETIX.GetParameterFromWebservice.GetSetPermissionGivenToOthersRequest) As NORNETIX.GetParameterFromWebservice.GetSetPermissionGivenToOthersResponse Implements NORNETIX.GetParameterFromWebservice.GetParameterSoap.GetSetPermissionGivenToOthers
            Return MyBase.Channel.GetSetPermissionGivenToOthers(request)
        End Function
        
        ''' <summary>
        ''' Sends Permission alongside Lnogle and returns the service's string reply.
        ''' </summary>
        Public Function GetSetPermissionGivenToOthers(ByVal AuthenticationHeader As NORNETIX.GetParameterFromWebservice.AuthenticationHeader, ByVal Lnogle As String, ByVal Permission As String) As String
            Dim inValue As NORNETIX.GetParameterFromWebservice.GetSetPermissionGivenToOthersRequest = New NORNETIX.GetParameterFromWebservice.GetSetPermissionGivenToOthersRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Lnogle = Lnogle
            inValue.Permission = Permission
            Dim retVal As NORNETIX.GetParameterFromWebservice.GetSetPermissionGivenToOthersResponse = CType(Me,NORNETIX.GetParameterFromWebservice.GetParameterSoap).GetSetPermissionGivenToOthers(inValue)
            Return retVal.GetSetPermissionGivenToOthersResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetP(ByVal request As NORNETIX.GetParameterFromWebservice.GetPRequest) As NORNETIX.GetParameterFromWebservice.GetPResponse Implements NORNETIX.GetParameterFromWebservice.GetParameterSoap.GetP
            Return MyBase.Channel.GetP(request)
        End Function
        
        ''' <summary>
        ''' Licens is an array, so the request holds a reference to the caller's array rather than a
        ''' copy. The bytes serialized are whatever that array contains when the call is made.
        ''' </summary>
        Public Function GetP(ByVal AuthenticationHeader As NORNETIX.GetParameterFromWebservice.AuthenticationHeader, ByVal Licens() As Byte, ByVal Parameter As String) As String
            Dim inValue As NORNETIX.GetParameterFromWebservice.GetPRequest = New NORNETIX.GetParameterFromWebservice.GetPRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Licens = Licens
            inValue.Parameter = Parameter
            Dim retVal As NORNETIX.GetParameterFromWebservice.GetPResponse = CType(Me,NORNETIX.GetParameterFromWebservice.GetParameterSoap).GetP(inValue)
            Return retVal.GetPResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetParaForUserCode(ByVal request As NORNETIX.GetParameterFromWebservice.GetParaForUserCodeRequest) As NORNETIX.GetParameterFromWebservice.GetParaForUserCodeResponse Implements NORNETIX.GetParameterFromWebservice.GetParameterSoap.GetParaForUserCode
            Return MyBase.Channel.GetParaForUserCode(request)
        End Function
        
        ''' <summary>
        ''' Handles Licens the same way GetP does, but sends no Parameter name.
        ''' </summary>
        Public Function GetParaForUserCode(ByVal AuthenticationHeader As NORNETIX.GetParameterFromWebservice.AuthenticationHeader, ByVal Licens() As Byte) As String
            Dim inValue As NORNETIX.GetParameterFromWebservice.GetParaForUserCodeRequest = New NORNETIX.GetParameterFromWebservice.GetParaForUserCodeRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Licens = Licens
            Dim retVal As NORNETIX.GetParameterFromWebservice.GetParaForUserCodeResponse = CType(Me,NORNETIX.GetParameterFromWebservice.GetParameterSoap).GetParaForUserCode(inValue)
            Return retVal.GetParaForUserCodeResult
        End Function
        
        ''' <summary>
        ''' This method has a prefixed name yet implements GetDataTableKMD through its Implements
        ''' clause. The class has no request overload named GetDataTableKMD, so the flat overload
        ''' below can reach this method only through the interface cast.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetParameterFromWebservice_GetParameterSoap_GetDataTableKMD(ByVal request As NORNETIX.GetParameterFromWebservice.GetDataTableKMDRequest) As NORNETIX.GetParameterFromWebservice.GetDataTableKMDResponse Implements NORNETIX.GetParameterFromWebservice.GetParameterSoap.GetDataTableKMD
            Return MyBase.Channel.GetDataTableKMD(request)
        End Function
        
        ''' <summary>
        ''' Only the header is sent. The result is an array of KMDStrukture that reaches the caller
        ''' exactly as deserialized, whether empty or Nothing.
        ''' </summary>
        Public Function GetDataTableKMD(ByVal AuthenticationHeader As NORNETIX.GetParameterFromWebservice.AuthenticationHeader) As NORNETIX.GetParameterFromWebservice.KMDStrukture()
            Dim inValue As NORNETIX.GetParameterFromWebservice.GetDataTableKMDRequest = New NORNETIX.GetParameterFromWebservice.GetDataTableKMDRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            Dim retVal As NORNETIX.GetParameterFromWebservice.GetDataTableKMDResponse = CType(Me,NORNETIX.GetParameterFromWebservice.GetParameterSoap).GetDataTableKMD(inValue)
            Return retVal.GetDataTableKMDResult
        End Function
    End Class
End Namespace

Namespace Hash
    
    ''' <summary>
    ''' SOAP header type used by HashSoapClient. XmlSerializer writes it in the namespace given here,
    ''' which has to match the namespace the service declares for the header to be read.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class AuthenticationHeader
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Backing field for UserName. XmlSerializer goes through the public property, so a
        ''' deserialized value also passes through the setter and its change notification.
        ''' </summary>
        Private userNameField As String
        
        Private passwordField As String
        
        ''' <summary>
        ''' Holds any XML attributes on the header element that match no declared member, so they
        ''' are kept when the header is read and written back.
        ''' </summary>
        Private anyAttrField() As System.Xml.XmlAttribute
        
        ''' <summary>
        ''' Order 0 and 1 place UserName ahead of Password in the XML; once one element of a type
        ''' has an Order, XmlSerializer requires every element of that type to have one.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property UserName() As String
            Get
                Return Me.userNameField
            End Get
            Set
                Me.userNameField = value
                ' Raised on every assignment, even when the new value equals the old one.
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
        ''' XmlAnyAttribute routes every unmapped attribute on the element into this array instead
        ''' of dropping it.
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
        ''' Protected so a derived type can announce its own changes. VB's RaiseEvent does nothing
        ''' when no handler is attached, so no null check is needed.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Message contract for the VerifyHash operation. IsWrapped places both body members inside one
    ''' VerifyHash element, while the AuthenticationHeader field goes into the SOAP header rather
    ''' than the body.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="VerifyHash", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class VerifyHashRequest
        
        ''' <summary>
        ''' Written as a SOAP header in the declared namespace; the flat VerifyHash overload fills
        ''' it from its AuthenticationHeader argument.
        ''' </summary>
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")>  _
        Public AuthenticationHeader As NORNETIX.Hash.AuthenticationHeader
        
        ''' <summary>
        ''' The byte arrays are written as base64 text, and Order puts Hashcode1 before Hashcode2
        ''' inside the wrapper element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0), System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Hashcode1() As Byte
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1), System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Hashcode2() As Byte
        
        ''' <summary>
        ''' The parameterless constructor serves the serializer and the flat VerifyHash overload,
        ''' which fills the fields afterwards.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Sets all three members in one step; the arrays are stored by reference, not copied.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As NORNETIX.Hash.AuthenticationHeader, ByVal Hashcode1() As Byte, ByVal Hashcode2() As Byte)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.Hashcode1 = Hashcode1
            Me.Hashcode2 = Hashcode2
        End Sub
    End Class
    
    ''' <summary>
    ''' Message contract for NewHash. It carries the same header as VerifyHashRequest but only a
    ''' single byte array in the body.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="NewHash", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class NewHashRequest
        
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://tempuri.org/")>  _
        Public AuthenticationHeader As NORNETIX.Hash.AuthenticationHeader
        
        ''' <summary>
        ''' Encoded as base64 text, like the VerifyHash members.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0), System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Hashcode1() As Byte
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AuthenticationHeader As NORNETIX.Hash.AuthenticationHeader, ByVal Hashcode1() As Byte)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.Hashcode1 = Hashcode1
        End Sub
    End Class
    
    ''' <summary>
    ''' Client for the HashSoap contract, built the same way as GetParameterSoapClient: the flat
    ''' overloads wrap their arguments in a message contract and dispatch through the HashSoap
    ''' interface.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class HashSoapClient
        Inherits System.ServiceModel.ClientBase(Of NORNETIX.Hash.HashSoap)
        Implements NORNETIX.Hash.HashSoap
        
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
        ''' Has no message contract and no header, so it calls the channel directly and returns the
        ''' string. It is the only operation here without a request-message and flat overload pair.
        ''' </summary>
        Public Function HelloWorld() As String Implements NORNETIX.Hash.HashSoap.HelloWorld
            Return MyBase.Channel.HelloWorld
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function VerifyHash(ByVal request As NORNETIX.Hash.VerifyHashRequest) As NORNETIX.Hash.VerifyHashResponse Implements NORNETIX.Hash.HashSoap.VerifyHash
            Return MyBase.Channel.VerifyHash(request)
        End Function
        
        ''' <summary>
        ''' Sends both byte arrays with the header and returns the service's reply as a String;
        ''' nothing is computed or compared on the client.
        ''' </summary>
        Public Function VerifyHash(ByVal AuthenticationHeader As NORNETIX.Hash.AuthenticationHeader, ByVal Hashcode1() As Byte, ByVal Hashcode2() As Byte) As String
            Dim inValue As NORNETIX.Hash.VerifyHashRequest = New NORNETIX.Hash.VerifyHashRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Hashcode1 = Hashcode1
            inValue.Hashcode2 = Hashcode2
            Dim retVal As NORNETIX.Hash.VerifyHashResponse = CType(Me,NORNETIX.Hash.HashSoap).VerifyHash(inValue)
            Return retVal.VerifyHashResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function NewHash(ByVal request As NORNETIX.Hash.NewHashRequest) As NORNETIX.Hash.NewHashResponse Implements NORNETIX.Hash.HashSoap.NewHash
            Return MyBase.Channel.NewHash(request)
        End Function
        
        ''' <summary>
        ''' Sends one byte array with the header and returns the service's string reply unchanged.
        ''' </summary>
        Public Function NewHash(ByVal AuthenticationHeader As NORNETIX.Hash.AuthenticationHeader, ByVal Hashcode1() As Byte) As String
            Dim inValue As NORNETIX.Hash.NewHashRequest = New NORNETIX.Hash.NewHashRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Hashcode1 = Hashcode1
            Dim retVal As NORNETIX.Hash.NewHashResponse = CType(Me,NORNETIX.Hash.HashSoap).NewHash(inValue)
            Return retVal.NewHashResult
        End Function
    End Class
End Namespace

Namespace Helligdage_mttkoder2
    
    ''' <summary>
    ''' Client for the Helligdage_MMTKoderSoap contract, with the same constructor set as the other
    ''' clients. Its single operation uses request and response messages whose fields sit under a
    ''' Body object instead of on the message itself.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class Helligdage_MMTKoderSoapClient
        Inherits System.ServiceModel.ClientBase(Of NORNETIX.Helligdage_mttkoder2.Helligdage_MMTKoderSoap)
        Implements NORNETIX.Helligdage_mttkoder2.Helligdage_MMTKoderSoap
        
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
        ''' This method has a different name but still implements Helligdage_MTT, so the flat
        ''' overload below reaches it only through the interface cast.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function Helligdage_mttkoder2_Helligdage_MMTKoderSoap_Helligdage_MTT(ByVal request As NORNETIX.Helligdage_mttkoder2.Helligdage_MTTRequest) As NORNETIX.Helligdage_mttkoder2.Helligdage_MTTResponse Implements NORNETIX.Helligdage_mttkoder2.Helligdage_MMTKoderSoap.Helligdage_MTT
            Return MyBase.Channel.Helligdage_MTT(request)
        End Function
        
        ''' <summary>
        ''' Unlike the other services, no AuthenticationHeader is sent; Kodestring is the only value
        ''' carried in the request.
        ''' </summary>
        Public Function Helligdage_MTT(ByVal Kodestring As String) As String
            Dim inValue As NORNETIX.Helligdage_mttkoder2.Helligdage_MTTRequest = New NORNETIX.Helligdage_mttkoder2.Helligdage_MTTRequest()
            ' Kodestring lives on the Body object, so the body is created and attached before the
            ' field is set.
            inValue.Body = New NORNETIX.Helligdage_mttkoder2.Helligdage_MTTRequestBody()
            inValue.Body.Kodestring = Kodestring
            Dim retVal As NORNETIX.Helligdage_mttkoder2.Helligdage_MTTResponse = CType(Me,NORNETIX.Helligdage_mttkoder2.Helligdage_MMTKoderSoap).Helligdage_MTT(inValue)
            ' The result is read from the response's Body rather than from the response itself,
            ' matching how the request was built.
            Return retVal.Body.Helligdage_MTTResult
        End Function
    End Class
End Namespace
