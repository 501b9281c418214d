' Client proxy for a SOAP web service, built on WCF's ClientBase over the WishWebServicesSoap
' contract. Each operation appears twice: one overload takes the full request message and hands it
' straight to the channel. The other takes plain parameters, fills a fresh request body, calls the
' first through the contract interface and returns only the result field of the response body.
' SaveDayRequestBody is the data contract carrying SaveDay's thirteen arguments in a fixed element
' order. Option Strict Off permits implicit narrowing conversions and late binding in this file.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics

Namespace WishWebServiceLocal
    
    ''' <summary>
    ''' Data contract for the SaveDay request body. The Order values 0 through 12 fix the sequence
    ''' in which elements are written, so reordering or inserting a field means renumbering the ones
    ''' after it.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class SaveDayRequestBody
        
        ''' <summary>
        ''' Because EmitDefaultValue is false, a Nothing string is left out of the message entirely
        ''' rather than sent as an empty element; the same holds for every String member here.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Dep As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public User As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Plannr As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public OldCode_ As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Insert As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public NewCode_ As String
        
        ''' <summary>
        ''' The two Integer members omit EmitDefaultValue:=false, so they are always written, and a
        ''' value of 0 goes on the wire instead of being dropped.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=6)>  _
        Public StartNorm As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=7)>  _
        Public SlutNorm As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=8)>  _
        Public PlanAnsat As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=9)>  _
        Public MTT_Koder_Version As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=10)>  _
        Public HelligdageString As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=11)>  _
        Public ID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=12)>  _
        Public LocalSingleRules As String
        
        ''' <summary>
        ''' Leaves every String field Nothing and both Integer fields 0. Given the attributes above,
        ''' the strings are then omitted from the message while the integers are sent as 0.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Copies each argument into the field of the same name; Me. is needed because the
        ''' parameters shadow the fields.
        ''' </summary>
        Public Sub New(ByVal Dep As String, ByVal User As String, ByVal Plannr As String, ByVal OldCode_ As String, ByVal Insert As String, ByVal NewCode_ As String, ByVal StartNorm As Integer, ByVal SlutNorm As Integer, ByVal PlanAnsat As String, ByVal MTT_Koder_Version As String, ByVal HelligdageString As String, ByVal ID As String, ByVal LocalSingleRules As String)
            MyBase.New
            Me.Dep = Dep
            Me.User = User
            Me.Plannr = Plannr
            Me.OldCode_ = OldCode_
            Me.Insert = Insert
            Me.NewCode_ = NewCode_
            Me.StartNorm = StartNorm
            Me.SlutNorm = SlutNorm
            Me.PlanAnsat = PlanAnsat
            Me.MTT_Koder_Version = MTT_Koder_Version
            Me.HelligdageString = HelligdageString
            Me.ID = ID
            Me.LocalSingleRules = LocalSingleRules
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class WishWebServicesSoapClient
        Inherits System.ServiceModel.ClientBase(Of NORNETIX.WishWebServiceLocal.WishWebServicesSoap)
        Implements NORNETIX.WishWebServiceLocal.WishWebServicesSoap
        
        ''' <summary>
        ''' Takes binding and address for this contract from the application configuration.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Picks the named endpoint element from configuration.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Uses the named configuration endpoint, but the given address string replaces the
        ''' configured address.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the client entirely in code from a binding and an endpoint address, without
        ''' reading configuration.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SaveText(ByVal request As NORNETIX.WishWebServiceLocal.SaveTextRequest) As NORNETIX.WishWebServiceLocal.SaveTextResponse Implements NORNETIX.WishWebServiceLocal.WishWebServicesSoap.SaveText
            ' Message-level overload: passes the request unchanged to the channel created by
            ' ClientBase, so any communication or fault exception from the service surfaces to the
            ' caller here.
            Return MyBase.Channel.SaveText(request)
        End Function
        
        ''' <summary>
        ''' Unlike the other convenience overloads this one returns Object, so the caller gets
        ''' whatever SaveTextResult holds and must convert it. Dat travels as an Integer.
        ''' </summary>
        Public Function SaveText(ByVal Dep As String, ByVal User As String, ByVal Plannr As String, ByVal Dat As Integer, ByVal TextString As String) As Object
            Dim inValue As NORNETIX.WishWebServiceLocal.SaveTextRequest = New NORNETIX.WishWebServiceLocal.SaveTextRequest
            inValue.Body = New NORNETIX.WishWebServiceLocal.SaveTextRequestBody
            inValue.Body.Dep = Dep
            inValue.Body.User = User
            inValue.Body.Plannr = Plannr
            inValue.Body.Dat = Dat
            inValue.Body.TextString = TextString
            ' The call goes through the contract interface to the message-level SaveText above, so
            ' both overloads share one network path.
            Dim retVal As NORNETIX.WishWebServiceLocal.SaveTextResponse = CType(Me,NORNETIX.WishWebServiceLocal.WishWebServicesSoap).SaveText(inValue)
            ' Only the body's SaveTextResult reaches the caller.
            Return retVal.Body.SaveTextResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetPeriode(ByVal request As NORNETIX.WishWebServiceLocal.GetPeriodeRequest) As NORNETIX.WishWebServiceLocal.GetPeriodeResponse Implements NORNETIX.WishWebServiceLocal.WishWebServicesSoap.GetPeriode
            Return MyBase.Channel.GetPeriode(request)
        End Function
        
        ''' <summary>
        ''' Sends the Dep, User and Plannr values and returns the service's string list as the
        ''' ArrayOfString wrapper type rather than a plain array.
        ''' </summary>
        Public Function GetPeriode(ByVal Dep As String, ByVal User As String, ByVal Plannr As String) As NORNETIX.WishWebServiceLocal.ArrayOfString
            Dim inValue As NORNETIX.WishWebServiceLocal.GetPeriodeRequest = New NORNETIX.WishWebServiceLocal.GetPeriodeRequest
            inValue.Body = New NORNETIX.WishWebServiceLocal.GetPeriodeRequestBody
            inValue.Body.Dep = Dep
            inValue.Body.User = User
            inValue.Body.Plannr = Plannr
            Dim retVal As NORNETIX.WishWebServiceLocal.GetPeriodeResponse = CType(Me,NORNETIX.WishWebServiceLocal.WishWebServicesSoap).GetPeriode(inValue)
            Return retVal.Body.GetPeriodeResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetPeriodeV2(ByVal request As NORNETIX.WishWebServiceLocal.GetPeriodeV2Request) As NORNETIX.WishWebServiceLocal.GetPeriodeV2Response Implements NORNETIX.WishWebServiceLocal.WishWebServicesSoap.GetPeriodeV2
            Return MyBase.Channel.GetPeriodeV2(request)
        End Function
        
        ''' <summary>
        ''' Same inputs and return shape as GetPeriode, but it calls the separate GetPeriodeV2
        ''' operation, so the two can return different data.
        ''' </summary>
        Public Function GetPeriodeV2(ByVal Dep As String, ByVal User As String, ByVal Plannr As String) As NORNETIX.WishWebServiceLocal.ArrayOfString
            Dim inValue As NORNETIX.WishWebServiceLocal.GetPeriodeV2Request = New NORNETIX.WishWebServiceLocal.GetPeriodeV2Request
            inValue.Body = New NORNETIX.WishWebServiceLocal.GetPeriodeV2RequestBody
            inValue.Body.Dep = Dep
            inValue.Body.User = User
            inValue.Body.Plannr = Plannr
            Dim retVal As NORNETIX.WishWebServiceLocal.GetPeriodeV2Response = CType(Me,NORNETIX.WishWebServiceLocal.WishWebServicesSoap).GetPeriodeV2(inValue)
            Return retVal.Body.GetPeriodeV2Result
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFunction(ByVal request As NORNETIX.WishWebServiceLocal.GetFunctionRequest) As NORNETIX.WishWebServiceLocal.GetFunctionResponse Implements NORNETIX.WishWebServiceLocal.WishWebServicesSoap.GetFunction
            Return MyBase.Channel.GetFunction(request)
        End Function
        
        ''' <summary>
        ''' Start and Ends are passed as strings without parsing, so their format is whatever the
        ''' service accepts. PlanAnsat is forwarded as given.
        ''' </summary>
        Public Function GetFunction(ByVal Dep As String, ByVal User As String, ByVal Plannr As String, ByVal Start As String, ByVal Ends As String, ByVal PlanAnsat As String) As NORNETIX.WishWebServiceLocal.ArrayOfString
            Dim inValue As NORNETIX.WishWebServiceLocal.GetFunctionRequest = New NORNETIX.WishWebServiceLocal.GetFunctionRequest
            inValue.Body = New NORNETIX.WishWebServiceLocal.GetFunctionRequestBody
            inValue.Body.Dep = Dep
            inValue.Body.User = User
            inValue.Body.Plannr = Plannr
            inValue.Body.Start = Start
            inValue.Body.Ends = Ends
            inValue.Body.PlanAnsat = PlanAnsat
            Dim retVal As NORNETIX.WishWebServiceLocal.GetFunctionResponse = CType(Me,NORNETIX.WishWebServiceLocal.WishWebServicesSoap).GetFunction(inValue)
            Return retVal.Body.GetFunctionResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetWorkCode(ByVal request As NORNETIX.WishWebServiceLocal.GetWorkCodeRequest) As NORNETIX.WishWebServiceLocal.GetWorkCodeResponse Implements NORNETIX.WishWebServiceLocal.WishWebServicesSoap.GetWorkCode
            Return MyBase.Channel.GetWorkCode(request)
        End Function
        
        ''' <summary>
        ''' Same as GetFunction without PlanAnsat; it calls the GetWorkCode operation and returns
        ''' its string list.
        ''' </summary>
        Public Function GetWorkCode(ByVal Dep As String, ByVal User As String, ByVal Plannr As String, ByVal Start As String, ByVal Ends As String) As NORNETIX.WishWebServiceLocal.ArrayOfString
            Dim inValue As NORNETIX.WishWebServiceLocal.GetWorkCodeRequest = New NORNETIX.WishWebServiceLocal.GetWorkCodeRequest
            inValue.Body = New NORNETIX.WishWebServiceLocal.GetWorkCodeRequestBody
            inValue.Body.Dep = Dep
            inValue.Body.User = User
            inValue.Body.Plannr = Plannr
            inValue.Body.Start = Start
            inValue.Body.Ends = Ends
            Dim retVal As NORNETIX.WishWebServiceLocal.GetWorkCodeResponse = CType(Me,NORNETIX.WishWebServiceLocal.WishWebServicesSoap).GetWorkCode(inValue)
            Return retVal.Body.GetWorkCodeResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SaveDay(ByVal request As NORNETIX.WishWebServiceLocal.SaveDayRequest) As NORNETIX.WishWebServiceLocal.SaveDayResponse Implements NORNETIX.WishWebServiceLocal.WishWebServicesSoap.SaveDay
            ' Forwards a ready SaveDayRequest whose body is the SaveDayRequestBody data contract
            ' defined above.
            Return MyBase.Channel.SaveDay(request)
        End Function
        
        ''' <summary>
        ''' The thirteen parameters map one-to-one onto SaveDayRequestBody. Nothing strings are
        ''' omitted on the wire, while StartNorm and SlutNorm are always sent, even as 0. The result
        ''' comes back as a String.
        ''' </summary>
        Public Function SaveDay(ByVal Dep As String, ByVal User As String, ByVal Plannr As String, ByVal OldCode_ As String, ByVal Insert As String, ByVal NewCode_ As String, ByVal StartNorm As Integer, ByVal SlutNorm As Integer, ByVal PlanAnsat As String, ByVal MTT_Koder_Version As String, ByVal HelligdageString As String, ByVal ID As String, ByVal LocalSingleRules As String) As String
            Dim inValue As NORNETIX.WishWebServiceLocal.SaveDayRequest = New NORNETIX.WishWebServiceLocal.SaveDayRequest
            ' Setting the fields one by one gives the same body as the thirteen-argument
            ' SaveDayRequestBody constructor would.
            inValue.Body = New NORNETIX.WishWebServiceLocal.SaveDayRequestBody
            inValue.Body.Dep = Dep
            inValue.Body.User = User
            inValue.Body.Plannr = Plannr
            inValue.Body.OldCode_ = OldCode_
            inValue.Body.Insert = Insert
            inValue.Body.NewCode_ = NewCode_
            inValue.Body.StartNorm = StartNorm
            inValue.Body.SlutNorm = SlutNorm
            inValue.Body.PlanAnsat = PlanAnsat
            inValue.Body.MTT_Koder_Version = MTT_Koder_Version
            inValue.Body.HelligdageString = HelligdageString
            inValue.Body.ID = ID
            inValue.Body.LocalSingleRules = LocalSingleRules
            ' Routed through the contract interface to the message-level SaveDay, so service
            ' faults and network errors are raised here.
            Dim retVal As NORNETIX.WishWebServiceLocal.SaveDayResponse = CType(Me,NORNETIX.WishWebServiceLocal.WishWebServicesSoap).SaveDay(inValue)
            Return retVal.Body.SaveDayResult
        End Function
    End Class
End Namespace
