' Wraps a SOAP notification service in a WCF client with five operations: GetNotificatonSettings
' and UpdateNotificatonSettings for a User and Dep, GetSendNotificaton, SendNotificaton and
' NotificatonID. Each operation comes in two forms. One implements the interface and passes a
' prepared request message straight to the channel. The other takes plain arguments, builds that
' message, calls the interface form through a cast of Me, and returns the string result from the
' response body. ClientBase owns the channel, so one instance reuses it across calls, and the
' constructor used decides the endpoint.
Namespace NotificationService
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class NotificationSoapClient
        Inherits System.ServiceModel.ClientBase(Of NORNETIX.NotificationService.NotificationSoap)
        Implements NORNETIX.NotificationService.NotificationSoap
        
        ''' <summary>
        ''' Uses the endpoint configured for this contract in the application configuration;
        ''' ClientBase raises an error if it cannot pick exactly one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' The string address replaces the address of the named configured endpoint, while that
        ''' endpoint's binding and behaviors are kept.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no configuration entry, because the binding and address passed in fully define the
        ''' endpoint.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetNotificatonSettings(ByVal request As NORNETIX.NotificationService.GetNotificatonSettingsRequest) As NORNETIX.NotificationService.GetNotificatonSettingsResponse Implements NORNETIX.NotificationService.NotificationSoap.GetNotificatonSettings
            ' Passes the request to the channel unchanged, so communication and timeout exceptions
            ' from WCF reach the caller directly.
            Return MyBase.Channel.GetNotificatonSettings(request)
        End Function
        
        ''' <summary>
        ''' Builds a fresh request and body on every call, so calls share nothing except the
        ''' channel.
        ''' </summary>
        Public Function GetNotificatonSettings(ByVal User As String, ByVal Dep As String) As String
            Dim inValue As NORNETIX.NotificationService.GetNotificatonSettingsRequest = New NORNETIX.NotificationService.GetNotificatonSettingsRequest()
            inValue.Body = New NORNETIX.NotificationService.GetNotificatonSettingsRequestBody()
            inValue.Body.User = User
            inValue.Body.Dep = Dep
            Dim retVal As NORNETIX.NotificationService.GetNotificatonSettingsResponse = CType(Me,NORNETIX.NotificationService.NotificationSoap).GetNotificatonSettings(inValue)
            ' Returns only the string result from the body; a response whose Body is Nothing
            ' raises a NullReferenceException here.
            Return retVal.Body.GetNotificatonSettingsResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UpdateNotificatonSettings(ByVal request As NORNETIX.NotificationService.UpdateNotificatonSettingsRequest) As NORNETIX.NotificationService.UpdateNotificatonSettingsResponse Implements NORNETIX.NotificationService.NotificationSoap.UpdateNotificatonSettings
            Return MyBase.Channel.UpdateNotificatonSettings(request)
        End Function
        
        ''' <summary>
        ''' Setting is sent alongside User and Dep without any check of its format, so whatever
        ''' string the caller passes reaches the service.
        ''' </summary>
        Public Function UpdateNotificatonSettings(ByVal User As String, ByVal Dep As String, ByVal Setting As String) As String
            Dim inValue As NORNETIX.NotificationService.UpdateNotificatonSettingsRequest = New NORNETIX.NotificationService.UpdateNotificatonSettingsRequest()
            inValue.Body = New NORNETIX.NotificationService.UpdateNotificatonSettingsRequestBody()
            inValue.Body.User = User
            inValue.Body.Dep = Dep
            inValue.Body.Setting = Setting
            Dim retVal As NORNETIX.NotificationService.UpdateNotificatonSettingsResponse = CType(Me,NORNETIX.NotificationService.NotificationSoap).UpdateNotificatonSettings(inValue)
            Return retVal.Body.UpdateNotificatonSettingsResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetSendNotificaton(ByVal request As NORNETIX.NotificationService.GetSendNotificatonRequest) As NORNETIX.NotificationService.GetSendNotificatonResponse Implements NORNETIX.NotificationService.NotificationSoap.GetSendNotificaton
            Return MyBase.Channel.GetSendNotificaton(request)
        End Function
        
        ''' <summary>
        ''' FromId1 and Quantity are sent exactly as given; for example, FromId1 = 0 and Quantity =
        ''' 10 go out as 0 and 10, with no range check on this side.
        ''' </summary>
        Public Function GetSendNotificaton(ByVal UserId As String, ByVal Dep As String, ByVal FromId1 As Integer, ByVal Quantity As Integer) As String
            Dim inValue As NORNETIX.NotificationService.GetSendNotificatonRequest = New NORNETIX.NotificationService.GetSendNotificatonRequest()
            inValue.Body = New NORNETIX.NotificationService.GetSendNotificatonRequestBody()
            inValue.Body.UserId = UserId
            inValue.Body.Dep = Dep
            inValue.Body.FromId1 = FromId1
            inValue.Body.Quantity = Quantity
            Dim retVal As NORNETIX.NotificationService.GetSendNotificatonResponse = CType(Me,NORNETIX.NotificationService.NotificationSoap).GetSendNotificaton(inValue)
            Return retVal.Body.GetSendNotificatonResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SendNotificaton(ByVal request As NORNETIX.NotificationService.SendNotificatonRequest) As NORNETIX.NotificationService.SendNotificatonResponse Implements NORNETIX.NotificationService.NotificationSoap.SendNotificaton
            Return MyBase.Channel.SendNotificaton(request)
        End Function
        
        ''' <summary>
        ''' The body is filled in parameter order: the five strings, then the Integers Dat and Id.
        ''' As with the other overloads, nothing is validated before the call.
        ''' </summary>
        Public Function SendNotificaton(ByVal UserId As String, ByVal Dep As String, ByVal Headtext As String, ByVal Message As String, ByVal Page As String, ByVal Dat As Integer, ByVal Id As Integer) As String
            Dim inValue As NORNETIX.NotificationService.SendNotificatonRequest = New NORNETIX.NotificationService.SendNotificatonRequest()
            inValue.Body = New NORNETIX.NotificationService.SendNotificatonRequestBody()
            inValue.Body.UserId = UserId
            inValue.Body.Dep = Dep
            inValue.Body.Headtext = Headtext
            inValue.Body.Message = Message
            inValue.Body.Page = Page
            inValue.Body.Dat = Dat
            inValue.Body.Id = Id
            Dim retVal As NORNETIX.NotificationService.SendNotificatonResponse = CType(Me,NORNETIX.NotificationService.NotificationSoap).SendNotificaton(inValue)
            Return retVal.Body.SendNotificatonResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function NotificationService_NotificationSoap_NotificatonID(ByVal request As NORNETIX.NotificationService.NotificatonIDRequest) As NORNETIX.NotificationService.NotificatonIDResponse Implements NORNETIX.NotificationService.NotificationSoap.NotificatonID
            Return MyBase.Channel.NotificatonID(request)
        End Function
        
        Public Function NotificatonID(ByVal ID As Integer) As String
            Dim inValue As NORNETIX.NotificationService.NotificatonIDRequest = New NORNETIX.NotificationService.NotificatonIDRequest()
            inValue.Body = New NORNETIX.NotificationService.NotificatonIDRequestBody()
            inValue.Body.ID = ID
            ' The cast is required here, because NotificatonID called on Me names only the Integer
            ' overload and would not accept the request object.
            Dim retVal As NORNETIX.NotificationService.NotificatonIDResponse = CType(Me,NORNETIX.NotificationService.NotificationSoap).NotificatonID(inValue)
            Return retVal.Body.NotificatonIDResult
        End Function
    End Class
End Namespace
