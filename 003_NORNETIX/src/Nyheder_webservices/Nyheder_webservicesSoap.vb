' Client-side proxy classes for a SOAP service, built on the WCF library. The request body classes
' are data contracts whose fields serialize in a fixed order. For each service operation the
' client has two methods. A message-level method passes a request object straight to the WCF
' channel. A convenience overload takes plain arguments, fills a new request body, sends it
' through the message-level method and returns the result string taken from the response body.
' Callers normally construct the client with one of its endpoint overloads and call only the
' convenience overloads.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.ServiceModel


Namespace Nyheder_webservices
    
    
    ''' <summary>
    ''' Request body sent by pass_Files and built by its convenience overload. The Order values fix
    ''' the XML element sequence, so the field order must stay in step with the service. String and
    ''' array fields set EmitDefaultValue to false and are left out of the message when Nothing.
    ''' Integer fields are always written, so a zero Id11 is sent as 0 rather than omitted.
    ''' </summary>
    <DebuggerStepThroughAttribute(),  _
     GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     EditorBrowsableAttribute(EditorBrowsableState.Advanced),  _
     DataContractAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class pass_FilesRequestBody
        
        ''' <summary>
        ''' Omitted from the serialized body when Nothing, because EmitDefaultValue is false.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Licens As String
        
        ''' <summary>
        ''' Has no EmitDefaultValue setting, so the default of True applies and the value is written
        ''' even when it is 0.
        ''' </summary>
        <DataMemberAttribute(Order:=1)>  _
        Public Id11 As Integer
        
        ''' <summary>
        ''' Declared as Integer, unlike the String Dato that Upload_nyhed sends, so the service
        ''' receives a number here.
        ''' </summary>
        <DataMemberAttribute(Order:=2)>  _
        Public Dato As Integer
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Navn As String
        
        ''' <summary>
        ''' Raw file content. Data contract serialization writes a Byte array as base64 text, so the
        ''' message grows by about a third of the array size.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Fil() As Byte
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public Type As String
        
        ''' <summary>
        ''' Leaves every field at its default, which the serializer needs to create the object and
        ''' which the convenience overloads fill one field at a time.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Copies each argument into the field of the same name. The Me qualifier is needed because
        ''' every parameter hides a field of the same name.
        ''' </summary>
        Public Sub New(ByVal Licens As String, ByVal Id11 As Integer, ByVal Dato As Integer, ByVal Navn As String, ByVal Fil() As Byte, ByVal Type As String)
            MyBase.New
            Me.Licens = Licens
            Me.Id11 = Id11
            Me.Dato = Dato
            Me.Navn = Navn
            Me.Fil = Fil
            Me.Type = Type
        End Sub
    End Class
    
    ''' <summary>
    ''' Request body for Delete_Files. It follows the same ordering and omission rules as
    ''' pass_FilesRequestBody, but names the file through FilNavn instead of sending its content.
    ''' </summary>
    <DebuggerStepThroughAttribute(),  _
     GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     EditorBrowsableAttribute(EditorBrowsableState.Advanced),  _
     DataContractAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class Delete_FilesRequestBody
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Licens As String
        
        ''' <summary>
        ''' Always written, even when 0, because EmitDefaultValue is not set.
        ''' </summary>
        <DataMemberAttribute(Order:=1)>  _
        Public Id11 As Integer
        
        ''' <summary>
        ''' Position 2 in the element sequence. Reordering these fields would change the XML the
        ''' service receives.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public FilNavn As String
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Type As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Licens As String, ByVal Id11 As Integer, ByVal FilNavn As String, ByVal Type As String)
            MyBase.New
            Me.Licens = Licens
            Me.Id11 = Id11
            Me.FilNavn = FilNavn
            Me.Type = Type
        End Sub
    End Class
    
    ''' <summary>
    ''' Request body for pass_messages. All four fields are strings with EmitDefaultValue false, so
    ''' any field left as Nothing is absent from the message rather than sent as an empty element.
    ''' </summary>
    <DebuggerStepThroughAttribute(),  _
     GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     EditorBrowsableAttribute(EditorBrowsableState.Advanced),  _
     DataContractAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class pass_messagesRequestBody
        
        ''' <summary>
        ''' Order 0 puts this element first in the serialized body.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Lnogle As String
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Sendto As String
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Emne As String
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Body As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Lnogle As String, ByVal Sendto As String, ByVal Emne As String, ByVal Body As String)
            MyBase.New
            Me.Lnogle = Lnogle
            Me.Sendto = Sendto
            Me.Emne = Emne
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' WCF client for the Nyheder_webservicesSoap contract. ClientBase owns the channel, and each
    ''' interface member forwards to MyBase.Channel. A convenience overload next to each member
    ''' hides the request and response wrapper types.
    ''' </summary>
    <DebuggerStepThroughAttribute(),  _
     GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class Nyheder_webservicesSoapClient
        Inherits System.ServiceModel.ClientBase(Of Nyheder_webservicesSoap)
        Implements Nyheder_webservicesSoap
        
        ''' <summary>
        ''' With no arguments, ClientBase takes the endpoint for this contract from the application
        ''' configuration.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects a named endpoint element from configuration, which is useful when several
        ''' endpoints exist for the contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Keeps the binding from the named configuration but replaces its address with the given
        ''' string.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Same as the string overload, but takes an EndpointAddress that can carry identity and
        ''' headers along with the URI.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no configuration, because the binding and the address are both supplied in code.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Message-level member that fulfils the interface. It does no work of its own and hands
        ''' the request to the channel.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public Function Upload_nyhed(ByVal request As Upload_nyhedRequest) As Upload_nyhedResponse Implements Nyheder_webservicesSoap.Upload_nyhed
            Return MyBase.Channel.Upload_nyhed(request)
        End Function
        
        ''' <summary>
        ''' Wraps its eight arguments in an Upload_nyhedRequest. Dato is a String here, while the
        ''' file operations take an Integer.
        ''' </summary>
        Public Function Upload_nyhed(ByVal Id11 As Integer, ByVal Overskrift As String, ByVal Nyhed As String, ByVal Dato As String, ByVal Licens As String, ByVal AfdBet As String, ByVal Afsender As String, ByVal Tilfoj As String) As String
            Dim inValue As Upload_nyhedRequest = New Upload_nyhedRequest()
            inValue.Body = New Upload_nyhedRequestBody()
            inValue.Body.Id11 = Id11
            inValue.Body.Overskrift = Overskrift
            inValue.Body.Nyhed = Nyhed
            inValue.Body.Dato = Dato
            inValue.Body.Licens = Licens
            inValue.Body.AfdBet = AfdBet
            inValue.Body.Afsender = Afsender
            inValue.Body.Tilfoj = Tilfoj
            ' The interface cast makes the call go through the Implements member rather than an
            ' overload of this class, so the request reaches the channel.
            Dim retVal As Upload_nyhedResponse = CType(Me,Nyheder_webservicesSoap).Upload_nyhed(inValue)
            ' Reads retVal.Body without a check, so it relies on the response carrying a body.
            Return retVal.Body.Upload_nyhedResult
        End Function
        
        ''' <summary>
        ''' The class-side name differs from the interface member it implements. A call through the
        ''' interface still reaches it because of the Implements clause.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public Function Nyheder_webservices_Nyheder_webservicesSoap_Get_sync_Nyheder(ByVal request As Get_sync_NyhederRequest) As Get_sync_NyhederResponse Implements Nyheder_webservicesSoap.Get_sync_Nyheder
            Return MyBase.Channel.Get_sync_Nyheder(request)
        End Function
        
        ''' <summary>
        ''' Takes only Licens and returns the service's result string unchanged.
        ''' </summary>
        Public Function Get_sync_Nyheder(ByVal Licens As String) As String
            Dim inValue As Get_sync_NyhederRequest = New Get_sync_NyhederRequest()
            inValue.Body = New Get_sync_NyhederRequestBody()
            inValue.Body.Licens = Licens
            ' The cast reaches the renamed Implements member above, because this class has no
            ' Get_sync_Nyheder that accepts a request object.
            Dim retVal As Get_sync_NyhederResponse = CType(Me,Nyheder_webservicesSoap).Get_sync_Nyheder(inValue)
            Return retVal.Body.Get_sync_NyhederResult
        End Function
        
        ''' <summary>
        ''' Forwards the pass_sync_Nyheder request to the channel unchanged.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public Function pass_sync_Nyheder(ByVal request As pass_sync_NyhederRequest) As pass_sync_NyhederResponse Implements Nyheder_webservicesSoap.pass_sync_Nyheder
            Return MyBase.Channel.pass_sync_Nyheder(request)
        End Function
        
        ''' <summary>
        ''' Sends Licens together with the update string and returns the service's reply string.
        ''' </summary>
        Public Function pass_sync_Nyheder(ByVal Licens As String, ByVal update As String) As String
            Dim inValue As pass_sync_NyhederRequest = New pass_sync_NyhederRequest()
            inValue.Body = New pass_sync_NyhederRequestBody()
            inValue.Body.Licens = Licens
            inValue.Body.update = update
            Dim retVal As pass_sync_NyhederResponse = CType(Me,Nyheder_webservicesSoap).pass_sync_Nyheder(inValue)
            Return retVal.Body.pass_sync_NyhederResult
        End Function
        
        ''' <summary>
        ''' Forwards the file request to the channel. The byte array travels inside the message
        ''' body.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public Function pass_Files(ByVal request As pass_FilesRequest) As pass_FilesResponse Implements Nyheder_webservicesSoap.pass_Files
            Return MyBase.Channel.pass_Files(request)
        End Function
        
        ''' <summary>
        ''' Fills a pass_FilesRequestBody field by field instead of using its six-argument
        ''' constructor. The resulting object is the same, because that constructor only copies the
        ''' values.
        ''' </summary>
        Public Function pass_Files(ByVal Licens As String, ByVal Id11 As Integer, ByVal Dato As Integer, ByVal Navn As String, ByVal Fil() As Byte, ByVal Type As String) As String
            Dim inValue As pass_FilesRequest = New pass_FilesRequest()
            inValue.Body = New pass_FilesRequestBody()
            inValue.Body.Licens = Licens
            inValue.Body.Id11 = Id11
            inValue.Body.Dato = Dato
            inValue.Body.Navn = Navn
            ' The array reference is stored, not copied, so changes the caller makes to Fil before
            ' the call returns would show up in the sent content.
            inValue.Body.Fil = Fil
            inValue.Body.Type = Type
            Dim retVal As pass_FilesResponse = CType(Me,Nyheder_webservicesSoap).pass_Files(inValue)
            Return retVal.Body.pass_FilesResult
        End Function
        
        ''' <summary>
        ''' Forwards Delete_Files to the channel unchanged.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public Function Delete_Files(ByVal request As Delete_FilesRequest) As Delete_FilesResponse Implements Nyheder_webservicesSoap.Delete_Files
            Return MyBase.Channel.Delete_Files(request)
        End Function
        
        ''' <summary>
        ''' Identifies the file to remove by Licens, Id11, FilNavn and Type, and returns the
        ''' service's result string.
        ''' </summary>
        Public Function Delete_Files(ByVal Licens As String, ByVal Id11 As Integer, ByVal FilNavn As String, ByVal Type As String) As String
            Dim inValue As Delete_FilesRequest = New Delete_FilesRequest()
            inValue.Body = New Delete_FilesRequestBody()
            inValue.Body.Licens = Licens
            inValue.Body.Id11 = Id11
            inValue.Body.FilNavn = FilNavn
            inValue.Body.Type = Type
            Dim retVal As Delete_FilesResponse = CType(Me,Nyheder_webservicesSoap).Delete_Files(inValue)
            Return retVal.Body.Delete_FilesResult
        End Function
        
        ''' <summary>
        ''' Forwards Upload_grundata to the channel unchanged.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public Function Upload_grundata(ByVal request As Upload_grundataRequest) As Upload_grundataResponse Implements Nyheder_webservicesSoap.Upload_grundata
            Return MyBase.Channel.Upload_grundata(request)
        End Function
        
        ''' <summary>
        ''' Passes Data as one string, and any structure within it is left to the caller and the
        ''' service.
        ''' </summary>
        Public Function Upload_grundata(ByVal Licens As String, ByVal Data As String) As String
            Dim inValue As Upload_grundataRequest = New Upload_grundataRequest()
            inValue.Body = New Upload_grundataRequestBody()
            inValue.Body.Licens = Licens
            inValue.Body.Data = Data
            Dim retVal As Upload_grundataResponse = CType(Me,Nyheder_webservicesSoap).Upload_grundata(inValue)
            Return retVal.Body.Upload_grundataResult
        End Function
        
        ''' <summary>
        ''' Forwards the delete variant of Hent_Nyheder_skrevet_paa_webmodul to the channel
        ''' unchanged.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public Function Hent_Nyheder_skrevet_paa_webmodul_delete(ByVal request As Hent_Nyheder_skrevet_paa_webmodul_deleteRequest) As Hent_Nyheder_skrevet_paa_webmodul_deleteResponse Implements Nyheder_webservicesSoap.Hent_Nyheder_skrevet_paa_webmodul_delete
            Return MyBase.Channel.Hent_Nyheder_skrevet_paa_webmodul_delete(request)
        End Function
        
        ''' <summary>
        ''' Its parameters are Licens_lnogle and Id1, spelled differently from the Licens and Id11
        ''' used by the other operations.
        ''' </summary>
        Public Function Hent_Nyheder_skrevet_paa_webmodul_delete(ByVal Licens_lnogle As String, ByVal Id1 As Integer) As String
            Dim inValue As Hent_Nyheder_skrevet_paa_webmodul_deleteRequest = New Hent_Nyheder_skrevet_paa_webmodul_deleteRequest()
            inValue.Body = New Hent_Nyheder_skrevet_paa_webmodul_deleteRequestBody()
            inValue.Body.Licens_lnogle = Licens_lnogle
            inValue.Body.Id1 = Id1
            Dim retVal As Hent_Nyheder_skrevet_paa_webmodul_deleteResponse = CType(Me,Nyheder_webservicesSoap).Hent_Nyheder_skrevet_paa_webmodul_delete(inValue)
            Return retVal.Body.Hent_Nyheder_skrevet_paa_webmodul_deleteResult
        End Function
        
        ''' <summary>
        ''' Another renamed implementation, reached from its convenience overload through the
        ''' interface cast.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public Function Nyheder_webservices_Nyheder_webservicesSoap_Hent_Nyheder_skrevet_paa_webmodul(ByVal request As Hent_Nyheder_skrevet_paa_webmodulRequest) As Hent_Nyheder_skrevet_paa_webmodulResponse Implements Nyheder_webservicesSoap.Hent_Nyheder_skrevet_paa_webmodul
            Return MyBase.Channel.Hent_Nyheder_skrevet_paa_webmodul(request)
        End Function
        
        ''' <summary>
        ''' Sends only Licens_lnogle and returns the result string from the response body.
        ''' </summary>
        Public Function Hent_Nyheder_skrevet_paa_webmodul(ByVal Licens_lnogle As String) As String
            Dim inValue As Hent_Nyheder_skrevet_paa_webmodulRequest = New Hent_Nyheder_skrevet_paa_webmodulRequest()
            inValue.Body = New Hent_Nyheder_skrevet_paa_webmodulRequestBody()
            inValue.Body.Licens_lnogle = Licens_lnogle
            Dim retVal As Hent_Nyheder_skrevet_paa_webmodulResponse = CType(Me,Nyheder_webservicesSoap).Hent_Nyheder_skrevet_paa_webmodul(inValue)
            Return retVal.Body.Hent_Nyheder_skrevet_paa_webmodulResult
        End Function
        
        ''' <summary>
        ''' Forwards pass_messages to the channel unchanged.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public Function pass_messages(ByVal request As pass_messagesRequest) As pass_messagesResponse Implements Nyheder_webservicesSoap.pass_messages
            Return MyBase.Channel.pass_messages(request)
        End Function
        
        ''' <summary>
        ''' Any argument passed as Nothing is left out of the message, because every field of
        ''' pass_messagesRequestBody sets EmitDefaultValue to false.
        ''' </summary>
        Public Function pass_messages(ByVal Lnogle As String, ByVal Sendto As String, ByVal Emne As String, ByVal Body As String) As String
            Dim inValue As pass_messagesRequest = New pass_messagesRequest()
            inValue.Body = New pass_messagesRequestBody()
            inValue.Body.Lnogle = Lnogle
            inValue.Body.Sendto = Sendto
            inValue.Body.Emne = Emne
            ' inValue.Body is the message body object, while the second Body is the parameter
            ' holding the message text.
            inValue.Body.Body = Body
            Dim retVal As pass_messagesResponse = CType(Me,Nyheder_webservicesSoap).pass_messages(inValue)
            Return retVal.Body.pass_messagesResult
        End Function
    End Class
    
End Namespace
