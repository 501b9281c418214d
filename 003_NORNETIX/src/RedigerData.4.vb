Imports System.IO
Imports System.Data.SqlClient
Partial Public Class RedigerData
    Inherits System.Windows.Forms.Form

#Region "Hent bruger og Rediger "


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click, GemOgLuk.Click

        ' Both buttons share this handler. When GemOgLuk shows "Luk", which is set after a save or
        ' cancel, the click only closes the form and never saves.
        If sender.name = "GemOgLuk" AndAlso sender.text = "Luk" Then
            Me.Close()
            Exit Sub
        End If


        'Ændringer gemmes i databasen 

        Dim i As Integer
        Dim Xprof As Integer
        Dim Xafd As Integer

        '*** Hvilke karaktere må man ikke anvende ///////
        Dim str = "!#¤&/()=?[]{}@£$*':;,<>\ "


        ' The initials stop at the first forbidden character. Trim removes outer spaces first, so
        ' only inner spaces are rejected.
        For str1 = 0 To str.Length - 1
            Dim xTekst As String
            xTekst = Ini.Text.Trim(Chr(31)).Trim
            If InStr(xTekst, str.Substring(str1, 1)) > 0 Then
                MsgBox("Initial kan ikke indeholde '" & str.Substring(str1, 1) & "'")
                Exit Sub
            End If
        Next


        ' Initials are normalised only after the check: outer spaces trimmed, uppercased, Chr(31)
        ' removed.
        Ini.Text = Ini.Text.Trim().ToUpper.Replace(Chr(31), "")

        Brugernavn.Text = Brugernavn.Text.Replace(Chr(31), "")
        Navn.Text = Navn.Text.Replace(Chr(31), "")
        SymbolDGV.Rows.Clear()
        SymbolPanel.Visible = False
        Dim query As String
        Dim DsTjek As New DataSet
        Dim DsProf As New DataSet
        Dim dstjek1 As New DataSet
        Dim AdapterTjek As SqlDataAdapter
        Dim xSQLTekst As String = ""

        If Konflikt_ID_denne_plan = "Ja" Then
            xSQLTekst += "ID er optaget på arbejdsplanen " & vbNewLine
        End If
        DsTjek.Clear()
        ' One parameter array is shared by every query in this method. @Afd and @Bet stay empty
        ' until validation passes and are replaced before the lookups by department and
        ' profession.
        Dim pp(4) As SqlParameter
        pp(0) = New SqlParameter("@Lokalnogle", ParameterGrouddata.Lokalnogle)
        pp(1) = New SqlParameter("@UserID_tjekText", UserID_tjek.Text.ToString)
        pp(2) = New SqlParameter("@FatherID_tjekText", FatherID_tjek.Text.ToString)
        pp(3) = New SqlParameter("@Afd", "")
        pp(4) = New SqlParameter("@Bet", "")


        If ParameterGrouddata.IndividualInstallation = True Then
            query = " SELECT Bruger FROM Bruger_a INNER JOIN  Bruger_planer ON Id1 = FatherID  where Lnogle = @Lokalnogle and Bruger = @UserID_tjekText"
        Else
            query = " SELECT Bruger FROM Bruger_a where Id1 <> @FatherID_tjekText"
        End If

        DsTjek = connect_db.SQL_conV2(query, "Bruger", "Opretpersonale Button1_Click", pp, False, True, "", "")
        Brugernavn.Text = Brugernavn.Text.Replace(Chr(31), "")
        Dim str53 = Brugernavn.Text
        ' A duplicate user name aborts at once. It is not collected with the other errors. The
        ' comparison ignores case and Chr(31).
        For i = 0 To DsTjek.Tables("Bruger").Rows.Count - 1
            Dim str54 = DsTjek.Tables("Bruger").Rows(i).Item("Bruger").ToString.ToLower.Trim(Chr(31)).Trim.Replace(Chr(31), "")
            If str53.ToLower = str54 Then
                MsgBox("Brugernavn eksisterer allerede ")
                Exit Sub

            End If
        Next

        i = 0

        'Brugernavn må ikke være det samme som en anden brugers Initialer 
        While i < Maxrowalle

            ' This check is case-sensitive and compares against initials held in Bruger, unlike
            ' the user name check above.
            If Brugernavn.Text = Bruger(i).Trim(Chr(31)).Trim Then
                xSQLTekst += "Brugernavn er optaget" & vbNewLine
            End If
            i += 1
        End While
        i = 0
        'Man skal altid angive initialer 
        If Ini.Text.Trim(Chr(31)).Trim = "" Then
            xSQLTekst += "Der er ingen Initialer" & vbNewLine
        End If


        If Navn.Text = "" Then
            xSQLTekst += "Der er ingen Navn" & vbNewLine
        End If

        If Brugernavn.Text = "" Then
            xSQLTekst += "Der er ingen brugernavn" & vbNewLine
        End If
        ' Two empty fields match, so a blank password passes this check.
        If Password.Text <> Password1.Text Then
            xSQLTekst += "Password er indtastet forkert" & vbNewLine
        End If


        ' Travel time is required only when Bja is checked. A value of 0 h 0 min counts as
        ' missing.
        If timer.Value = 0 And min.Value = 0 And Bja.Checked = True Then
            xSQLTekst += "Du har ikke valgt transporttid!!" & vbNewLine
        End If

        ' "Vælg" is the placeholder text, which means nothing was chosen.
        If Pro.Text = "Vælg" Then
            xSQLTekst += "Der er ingen Profession valgt" & vbNewLine
        End If
        If Afd.Text = "Vælg" Then
            xSQLTekst += "Der er ingen Afdeling valgt" & vbNewLine
        End If

        ' All collected problems are shown at once and nothing is saved.
        If xSQLTekst <> "" Then
            MsgBox(xSQLTekst)
            Exit Sub
        End If

        'Gem data
        i = 0

        'For å finde Id til profession
        Me.Cursor = Cursors.WaitCursor
        Me.Refresh()


        pp(3) = New SqlParameter("@Afd", Afd.Text.ToString)
        pp(4) = New SqlParameter("@Bet", Pro.Text.ToString)
        query = " SELECT TOP 1 * FROM Bet where Lnogle = @Lokalnogle   and Bet = @Bet"
        DsProf = connect_db.SQL_conV2(query, "Bet", "Opretpersonale Button1_Click", pp, False, True, "", "")
        Xprof = 0
        ' A missing profession or department gives id 0 rather than an error. The Id1 value goes
        ' through a string before it reaches the Integer.
        If DsProf.Tables("Bet").Rows.Count <> 0 Then
            Xprof = DsProf.Tables("Bet").Rows(0).Item("Id1").ToString
        Else
            Xprof = 0
        End If
        ' Reset empties the DataSet so the next fill can reuse it under another table name.
        DsProf.Reset()
        ' For å finde afd ID
        query = "SELECT TOP 1 * FROM Afd where Lnogle = @Lokalnogle and  Afd = @Afd and Inaktiv = 0 or Lnogle = @Lokalnogle and Inaktiv is null  and  Afd = @Afd"
        ' AND binds tighter than OR, so this matches a department of this key with Inaktiv = 0 or
        ' with Inaktiv null.
        DsProf = connect_db.SQL_conV2(query, "Afd", "Opretpersonale Button1_Click", pp, False, True, "", "")
        Xafd = 0
        If DsProf.Tables("Afd").Rows.Count <> 0 Then
            Xafd = DsProf.Tables("Afd").Rows(0).Item("Id1").ToString
        Else
            Xafd = 0
        End If
        DsProf.Reset()



        query = "SELECT TOP 1 * FROM Bruger_a where Id1 = @FatherID_tjekText"

        ' The True flag returns both the DataSet and its adapter. The adapter is needed later to
        ' write the edited row back.
        Dim res As Object() = (connect_db.SQL_conV2(query, "Bruger1", "Opretpersonale Button1_Click", pp, True, True, "", ""))
        DsTjek = res(0)
        AdapterTjek = res(1)

        ' Without the Bruger_a row nothing can be saved. The Bruger_Planer row below is read at
        ' index 0 without a check.
        If DsTjek.Tables("Bruger1").Rows.Count = 0 Then
            MsgBox("Der er opstået en fejl - Genstart arbejdsplanen og prøv igen.", MsgBoxStyle.OkOnly)
            Exit Sub

        End If



        'Hent Bruger_planer

        query = "SELECT TOP 1 * FROM Bruger_Planer where UserID = @UserID_tjekText and Lnogle = @Lokalnogle"


        Dim Resultat_pl As Object() = (connect_db.SQL_conV2(query, "Bruger1", "Opretpersonale Button1_Click", pp, True, True, "", ""))
        dstjek1 = Resultat_pl(0)

        Dim AdapterBruger_plan As SqlDataAdapter = Resultat_pl(1)


        DsTjek.Tables("Bruger1").Rows(i).Item("Navn") = Navn.Text.ToString.Trim
        ' An empty field is stored as a single Chr(160) and never as an empty string. The textbox
        ' is changed too.
        If Adresse.Text.ToString = "" Then
            Adresse.Text = Chr(160)
        End If
        DsTjek.Tables("Bruger1").Rows(i).Item("Adr") = Adresse.Text.ToString

        If PostBy.Text.ToString = "" Then
            PostBy.Text = Chr(160)
        End If
        DsTjek.Tables("Bruger1").Rows(i).Item("Postby") = PostBy.Text.ToString

        If Tlffast.Text.ToString = "" Then
            Tlffast.Text = Chr(160)
        End If
        DsTjek.Tables("Bruger1").Rows(i).Item("Tlf") = Tlffast.Text.ToString

        If Tlfmob.Text.ToString = "" Then
            Tlfmob.Text = Chr(160)
        End If
        DsTjek.Tables("Bruger1").Rows(i).Item("Tlfmob") = Tlfmob.Text.ToString
        If Lokal.Text.ToString = "" Then
            Lokal.Text = Chr(160)
        End If
        If Email.Text.ToString = "" Then
            Email.Text = Chr(160)
        End If
        If Emailexch.Text.ToString = "" Then
            Emailexch.Text = Chr(160)
        End If

        DsTjek.Tables("Bruger1").Rows(i).Item("LDAPTitle") = Titel.Text
        DsTjek.Tables("Bruger1").Rows(i).Item("Mail") = Email.Text.ToString
        DsTjek.Tables("Bruger1").Rows(i).Item("Exchange_Email") = Emailexch.Text.ToString
        ' This literal password value means the stored password is left as it is. Any other value
        ' is encoded and overwrites Pass.
        If Password.Text <> "0#0#0#0#0#" Then
            If ParameterGrouddata.LoginMetode.ToLower = "hash" Then
                Dim hc As New Hash.AuthenticationHeader With {
                    .UserName = ParameterGrouddata.WsAuthUsername,
                    .Password = ParameterGrouddata.WsAuthPassword
                }
                ' This sets the protocol for the whole process, not just this call, and must
                ' happen before the SOAP client is used.
                System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
                Dim h As New Hash.HashSoapClient
                ' With the hash login method the text is TripleDES-encrypted first and the web
                ' service returns the stored hash. Otherwise Encoder produces the stored value
                ' locally.
                Dim hashtekst = h.NewHash(hc, TripleDES.Encrypt(Password.Text.ToString))
                DsTjek.Tables("Bruger1").Rows(i).Item("Pass") = hashtekst
            Else
                DsTjek.Tables("Bruger1").Rows(i).Item("Pass") = Encoder.Encodetext(Password.Text.ToString)
            End If
        End If
        DsTjek.Tables("Bruger1").Rows(i).Item("Bruger") = Brugernavn.Text.ToString.Trim(Chr(31)).Trim

        If Fastnr.Checked = True Then
            DsTjek.Tables("Bruger1").Rows(i).Item("Fnr") = "F"
        Else
            DsTjek.Tables("Bruger1").Rows(i).Item("Fnr") = "M"
        End If
        dstjek1.Tables("Bruger1").Rows(i).Item("Lokal") = Lokal.Text.ToString
        dstjek1.Tables("Bruger1").Rows(i).Item("ID") = Ini.Text.ToString.Trim(Chr(31)).Trim()
        dstjek1.Tables("Bruger1").Rows(i).Item("Bet") = Xprof
        dstjek1.Tables("Bruger1").Rows(i).Item("Afd") = Xafd
        If Lja.Checked = True Then
            dstjek1.Tables("Bruger1").Rows(i).Item("Ledelsen") = "Ja"
        Else
            dstjek1.Tables("Bruger1").Rows(i).Item("Ledelsen") = "Nej"
        End If
        If Bja.Checked = True Then
            dstjek1.Tables("Bruger1").Rows(i).Item("beredskabsplan") = "ja"
        Else
            dstjek1.Tables("Bruger1").Rows(i).Item("beredskabsplan") = "nej"
        End If

        ' Stored as hours followed by two-digit minutes, so 1 h 5 min gives "105", 2 h 30 min
        ' gives "230" and 0 h 5 min gives "005".
        If min.Value < 10 Then
            dstjek1.Tables("Bruger1").Rows(i).Item("transport") = CStr(timer.Value) & "0" & CStr(min.Value)
        Else
            dstjek1.Tables("Bruger1").Rows(i).Item("transport") = CStr(timer.Value) & CStr(min.Value)
        End If


        ' If the combo is hidden or has no real choice, the code is stored as empty.
        If ComboBox2.Visible AndAlso ComboBox2.SelectedItem IsNot Nothing AndAlso ComboBox2.SelectedItem.ToString <> "Vælg" Then
            dstjek1.Tables("Bruger1").Rows(i).Item("FiktivAfdCode") = ComboBox2.SelectedItem.ToString
        Else
            dstjek1.Tables("Bruger1").Rows(i).Item("FiktivAfdCode") = ""
        End If

        ' The current Plan_Ansat is passed to Gem_periode and the result is stored with a leading
        ' comma.
        dstjek1.Tables("Bruger1").Rows(i).Item("Plan_Ansat") = ("," & Gem_periode(dstjek1.Tables("Bruger1").Rows(i).Item("Plan_Ansat").ToString))

        Dim XDSplaner As String = Plan_funk.FindActivePlans()


        ' Going from status 3 back to 1 appends "Id1_timestamp" to the log, ended by Chr(255).
        If Ansat1.Checked = True Then
            If dstjek1.Tables("Bruger1").Rows(i).Item("Aktive") = 3 Then
                dstjek1.Tables("Bruger1").Rows(i).Item("Aktiveret_log") += Plan_funk.Logon_user.Id1 & "_" & Date.Now & Chr(255)
            End If

            dstjek1.Tables("Bruger1").Rows(i).Item("Aktive") = 1

        End If

        If Ansat3.Checked = True Then
            dstjek1.Tables("Bruger1").Rows(i).Item("Aktive") = 3
        End If

        'Ikke ansat - men Aktive på plan 
        If Ansat3.Checked = True Then
            ' Only at this point can 'Ikke ansat' be refused. Aktive and Plan_Ansat have already
            ' been changed in memory, but nothing is written until the saves below, so leaving
            ' here keeps the database unchanged.
            Dim Str25 As String = ""
            ' Plan numbers 1 to 99 are checked. A plan is listed only if the person is employed
            ' there in the future and its number appears as "-n-" in the active plans string.
            For ii = 1 To 99
                If Plan_funk.Ansat_I_Fremtid(ii, dstjek1.Tables("Bruger1").Rows(i).Item("Plan_Ansat").ToString, "", 0) = "Ja" Then
                    If InStr(XDSplaner, "-" & ii & "-") > 0 Then
                        Str25 += DatoHelper.Id2Plan(ii) & vbNewLine
                    End If
                End If
            Next

            If Str25 <> "" Then
                MsgBox("Du kan ikke ændre til 'Ikke ansat', da personen er aktiv på følgende plan(er):" + vbNewLine + Str25)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        End If

        ' Bruger_a is saved first, then Bruger_Planer, each through the adapter that filled it.
        connect_db.SQL_SaveDatasetV2(DsTjek, AdapterTjek, "Bruger1", "Opretpersonale Button1_Click", pp, True, "", "", "")

        connect_db.SQL_SaveDatasetV2(dstjek1, AdapterBruger_plan, "Bruger1", "Opretpersonale Button1_Click", pp, True, "", "", "")

        'For at opdatere rækkefølgen på brugeroversigten 
        RedigerePersoner += UserID_tjek.Text & "-"
        ' The grid row is updated in place so the list matches without reloading.
        For i = 0 To Personale.Rows.Count - 1

            If UserID_tjek.Text = Personale.Rows(i).Cells("Id1").Value Then
                Personale.Rows(i).Cells("Navn").Value = Navn.Text.ToString.Trim(Chr(31)).Trim()
                Personale.Rows(i).Cells("ID").Value = Ini.Text.ToString.Trim(Chr(31)).Trim()
                Exit For
            End If
        Next
        Brugere_to_web.ra()
        ParameterGrouddata.loadGrundData()

        ' The competence prompt appears only for new records and only if periods exist. Nyoprettet
        ' is cleared after the group prompt.
        If Nyoprettet = True Then

            If Ansat_Oversigt.Items.Count > 0 Then
                Dim melding As String = "Vil du tilføje kompetencer? "
                Dim titel As String = "Kompetencer?"
                Dim knapper As MessageBoxButtons = MessageBoxButtons.YesNo
                Dim feedback As DialogResult

                ' Viser en MessageBox. 
                feedback = MessageBox.Show(Me, melding, titel, knapper)


                If feedback = DialogResult.Yes Then
                    Plan_funk.Alle_Users = New All_Users(True)
                    Dim x As New Kompetence
                    x.Tag = UserID_tjek.Text
                    Kompetence.Plannr = Plannr
                    Kompetence.ReadonlyPlan = False
                    x.ShowDialog(Me)
                End If
            End If


        End If

        If Nyoprettet = True Then
            Dim melding As String = "Vil du tilføje til grupper? "
            Dim titel As String = "Grupper?"
            Dim knapper As MessageBoxButtons = MessageBoxButtons.YesNo
            Dim feedback As DialogResult

            ' Viser en MessageBox. 
            feedback = MessageBox.Show(Me, melding, titel, knapper)
            If feedback = DialogResult.Yes Then
                Dim x As New Grupper
                Grupper.ShowOnlySharedPerson = UserID_tjek.Text
                x.ShowDialog(Me)
            End If
            Nyoprettet = False
        End If
        Me.Cursor = Cursors.Default
        ' The form is cleared and GemOgLuk becomes "Luk", so the next click on it closes.
        UserID_tjek.Text = ""
        FatherID_tjek.Text = ""
        Ansat_Oversigt.Items.Clear()
        Tjenestenummer.Text = ""
        Pro.Items.Clear()
        Afd.Items.Clear()
        Ini.Text = ""
        Navn.Text = ""
        Adresse.Text = ""
        PostBy.Text = ""
        Tlffast.Text = ""
        Tlfmob.Text = ""
        Lokal.Text = ""
        Email.Text = ""
        Emailexch.Text = ""
        Brugernavn.Text = ""
        Password.Text = ""
        Password1.Text = ""
        Titel.Text = ""

        Panel3.Enabled = False
        Button1.Enabled = False

        GemOgLuk.Text = "Luk"
        PictureBox1.Image = Nothing

        ShowLayout.UpdateLayotScreen()
        andring = False
        ' Save-and-close closes only after a successful save.
        If sender.name = "GemOgLuk" Then
            Me.Close()
        End If
        '***** Slut gemning 


    End Sub

    Private Sub Label13_Click(sender As Object, e As EventArgs) Handles Label13.Click

    End Sub

    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles Lnej.CheckedChanged

    End Sub
    '**************************************************************************

    'Logik til visning af transporttid 

    Private Sub bnej_CheckedChanged(sender As Object, e As EventArgs) Handles bnej.CheckedChanged
        min.Enabled = False
        timer.Enabled = False
    End Sub

    Private Sub Bja_CheckedChanged(sender As Object, e As EventArgs) Handles Bja.CheckedChanged
        min.Enabled = True
        timer.Enabled = True
    End Sub

#End Region

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Anuller.Click
        ' The fields are cleared even after Close is called.
        If Personale.Visible = False Then
            andring = False
            Me.Close()
        End If

        SymbolDGV.Rows.Clear()
        SymbolPanel.Visible = False
        UserID_tjek.Text = ""
        FatherID_tjek.Text = ""
        Ansat_Oversigt.Items.Clear()
        Tjenestenummer.Text = ""
        Pro.Items.Clear()
        Afd.Items.Clear()
        Ini.Text = ""
        Navn.Text = ""
        Adresse.Text = ""
        PostBy.Text = ""
        Tlffast.Text = ""
        Tlfmob.Text = ""
        Lokal.Text = ""
        Email.Text = ""
        Emailexch.Text = ""
        Brugernavn.Text = ""
        Password.Text = ""
        Password1.Text = ""
        Titel.Text = ""
        Panel3.Enabled = False
        Button1.Enabled = False

        GemOgLuk.Text = "Luk"
        PictureBox1.Image = Nothing
        andring = False
    End Sub


    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Slet_fra_plan.Click
        Slet_Fra_Plan_class.Id1 = UserID_tjek.Text
        Dim x As New Slet_Fra_Plan_class
        x.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' The person's Plan_Ansat with the periods listed in Ansat_Oversigt in place of the ones it
    ''' held for the same plans; each item's Tag is one period ("plan|start|end|..."). Without
    ''' listed periods it stays as it was.
    ''' </summary>
    Private Function Gem_periode(PlanAnsat As String) As String
        Dim Perioder As List(Of String) = Ansat_Oversigt.Items.Cast(Of ListViewItem).Where(Function(x) x.Tag IsNot Nothing).Select(Function(x) x.Tag.ToString).ToList
        Dim Planer As List(Of String) = Perioder.Select(Function(x) x.Split("|"c)(0)).ToList
        Return String.Join(",", PlanAnsat.Trim(","c).Split(","c).Where(Function(x) x <> "" AndAlso Not Planer.Contains(x.Split("|"c)(0))).Concat(Perioder))
    End Function

    Private Sub Planer_SelectedIndexChanged_1(sender As Object, e As EventArgs)

    End Sub


    Private Sub SaveToSqlDatabase()
        Dim pp(0) As SqlParameter

        Dim userid As Object = New SingleUser
        ' The photo goes to the row selected in the grid, keyed by its FatherID, not to
        ' UserID_tjek.
        All_Users.GetSingelUserFromId1(userid, Personale.Rows(Personale.CurrentCellAddress.Y).Cells("Id1").Value.ToString)
        pp(0) = New SqlParameter("@Id1", userid.FatherID)

        Dim DsBruger As New DataSet

        Dim res As Object() = (connect_db.SQL_conV2(" Select TOP 1 Id1,Pic from Bruger_a where Id1 = @Id1", "Pic", "Opretpersonale SaveToSqlDatabase", pp, True, True, "", ""))
        DsBruger = res(0)
        Dim AdapterBruger As SqlDataAdapter = res(1)

        Dim fs As FileStream
        Try
            ' Any failure to open is reported as an open file, and nothing is saved.
            fs = New FileStream(Filupload.Text, FileMode.OpenOrCreate, FileAccess.Read)

        Catch
            MsgBox("Fil er åben - luk filen og prøv igen")
            Exit Sub
        End Try

        ' The upper bound is Length - 1, so the array holds the whole file, and it is read in one
        ' call.
        Dim MyData(fs.Length - 1) As Byte

        fs.Read(MyData, 0, fs.Length)
        ' now close the file
        fs.Close()

        DsBruger.Tables("Pic").Rows(0).Item("Pic") = MyData
        connect_db.SQL_SaveDatasetV2(DsBruger, AdapterBruger, "Pic", "Opretpersonale SaveToSqlDatabase", pp, True, "", "", "")

        ' The preview is loaded from disk after the bytes are saved.
        PictureBox1.Image = System.Drawing.Image.FromFile(Filupload.Text)
        PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
        PictureBox1.BorderStyle = BorderStyle.Fixed3D
    End Sub
    Private Sub Filknap_Click(sender As Object, e As EventArgs) Handles Filknap.Click
        OpenFileDialog1.InitialDirectory = DatoHelper.DrevC("C") & "\"
        OpenFileDialog1.Title = "Open a File"
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "JPG Files|*.jpg|JPEG Files|*.jpeg"
        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
            'Code for the Cancel - I use nothing for that 
        Else
            Filupload.Text = OpenFileDialog1.FileName
            SaveToSqlDatabase()
        End If
    End Sub

    Private Sub Opret_Ny_Periode_Click(sender As Object, e As EventArgs) Handles Opret_Ny_Periode.Click
        Panel1.Visible = True
        ID_Fejl.Visible = False
        Opret_Ny_Periode.Enabled = False
        Slet_fra_plan.Enabled = False
        ID_Fejl.Visible = False


        Dim SBruger As Object = New SingleUser
        All_Users.GetSingelUserFromId1(SBruger, UserID_tjek.Text)

        ' If PlanAnsatSD is set, the agreement and norm-hour fields are hidden and the service
        ' number is locked to the stored one.
        If SBruger.PlanAnsatSD <> "" Then
            'TO plan er aktive
            Label24.Visible = False
            OverenskomstCombo.Visible = False
            NedskrivSHCheckbox.Visible = False
            Normtimer_antal.Visible = False
            Normtimer.Visible = False
            TextBox1.Visible = False
            Label30.Visible = False
            Tjenestenummer.ReadOnly = True
            Tjenestenummer.Text = SBruger.tjnr
            Tjenestenummer.Enabled = False
        Else
            Label24.Visible = True
            OverenskomstCombo.Visible = True
            NedskrivSHCheckbox.Visible = True
            Normtimer_antal.Visible = True
            Normtimer.Visible = True
            TextBox1.Visible = True
            Label30.Visible = True
            Tjenestenummer.ReadOnly = False
            Tjenestenummer.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Closing the period panel resets it to create mode for the next period.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Panel1.Visible = False
        Opret_Ny_Periode.Enabled = True
        Slet_fra_plan.Enabled = True
        Ansat_Oversigt.Enabled = True

        Opret_periode.Text = "Opret ny periode"
        Vikar_new.Checked = False
        DateTimePicker1.Value = Date.Now
        DateTimePicker2.Value = Date.Now
        Slet_periode.Visible = False
        Tjenestenummer.Text = ""
    End Sub
End Class
