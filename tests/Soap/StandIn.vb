Imports System.Net.Sockets
Imports System.Xml

''' <summary>
''' Starts a stand-in server of stubs/ (built beside the tests' checkout) when nothing listens on its port yet,
''' and ends the ones it started when the test run ends. The SOAP stand-in files what calls hand in under
''' the temp folder's NorneTixSoap, its default.
''' </summary>
Public Module StandIn
    Public ReadOnly Top As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(StandIn).Assembly.Location), "..", "..", "..", ".."))
    Public ReadOnly SoapOut As String = Path.Combine(Path.GetTempPath(), "NorneTixSoap")
    Public ReadOnly SoapServer As String = Path.Combine(Top, "stubs", "SoapServer", "bin", "Debug", "net48", "SoapServer.exe")

    Private Function Listening(port As Integer) As Boolean
        Try
            Using c As New TcpClient("127.0.0.1", port)
                Return True
            End Using
        Catch ex As SocketException
            Return False
        End Try
    End Function

    Public Sub Ensure(port As Integer, exe As String)
        SyncLock Top
            If Listening(port) Then Return
            Dim p = Process.Start(New ProcessStartInfo("mono", """" & exe & """ --port " & port) With {.UseShellExecute = False})
            AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() If Not p.HasExited Then p.Kill()
            For i = 1 To 100
                If Listening(port) Then Return
                Threading.Thread.Sleep(100)
            Next
            Throw New Exception(exe & " does not listen on " & port)
        End SyncLock
    End Sub

    ''' <summary>The SQL Server stand-in, started when nothing listens on its port yet.</summary>
    Public Sub SqlServer()
        Ensure(14330, Path.Combine(Top, "stubs", "SqlServer", "bin", "Debug", "net48", "SqlServer.exe"))
    End Sub

    ''' <summary>
    ''' Calls job, with args, on a new object of the class jobs in an AppDomain of its own, based in the
    ''' tests' folder with the config file named there, and unloads the domain when the job has returned.
    ''' The program's images are copied beside the runner first, so that no job depends on an earlier one, and
    ''' the Desktop is made as a user's machine has it: Mono's file window opens there and refuses any file while it is missing.
    ''' </summary>
    Public Function InDomain(jobs As Type, config As String, job As String, ParamArray args As Object()) As Object
        Billeder()
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
        Dim bin = Path.GetDirectoryName(jobs.Assembly.Location)
        Dim d = AppDomain.CreateDomain(job, Nothing, New AppDomainSetup With {.ApplicationBase = bin, .ConfigurationFile = Path.Combine(bin, config)})
        Try
            Return CallByName(d.CreateInstanceAndUnwrap(jobs.Assembly.FullName, jobs.FullName), job, CallType.Method, args)
        Finally
            AppDomain.Unload(d)
        End Try
    End Function

    ''' <summary>Copies the program's images beside the test runner: the program loads them from Application.StartupPath, the runner's folder in a test run.</summary>
    Private Sub Billeder()
        Dim Mappe = Path.Combine(Windows.Forms.Application.StartupPath, "Resources")
        Directory.CreateDirectory(Mappe)
        For Each f In Directory.GetFiles(Path.Combine(Top, "003_NORNETIX", "src", "Resources")).Where(Function(x) Not File.Exists(Path.Combine(Mappe, Path.GetFileName(x))))
            File.Copy(f, Path.Combine(Mappe, Path.GetFileName(f)))
        Next
    End Sub

    Public Function Soap() As String
        Ensure(8090, SoapServer)
        Return "http://127.0.0.1:8090/"
    End Function

    ''' <summary>A setting of the SOAP stand-in's config file.</summary>
    Public Function SoapSetting(key As String) As String
        Dim doc As New XmlDocument
        doc.Load(SoapServer & ".config")
        Return doc.SelectSingleNode("//appSettings/add[@key='" & key & "']/@value").Value
    End Function

    ''' <summary>The text of the file the stand-in filed under out/folder that holds the marker.</summary>
    Public Function Filed(folder As String, marker As String) As String
        Return Directory.GetFiles(Path.Combine(SoapOut, folder)).Select(Function(f) File.ReadAllText(f)).Single(Function(t) t.Contains(marker))
    End Function
End Module
