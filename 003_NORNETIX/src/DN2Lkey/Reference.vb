' Defines a WCF client for one SOAP service, along with two of its request message contracts.
' Operations such as ConvertLonart pass their strings and integers directly to the channel and
' return its string result. Operations that carry an AuthenticationHeader work through request and
' response message objects. For each of these, a public overload takes plain arguments, fills a
' request object, calls the contract method through the DN2LkeySoap interface and returns the
' single result field. The request classes here send AuthenticationHeader as a SOAP header and
' DNByte as a base64 body element, so both must be set before the call.
Option Strict On
Option Explicit On


Namespace DN2Lkey
    
    ''' <summary>
    ''' Message contract for TopInstAfd2AllKeys. IsWrapped makes the serializer put the body members
    ''' inside an element with this WrapperName and WrapperNamespace, so both must match the
    ''' operation element the service expects.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="TopInstAfd2AllKeys", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class TopInstAfd2AllKeysRequest
        
        ''' <summary>
        ''' Sent in the SOAP header, not the body, so it travels apart from DNByte even though both
        ''' are fields of one object.
        ''' </summary>
        <System.ServiceModel.MessageHeaderAttribute(Namespace:="http://tempuri.org/")>  _
        Public AuthenticationHeader As AuthenticationHeader
        
        ''' <summary>
        ''' Order 0 makes this the first body element, and DataType base64Binary makes the
        ''' XmlSerializer write the bytes as base64 text.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public DNByte() As Byte
        
        ''' <summary>
        ''' Message contract types need a parameterless constructor, and both fields start as
        ''' Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the array reference without copying it, so changes the caller makes to the array
        ''' before sending appear in the message.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal DNByte() As Byte)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.DNByte = DNByte
        End Sub
    End Class
    
    ''' <summary>
    ''' Has the same layout as TopInstAfd2AllKeysRequest. Only the wrapper element name differs, and
    ''' that name is what ties the message to the ValidateAdmin operation.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="ValidateAdmin", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class ValidateAdminRequest
        
        <System.ServiceModel.MessageHeaderAttribute(Namespace:="http://tempuri.org/")>  _
        Public AuthenticationHeader As AuthenticationHeader
        
        ''' <summary>
        ''' Serialized the same way as TopInstAfd2AllKeysRequest.DNByte: first in the body, written
        ''' as base64 text.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public DNByte() As Byte
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the header and array as given, so the caller still shares the same byte array.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal DNByte() As Byte)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.DNByte = DNByte
        End Sub
    End Class
    
    ''' <summary>
    ''' Each member forwards to MyBase.Channel, the proxy that ClientBase builds for DN2LkeySoap. A
    ''' call therefore blocks until the service replies or the binding timeout ends it. Under
    ''' standard ClientBase behaviour, once the channel faults, later calls on this instance fail
    ''' and a new client is needed.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class DN2LkeySoapClient
        Inherits System.ServiceModel.ClientBase(Of NORNETIX.DN2Lkey.DN2LkeySoap)
        Implements NORNETIX.DN2Lkey.DN2LkeySoap
        
        ''' <summary>
        ''' Uses the endpoint configured for DN2LkeySoap in the application configuration, and
        ''' construction fails if that configuration lists none or more than one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Picks an endpoint element by its name, which is needed when the configuration lists
        ''' several for this contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Keeps the binding and behaviours of the named endpoint but replaces its address with the
        ''' given URI string.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no configuration file, because both the binding and the address come from code.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' The calls from here to SaveVagtseddel take plain parameters and no AuthenticationHeader.
        ''' Values go to the service unchanged and its string reply is returned unchanged.
        ''' </summary>
        Public Function ConvertLonart(ByVal Dep As String, ByVal UserId As String, ByVal MTT_Koder_Version As String, ByVal Codes As String, ByVal Lonart As String) As String Implements NORNETIX.DN2Lkey.DN2LkeySoap.ConvertLonart
            Return MyBase.Channel.ConvertLonart(Dep, UserId, MTT_Koder_Version, Codes, Lonart)
        End Function
        
        ''' <summary>
        ''' UserId is an Integer here but a String in ConvertLonart and GetWorkHours, so callers
        ''' convert it per operation.
        ''' </summary>
        Public Function GetLonarter(ByVal Dep As String, ByVal UserId As Integer, ByVal PlanAnsat As String, ByVal Plannr As Integer, ByVal Dat As Integer, ByVal MTTKoderVersion As String) As String Implements NORNETIX.DN2Lkey.DN2LkeySoap.GetLonarter
            Return MyBase.Channel.GetLonarter(Dep, UserId, PlanAnsat, Plannr, Dat, MTTKoderVersion)
        End Function
        
        Public Function GetWorkHours(ByVal Dep As String, ByVal UserID As String, ByVal Dat As Integer, ByVal Plannr As Integer) As String Implements NORNETIX.DN2Lkey.DN2LkeySoap.GetWorkHours
            Return MyBase.Channel.GetWorkHours(Dep, UserID, Dat, Plannr)
        End Function
        
        ''' <summary>
        ''' Plannr is a String here, while GetLonarter and GetWorkHours take it as an Integer.
        ''' </summary>
        Public Function GetNormFOrOneDay(ByVal Dep As String, ByVal UserID As String, ByVal PlanAnsat As String, ByVal Dat As Integer, ByVal Code As String, ByVal Plannr As String, ByVal MTT_Koder_Version As String) As String Implements NORNETIX.DN2Lkey.DN2LkeySoap.GetNormFOrOneDay
            Return MyBase.Channel.GetNormFOrOneDay(Dep, UserID, PlanAnsat, Dat, Code, Plannr, MTT_Koder_Version)
        End Function
        
        Public Function SaveWorkHours(ByVal TopInst As String, ByVal Inst As String, ByVal AfdCode As String, ByVal LN As String, ByVal Aplan As String) As String Implements NORNETIX.DN2Lkey.DN2LkeySoap.SaveWorkHours
            Return MyBase.Channel.SaveWorkHours(TopInst, Inst, AfdCode, LN, Aplan)
        End Function
        
        ''' <summary>
        ''' The thirteen arguments map to the contract method by position, so reordering them in
        ''' this call would send values under the wrong parameter names.
        ''' </summary>
        Public Function SaveVagtseddel(ByVal Dep As String, ByVal UserID As String, ByVal PlanAnsat As String, ByVal Dat As Integer, ByVal Plannr As String, ByVal Codes As String, ByVal NewNorm As String, ByVal OpvCode As String, ByVal OpvNorm As String, ByVal NewCodesByUser As String, ByVal Textmes As String, ByVal Button As String, ByVal Delete As Boolean) As String Implements NORNETIX.DN2Lkey.DN2LkeySoap.SaveVagtseddel
            Return MyBase.Channel.SaveVagtseddel(Dep, UserID, PlanAnsat, Dat, Plannr, Codes, NewNorm, OpvCode, OpvNorm, NewCodesByUser, Textmes, Button, Delete)
        End Function
        
        ''' <summary>
        ''' This is the message-level form, which takes and returns whole message objects and is
        ''' hidden from IntelliSense by EditorBrowsable Advanced. The overload below is the one for
        ''' ordinary calls.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetUserChangeCode(ByVal request As NORNETIX.DN2Lkey.GetUserChangeCodeRequest) As NORNETIX.DN2Lkey.GetUserChangeCodeResponse Implements NORNETIX.DN2Lkey.DN2LkeySoap.GetUserChangeCode
            Return MyBase.Channel.GetUserChangeCode(request)
        End Function
        
        ''' <summary>
        ''' Copies the header and five strings into a new request as given, without checking them,
        ''' and returns only the string result.
        ''' </summary>
        Public Function GetUserChangeCode(ByVal AuthenticationHeader As NORNETIX.DN2Lkey.AuthenticationHeader, ByVal TopInst As String, ByVal Inst As String, ByVal AfdCode As String, ByVal LN As String, ByVal Aplan As String) As String
            Dim inValue As NORNETIX.DN2Lkey.GetUserChangeCodeRequest = New NORNETIX.DN2Lkey.GetUserChangeCodeRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.TopInst = TopInst
            inValue.Inst = Inst
            inValue.AfdCode = AfdCode
            inValue.LN = LN
            inValue.Aplan = Aplan
            ' Casting to the interface sends the call to the Implements method above that takes a
            ' GetUserChangeCodeRequest. This overload is not part of DN2LkeySoap, so the call does
            ' not come back here.
            Dim retVal As NORNETIX.DN2Lkey.GetUserChangeCodeResponse = CType(Me,NORNETIX.DN2Lkey.DN2LkeySoap).GetUserChangeCode(inValue)
            Return retVal.GetUserChangeCodeResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DN2Key(ByVal request As NORNETIX.DN2Lkey.DN2KeyRequest) As NORNETIX.DN2Lkey.DN2KeyResponse Implements NORNETIX.DN2Lkey.DN2LkeySoap.DN2Key
            Return MyBase.Channel.DN2Key(request)
        End Function
        
        ''' <summary>
        ''' Same pattern for DN2Key: DNByte goes into a DN2KeyRequest, and the byte array from the
        ''' response is returned as received.
        ''' </summary>
        Public Function DN2Key(ByVal AuthenticationHeader As NORNETIX.DN2Lkey.AuthenticationHeader, ByVal DNByte() As Byte) As Byte()
            Dim inValue As NORNETIX.DN2Lkey.DN2KeyRequest = New NORNETIX.DN2Lkey.DN2KeyRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.DNByte = DNByte
            Dim retVal As NORNETIX.DN2Lkey.DN2KeyResponse = CType(Me,NORNETIX.DN2Lkey.DN2LkeySoap).DN2Key(inValue)
            Return retVal.DN2KeyResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function User2Key(ByVal request As NORNETIX.DN2Lkey.User2KeyRequest) As NORNETIX.DN2Lkey.User2KeyResponse Implements NORNETIX.DN2Lkey.DN2LkeySoap.User2Key
            Return MyBase.Channel.User2Key(request)
        End Function
        
        ''' <summary>
        ''' Same pattern as DN2Key, using the User2Key message types.
        ''' </summary>
        Public Function User2Key(ByVal AuthenticationHeader As NORNETIX.DN2Lkey.AuthenticationHeader, ByVal DNByte() As Byte) As Byte()
            Dim inValue As NORNETIX.DN2Lkey.User2KeyRequest = New NORNETIX.DN2Lkey.User2KeyRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.DNByte = DNByte
            Dim retVal As NORNETIX.DN2Lkey.User2KeyResponse = CType(Me,NORNETIX.DN2Lkey.DN2LkeySoap).User2Key(inValue)
            Return retVal.User2KeyResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function User2Server(ByVal request As NORNETIX.DN2Lkey.User2ServerRequest) As NORNETIX.DN2Lkey.User2ServerResponse Implements NORNETIX.DN2Lkey.DN2LkeySoap.User2Server
            Return MyBase.Channel.User2Server(request)
        End Function
        
        ''' <summary>
        ''' The contract method returns a User2ServerResponse, but this overload discards it, so the
        ''' caller only learns of a failure through an exception from the channel.
        ''' </summary>
        Public Sub User2Server(ByVal AuthenticationHeader As NORNETIX.DN2Lkey.AuthenticationHeader, ByVal DNByte() As Byte)
            Dim inValue As NORNETIX.DN2Lkey.User2ServerRequest = New NORNETIX.DN2Lkey.User2ServerRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.DNByte = DNByte
            CType(Me,NORNETIX.DN2Lkey.DN2LkeySoap).User2Server(inValue)
        End Sub
        
        ''' <summary>
        ''' Implements DN2LkeySoap.FindLDAP under another name, so it can only be reached as
        ''' FindLDAP through the interface, as the overload below does.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DN2Lkey_DN2LkeySoap_FindLDAP(ByVal request As NORNETIX.DN2Lkey.FindLDAPRequest) As NORNETIX.DN2Lkey.FindLDAPResponse Implements NORNETIX.DN2Lkey.DN2LkeySoap.FindLDAP
            Return MyBase.Channel.FindLDAP(request)
        End Function
        
        ''' <summary>
        ''' Sends only the header and returns the result typed as Object, so callers must cast it to
        ''' whatever the service returns.
        ''' </summary>
        Public Function FindLDAP(ByVal AuthenticationHeader As NORNETIX.DN2Lkey.AuthenticationHeader) As Object
            Dim inValue As NORNETIX.DN2Lkey.FindLDAPRequest = New NORNETIX.DN2Lkey.FindLDAPRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            ' Without the cast, FindLDAP on Me would only find this overload, which takes an
            ' AuthenticationHeader, so a FindLDAPRequest argument would not compile under Option
            ' Strict.
            Dim retVal As NORNETIX.DN2Lkey.FindLDAPResponse = CType(Me,NORNETIX.DN2Lkey.DN2LkeySoap).FindLDAP(inValue)
            Return retVal.FindLDAPResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function User2AllKeys(ByVal request As NORNETIX.DN2Lkey.User2AllKeysRequest) As NORNETIX.DN2Lkey.User2AllKeysResponse Implements NORNETIX.DN2Lkey.DN2LkeySoap.User2AllKeys
            Return MyBase.Channel.User2AllKeys(request)
        End Function
        
        Public Function User2AllKeys(ByVal AuthenticationHeader As NORNETIX.DN2Lkey.AuthenticationHeader, ByVal DNByte() As Byte) As Byte()
            Dim inValue As NORNETIX.DN2Lkey.User2AllKeysRequest = New NORNETIX.DN2Lkey.User2AllKeysRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.DNByte = DNByte
            Dim retVal As NORNETIX.DN2Lkey.User2AllKeysResponse = CType(Me,NORNETIX.DN2Lkey.DN2LkeySoap).User2AllKeys(inValue)
            Return retVal.User2AllKeysResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function CHASHA(ByVal request As NORNETIX.DN2Lkey.CHASHARequest) As NORNETIX.DN2Lkey.CHASHAResponse Implements NORNETIX.DN2Lkey.DN2LkeySoap.CHASHA
            Return MyBase.Channel.CHASHA(request)
        End Function
        
        ''' <summary>
        ''' Unlike the other DNByte calls, this one also sets an Action string on the request and
        ''' returns an Integer rather than bytes.
        ''' </summary>
        Public Function CHASHA(ByVal AuthenticationHeader As NORNETIX.DN2Lkey.AuthenticationHeader, ByVal DNByte() As Byte, ByVal Action As String) As Integer
            Dim inValue As NORNETIX.DN2Lkey.CHASHARequest = New NORNETIX.DN2Lkey.CHASHARequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.DNByte = DNByte
            inValue.Action = Action
            Dim retVal As NORNETIX.DN2Lkey.CHASHAResponse = CType(Me,NORNETIX.DN2Lkey.DN2LkeySoap).CHASHA(inValue)
            Return retVal.CHASHAResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function Admin2AllKeys(ByVal request As NORNETIX.DN2Lkey.Admin2AllKeysRequest) As NORNETIX.DN2Lkey.Admin2AllKeysResponse Implements NORNETIX.DN2Lkey.DN2LkeySoap.Admin2AllKeys
            Return MyBase.Channel.Admin2AllKeys(request)
        End Function
        
        ''' <summary>
        ''' Same pattern as DN2Key, using the Admin2AllKeys message types.
        ''' </summary>
        Public Function Admin2AllKeys(ByVal AuthenticationHeader As NORNETIX.DN2Lkey.AuthenticationHeader, ByVal DNByte() As Byte) As Byte()
            Dim inValue As NORNETIX.DN2Lkey.Admin2AllKeysRequest = New NORNETIX.DN2Lkey.Admin2AllKeysRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.DNByte = DNByte
            Dim retVal As NORNETIX.DN2Lkey.Admin2AllKeysResponse = CType(Me,NORNETIX.DN2Lkey.DN2LkeySoap).Admin2AllKeys(inValue)
            Return retVal.Admin2AllKeysResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetHashAdmin(ByVal request As NORNETIX.DN2Lkey.GetHashAdminRequest) As NORNETIX.DN2Lkey.GetHashAdminResponse Implements NORNETIX.DN2Lkey.DN2LkeySoap.GetHashAdmin
            Return MyBase.Channel.GetHashAdmin(request)
        End Function
        
        ''' <summary>
        ''' Same pattern as DN2Key, using the GetHashAdmin message types.
        ''' </summary>
        Public Function GetHashAdmin(ByVal AuthenticationHeader As NORNETIX.DN2Lkey.AuthenticationHeader, ByVal DNByte() As Byte) As Byte()
            Dim inValue As NORNETIX.DN2Lkey.GetHashAdminRequest = New NORNETIX.DN2Lkey.GetHashAdminRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.DNByte = DNByte
            Dim retVal As NORNETIX.DN2Lkey.GetHashAdminResponse = CType(Me,NORNETIX.DN2Lkey.DN2LkeySoap).GetHashAdmin(inValue)
            Return retVal.GetHashAdminResult
        End Function
        
        ''' <summary>
        ''' Like FindLDAP, this is the interface's SallaryUpdate under another name, so the overload
        ''' below reaches it through the interface cast.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DN2Lkey_DN2LkeySoap_SallaryUpdate(ByVal request As NORNETIX.DN2Lkey.SallaryUpdateRequest) As NORNETIX.DN2Lkey.SallaryUpdateResponse Implements NORNETIX.DN2Lkey.DN2LkeySoap.SallaryUpdate
            Return MyBase.Channel.SallaryUpdate(request)
        End Function
        
        ''' <summary>
        ''' The request carries only the header, and the byte array in the response is returned as
        ''' received.
        ''' </summary>
        Public Function SallaryUpdate(ByVal AuthenticationHeader As NORNETIX.DN2Lkey.AuthenticationHeader) As Byte()
            Dim inValue As NORNETIX.DN2Lkey.SallaryUpdateRequest = New NORNETIX.DN2Lkey.SallaryUpdateRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            Dim retVal As NORNETIX.DN2Lkey.SallaryUpdateResponse = CType(Me,NORNETIX.DN2Lkey.DN2LkeySoap).SallaryUpdate(inValue)
            Return retVal.SallaryUpdateResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TopInstAfd2AllKeys(ByVal request As NORNETIX.DN2Lkey.TopInstAfd2AllKeysRequest) As NORNETIX.DN2Lkey.TopInstAfd2AllKeysResponse Implements NORNETIX.DN2Lkey.DN2LkeySoap.TopInstAfd2AllKeys
            Return MyBase.Channel.TopInstAfd2AllKeys(request)
        End Function
        
        ''' <summary>
        ''' Fills the TopInstAfd2AllKeysRequest defined at the top of this file and returns its
        ''' response bytes.
        ''' </summary>
        Public Function TopInstAfd2AllKeys(ByVal AuthenticationHeader As NORNETIX.DN2Lkey.AuthenticationHeader, ByVal DNByte() As Byte) As Byte()
            Dim inValue As NORNETIX.DN2Lkey.TopInstAfd2AllKeysRequest = New NORNETIX.DN2Lkey.TopInstAfd2AllKeysRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.DNByte = DNByte
            Dim retVal As NORNETIX.DN2Lkey.TopInstAfd2AllKeysResponse = CType(Me,NORNETIX.DN2Lkey.DN2LkeySoap).TopInstAfd2AllKeys(inValue)
            Return retVal.TopInstAfd2AllKeysResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ValidateAdmin(ByVal request As NORNETIX.DN2Lkey.ValidateAdminRequest) As NORNETIX.DN2Lkey.ValidateAdminResponse Implements NORNETIX.DN2Lkey.DN2LkeySoap.ValidateAdmin
            Return MyBase.Channel.ValidateAdmin(request)
        End Function
        
        ''' <summary>
        ''' Fills a ValidateAdminRequest, whose wrapper element selects the ValidateAdmin operation,
        ''' and returns the response bytes.
        ''' </summary>
        Public Function ValidateAdmin(ByVal AuthenticationHeader As NORNETIX.DN2Lkey.AuthenticationHeader, ByVal DNByte() As Byte) As Byte()
            Dim inValue As NORNETIX.DN2Lkey.ValidateAdminRequest = New NORNETIX.DN2Lkey.ValidateAdminRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.DNByte = DNByte
            Dim retVal As NORNETIX.DN2Lkey.ValidateAdminResponse = CType(Me,NORNETIX.DN2Lkey.DN2LkeySoap).ValidateAdmin(inValue)
            Return retVal.ValidateAdminResult
        End Function
    End Class
End Namespace
