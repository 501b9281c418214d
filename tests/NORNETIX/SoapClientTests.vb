' Probe is created inside a second AppDomain whose config file is NorneTix.exe.config, so the
' generated SOAP clients read their endpoints and bindings as the program does. InProgramDomain
' creates that domain for one call and unloads it afterwards. Exchange starts a one-request
' HttpListener on a free loopback port, runs the client call on a task, captures the request and
' answers with a fixed envelope. Children turns the operation element of the request into
' name=text pairs for the assertions.
Imports System.Net
Imports System.Net.Sockets
Imports System.Xml
Imports NORNETIX

' The program's SOAP clients, run in a domain that reads NorneTix.exe.config as the program does.
Public Class SoapClientTests

    ''' <summary>
    ''' Deriving from MarshalByRefObject gives the test domain only a proxy, so every client is
    ''' built and called inside the domain that holds the program's config.
    ''' </summary>
    Public Class Probe
        Inherits MarshalByRefObject

        ''' <summary>
        ''' Each client is built with its parameterless constructor, so its address comes from the
        ''' config alone; the order here must match the expected list in
        ''' NewClientsTakeTheirServerFromTheProgramConfig.
        ''' </summary>
        Public Function Addresses() As String()
            Return {New Fejl_log_services.Fejl_logSoapClient().Endpoint.Address.Uri.ToString(),
                    New GetParameterFromWebservice.GetParameterSoapClient().Endpoint.Address.Uri.ToString(),
                    New DN2Lkey.DN2LkeySoapClient().Endpoint.Address.Uri.ToString(),
                    New Licensnogle_webservices.LnSoapClient().Endpoint.Address.Uri.ToString(),
                    New Bruger_data.Bruger_dataSoapClient().Endpoint.Address.Uri.ToString(),
                    New NotificationService.NotificationSoapClient().Endpoint.Address.Uri.ToString(),
                    New Overenskomster.OverenskomsterSoapClient().Endpoint.Address.Uri.ToString(),
                    New Rules.Rule_ShifttypeSoapClient().Endpoint.Address.Uri.ToString(),
                    New Helligdage_Mttkoder_Ver2.Helligdage_Mttkoder_Ver2SoapClient().Endpoint.Address.Uri.ToString(),
                    New Titler.TitlerSoapClient().Endpoint.Address.Uri.ToString(),
                    New Updates.UpdatesSoapClient().Endpoint.Address.Uri.ToString(),
                    New PDF_convert_V21.pdf_V2SoapClient().Endpoint.Address.Uri.ToString(),
                    New Gem_arbejdsplaner_HTML.Gem_arbejdsplanSoapClient().Endpoint.Address.Uri.ToString(),
                    New Hash.HashSoapClient().Endpoint.Address.Uri.ToString(),
                    New Send_sms.Send_smsSoapClient().Endpoint.Address.Uri.ToString()}
        End Function

        Public Function LogError(address As String) As String
            ' The endpoint name keeps the configured binding while the address points at
            ' Exchange's listener; the four arguments arrive as Tjek, body, Licens and Fejltekst.
            Return New Fejl_log_services.Fejl_logSoapClient("Fejl_logSoap", address).Fejl_log("sum", "besked", "L_1", "fejl").ToString()
        End Function

        Public Function FunctionsForAWeek(address As String) As String
            ' The header object becomes a SOAP header, which
            ' WeekFunctionsGoWithTheHeaderAndReadTheResult looks for in the tempuri.org namespace.
            Dim auth As New GetParameterFromWebservice.AuthenticationHeader With {.UserName = "u", .Password = "p"}
            Return New GetParameterFromWebservice.GetParameterSoapClient("GetParameterSoap", address).GetFunctionForAWeekV3(auth, "L_1", "1;2", 20240101, "Planer")
        End Function
    End Class

    Private Shared Function InProgramDomain(Of T)(work As Func(Of Probe, T)) As T
        Dim dir = Path.GetDirectoryName(GetType(SoapClientTests).Assembly.Location)
        ' ApplicationBase is the test assembly's folder, so the new domain can load the test and
        ' program assemblies and finds the config beside them.
        Dim dom = AppDomain.CreateDomain("soap", Nothing, New AppDomainSetup With {.ApplicationBase = dir, .ConfigurationFile = Path.Combine(dir, "NorneTix.exe.config")})
        Try
            Return work(CType(dom.CreateInstanceAndUnwrap(GetType(Probe).Assembly.FullName, GetType(Probe).FullName), Probe))
        Finally
            ' Unloading in Finally happens even when work throws, so no domain or loaded config
            ' carries over into the next test.
            AppDomain.Unload(dom)
        End Try
    End Function

    ' Answers one request with the given body; hands back the SOAPAction, the request envelope and what the client returned.
    Private Shared Function Exchange(reply As String, call_ As Func(Of String, String)) As Tuple(Of String, XmlDocument, String)
        ' Port 0 lets the OS pick a free port; the TcpListener is stopped at once so HttpListener
        ' can bind that port.
        Dim free As New TcpListener(IPAddress.Loopback, 0) : free.Start()
        Dim address = "http://127.0.0.1:" & CType(free.LocalEndpoint, IPEndPoint).Port & "/"
        free.Stop()
        Dim listener As New HttpListener : listener.Prefixes.Add(address) : listener.Start()
        Try
            ' Mono's listener can leave its first request from a WCF client unanswered, so a request of its own goes first.
            Dim first = listener.GetContextAsync()
            Call New WebClient().DownloadStringTaskAsync(address)
            If first.Wait(10000) Then first.Result.Response.Close()
            Dim pending = listener.GetContextAsync()
            ' The client blocks until the reply sent below, so it runs on a task while this thread
            ' serves the request; "x.asmx" sits under the listener's prefix.
            Dim run = Threading.Tasks.Task.Run(Function() call_(address & "x.asmx"))
            ' On timeout, the client task's exception, if it has one, becomes the message.
            If Not pending.Wait(30000) Then Throw New TimeoutException(run.Exception?.ToString)
            Dim ctx = pending.Result
            Dim doc As New XmlDocument : doc.Load(ctx.Request.InputStream)
            ' The xsi and xsd namespaces are declared so that the xsi:type in the error-log reply
            ' resolves when the client parses it.
            Dim bytes = Text.Encoding.UTF8.GetBytes("<s:Envelope xmlns:s=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema""><s:Body>" & reply & "</s:Body></s:Envelope>")
            ctx.Response.ContentType = "text/xml; charset=utf-8"
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
            ctx.Response.Close()
            ' Reading run.Result waits until the client has parsed the reply; the SOAPAction
            ' header keeps its quotes, as the tests expect.
            Return Tuple.Create(ctx.Request.Headers("SOAPAction"), doc, run.Result)
        Finally
            listener.Close()
        End Try
    End Function

    Private Shared Function Children(doc As XmlDocument, op As String) As String
        Dim ns As New XmlNamespaceManager(doc.NameTable)
        ns.AddNamespace("s", "http://schemas.xmlsoap.org/soap/envelope/") : ns.AddNamespace("t", "http://tempuri.org/")
        ' XPath needs prefixes for namespaced elements, so "s" and "t" are bound here; a request
        ' of Fejl_log("sum", ...) gives "Tjek=sum,body=besked,Licens=L_1,Fejltekst=fejl".
        Return String.Join(",", doc.SelectSingleNode("/s:Envelope/s:Body/t:" & op, ns).ChildNodes.Cast(Of XmlNode).Select(Function(n) n.LocalName & "=" & n.InnerText))
    End Function

    <Fact>
    Public Sub NewClientsTakeTheirServerFromTheProgramConfig()
        Dim found = InProgramDomain(Function(p) p.Addresses())
        Assert.Equal({"Fejl_log_services", "GetParameterFromWebservice", "DN2Lkey", "Licensnogle_webservices", "Bruger_data", "NotificationService", "Overenskomster", "Rules", "Helligdage_Mttkoder_Ver2", "Titler", "Updates", "PDF_convert_V21", "Gem_arbejdsplaner_HTML", "Hash", "Send_sms"}.Select(Function(s) "http://127.0.0.1:8090/" & s & ".asmx"), found)
    End Sub

    <Fact>
    Public Sub ErrorLogSendsItsBodyAndReadsTheResult()
        Dim got = InProgramDomain(Function(p) Exchange("<Fejl_logResponse xmlns=""http://tempuri.org/""><Fejl_logResult xsi:type=""xsd:string"">OK</Fejl_logResult></Fejl_logResponse>", AddressOf p.LogError))
        Assert.Equal("""http://tempuri.org/Fejl_log""", got.Item1)
        Assert.Equal("Tjek=sum,body=besked,Licens=L_1,Fejltekst=fejl", Children(got.Item2, "Fejl_log"))
        Assert.Equal("OK", got.Item3)
    End Sub

    <Fact>
    Public Sub WeekFunctionsGoWithTheHeaderAndReadTheResult()
        ' Character 253 sits between "a" and "b" in the reply, and the result must keep it
        ' unchanged after XML parsing.
        Dim got = InProgramDomain(Function(p) Exchange("<GetFunctionForAWeekV3Response xmlns=""http://tempuri.org/""><GetFunctionForAWeekV3Result>a" & ChrW(253) & "b</GetFunctionForAWeekV3Result></GetFunctionForAWeekV3Response>", AddressOf p.FunctionsForAWeek))
        Assert.Equal("""http://tempuri.org/GetFunctionForAWeekV3""", got.Item1)
        Assert.Equal("FromLnogle=L_1,Info=1;2,Dat=20240101,FromPlan=Planer", Children(got.Item2, "GetFunctionForAWeekV3"))
        Assert.NotNull(got.Item2.GetElementsByTagName("AuthenticationHeader", "http://tempuri.org/")(0))
        Assert.Equal("a" & ChrW(253) & "b", got.Item3)
    End Sub
End Class
