' Defines a SOAP client for the GetParameterSoap service contract, together with two of its
' request message contracts. Each operation appears twice on GetParameterSoapClient. One form
' takes a request object, implements the interface and hands it straight to the channel supplied
' by ClientBase. The other is a flattened overload that copies its arguments into a new request
' object, calls the interface method through a cast of Me, and returns only the result member of
' the response. Every request carries an authentication header as a SOAP header and its other
' values as ordered body elements, and the constructors only pass endpoint choices through to
' ClientBase.
Option Strict On
Option Explicit On


Namespace TestGetparameter
    
    ''' <summary>
    ''' Message contract for the GetSetPermissionGivenToOthers operation. Because IsWrapped is true,
    ''' the body members are serialized inside one wrapper element with the given wrapper name and
    ''' namespace. The service matches on that exact name and namespace, so changing either changes
    ''' the wire format.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetSetPermissionGivenToOthers", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class GetSetPermissionGivenToOthersRequest
        
        ''' <summary>
        ''' Carried as a SOAP header, separate from the wrapped body. Nothing in this class checks
        ''' it, so whatever the caller assigns, including Nothing, goes to serialization as it is.
        ''' </summary>
        <System.ServiceModel.MessageHeaderAttribute(Namespace:="http://tempuri.org/")>  _
        Public AuthenticationHeader As Global.NORNETIX.TestGetparameter.AuthenticationHeader
        
        ''' <summary>
        ''' Order 0 places this element first inside the wrapper, ahead of Permission at Order 1.
        ''' Swapping the Order values changes the element sequence the service receives.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Lnogle As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>  _
        Public Permission As String
        
        ''' <summary>
        ''' The parameterless constructor lets the serializer create an instance and fill its public
        ''' fields. It also lets a caller set the fields one at a time, as the client's flattened
        ''' overloads do.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Assigns the three values to the fields without validation. Reference arguments are
        ''' stored as given.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As Global.NORNETIX.TestGetparameter.AuthenticationHeader, ByVal Lnogle As String, ByVal Permission As String)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.Lnogle = Lnogle
            Me.Permission = Permission
        End Sub
    End Class
    
    ''' <summary>
    ''' Message contract for the GetP operation, wrapped in an element named GetP. It has the same
    ''' header-plus-ordered-body layout as the request above, but its first body member is binary.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetP", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class GetPRequest
        
        <System.ServiceModel.MessageHeaderAttribute(Namespace:="http://tempuri.org/")>  _
        Public AuthenticationHeader As Global.NORNETIX.TestGetparameter.AuthenticationHeader
        
        ''' <summary>
        ''' The base64Binary data type makes the byte array appear in the XML as base64 text; for
        ''' example, three bytes become four characters. The field holds the caller's array
        ''' reference, so the array's contents at serialization time are what is sent.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Licens() As Byte
        
        ''' <summary>
        ''' Order 1 places Parameter after Licens inside the GetP wrapper.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>  _
        Public Parameter As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the header, the byte array reference and the string as given, without checking
        ''' for Nothing.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As Global.NORNETIX.TestGetparameter.AuthenticationHeader, ByVal Licens() As Byte, ByVal Parameter As String)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.Licens = Licens
            Me.Parameter = Parameter
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Partial Public Class GetParameterSoapClient
        Inherits System.ServiceModel.ClientBase(Of Global.NORNETIX.TestGetparameter.GetParameterSoap)
        Implements Global.NORNETIX.TestGetparameter.GetParameterSoap
        
        ''' <summary>
        ''' Uses the one client endpoint for this contract found in the application configuration.
        ''' ClientBase raises an error if none is found, or if more than one could match.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Picks the endpoint whose configured name matches endpointConfigurationName, so the name
        ''' must match a configured endpoint for this contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Takes binding and behaviours from the named configuration entry, but replaces its
        ''' address with remoteAddress given as a URI string.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Like the previous constructor, except that the address is an EndpointAddress object,
        ''' which can also carry identity and address headers.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the endpoint from the binding and address alone, without reading configuration.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Request-level form of the operation, hidden from most editor completion lists by
        ''' EditorBrowsable Advanced. It passes the request to ClientBase.Channel and returns the
        ''' whole response object. The channel is created on its first use.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetPermissionForOtherDepartments(ByVal request As Global.NORNETIX.TestGetparameter.GetPermissionForOtherDepartmentsRequest) As Global.NORNETIX.TestGetparameter.GetPermissionForOtherDepartmentsResponse Implements Global.NORNETIX.TestGetparameter.GetParameterSoap.GetPermissionForOtherDepartments
            Return MyBase.Channel.GetPermissionForOtherDepartments(request)
        End Function
        
        ''' <summary>
        ''' Builds a request holding only the header and Lnogle, sends it, and returns the result
        ''' string. If the response object were Nothing, reading its result member would throw a
        ''' NullReferenceException.
        ''' </summary>
        Public Function GetPermissionForOtherDepartments(ByVal AuthenticationHeader As Global.NORNETIX.TestGetparameter.AuthenticationHeader, ByVal Lnogle As String) As String
            Dim inValue As Global.NORNETIX.TestGetparameter.GetPermissionForOtherDepartmentsRequest = New Global.NORNETIX.TestGetparameter.GetPermissionForOtherDepartmentsRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Lnogle = Lnogle
            ' The cast to GetParameterSoap dispatches through the interface mapping to the
            ' implementation above. The flattened form therefore takes the same channel path as a
            ' direct request-level call.
            Dim retVal As Global.NORNETIX.TestGetparameter.GetPermissionForOtherDepartmentsResponse = CType(Me,Global.NORNETIX.TestGetparameter.GetParameterSoap).GetPermissionForOtherDepartments(inValue)
            Return retVal.GetPermissionForOtherDepartmentsResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFunctionForAWeek(ByVal request As Global.NORNETIX.TestGetparameter.GetFunctionForAWeekRequest) As Global.NORNETIX.TestGetparameter.GetFunctionForAWeekResponse Implements Global.NORNETIX.TestGetparameter.GetParameterSoap.GetFunctionForAWeek
            Return MyBase.Channel.GetFunctionForAWeek(request)
        End Function
        
        ''' <summary>
        ''' Fills the four request members from the arguments. Dat travels as an Integer, while the
        ''' three strings may be Nothing and are passed on unchanged.
        ''' </summary>
        Public Function GetFunctionForAWeek(ByVal AuthenticationHeader As Global.NORNETIX.TestGetparameter.AuthenticationHeader, ByVal FromLnogle As String, ByVal Info As String, ByVal Dat As Integer) As String
            Dim inValue As Global.NORNETIX.TestGetparameter.GetFunctionForAWeekRequest = New Global.NORNETIX.TestGetparameter.GetFunctionForAWeekRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.FromLnogle = FromLnogle
            inValue.Info = Info
            inValue.Dat = Dat
            Dim retVal As Global.NORNETIX.TestGetparameter.GetFunctionForAWeekResponse = CType(Me,Global.NORNETIX.TestGetparameter.GetParameterSoap).GetFunctionForAWeek(inValue)
            Return retVal.GetFunctionForAWeekResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFunctionForAWeekV2(ByVal request As Global.NORNETIX.TestGetparameter.GetFunctionForAWeekV2Request) As Global.NORNETIX.TestGetparameter.GetFunctionForAWeekV2Response Implements Global.NORNETIX.TestGetparameter.GetParameterSoap.GetFunctionForAWeekV2
            Return MyBase.Channel.GetFunctionForAWeekV2(request)
        End Function
        
        ''' <summary>
        ''' Same inputs as GetFunctionForAWeek plus FromPlan. Each week operation has its own
        ''' request and response types, so a request object built for one cannot be passed to
        ''' another.
        ''' </summary>
        Public Function GetFunctionForAWeekV2(ByVal AuthenticationHeader As Global.NORNETIX.TestGetparameter.AuthenticationHeader, ByVal FromLnogle As String, ByVal Info As String, ByVal Dat As Integer, ByVal FromPlan As String) As String
            Dim inValue As Global.NORNETIX.TestGetparameter.GetFunctionForAWeekV2Request = New Global.NORNETIX.TestGetparameter.GetFunctionForAWeekV2Request()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.FromLnogle = FromLnogle
            inValue.Info = Info
            inValue.Dat = Dat
            inValue.FromPlan = FromPlan
            Dim retVal As Global.NORNETIX.TestGetparameter.GetFunctionForAWeekV2Response = CType(Me,Global.NORNETIX.TestGetparameter.GetParameterSoap).GetFunctionForAWeekV2(inValue)
            Return retVal.GetFunctionForAWeekV2Result
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFunctionForAWeekV3(ByVal request As Global.NORNETIX.TestGetparameter.GetFunctionForAWeekV3Request) As Global.NORNETIX.TestGetparameter.GetFunctionForAWeekV3Response Implements Global.NORNETIX.TestGetparameter.GetParameterSoap.GetFunctionForAWeekV3
            Return MyBase.Channel.GetFunctionForAWeekV3(request)
        End Function
        
        ''' <summary>
        ''' The parameter list matches GetFunctionForAWeekV2 exactly. Only the request and response
        ''' types and the operation invoked differ, so the method name alone decides which operation
        ''' is called.
        ''' </summary>
        Public Function GetFunctionForAWeekV3(ByVal AuthenticationHeader As Global.NORNETIX.TestGetparameter.AuthenticationHeader, ByVal FromLnogle As String, ByVal Info As String, ByVal Dat As Integer, ByVal FromPlan As String) As String
            Dim inValue As Global.NORNETIX.TestGetparameter.GetFunctionForAWeekV3Request = New Global.NORNETIX.TestGetparameter.GetFunctionForAWeekV3Request()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.FromLnogle = FromLnogle
            inValue.Info = Info
            inValue.Dat = Dat
            inValue.FromPlan = FromPlan
            Dim retVal As Global.NORNETIX.TestGetparameter.GetFunctionForAWeekV3Response = CType(Me,Global.NORNETIX.TestGetparameter.GetParameterSoap).GetFunctionForAWeekV3(inValue)
            Return retVal.GetFunctionForAWeekV3Result
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFunctionName(ByVal request As Global.NORNETIX.TestGetparameter.GetFunctionNameRequest) As Global.NORNETIX.TestGetparameter.GetFunctionNameResponse Implements Global.NORNETIX.TestGetparameter.GetParameterSoap.GetFunctionName
            Return MyBase.Channel.GetFunctionName(request)
        End Function
        
        ''' <summary>
        ''' Passes the three strings unchanged. Nr is a String here, so any number formatting is
        ''' left to the caller.
        ''' </summary>
        Public Function GetFunctionName(ByVal AuthenticationHeader As Global.NORNETIX.TestGetparameter.AuthenticationHeader, ByVal Lnogle As String, ByVal Aplan As String, ByVal Nr As String) As String
            Dim inValue As Global.NORNETIX.TestGetparameter.GetFunctionNameRequest = New Global.NORNETIX.TestGetparameter.GetFunctionNameRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Lnogle = Lnogle
            inValue.Aplan = Aplan
            inValue.Nr = Nr
            Dim retVal As Global.NORNETIX.TestGetparameter.GetFunctionNameResponse = CType(Me,Global.NORNETIX.TestGetparameter.GetParameterSoap).GetFunctionName(inValue)
            Return retVal.GetFunctionNameResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetPermissionForPlans(ByVal request As Global.NORNETIX.TestGetparameter.GetPermissionForPlansRequest) As Global.NORNETIX.TestGetparameter.GetPermissionForPlansResponse Implements Global.NORNETIX.TestGetparameter.GetParameterSoap.GetPermissionForPlans
            Return MyBase.Channel.GetPermissionForPlans(request)
        End Function
        
        ''' <summary>
        ''' Takes the same inputs as GetPermissionForOtherDepartments, but builds a different
        ''' request type and calls a different operation.
        ''' </summary>
        Public Function GetPermissionForPlans(ByVal AuthenticationHeader As Global.NORNETIX.TestGetparameter.AuthenticationHeader, ByVal Lnogle As String) As String
            Dim inValue As Global.NORNETIX.TestGetparameter.GetPermissionForPlansRequest = New Global.NORNETIX.TestGetparameter.GetPermissionForPlansRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Lnogle = Lnogle
            Dim retVal As Global.NORNETIX.TestGetparameter.GetPermissionForPlansResponse = CType(Me,Global.NORNETIX.TestGetparameter.GetParameterSoap).GetPermissionForPlans(inValue)
            Return retVal.GetPermissionForPlansResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetSetPermissionGivenToOthers(ByVal request As Global.NORNETIX.TestGetparameter.GetSetPermissionGivenToOthersRequest) As Global.NORNETIX.TestGetparameter.GetSetPermissionGivenToOthersResponse Implements Global.NORNETIX.TestGetparameter.GetParameterSoap.GetSetPermissionGivenToOthers
            Return MyBase.Channel.GetSetPermissionGivenToOthers(request)
        End Function
        
        ''' <summary>
        ''' Builds the message contract declared first in this namespace. Lnogle and Permission fill
        ''' its Order 0 and Order 1 body members, and only the result string is returned.
        ''' </summary>
        Public Function GetSetPermissionGivenToOthers(ByVal AuthenticationHeader As Global.NORNETIX.TestGetparameter.AuthenticationHeader, ByVal Lnogle As String, ByVal Permission As String) As String
            Dim inValue As Global.NORNETIX.TestGetparameter.GetSetPermissionGivenToOthersRequest = New Global.NORNETIX.TestGetparameter.GetSetPermissionGivenToOthersRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Lnogle = Lnogle
            inValue.Permission = Permission
            Dim retVal As Global.NORNETIX.TestGetparameter.GetSetPermissionGivenToOthersResponse = CType(Me,Global.NORNETIX.TestGetparameter.GetParameterSoap).GetSetPermissionGivenToOthers(inValue)
            Return retVal.GetSetPermissionGivenToOthersResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetP(ByVal request As Global.NORNETIX.TestGetparameter.GetPRequest) As Global.NORNETIX.TestGetparameter.GetPResponse Implements Global.NORNETIX.TestGetparameter.GetParameterSoap.GetP
            Return MyBase.Channel.GetP(request)
        End Function
        
        ''' <summary>
        ''' The byte array is placed into the request by reference and base64-encoded when the
        ''' GetPRequest contract is serialized. Only the GetPResult string comes back to the caller.
        ''' </summary>
        Public Function GetP(ByVal AuthenticationHeader As Global.NORNETIX.TestGetparameter.AuthenticationHeader, ByVal Licens() As Byte, ByVal Parameter As String) As String
            Dim inValue As Global.NORNETIX.TestGetparameter.GetPRequest = New Global.NORNETIX.TestGetparameter.GetPRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            inValue.Licens = Licens
            inValue.Parameter = Parameter
            Dim retVal As Global.NORNETIX.TestGetparameter.GetPResponse = CType(Me,Global.NORNETIX.TestGetparameter.GetParameterSoap).GetP(inValue)
            Return retVal.GetPResult
        End Function
        
        ''' <summary>
        ''' Unlike the other operations, the interface's GetDataTableKMD is implemented under a
        ''' different public name. Code holding the class type uses the flattened GetDataTableKMD
        ''' below. A request-level call needs either this name or a cast to GetParameterSoap.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TestGetparameter_GetParameterSoap_GetDataTableKMD(ByVal request As Global.NORNETIX.TestGetparameter.GetDataTableKMDRequest) As Global.NORNETIX.TestGetparameter.GetDataTableKMDResponse Implements Global.NORNETIX.TestGetparameter.GetParameterSoap.GetDataTableKMD
            Return MyBase.Channel.GetDataTableKMD(request)
        End Function
        
        ''' <summary>
        ''' Sends only the authentication header and returns the KMDStrukture array from the
        ''' response. The class has no public GetDataTableKMD that accepts a request object, so the
        ''' interface cast below is what reaches the renamed implementation above.
        ''' </summary>
        Public Function GetDataTableKMD(ByVal AuthenticationHeader As Global.NORNETIX.TestGetparameter.AuthenticationHeader) As Global.NORNETIX.TestGetparameter.KMDStrukture()
            Dim inValue As Global.NORNETIX.TestGetparameter.GetDataTableKMDRequest = New Global.NORNETIX.TestGetparameter.GetDataTableKMDRequest()
            inValue.AuthenticationHeader = AuthenticationHeader
            Dim retVal As Global.NORNETIX.TestGetparameter.GetDataTableKMDResponse = CType(Me,Global.NORNETIX.TestGetparameter.GetParameterSoap).GetDataTableKMD(inValue)
            Return retVal.GetDataTableKMDResult
        End Function
    End Class
    
End Namespace
