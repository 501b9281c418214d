' Calls a remote SOAP service over WCF whose operations all take plain arguments and hand them to
' the one channel ClientBase keeps for this client instance. Every operation except NewUpdates
' returns a System.Data.DataSet deserialized from the reply, so callers get tables whose shape the
' service defines, not this class. NewUpdates returns a single string. Nothing is cached, so
' repeated calls each go over the wire and block until answered.
Namespace Updates
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class UpdatesSoapClient
        Inherits System.ServiceModel.ClientBase(Of NORNETIX.Updates.UpdatesSoap)
        Implements NORNETIX.Updates.UpdatesSoap
        
        ''' <summary>
        ''' Reads the single configured endpoint for the UpdatesSoap contract; the other
        ''' constructors pick a named endpoint, override its address, or take binding and address
        ''' from code.
        ''' </summary>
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
        ''' The four manual operations share one signature of two strings and differ only in the
        ''' operation name, so which data comes back depends on the method chosen.
        ''' </summary>
        Public Function GetManualWish(ByVal FileVersion As String, ByVal Str As String) As System.Data.DataSet Implements NORNETIX.Updates.UpdatesSoap.GetManualWish
            Return MyBase.Channel.GetManualWish(FileVersion, Str)
        End Function
        
        Public Function GetManualNorneTix(ByVal FileVersion As String, ByVal Str As String) As System.Data.DataSet Implements NORNETIX.Updates.UpdatesSoap.GetManualNorneTix
            Return MyBase.Channel.GetManualNorneTix(FileVersion, Str)
        End Function
        
        Public Function GetManualNorneTixClosedUgeplan(ByVal FileVersion As String, ByVal Str As String) As System.Data.DataSet Implements NORNETIX.Updates.UpdatesSoap.GetManualNorneTixClosedUgeplan
            Return MyBase.Channel.GetManualNorneTixClosedUgeplan(FileVersion, Str)
        End Function
        
        Public Function GetManualUsersNorneTix(ByVal FileVersion As String, ByVal Str As String) As System.Data.DataSet Implements NORNETIX.Updates.UpdatesSoap.GetManualUsersNorneTix
            Return MyBase.Channel.GetManualUsersNorneTix(FileVersion, Str)
        End Function
        
        ''' <summary>
        ''' Sends both Version and FromVersion as text; any version comparison or range selection
        ''' happens on the service.
        ''' </summary>
        Public Function GetUpdates(ByVal Version As String, ByVal FromVersion As String, ByVal Str As String, ByVal Set1 As String, ByVal VisesFor As String) As System.Data.DataSet Implements NORNETIX.Updates.UpdatesSoap.GetUpdates
            Return MyBase.Channel.GetUpdates(Version, FromVersion, Str, Set1, VisesFor)
        End Function
        
        Public Function GetAllUpdates(ByVal Version As String, ByVal Str As String, ByVal VisesFor As String) As System.Data.DataSet Implements NORNETIX.Updates.UpdatesSoap.GetAllUpdates
            Return MyBase.Channel.GetAllUpdates(Version, Str, VisesFor)
        End Function
        
        ''' <summary>
        ''' Id1 is the only Integer among these arguments; Str and VisesFor are passed as given, as
        ''' in the other update queries.
        ''' </summary>
        Public Function GetId1Update(ByVal Id1 As Integer, ByVal Str As String, ByVal VisesFor As String) As System.Data.DataSet Implements NORNETIX.Updates.UpdatesSoap.GetId1Update
            Return MyBase.Channel.GetId1Update(Id1, Str, VisesFor)
        End Function
        
        ''' <summary>
        ''' Dato is sent as a Date value, so its time and time-zone parts go through WCF date
        ''' serialization rather than a string the caller formats.
        ''' </summary>
        Public Function NewUpdates(ByVal Version As String, ByVal Dato As Date, ByVal VisesFor As String) As String Implements NORNETIX.Updates.UpdatesSoap.NewUpdates
            Return MyBase.Channel.NewUpdates(Version, Dato, VisesFor)
        End Function
    End Class
End Namespace
