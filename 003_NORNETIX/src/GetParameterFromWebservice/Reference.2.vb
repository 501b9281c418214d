' Defines the request messages for a SOAP web service, one class per operation. In each class, the
' AuthenticationHeader field travels as a SOAP header, and the other fields become body elements
' inside a wrapper element named after the operation. A caller either uses the parameterless
' constructor and sets fields one by one, or passes every value to the full constructor. The
' service serializes the body fields in ascending Order. The classes share no state and do no
' validation, so whatever is assigned, including Nothing, goes to serialization as it is.
Namespace GetParameterFromWebservice
    
    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these members. EditorBrowsable Advanced
    ''' hides the class from default IntelliSense lists. IsWrapped with WrapperName GetFPT places
    ''' the body fields inside a GetFPT element in the given namespace.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetFPT", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class GetFPTRequest
        
        ''' <summary>
        ''' MessageHeaderAttribute sends this value in the SOAP header, not in the body, so it is
        ''' kept apart from the Order sequence of the body members.
        ''' </summary>
        <System.ServiceModel.MessageHeaderAttribute(Namespace:="http://tempuri.org/")>  _
        Public AuthenticationHeader As AuthenticationHeader
        
        ''' <summary>
        ''' Order 0 puts Lnogle before Key, which has Order 1, inside the wrapper. Changing either
        ''' value changes the element order on the wire.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Lnogle As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>  _
        Public Key As String
        
        ''' <summary>
        ''' Leaves every field at its default, so AuthenticationHeader, Lnogle and Key stay Nothing
        ''' until they are assigned.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The parameters have the same names as the fields. Me is needed to reach the fields;
        ''' without it each assignment would write the parameter to itself.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal Lnogle As String, ByVal Key As String)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.Lnogle = Lnogle
            Me.Key = Key
        End Sub
    End Class
    
    ''' <summary>
    ''' Wrapped as GetFunctionForAWeek, with three body members after the header.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetFunctionForAWeek", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class GetFunctionForAWeekRequest
        
        <System.ServiceModel.MessageHeaderAttribute(Namespace:="http://tempuri.org/")>  _
        Public AuthenticationHeader As AuthenticationHeader
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
        Public FromLnogle As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>  _
        Public Info As String
        
        ''' <summary>
        ''' Dat is an Integer, so an instance made with the parameterless constructor sends 0 for it
        ''' rather than leaving it out as a Nothing string might be.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=2)>  _
        Public Dat As Integer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Assigns the header and the three body fields in the same order as their Order values, 0
        ''' to 2.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal FromLnogle As String, ByVal Info As String, ByVal Dat As Integer)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.FromLnogle = FromLnogle
            Me.Info = Info
            Me.Dat = Dat
        End Sub
    End Class
    
    ''' <summary>
    ''' Shares the header and the first three body members of GetFunctionForAWeekRequest. The only
    ''' differences are the extra FromPlan field and the wrapper name GetFunctionForAWeekV2.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetFunctionForAWeekV2", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class GetFunctionForAWeekV2Request
        
        <System.ServiceModel.MessageHeaderAttribute(Namespace:="http://tempuri.org/")>  _
        Public AuthenticationHeader As AuthenticationHeader
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
        Public FromLnogle As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>  _
        Public Info As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=2)>  _
        Public Dat As Integer
        
        ''' <summary>
        ''' FromPlan has Order 3, so it is written last in the wrapper, after Dat.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=3)>  _
        Public FromPlan As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The order of the parameters matches the body Order values. FromPlan comes last, as it
        ''' does on the wire.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal FromLnogle As String, ByVal Info As String, ByVal Dat As Integer, ByVal FromPlan As String)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.FromLnogle = FromLnogle
            Me.Info = Info
            Me.Dat = Dat
            Me.FromPlan = FromPlan
        End Sub
    End Class
    
    ''' <summary>
    ''' Has the same fields, types and Order values as GetFunctionForAWeekV2Request. Only the
    ''' WrapperName GetFunctionForAWeekV3 differs, so the wrapper element name alone separates the
    ''' two messages.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetFunctionForAWeekV3", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class GetFunctionForAWeekV3Request
        
        <System.ServiceModel.MessageHeaderAttribute(Namespace:="http://tempuri.org/")>  _
        Public AuthenticationHeader As AuthenticationHeader
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
        Public FromLnogle As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>  _
        Public Info As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=2)>  _
        Public Dat As Integer
        
        ''' <summary>
        ''' As in the V2 request, FromPlan follows Dat at Order 3.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=3)>  _
        Public FromPlan As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal FromLnogle As String, ByVal Info As String, ByVal Dat As Integer, ByVal FromPlan As String)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.FromLnogle = FromLnogle
            Me.Info = Info
            Me.Dat = Dat
            Me.FromPlan = FromPlan
        End Sub
    End Class
    
    ''' <summary>
    ''' Wrapped as GetFunctionName. All three body members are strings, including Nr, so any value
    ''' for it is passed as text.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetFunctionName", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class GetFunctionNameRequest
        
        <System.ServiceModel.MessageHeaderAttribute(Namespace:="http://tempuri.org/")>  _
        Public AuthenticationHeader As AuthenticationHeader
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Lnogle As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>  _
        Public Aplan As String
        
        ''' <summary>
        ''' Order 2 places Nr after Lnogle and Aplan inside the GetFunctionName wrapper.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=2)>  _
        Public Nr As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal Lnogle As String, ByVal Aplan As String, ByVal Nr As String)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.Lnogle = Lnogle
            Me.Aplan = Aplan
            Me.Nr = Nr
        End Sub
    End Class
    
    ''' <summary>
    ''' Wrapped as IsThisFunctionSharedToOthers. Unlike most requests here, it names its first body
    ''' field Ln rather than Lnogle.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="IsThisFunctionSharedToOthers", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class IsThisFunctionSharedToOthersRequest
        
        <System.ServiceModel.MessageHeaderAttribute(Namespace:="http://tempuri.org/")>  _
        Public AuthenticationHeader As AuthenticationHeader
        
        ''' <summary>
        ''' No Name is given on the attribute, so the element name comes from the field name.
        ''' Renaming Ln would rename the XML element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Ln As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>  _
        Public Plan As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Copies the header, Ln and Plan into the matching fields in body order.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal Ln As String, ByVal Plan As String)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.Ln = Ln
            Me.Plan = Plan
        End Sub
    End Class
    
    ''' <summary>
    ''' Wrapped as GetSetPermissionGivenToOthers, with Lnogle at Order 0 and Permission at Order 1.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetSetPermissionGivenToOthers", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class GetSetPermissionGivenToOthersRequest
        
        <System.ServiceModel.MessageHeaderAttribute(Namespace:="http://tempuri.org/")>  _
        Public AuthenticationHeader As AuthenticationHeader
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
        Public Lnogle As String
        
        ''' <summary>
        ''' Permission is a plain string. Its content is not checked here before it is sent.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>  _
        Public Permission As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Fills the header and both body fields in one call.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal Lnogle As String, ByVal Permission As String)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.Lnogle = Lnogle
            Me.Permission = Permission
        End Sub
    End Class
    
    ''' <summary>
    ''' Wrapped as GetP. The body holds the byte array Licens followed by the string Parameter.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetP", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class GetPRequest
        
        <System.ServiceModel.MessageHeaderAttribute(Namespace:="http://tempuri.org/")>  _
        Public AuthenticationHeader As AuthenticationHeader
        
        ''' <summary>
        ''' With XmlSerializer, the XmlElement DataType base64Binary writes the bytes as base64
        ''' text. For example, a three-byte array becomes four characters.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0), System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Licens() As Byte
        
        ''' <summary>
        ''' Order 1 places Parameter after the Licens element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>  _
        Public Parameter As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the caller's array reference in Licens. Changes to that array before the message
        ''' is serialized would appear in the message.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal Licens() As Byte, ByVal Parameter As String)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.Licens = Licens
            Me.Parameter = Parameter
        End Sub
    End Class
    
    ''' <summary>
    ''' Wrapped as GetParaForUserCode. Its only body member is Licens, sent after the header.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetParaForUserCode", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class GetParaForUserCodeRequest
        
        <System.ServiceModel.MessageHeaderAttribute(Namespace:="http://tempuri.org/")>  _
        Public AuthenticationHeader As AuthenticationHeader
        
        ''' <summary>
        ''' The same base64Binary handling as GetPRequest.Licens applies here. With Order 0 it is
        ''' the first and only element in the wrapper.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0), System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Licens() As Byte
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Sets only the header and Licens, since this message carries no string parameters.
        ''' </summary>
        Public Sub New(ByVal AuthenticationHeader As AuthenticationHeader, ByVal Licens() As Byte)
            MyBase.New
            Me.AuthenticationHeader = AuthenticationHeader
            Me.Licens = Licens
        End Sub
    End Class
End Namespace
