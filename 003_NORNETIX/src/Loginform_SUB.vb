' Writes audit rows to the FullLog table and loads the settings for the current Lnogle and section
' into shared globals. FullLog collects the machine name, the Windows user, the logged-on user's
' Id1 and time stamps, then inserts one parameterised row. load_systraydata reads one joined
' settings row and copies its columns into module-level variables. It may reload the systray and
' close the plan windows when the key changes, and then calls LoaDAlternativUserCodeDB and
' Make_Afd. Make_Afd relies on Lokalnogle and Afsnit being set first, and rebuilds the section
' menu on the Nyheder form from the active Afd rows.
Imports System.Data.SqlClient

Module Loginform_SUB
    Public Sub FullLog(Optional Pages As String = "", Optional SogtID As String = "", Optional Handling As String = "", Optional DateOnPlan As String = "", Optional Lnogle As String = Nothing)
        ' SogtID is cut to its first 498 characters before cleaning, so a 600-character value
        ' keeps 498. The later replacements only remove characters or swap one for one, so the
        ' stored value never gets longer.
        If SogtID.Length > 498 Then SogtID = SogtID.Substring(0, 498)
        Dim Computername As String = Environment.MachineName
        Dim LogInComputer As String = Environment.UserName
        Dim LogInNorneTix As String = ""
        If Logon_user IsNot Nothing Then LogInNorneTix = CStr(Logon_user.Id1)
        ' The culture's short time text loses its colons and is converted to a whole number, so
        ' "14:05" becomes 1405.
        Dim TimeHourForLog As Integer = Date.Now.ToShortTimeString.Replace(":", "")
        Dim TimeDateForLog As Integer = datotodate(CStr(DateTime.Now))
        ' Both Using blocks dispose the connection and command even if the insert throws. The
        ' exception itself is not caught here and reaches the caller.
        Using XConn As New SqlConnection(conn(0))
            Using Cmd As New SqlCommand("INSERT INTO FullLog (Lnogle, ComputerNavn,LogInComputer,LogInNorneTix,TimeHourForLog,TimeDateForLog,Pages,SogtID,Handling,DateOnPlan) VALUES(@Lnogle,@ComputerNavn,@LogInComputer,@LogInNorneTix,@TimeHourForLog,@TimeDateForLog,@Pages,@SogtID,@Handling,@DateOnPlan)", XConn)
                ' An explicit Lnogle argument wins; otherwise the current Lokalnogle is used, and
                ' "" when that is Nothing too.
                Cmd.Parameters.AddWithValue("@Lnogle", If(Lnogle, If(Lokalnogle, "")))
                ' Each text value has commas and double quotes removed and apostrophes replaced by
                ' ´ before it is stored.
                Cmd.Parameters.AddWithValue("@ComputerNavn", Computername.Replace(",", "").Replace(Chr(34), "").Replace("'", "´"))
                Cmd.Parameters.AddWithValue("@LogInComputer", LogInComputer.Replace(",", "").Replace(Chr(34), "").Replace("'", "´"))
                Cmd.Parameters.AddWithValue("@LogInNorneTix", LogInNorneTix.Replace(",", "").Replace(Chr(34), "").Replace("'", "´"))
                Cmd.Parameters.AddWithValue("@TimeHourForLog", TimeHourForLog)
                Cmd.Parameters.AddWithValue("@TimeDateForLog", TimeDateForLog)
                Cmd.Parameters.AddWithValue("@Pages", Pages.Replace(",", "").Replace(Chr(34), "").Replace("'", "´"))
                Cmd.Parameters.AddWithValue("@SogtID", SogtID.Replace(",", "").Replace(Chr(34), "").Replace("'", "´"))
                Cmd.Parameters.AddWithValue("@Handling", Handling.Replace(",", "").Replace(Chr(34), "").Replace("'", "´"))
                Cmd.Parameters.AddWithValue("@DateOnPlan", DateOnPlan.Replace(",", "").Replace(Chr(34), "").Replace("'", "´"))
                XConn.Open()
                Cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Sub load_systraydata()

        Dim LDT As New DataSet


        ' Section 0 is treated as section 1. The resulting integer is concatenated into the SQL,
        ' while the key goes in as a parameter.
        Dim XAfsnit As Integer = Afsnit
        If XAfsnit = 0 Then XAfsnit = 1
        Dim XConn As New SqlConnection
        XConn.ConnectionString = conn(0)
        ' Admin_afd is joined to Admin_server on Miljo and to Afd on Lnogle. TOP 1 keeps at most
        ' one row.
        Dim SQL As String = "SELECT TOP 1 Afd.Brand, Afd.Hjertestop, Afd.Afd, Admin_afd.MTT_Koder_Version, Admin_afd.ExchangeAppointmentShow, Admin_afd.TopInst, Admin_afd.Inst, Admin_afd.AfdInst, Admin_afd.Lnogle, Admin_afd.Dokumenter_Version, Admin_server.LoenSystem, Admin_afd.Dokumenter, Admin_afd.Webkode, Admin_afd.LockCrossPlans, Admin_afd.NoShowComponent, Admin_afd.AfdKode, Admin_afd.Lnavn, Admin_afd.Encrypt_tilhaftninger, Admin_afd.Miljo, Admin_afd.UserCodeDBFromDate, Admin_afd.SaveNormDB, Admin_server.LDAP_Server, Admin_server.Login_metode, Admin_server.Exchange_server_version, Admin_server.Exchange_server_Kald, Admin_server.Exchange_server, Admin_server.EWS_server_version, Admin_server.EWS_server, Admin_server.IndividualInstallation, Admin_server.NeskrivOverenskomst1til081, Admin_server.LaNotAllowSelf, Admin_server.KommuneDatabase, Admin_server.HideEmplPersonal, Admin_server.Sasha, Admin_server.Dokumenter_sti FROM         dbo.Admin_afd INNER JOIN " &
        "Admin_server ON Admin_afd.Miljo = Admin_server.Miljo INNER JOIN " &
        " Afd ON Admin_afd.Lnogle = Afd.Lnogle  where (Admin_afd.Lnogle = @Lnogle) and Afd.Id1 = " & XAfsnit


        Dim da As New SqlDataAdapter(SQL, XConn)
        da.SelectCommand.Parameters.AddWithValue("@Lnogle", If(Lokalnogle, ""))

        da.Fill(LDT, "Version")
        XConn.Close()
        ' Every read below uses Rows(0), so with no matching row the first access throws and no
        ' global is updated.
        Dim YAfd As String = LDT.Tables("Version").Rows(0)("Afd").ToString
        ExchangeAppointmentShow = LDT.Tables("Version").Rows(0)("ExchangeAppointmentShow").ToString
        TopInst = LDT.Tables("Version").Rows(0)("TopInst").ToString
        Inst = LDT.Tables("Version").Rows(0)("Inst").ToString
        AfdInst = LDT.Tables("Version").Rows(0)("AfdInst").ToString

        Dokument_Version = LDT.Tables("Version").Rows(0)("Dokumenter_Version").ToString
        ' The document folder is the two columns joined as they stand, with no separator added
        ' between them.
        Dokument_Folder = LDT.Tables("Version").Rows(0)("Dokumenter_sti").ToString & LDT.Tables("Version").Rows(0)("Dokumenter").ToString
        LDAP = LDT.Tables("Version").Rows(0)("LDAP_Server").ToString
        LoginMetode = LDT.Tables("Version").Rows(0)("Login_metode").ToString
        Exchange_server_version = LDT.Tables("Version").Rows(0)("Exchange_server_version").ToString
        Exchange_server_Kald = LDT.Tables("Version").Rows(0)("Exchange_server_Kald").ToString
        ExchangeServer = LDT.Tables("Version").Rows(0)("Exchange_server").ToString

        webkode = LDT.Tables("Version").Rows(0)("Webkode").ToString

        NoShowComponent = LDT.Tables("Version").Rows(0)("NoShowComponent").ToString
        ' The column text goes through CInt, so an empty value cannot be converted and throws
        ' here.
        UserCodeTableFromDate = CInt(LDT.Tables("Version").Rows(0)("UserCodeDBFromDate").ToString)

        ' An empty LockCrossPlans, such as a DB null, is first written back as False in the
        ' in-memory row, so CBool always gets a value.
        If LDT.Tables("Version").Rows(0)("LockCrossPlans").ToString = "" Then LDT.Tables("Version").Rows(0)("LockCrossPlans") = False
        LockCrossPlans = CBool(LDT.Tables("Version").Rows(0)("LockCrossPlans").ToString)

        NeskrivOverenskomst1til081 = LDT.Tables("Version").Rows(0)("NeskrivOverenskomst1til081").ToString
        LaNotAllowSelf = LDT.Tables("Version").Rows(0)("LaNotAllowSelf").ToString

        ' Only the exact text "True" turns GetNormDB on; "False", an empty value or a null all
        ' leave it False.
        If LDT.Tables("Version").Rows(0)("SaveNormDB").ToString <> "True" Then '(ikke underSystem version)
            GetNormDB = False
        Else
            GetNormDB = True
        End If

        EWS_server = LDT.Tables("Version").Rows(0)("EWS_server").ToString
        EWS_server_version = LDT.Tables("Version").Rows(0)("EWS_server_version").ToString

        AfdKode = LDT.Tables("Version").Rows(0)("AfdKode").ToString

        ' EWS is only ever set to True here, so an empty EWS_server keeps whatever value EWS
        ' already had.
        If EWS_server <> "" Then EWS = True


        ' When a non-empty key differs from the key stored in the row, the row's key is adopted,
        ' the systray is reloaded and any open plan windows are closed. Otherwise the key is just
        ' copied.
        If Lokalnogle <> LDT.Tables("Version").Rows(0)("Lnogle").ToString And Lokalnogle <> "" Then
            Lokalnogle = LDT.Tables("Version").Rows(0)("Lnogle").ToString
            Systrayform.Systray_Load()
            If Planread1_new.Created Then Planread1_new.Close()
            If Planread2_new.Created Then Planread2_new.Close()
        Else
            Lokalnogle = LDT.Tables("Version").Rows(0)("Lnogle").ToString
        End If
        Miljo = LDT.Tables("Version").Rows(0)("Miljo").ToString
        MTT_Koder_Version = LDT.Tables("Version").Rows(0)("MTT_Koder_Version").ToString
        LoenSystem = LDT.Tables("Version").Rows(0)("LoenSystem").ToString
        ' An empty LoenSystem column falls back to this fixed default.
        If LoenSystem = "" Then LoenSystem = "SD,19990101,30000101"
        If LDT.Tables("Version").Rows(0)("IndividualInstallation").ToString = "True" Then
            IndividualInstallation = True
        Else
            IndividualInstallation = False
        End If
        If LDT.Tables("Version").Rows(0)("KommuneDatabase").ToString = "True" Then
            KommuneDatabase = True
        Else
            KommuneDatabase = False
        End If
        If LDT.Tables("Version").Rows(0)("HideEmplPersonal").ToString = "True" Then
            HideEmplPersonal = True
        Else
            HideEmplPersonal = False
        End If
        If LDT.Tables("Version").Rows(0)("Sasha").ToString = "True" Then
            Sasha = True
        Else
            Sasha = False
        End If


        Encrypted_vedhaftninger_placering = LDT.Tables("Version").Rows(0)("Dokumenter_sti").ToString & LDT.Tables("Version").Rows(0)("Encrypt_tilhaftninger").ToString

        ' This runs last because both calls read the globals set above, and Make_Afd uses
        ' Lokalnogle in particular.
        LoaDAlternativUserCodeDB()
        Make_Afd()
    End Sub

    Public Function find_exchange(ByVal username As String, ByVal password As String, ByVal email As String)
        Return ""

    End Function


    Sub Make_Afd()
        Try


            Dim LDT As DataSet = New DataSet
            Using XConn As New SqlConnection(conn(0))
                ' AND binds tighter than OR, so rows match the key when Inaktiv is 0 or null.
                Dim da As New SqlDataAdapter("SELECT * FROM Afd where Lnogle = @Lnogle and Inaktiv = 0 or Lnogle = @Lnogle and Inaktiv is null", XConn)
                da.SelectCommand.Parameters.AddWithValue("@Lnogle", If(Lokalnogle, ""))
                da.Fill(LDT, "Afd")
            End Using
            ' The menu is cleared first and then gets one item per active section, each with the
            ' section name as text and Name and its Id1 in Tag.
            Nyheder.ÆndreAfsnitToolStripMenuItem.DropDownItems.Clear()
            For z = 0 To LDT.Tables("Afd").Rows.Count - 1 ' find objekter
                Dim YI As New ToolStripMenuItem(LDT.Tables("Afd").Rows(z)("Afd").ToString)
                YI.Name = (LDT.Tables("Afd").Rows(z)("Afd").ToString)
                YI.Tag = LDT.Tables("Afd").Rows(z)("Id1").ToString
                ' The current section, where Afsnit equals Id1, is marked with the ok.jpg image
                ' from the startup folder.
                If Afsnit = LDT.Tables("Afd").Rows(z)("Id1").ToString Then YI.Image = Image.FromFile(Application.StartupPath & "/Resources/ok.jpg")
                AddHandler YI.Click, AddressOf Nyt_afsnit.AendreAfsnitFraNyheder
                Nyheder.ÆndreAfsnitToolStripMenuItem.DropDownItems.Add(YI)
            Next
        Catch ex As Exception

        End Try
    End Sub

End Module
