' A WCF client proxy for one SOAP file operation. The message-contract overload hands a prebuilt
' request to the channel. The convenience overload copies two strings and two integers into a new
' request body, calls through the service interface, and returns the result from the response body
' as Object. The constructors choose the endpoint either from configuration or from an explicit
' binding and address.
Namespace TestGetFileFromWebmodule

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetFileFromWebModuleSoapClient
        Inherits System.ServiceModel.ClientBase(Of NORNETIX.TestGetFileFromWebmodule.GetFileFromWebModuleSoap)
        Implements NORNETIX.TestGetFileFromWebmodule.GetFileFromWebModuleSoap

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

        ''' <summary>
        ''' Uses no configuration, so the binding must match what the service expects.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetFile(ByVal request As NORNETIX.TestGetFileFromWebmodule.GetFileRequest) As NORNETIX.TestGetFileFromWebmodule.GetFileResponse Implements NORNETIX.TestGetFileFromWebmodule.GetFileFromWebModuleSoap.GetFile
            ' ClientBase opens the client on first channel use if it has not been opened.
            Return MyBase.Channel.GetFile(request)
        End Function

        Public Function GetFile(ByVal Dep As String, ByVal Filename As String, ByVal Id1 As Integer, ByVal Id11 As Integer) As Object
            Dim inValue As NORNETIX.TestGetFileFromWebmodule.GetFileRequest = New NORNETIX.TestGetFileFromWebmodule.GetFileRequest()
            inValue.Body = New NORNETIX.TestGetFileFromWebmodule.GetFileRequestBody()
            inValue.Body.Dep = Dep
            inValue.Body.Filename = Filename
            inValue.Body.Id1 = Id1
            inValue.Body.Id11 = Id11
            ' The interface cast routes the call to the request-object overload, not back to this
            ' four-argument one.
            Dim retVal As NORNETIX.TestGetFileFromWebmodule.GetFileResponse = CType(Me, NORNETIX.TestGetFileFromWebmodule.GetFileFromWebModuleSoap).GetFile(inValue)
            ' Throws NullReferenceException if the response body is missing.
            Return retVal.Body.GetFileResult
        End Function
    End Class
End Namespace
