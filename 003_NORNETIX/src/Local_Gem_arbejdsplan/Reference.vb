' Defines the SOAP client for the Gem_arbejdsplan service contract and the data-contract bodies
' sent by three of its save operations. Each operation on Gem_arbejdsplanSoapClient comes in two
' forms. The message overload takes a full request object and hands it to the WCF channel. The
' flat overload copies its arguments into a new request and body, sends that through the contract
' interface, and unwraps the one result field from the reply body. The body classes are plain
' public fields whose DataMember Order values fix the element sequence on the wire, so the server
' and these classes must agree on that order.
Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports System.Xml.Serialization


Namespace Local_Gem_arbejdsplan
    
    ''' <summary>
    ''' Body of the Gem_arbjdsplanerWithIdNew3 request: the four leading strings shared with the
    ''' other bodies, seven KoderDag fields, Planid and seven ID fields, serialized at Order 0
    ''' through 18 under the namespace given in the attribute.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class Gem_arbjdsplanerWithIdNew3RequestBody
        
        ''' <summary>
        ''' With EmitDefaultValue false, a Nothing string is left out of the XML entirely rather
        ''' than written as a nil element. An empty string is not the default value, so it is still
        ''' sent. The same rule holds for every member below.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public licens As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Dato As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Plan As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Arbejdsplan As String
        
        ''' <summary>
        ''' KoderDag0 to KoderDag6 take Order 4 to 10 in suffix order. The serializer writes
        ''' elements by Order and then by name, so inserting a member between them means renumbering
        ''' every later Order.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public KoderDag0 As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public KoderDag1 As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=6)>  _
        Public KoderDag2 As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=7)>  _
        Public KoderDag3 As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=8)>  _
        Public KoderDag4 As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=9)>  _
        Public KoderDag5 As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=10)>  _
        Public KoderDag6 As String
        
        ''' <summary>
        ''' Planid sits after all seven KoderDag fields at Order 11, not next to Plan. Reordering
        ''' the declarations here would not change the wire layout; only the Order values do.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=11)>  _
        Public Planid As String
        
        ''' <summary>
        ''' ID0 to ID6 continue at Order 12 to 18. With all nineteen members set the body has 19
        ''' elements, and each one left as Nothing removes one element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=12)>  _
        Public ID0 As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=13)>  _
        Public ID1 As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=14)>  _
        Public ID2 As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=15)>  _
        Public ID3 As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=16)>  _
        Public ID4 As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=17)>  _
        Public ID5 As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=18)>  _
        Public ID6 As String
        
        ''' <summary>
        ''' Leaves every field Nothing. A caller that builds a body this way sends only the fields
        ''' it assigns afterwards, because unassigned ones are omitted under EmitDefaultValue false.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Copies the nineteen arguments into the fields of the same names. Me. is required because
        ''' each parameter shadows its field; without it, every assignment would write a parameter
        ''' to itself and leave the fields Nothing.
        ''' </summary>
        Public Sub New(ByVal licens As String, ByVal Dato As String, ByVal Plan As String, ByVal Arbejdsplan As String, ByVal KoderDag0 As String, ByVal KoderDag1 As String, ByVal KoderDag2 As String, ByVal KoderDag3 As String, ByVal KoderDag4 As String, ByVal KoderDag5 As String, ByVal KoderDag6 As String, ByVal Planid As String, ByVal ID0 As String, ByVal ID1 As String, ByVal ID2 As String, ByVal ID3 As String, ByVal ID4 As String, ByVal ID5 As String, ByVal ID6 As String)
            MyBase.New
            Me.licens = licens
            Me.Dato = Dato
            Me.Plan = Plan
            Me.Arbejdsplan = Arbejdsplan
            Me.KoderDag0 = KoderDag0
            Me.KoderDag1 = KoderDag1
            Me.KoderDag2 = KoderDag2
            Me.KoderDag3 = KoderDag3
            Me.KoderDag4 = KoderDag4
            Me.KoderDag5 = KoderDag5
            Me.KoderDag6 = KoderDag6
            Me.Planid = Planid
            Me.ID0 = ID0
            Me.ID1 = ID1
            Me.ID2 = ID2
            Me.ID3 = ID3
            Me.ID4 = ID4
            Me.ID5 = ID5
            Me.ID6 = ID6
        End Sub
    End Class
    
    ''' <summary>
    ''' Body of the Gem_arbjdsplaner request: the same four leading strings plus a single
    ''' Arbejdsplan_Koder string in place of the per-day fields, at Order 0 to 4.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class Gem_arbjdsplanerRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public licens As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Dato As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Plan As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Arbejdsplan As String
        
        ''' <summary>
        ''' Holds Order 4, the slot KoderDag0 holds in the New3 body, so the two bodies differ from
        ''' the fifth element onward.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Arbejdsplan_Koder As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal licens As String, ByVal Dato As String, ByVal Plan As String, ByVal Arbejdsplan As String, ByVal Arbejdsplan_Koder As String)
            MyBase.New
            Me.licens = licens
            Me.Dato = Dato
            Me.Plan = Plan
            Me.Arbejdsplan = Arbejdsplan
            Me.Arbejdsplan_Koder = Arbejdsplan_Koder
        End Sub
    End Class
    
    ''' <summary>
    ''' Same five members as Gem_arbjdsplanerRequestBody with Planid appended. The two classes share
    ''' no base type, so a change to one is not carried into the other.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class Gem_arbjdsplanerWithIdRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public licens As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Dato As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Plan As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Arbejdsplan As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Arbejdsplan_Koder As String
        
        ''' <summary>
        ''' Planid is Order 5 here but Order 11 in the New3 body, so the same field name lands at
        ''' different positions in the two messages.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public Planid As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal licens As String, ByVal Dato As String, ByVal Plan As String, ByVal Arbejdsplan As String, ByVal Arbejdsplan_Koder As String, ByVal Planid As String)
            MyBase.New
            Me.licens = licens
            Me.Dato = Dato
            Me.Plan = Plan
            Me.Arbejdsplan = Arbejdsplan
            Me.Arbejdsplan_Koder = Arbejdsplan_Koder
            Me.Planid = Planid
        End Sub
    End Class
    
    ''' <summary>
    ''' WCF client for the Gem_arbejdsplanSoap contract. It implements the contract interface itself
    ''' so the flat overloads can route through it, and it inherits channel creation, opening and
    ''' closing from ClientBase.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class Gem_arbejdsplanSoapClient
        Inherits System.ServiceModel.ClientBase(Of NORNETIX.Local_Gem_arbejdsplan.Gem_arbejdsplanSoap)
        Implements NORNETIX.Local_Gem_arbejdsplan.Gem_arbejdsplanSoap
        
        ''' <summary>
        ''' Reads the binding and address from the application's configuration for this contract.
        ''' Construction fails unless exactly one matching client endpoint is configured.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects a client endpoint from configuration by name, which is needed when more than one
        ''' endpoint is defined for the contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Takes the binding from the named endpoint but replaces its address with the given URI
        ''' string.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Same as the previous constructor, but the address arrives as an EndpointAddress, which
        ''' can carry identity and headers besides the URI.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no configuration at all, because the caller supplies both the binding and the
        ''' address.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Message overload: passes the whole request to the channel proxy, which serializes it,
        ''' sends it and blocks until the reply is deserialized. Faults and communication errors
        ''' propagate from here to the caller.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ICAL2Webserver2(ByVal request As NORNETIX.Local_Gem_arbejdsplan.ICAL2Webserver2Request) As NORNETIX.Local_Gem_arbejdsplan.ICAL2Webserver2Response Implements NORNETIX.Local_Gem_arbejdsplan.Gem_arbejdsplanSoap.ICAL2Webserver2
            Return MyBase.Channel.ICAL2Webserver2(request)
        End Function
        
        ''' <summary>
        ''' Flat overload: wraps the four strings into a new request and body, then returns only
        ''' ICAL2Webserver2Result from the reply. The result is typed as Object, so a caller under
        ''' Option Strict must convert it explicitly.
        ''' </summary>
        Public Function ICAL2Webserver2(ByVal str As String, ByVal stri As String, ByVal webkode As String, ByVal Brugernavn As String) As Object
            Dim inValue As NORNETIX.Local_Gem_arbejdsplan.ICAL2Webserver2Request = New NORNETIX.Local_Gem_arbejdsplan.ICAL2Webserver2Request()
            inValue.Body = New NORNETIX.Local_Gem_arbejdsplan.ICAL2Webserver2RequestBody()
            inValue.Body.str = str
            inValue.Body.stri = stri
            inValue.Body.webkode = webkode
            inValue.Body.Brugernavn = Brugernavn
            ' The cast to the contract interface dispatches to the Implements method above, so
            ' both overloads end in the same Channel call.
            Dim retVal As NORNETIX.Local_Gem_arbejdsplan.ICAL2Webserver2Response = CType(Me,NORNETIX.Local_Gem_arbejdsplan.Gem_arbejdsplanSoap).ICAL2Webserver2(inValue)
            ' The reply body is read without a Nothing check, so a reply that arrives with no body
            ' throws NullReferenceException here instead of returning Nothing.
            Return retVal.Body.ICAL2Webserver2Result
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ICAL2Webserver(ByVal request As NORNETIX.Local_Gem_arbejdsplan.ICAL2WebserverRequest) As NORNETIX.Local_Gem_arbejdsplan.ICAL2WebserverResponse Implements NORNETIX.Local_Gem_arbejdsplan.Gem_arbejdsplanSoap.ICAL2Webserver
            Return MyBase.Channel.ICAL2Webserver(request)
        End Function
        
        ''' <summary>
        ''' Same shape as ICAL2Webserver2, except the second argument is a byte array placed in the
        ''' pdf field and passed on as given.
        ''' </summary>
        Public Function ICAL2Webserver(ByVal str As String, ByVal pdf() As Byte, ByVal webkode As String, ByVal Brugernavn As String) As Object
            Dim inValue As NORNETIX.Local_Gem_arbejdsplan.ICAL2WebserverRequest = New NORNETIX.Local_Gem_arbejdsplan.ICAL2WebserverRequest()
            inValue.Body = New NORNETIX.Local_Gem_arbejdsplan.ICAL2WebserverRequestBody()
            inValue.Body.str = str
            inValue.Body.pdf = pdf
            inValue.Body.webkode = webkode
            inValue.Body.Brugernavn = Brugernavn
            ' Like the other flat overloads, this goes through the contract interface, so any
            ' behaviour attached to the message overload also applies to these calls.
            Dim retVal As NORNETIX.Local_Gem_arbejdsplan.ICAL2WebserverResponse = CType(Me,NORNETIX.Local_Gem_arbejdsplan.Gem_arbejdsplanSoap).ICAL2Webserver(inValue)
            Return retVal.Body.ICAL2WebserverResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function Gem_arbjdsplanerWithIdNew3(ByVal request As NORNETIX.Local_Gem_arbejdsplan.Gem_arbjdsplanerWithIdNew3Request) As NORNETIX.Local_Gem_arbejdsplan.Gem_arbjdsplanerWithIdNew3Response Implements NORNETIX.Local_Gem_arbejdsplan.Gem_arbejdsplanSoap.Gem_arbjdsplanerWithIdNew3
            Return MyBase.Channel.Gem_arbjdsplanerWithIdNew3(request)
        End Function
        
        ''' <summary>
        ''' Flat overload for the New3 operation. Its nineteen parameters map one to one onto the
        ''' body fields, so passing Nothing for any day or ID field leaves that element out of the
        ''' request.
        ''' </summary>
        Public Function Gem_arbjdsplanerWithIdNew3(ByVal licens As String, ByVal Dato As String, ByVal Plan As String, ByVal Arbejdsplan As String, ByVal KoderDag0 As String, ByVal KoderDag1 As String, ByVal KoderDag2 As String, ByVal KoderDag3 As String, ByVal KoderDag4 As String, ByVal KoderDag5 As String, ByVal KoderDag6 As String, ByVal Planid As String, ByVal ID0 As String, ByVal ID1 As String, ByVal ID2 As String, ByVal ID3 As String, ByVal ID4 As String, ByVal ID5 As String, ByVal ID6 As String) As Object
            Dim inValue As NORNETIX.Local_Gem_arbejdsplan.Gem_arbjdsplanerWithIdNew3Request = New NORNETIX.Local_Gem_arbejdsplan.Gem_arbjdsplanerWithIdNew3Request()
            inValue.Body = New NORNETIX.Local_Gem_arbejdsplan.Gem_arbjdsplanerWithIdNew3RequestBody()
            inValue.Body.licens = licens
            inValue.Body.Dato = Dato
            inValue.Body.Plan = Plan
            inValue.Body.Arbejdsplan = Arbejdsplan
            inValue.Body.KoderDag0 = KoderDag0
            inValue.Body.KoderDag1 = KoderDag1
            inValue.Body.KoderDag2 = KoderDag2
            inValue.Body.KoderDag3 = KoderDag3
            inValue.Body.KoderDag4 = KoderDag4
            inValue.Body.KoderDag5 = KoderDag5
            inValue.Body.KoderDag6 = KoderDag6
            inValue.Body.Planid = Planid
            inValue.Body.ID0 = ID0
            inValue.Body.ID1 = ID1
            inValue.Body.ID2 = ID2
            inValue.Body.ID3 = ID3
            inValue.Body.ID4 = ID4
            inValue.Body.ID5 = ID5
            inValue.Body.ID6 = ID6
            ' The reply is fetched through the contract interface, and its result is returned as
            ' Object without conversion.
            Dim retVal As NORNETIX.Local_Gem_arbejdsplan.Gem_arbjdsplanerWithIdNew3Response = CType(Me,NORNETIX.Local_Gem_arbejdsplan.Gem_arbejdsplanSoap).Gem_arbjdsplanerWithIdNew3(inValue)
            Return retVal.Body.Gem_arbjdsplanerWithIdNew3Result
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function Gem_arbjdsplaner(ByVal request As NORNETIX.Local_Gem_arbejdsplan.Gem_arbjdsplanerRequest) As NORNETIX.Local_Gem_arbejdsplan.Gem_arbjdsplanerResponse Implements NORNETIX.Local_Gem_arbejdsplan.Gem_arbejdsplanSoap.Gem_arbjdsplaner
            Return MyBase.Channel.Gem_arbjdsplaner(request)
        End Function
        
        ''' <summary>
        ''' Flat overload for Gem_arbjdsplaner: puts five strings into Gem_arbjdsplanerRequestBody
        ''' and unwraps the result from the reply body.
        ''' </summary>
        Public Function Gem_arbjdsplaner(ByVal licens As String, ByVal Dato As String, ByVal Plan As String, ByVal Arbejdsplan As String, ByVal Arbejdsplan_Koder As String) As Object
            Dim inValue As NORNETIX.Local_Gem_arbejdsplan.Gem_arbjdsplanerRequest = New NORNETIX.Local_Gem_arbejdsplan.Gem_arbjdsplanerRequest()
            inValue.Body = New NORNETIX.Local_Gem_arbejdsplan.Gem_arbjdsplanerRequestBody()
            inValue.Body.licens = licens
            inValue.Body.Dato = Dato
            inValue.Body.Plan = Plan
            inValue.Body.Arbejdsplan = Arbejdsplan
            inValue.Body.Arbejdsplan_Koder = Arbejdsplan_Koder
            Dim retVal As NORNETIX.Local_Gem_arbejdsplan.Gem_arbjdsplanerResponse = CType(Me,NORNETIX.Local_Gem_arbejdsplan.Gem_arbejdsplanSoap).Gem_arbjdsplaner(inValue)
            Return retVal.Body.Gem_arbjdsplanerResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function Gem_arbjdsplanerWithId(ByVal request As NORNETIX.Local_Gem_arbejdsplan.Gem_arbjdsplanerWithIdRequest) As NORNETIX.Local_Gem_arbejdsplan.Gem_arbjdsplanerWithIdResponse Implements NORNETIX.Local_Gem_arbejdsplan.Gem_arbejdsplanSoap.Gem_arbjdsplanerWithId
            Return MyBase.Channel.Gem_arbjdsplanerWithId(request)
        End Function
        
        ''' <summary>
        ''' Flat overload for Gem_arbjdsplanerWithId: takes the Gem_arbjdsplaner arguments plus
        ''' Planid and sends them in Gem_arbjdsplanerWithIdRequestBody.
        ''' </summary>
        Public Function Gem_arbjdsplanerWithId(ByVal licens As String, ByVal Dato As String, ByVal Plan As String, ByVal Arbejdsplan As String, ByVal Arbejdsplan_Koder As String, ByVal Planid As String) As Object
            Dim inValue As NORNETIX.Local_Gem_arbejdsplan.Gem_arbjdsplanerWithIdRequest = New NORNETIX.Local_Gem_arbejdsplan.Gem_arbjdsplanerWithIdRequest()
            inValue.Body = New NORNETIX.Local_Gem_arbejdsplan.Gem_arbjdsplanerWithIdRequestBody()
            inValue.Body.licens = licens
            inValue.Body.Dato = Dato
            inValue.Body.Plan = Plan
            inValue.Body.Arbejdsplan = Arbejdsplan
            inValue.Body.Arbejdsplan_Koder = Arbejdsplan_Koder
            inValue.Body.Planid = Planid
            Dim retVal As NORNETIX.Local_Gem_arbejdsplan.Gem_arbjdsplanerWithIdResponse = CType(Me,NORNETIX.Local_Gem_arbejdsplan.Gem_arbejdsplanSoap).Gem_arbjdsplanerWithId(inValue)
            ' Only the result field is read from the reply body. A caller that needs more of the
            ' reply must use the message overload above, which returns the whole response object.
            Return retVal.Body.Gem_arbjdsplanerWithIdResult
        End Function
    End Class
End Namespace
