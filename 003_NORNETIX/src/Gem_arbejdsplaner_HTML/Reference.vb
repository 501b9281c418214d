' Contracts and a proxy for a SOAP service with five operations: Gem_arbjdsplaner,
' Gem_arbjdsplanerWithId, Gem_arbjdsplanerWithIdNew3, ICAL2Webserver and ICAL2Webserver2. Three
' data-contract body classes carry the string arguments of the Gem_arbjdsplaner operations. The
' proxy class puts those bodies into request messages, sends them over the channel that ClientBase
' manages, and reads the single result member of each response body. Each operation has two
' methods. One is a message-level method that implements the service interface and hands the
' request straight to the channel. The other is a flat-argument overload that builds the request,
' calls the message-level method and returns the result as Object.
Namespace Gem_arbejdsplaner_HTML
    
    ''' <summary>
    ''' Body of the WithIdNew3 request. The data contract serializer writes the members by their
    ''' Order values, 0 to 18: licens, Dato, Plan and Arbejdsplan, then KoderDag0 to KoderDag6,
    ''' Planid, and ID0 to ID6. Changing an Order value or a member name changes the XML the service
    ''' receives. DebuggerStepThrough makes the debugger step over these members, and
    ''' EditorBrowsable Advanced hides the type from default IntelliSense lists.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class Gem_arbjdsplanerWithIdNew3RequestBody
        
        ''' <summary>
        ''' Every member here has EmitDefaultValue set to false, so a member left as Nothing is left
        ''' out of the message entirely, while an empty string is still written as an element.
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
        ''' KoderDag0 through KoderDag6 are seven separate string members at Order 4 to 10. The flat
        ''' overload in the proxy passes them by position, so swapping two arguments moves data
        ''' between slots with no error.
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
        ''' Planid sits between the two groups of seven at Order 11, so it is written after
        ''' KoderDag6 and before ID0.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=11)>  _
        Public Planid As String
        
        ''' <summary>
        ''' ID0 through ID6 share the suffixes 0 to 6 with the KoderDag members and follow them at
        ''' Order 12 to 18. Nothing in this class checks that matching members are filled together.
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
        ''' Leaves every member Nothing. The data contract serializer does not run constructors when
        ''' it deserializes, so logic added here would not apply to received instances.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Copies each argument into the field of the same name. All nineteen parameters are
        ''' String, so the compiler cannot catch two arguments given in the wrong order.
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
    ''' Body of the plain Gem_arbjdsplaner request. It shares the first four members, at Order 0 to
    ''' 3, with the WithIdNew3 body. All remaining data travels in the single Arbejdsplan_Koder
    ''' string at Order 4 instead of fifteen separate members.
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
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Arbejdsplan_Koder As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Assigns the five fields in declaration order; an argument passed as Nothing means that
        ''' member is left out of the message.
        ''' </summary>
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
    ''' Body of the WithId request. It is identical to the Gem_arbjdsplaner body at Order 0 to 4,
    ''' plus Planid at Order 5, so Planid is written last.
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
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public Planid As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Sets all six members, Planid included; passing Nothing for Planid makes this body
        ''' serialize like the plain one.
        ''' </summary>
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
    ''' Proxy for the service interface. ClientBase supplies the channel, the endpoint lookup and
    ''' the open, close and abort lifecycle, and this class adds one pair of methods per operation.
    ''' An instance holds one channel, so all calls through it share that channel. Once the channel
    ''' has faulted, further calls through the same instance fail until a new proxy is created.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class Gem_arbejdsplanSoapClient
        Inherits System.ServiceModel.ClientBase(Of NORNETIX.Gem_arbejdsplaner_HTML.Gem_arbejdsplanSoap)
        Implements NORNETIX.Gem_arbejdsplaner_HTML.Gem_arbejdsplanSoap
        
        ''' <summary>
        ''' Uses the client endpoint for this contract from application configuration. Construction
        ''' fails if no such endpoint is configured, or if more than one is.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects a named endpoint element from configuration, which is needed when several
        ''' endpoints exist for the same contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Takes the configured endpoint but replaces its address with remoteAddress. The string is
        ''' turned into an EndpointAddress, so it must be a valid absolute URI.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the client entirely from code without reading configuration; the binding must
        ''' match what the service expects.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Message-level form: sends the request unchanged over the ClientBase channel and returns
        ''' the response message. The flat ICAL2Webserver2 overload below reaches the service
        ''' through this method.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ICAL2Webserver2(ByVal request As NORNETIX.Gem_arbejdsplaner_HTML.ICAL2Webserver2Request) As NORNETIX.Gem_arbejdsplaner_HTML.ICAL2Webserver2Response Implements NORNETIX.Gem_arbejdsplaner_HTML.Gem_arbejdsplanSoap.ICAL2Webserver2
            Return MyBase.Channel.ICAL2Webserver2(request)
        End Function
        
        ''' <summary>
        ''' Flat form of ICAL2Webserver2. It puts the four strings into a new request body, calls
        ''' the message-level method through the interface, and returns only the result member of
        ''' the response body. The return type is Object, so callers must cast the result to what
        ''' they expect.
        ''' </summary>
        Public Function ICAL2Webserver2(ByVal str As String, ByVal stri As String, ByVal webkode As String, ByVal Brugernavn As String) As Object
            Dim inValue As NORNETIX.Gem_arbejdsplaner_HTML.ICAL2Webserver2Request = New NORNETIX.Gem_arbejdsplaner_HTML.ICAL2Webserver2Request()
            inValue.Body = New NORNETIX.Gem_arbejdsplaner_HTML.ICAL2Webserver2RequestBody()
            inValue.Body.str = str
            inValue.Body.stri = stri
            inValue.Body.webkode = webkode
            inValue.Body.Brugernavn = Brugernavn
            ' Casting Me to the interface binds the call to the interface member, which is the
            ' message-level method above, so all channel traffic passes through one place.
            Dim retVal As NORNETIX.Gem_arbejdsplaner_HTML.ICAL2Webserver2Response = CType(Me,NORNETIX.Gem_arbejdsplaner_HTML.Gem_arbejdsplanSoap).ICAL2Webserver2(inValue)
            Return retVal.Body.ICAL2Webserver2Result
        End Function
        
        ''' <summary>
        ''' Message-level form of ICAL2Webserver; it passes the request straight to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ICAL2Webserver(ByVal request As NORNETIX.Gem_arbejdsplaner_HTML.ICAL2WebserverRequest) As NORNETIX.Gem_arbejdsplaner_HTML.ICAL2WebserverResponse Implements NORNETIX.Gem_arbejdsplaner_HTML.Gem_arbejdsplanSoap.ICAL2Webserver
            Return MyBase.Channel.ICAL2Webserver(request)
        End Function
        
        ''' <summary>
        ''' Same pattern as ICAL2Webserver2, except that the second argument is a byte array placed
        ''' in the body's pdf member, carried in the same message as the three strings.
        ''' </summary>
        Public Function ICAL2Webserver(ByVal str As String, ByVal pdf() As Byte, ByVal webkode As String, ByVal Brugernavn As String) As Object
            Dim inValue As NORNETIX.Gem_arbejdsplaner_HTML.ICAL2WebserverRequest = New NORNETIX.Gem_arbejdsplaner_HTML.ICAL2WebserverRequest()
            inValue.Body = New NORNETIX.Gem_arbejdsplaner_HTML.ICAL2WebserverRequestBody()
            inValue.Body.str = str
            inValue.Body.pdf = pdf
            inValue.Body.webkode = webkode
            inValue.Body.Brugernavn = Brugernavn
            Dim retVal As NORNETIX.Gem_arbejdsplaner_HTML.ICAL2WebserverResponse = CType(Me,NORNETIX.Gem_arbejdsplaner_HTML.Gem_arbejdsplanSoap).ICAL2Webserver(inValue)
            Return retVal.Body.ICAL2WebserverResult
        End Function
        
        ''' <summary>
        ''' Message-level form of Gem_arbjdsplanerWithIdNew3; the flat nineteen-argument overload
        ''' below reaches the channel through this method.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function Gem_arbjdsplanerWithIdNew3(ByVal request As NORNETIX.Gem_arbejdsplaner_HTML.Gem_arbjdsplanerWithIdNew3Request) As NORNETIX.Gem_arbejdsplaner_HTML.Gem_arbjdsplanerWithIdNew3Response Implements NORNETIX.Gem_arbejdsplaner_HTML.Gem_arbejdsplanSoap.Gem_arbjdsplanerWithIdNew3
            Return MyBase.Channel.Gem_arbjdsplanerWithIdNew3(request)
        End Function
        
        ''' <summary>
        ''' Flat form taking nineteen arguments in the same order as the body's Order values. Each
        ''' argument is copied into a new body before the message-level call, and only the result
        ''' member is returned.
        ''' </summary>
        Public Function Gem_arbjdsplanerWithIdNew3(ByVal licens As String, ByVal Dato As String, ByVal Plan As String, ByVal Arbejdsplan As String, ByVal KoderDag0 As String, ByVal KoderDag1 As String, ByVal KoderDag2 As String, ByVal KoderDag3 As String, ByVal KoderDag4 As String, ByVal KoderDag5 As String, ByVal KoderDag6 As String, ByVal Planid As String, ByVal ID0 As String, ByVal ID1 As String, ByVal ID2 As String, ByVal ID3 As String, ByVal ID4 As String, ByVal ID5 As String, ByVal ID6 As String) As Object
            Dim inValue As NORNETIX.Gem_arbejdsplaner_HTML.Gem_arbjdsplanerWithIdNew3Request = New NORNETIX.Gem_arbejdsplaner_HTML.Gem_arbjdsplanerWithIdNew3Request()
            inValue.Body = New NORNETIX.Gem_arbejdsplaner_HTML.Gem_arbjdsplanerWithIdNew3RequestBody()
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
            Dim retVal As NORNETIX.Gem_arbejdsplaner_HTML.Gem_arbjdsplanerWithIdNew3Response = CType(Me,NORNETIX.Gem_arbejdsplaner_HTML.Gem_arbejdsplanSoap).Gem_arbjdsplanerWithIdNew3(inValue)
            Return retVal.Body.Gem_arbjdsplanerWithIdNew3Result
        End Function
        
        ''' <summary>
        ''' Message-level form of Gem_arbjdsplaner, used by the five-argument overload below.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function Gem_arbjdsplaner(ByVal request As NORNETIX.Gem_arbejdsplaner_HTML.Gem_arbjdsplanerRequest) As NORNETIX.Gem_arbejdsplaner_HTML.Gem_arbjdsplanerResponse Implements NORNETIX.Gem_arbejdsplaner_HTML.Gem_arbejdsplanSoap.Gem_arbjdsplaner
            Return MyBase.Channel.Gem_arbjdsplaner(request)
        End Function
        
        ''' <summary>
        ''' Flat form of the five-member operation: it builds a Gem_arbjdsplanerRequestBody, sends
        ''' it through the interface method, and returns the response's result member as Object.
        ''' </summary>
        Public Function Gem_arbjdsplaner(ByVal licens As String, ByVal Dato As String, ByVal Plan As String, ByVal Arbejdsplan As String, ByVal Arbejdsplan_Koder As String) As Object
            Dim inValue As NORNETIX.Gem_arbejdsplaner_HTML.Gem_arbjdsplanerRequest = New NORNETIX.Gem_arbejdsplaner_HTML.Gem_arbjdsplanerRequest()
            inValue.Body = New NORNETIX.Gem_arbejdsplaner_HTML.Gem_arbjdsplanerRequestBody()
            inValue.Body.licens = licens
            inValue.Body.Dato = Dato
            inValue.Body.Plan = Plan
            inValue.Body.Arbejdsplan = Arbejdsplan
            inValue.Body.Arbejdsplan_Koder = Arbejdsplan_Koder
            Dim retVal As NORNETIX.Gem_arbejdsplaner_HTML.Gem_arbjdsplanerResponse = CType(Me,NORNETIX.Gem_arbejdsplaner_HTML.Gem_arbejdsplanSoap).Gem_arbjdsplaner(inValue)
            Return retVal.Body.Gem_arbjdsplanerResult
        End Function
        
        ''' <summary>
        ''' Message-level form of Gem_arbjdsplanerWithId, used by the six-argument overload below.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function Gem_arbjdsplanerWithId(ByVal request As NORNETIX.Gem_arbejdsplaner_HTML.Gem_arbjdsplanerWithIdRequest) As NORNETIX.Gem_arbejdsplaner_HTML.Gem_arbjdsplanerWithIdResponse Implements NORNETIX.Gem_arbejdsplaner_HTML.Gem_arbejdsplanSoap.Gem_arbjdsplanerWithId
            Return MyBase.Channel.Gem_arbjdsplanerWithId(request)
        End Function
        
        ''' <summary>
        ''' Same as Gem_arbjdsplaner plus Planid, which goes into the body's last member at Order 5.
        ''' </summary>
        Public Function Gem_arbjdsplanerWithId(ByVal licens As String, ByVal Dato As String, ByVal Plan As String, ByVal Arbejdsplan As String, ByVal Arbejdsplan_Koder As String, ByVal Planid As String) As Object
            Dim inValue As NORNETIX.Gem_arbejdsplaner_HTML.Gem_arbjdsplanerWithIdRequest = New NORNETIX.Gem_arbejdsplaner_HTML.Gem_arbjdsplanerWithIdRequest()
            inValue.Body = New NORNETIX.Gem_arbejdsplaner_HTML.Gem_arbjdsplanerWithIdRequestBody()
            inValue.Body.licens = licens
            inValue.Body.Dato = Dato
            inValue.Body.Plan = Plan
            inValue.Body.Arbejdsplan = Arbejdsplan
            inValue.Body.Arbejdsplan_Koder = Arbejdsplan_Koder
            inValue.Body.Planid = Planid
            Dim retVal As NORNETIX.Gem_arbejdsplaner_HTML.Gem_arbjdsplanerWithIdResponse = CType(Me,NORNETIX.Gem_arbejdsplaner_HTML.Gem_arbejdsplanSoap).Gem_arbjdsplanerWithId(inValue)
            Return retVal.Body.Gem_arbjdsplanerWithIdResult
        End Function
    End Class
End Namespace
