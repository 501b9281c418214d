Imports System.ServiceModel
Imports System.Xml
Imports NorneTixLauncher

''' <summary>
''' The launcher's own web-service clients against the SOAP stand-in, at the addresses of the launcher's
''' app.config (a service it names no endpoint for goes to the stand-in's port).
''' </summary>
Public Class LauncherSoapTests

    Private Shared Function At(contract As String, service As String) As EndpointAddress
        Dim fallback = StandIn.Soap() & service & ".asmx"
        Dim doc As New XmlDocument
        doc.Load(Path.Combine(Path.GetDirectoryName(GetType(LauncherSoapTests).Assembly.Location), "NorneTixLauncher.exe.config"))
        ' When no endpoint has that contract attribute, ?. yields Nothing and If takes the
        ' fallback.
        Return New EndpointAddress(If(doc.SelectSingleNode("//client/endpoint[@contract='" & contract & "']/@address")?.Value, fallback))
    End Function

    Private Shared Function Header() As DN2Lkey.AuthenticationHeader
        Return New DN2Lkey.AuthenticationHeader With {.UserName = "YOUR_SERVICE_USERNAME", .Password = "YOUR_SERVICE_PASSWORD"}
    End Function

    <Fact>
    Public Sub An_error_report_is_filed_by_the_service()
        Dim marker = Guid.NewGuid.ToString
        Dim client As New Fejl_log_services.Fejl_logSoapClient(New BasicHttpBinding, At("Fejl_log_services.Fejl_logSoap", "Fejl_log_services"))
        Assert.Equal("OK", client.Fejl_log("NorneTix_tjeksum", "Forsøg: " & marker, "L_1", "Timeout").ToString)
        ' Filed throws unless exactly one file under Fejl_log holds the marker, and the fresh Guid
        ' keeps earlier runs from matching.
        Dim filed = StandIn.Filed("Fejl_log", marker)
        Assert.Contains("Licens: L_1", filed)
        Assert.Contains("Fejl: Timeout", filed)
    End Sub

    <Fact>
    Public Sub The_licence_services_give_no_key()
        Dim dn As New DN2Lkey.DN2LkeySoapClient(New BasicHttpBinding, At("DN2Lkey.DN2LkeySoap", "DN2Lkey"))
        Assert.Equal("", TripleDES.Decrypt(dn.User2Key(Header, TripleDES.Encrypt("tester" & Chr(255) & "nornetix"))))
        Dim ln As New Licensnogle_webservices.LnSoapClient(New BasicHttpBinding, At("Licensnogle_webservices.LnSoap", "Licensnogle_webservices"))
        Assert.Throws(Of FaultException)(Function() ln.Licencsnogle(Funtioner.scrambleon("NTX-1234")))
    End Sub

    <Fact>
    Public Sub FindLDAP_lists_the_configured_directory_servers()
        Dim dn As New DN2Lkey.DN2LkeySoapClient(New BasicHttpBinding, At("DN2Lkey.DN2LkeySoap", "DN2Lkey"))
        ' Both lists must match element by element and in order. The part of the first server
        ' before "#" must be a loopback LDAP URL.
        Dim servers = dn.FindLDAP(Header).ToString.Split("|"c)
        Assert.Equal(StandIn.SoapSetting("ldap").Split("|"c), servers)
        Assert.StartsWith("LDAP://127.0.0.1:3389/", servers(0).Split("#"c)(0))
    End Sub
End Class
