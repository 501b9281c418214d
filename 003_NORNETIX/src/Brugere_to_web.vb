''' <summary>
''' Sends the department's employees to the web module (news web service, Upload_grundata) so it
''' knows the same people: UserID, name and ID of each, as JSON.
''' </summary>
Module Brugere_to_web
    Public Sub Upload()
        Dim t As DataTable = connect_db.SQL_con("SELECT UserID, Navn, id FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = FatherId WHERE Lnogle = @Lnogle AND Aktive = 1", "Brugere", "Brugere_to_web", {New SqlClient.SqlParameter("@Lnogle", Lokalnogle)}).Tables("Brugere")
        Dim Service As New Nyheder_webservices.Nyheder_webservicesSoapClient()
        Service.Upload_grundata(Lokalnogle, Newtonsoft.Json.JsonConvert.SerializeObject(t))
    End Sub
End Module
