' Edits one person of the department in a Windows form. Load reads the department's persons into
' Alle, a click in the person list runs Hent_person to fill the fields, and Button1 (or GemOgLuk)
' checks the fields and writes them back to Bruger_a and Bruger_planer. Employment periods are
' changed only in the Ansat_Oversigt list, whose item Tags Button1 joins into Plan_Ansat when it
' saves. Symbols and per-person working-time rules, by contrast, are written to the database at
' once by their own handlers. Two flags are shared: Ved_at_udfulde silences the change handlers
' while Hent_person fills fields, and andring blocks choosing another person until the change is
' saved or cancelled.
Imports System.IO
Imports System.Data.SqlClient
Partial Public Class RedigerData
    Inherits System.Windows.Forms.Form

#Region "Hent bruger og Rediger "


    ''' <summary>
    ''' Validates the fields, resolves the chosen profession and department names to their Id1, and
    ''' writes Bruger_a (by FatherID) and then Bruger_planer (by UserID and Lnogle). It then
    ''' refreshes the grid row, uploads, reloads ground data, offers competences and groups for a
    ''' new person, and clears the form. Any failed check exits before either table is saved.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click, GemOgLuk.Click

        ' The handler serves both buttons. After a save or a cancel, GemOgLuk reads "Luk", so a
        ' click on it then only closes the form without saving.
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


        ' Tests each forbidden character against the trimmed initial, so only inner spaces are
        ' refused. For example, " AB " passes and is trimmed later, while "A B" is refused on the
        ' space.
        For str1 = 0 To str.Length - 1
            Dim xTekst As String
            xTekst = Ini.Text.Trim(Chr(31)).Trim
            If InStr(xTekst, str.Substring(str1, 1)) > 0 Then
                MsgBox("Initial kan ikke indeholde '" & str.Substring(str1, 1) & "'")
                Exit Sub
            End If
        Next


        ' The initial is upper-cased only after the character check, so stored initials are always
        ' upper case; Tjek_ID compares them case-insensitively.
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

        ' Tjek_ID sets this flag when another person on this plan, now or later, has the same
        ' initial.
        If Konflikt_ID_denne_plan = "Ja" Then
            xSQLTekst += "ID er optaget på arbejdsplanen " & vbNewLine
        End If
        DsTjek.Clear()
        ' One five-parameter array is passed to every query below. @Afd and @Bet start empty and
        ' are only filled in once the fields have passed validation.
        Dim pp(4) As SqlParameter
        pp(0) = New SqlParameter("@Lokalnogle", ParameterGrouddata.Lokalnogle)
        pp(1) = New SqlParameter("@UserID_tjekText", UserID_tjek.Text)
        pp(2) = New SqlParameter("@FatherID_tjekText", FatherID_tjek.Text)
        pp(3) = New SqlParameter("@Afd", "")
        pp(4) = New SqlParameter("@Bet", "")


        ' With an individual installation, uniqueness is checked only among persons who have a
        ' Bruger_planer row in this Lnogle. Otherwise it is checked among all Bruger_a rows. The
        ' person's own row is excluded in both cases through FatherID.
        If ParameterGrouddata.IndividualInstallation = True Then
            query = " SELECT Bruger FROM Bruger_a INNER JOIN  Bruger_planer ON Id1 = FatherID  where Lnogle = @Lokalnogle and Id1 <> @FatherID_tjekText"
        Else
            query = " SELECT Bruger FROM Bruger_a where Id1 <> @FatherID_tjekText"
        End If

        DsTjek = connect_db.SQL_conV2(query, "Bruger", "Opretpersonale Button1_Click", pp, False, True, "", "")
        Brugernavn.Text = Brugernavn.Text.Replace(Chr(31), "")
        Dim nytBrugernavn = Brugernavn.Text
        For i = 0 To DsTjek.Tables("Bruger").Rows.Count - 1
            ' Existing names are lower-cased and stripped of character 31 before the comparison,
            ' so "Anna" clashes with a stored "anna".
            Dim eksisterendeBrugernavn = DsTjek.Tables("Bruger").Rows(i).Item("Bruger").ToString.ToLower.Trim(Chr(31)).Trim.Replace(Chr(31), "")
            If nytBrugernavn.ToLower = eksisterendeBrugernavn Then
                MsgBox("Brugernavn eksisterer allerede ")
                Exit Sub

            End If
        Next

        i = 0

        'Brugernavn må ikke være det samme som en anden brugers Initialer 
        While i < Maxrowalle

            ' Bruger holds the other persons' initials, filled by Hent_person, and Maxrowalle
            ' holds their count. This comparison is exact and case-sensitive, so username "ABC"
            ' clashes with initial "ABC" but "abc" does not.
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
        If Password.Text <> Password1.Text Then
            xSQLTekst += "Password er indtastet forkert" & vbNewLine
        End If


        ' A transport time of 0 h 0 min is refused only while Bja is ticked; with bnej ticked, the
        ' spinners are disabled and zero is accepted.
        If timer.Value = 0 And min.Value = 0 And Bja.Checked = True Then
            xSQLTekst += "Du har ikke valgt transporttid!!" & vbNewLine
        End If

        If Pro.Text = "Vælg" Then
            xSQLTekst += "Der er ingen Profession valgt" & vbNewLine
        End If
        If Afd.Text = "Vælg" Then
            xSQLTekst += "Der er ingen Afdeling valgt" & vbNewLine
        End If

        ' All messages collected above are shown together in one box, so the user sees every
        ' missing field at once.
        If xSQLTekst <> "" Then
            MsgBox(xSQLTekst)
            Exit Sub
        End If

        'Gem data
        i = 0

        'For å finde Id til profession
        Me.Cursor = Cursors.WaitCursor
        ' Refresh makes the wait cursor appear before the lookups block the UI thread.
        Me.Refresh()


        ' Replacing the placeholders now lets the Bet and Afd lookups below use the chosen names.
        pp(3) = New SqlParameter("@Afd", Afd.Text)
        pp(4) = New SqlParameter("@Bet", Pro.Text)
        query = " SELECT TOP 1 * FROM Bet where Lnogle = @Lokalnogle   and Bet = @Bet"
        DsProf = connect_db.SQL_conV2(query, "Bet", "Opretpersonale Button1_Click", pp, False, True, "", "")
        Xprof = 0
        ' The profession is looked up by its shown name. When no row matches, Xprof stays 0 and 0
        ' is what gets stored in Bet.
        If DsProf.Tables("Bet").Rows.Count <> 0 Then
            Xprof = DsProf.Tables("Bet").Rows(0).Item("Id1").ToString
        Else
            Xprof = 0
        End If
        DsProf.Reset()
        ' For å finde afd ID
        query = "SELECT TOP 1 * FROM Afd where Lnogle = @Lokalnogle and  Afd = @Afd and Inaktiv = 0 or Lnogle = @Lokalnogle and Inaktiv is null  and  Afd = @Afd"
        ' The department counts when Inaktiv is 0 or null. As with the profession, an unmatched
        ' name stores 0.
        DsProf = connect_db.SQL_conV2(query, "Afd", "Opretpersonale Button1_Click", pp, False, True, "", "")
        Xafd = 0
        If DsProf.Tables("Afd").Rows.Count <> 0 Then
            Xafd = DsProf.Tables("Afd").Rows(0).Item("Id1").ToString
        Else
            Xafd = 0
        End If
        DsProf.Reset()



        query = "SELECT TOP 1 * FROM Bruger_a where Id1 = @FatherID_tjekText"

        ' With the fifth argument True, the result is used as a pair: the DataSet at index 0 and
        ' the adapter that later saves it at index 1.
        Dim res As Object() = (connect_db.SQL_conV2(query, "Bruger1", "Opretpersonale Button1_Click", pp, True, True, "", ""))
        DsTjek = res(0)
        AdapterTjek = res(1)

        ' The person's Bruger_a row must still exist. Without it, nothing is written.
        If DsTjek.Tables("Bruger1").Rows.Count = 0 Then
            MsgBox("Der er opstået en fejl - Genstart arbejdsplanen og prøv igen.", MsgBoxStyle.OkOnly)
            Exit Sub

        End If



        'Hent Bruger_planer

        query = "SELECT TOP 1 * FROM Bruger_Planer where UserID = @UserID_tjekText and Lnogle = @Lokalnogle"


        ' This DataSet names its table "Bruger1" too, but it is a separate DataSet with its own
        ' adapter, holding the Bruger_planer row.
        Dim Resultat_pl As Object() = (connect_db.SQL_conV2(query, "Bruger1", "Opretpersonale Button1_Click", pp, True, True, "", ""))
        dstjek1 = Resultat_pl(0)

        Dim AdapterBruger_plan As SqlDataAdapter = Resultat_pl(1)


        ' i is 0 here, so every write below goes to the single TOP 1 row of each DataSet.
        DsTjek.Tables("Bruger1").Rows(i).Item("Navn") = Navn.Text.Trim
        If Adresse.Text = "" Then
            ' An empty address is stored as character 160 (a non-breaking space), not as an empty
            ' string. The text box is changed as well. The same rule applies to the phone, Lokal
            ' and e-mail fields below.
            Adresse.Text = Chr(160)
        End If
        DsTjek.Tables("Bruger1").Rows(i).Item("Adr") = Adresse.Text

        If PostBy.Text = "" Then
            PostBy.Text = Chr(160)
        End If
        DsTjek.Tables("Bruger1").Rows(i).Item("Postby") = PostBy.Text

        If Tlffast.Text = "" Then
            Tlffast.Text = Chr(160)
        End If
        DsTjek.Tables("Bruger1").Rows(i).Item("Tlf") = Tlffast.Text

        If Tlfmob.Text = "" Then
            Tlfmob.Text = Chr(160)
        End If
        DsTjek.Tables("Bruger1").Rows(i).Item("Tlfmob") = Tlfmob.Text
        If Lokal.Text = "" Then
            Lokal.Text = Chr(160)
        End If
        If Email.Text = "" Then
            Email.Text = Chr(160)
        End If
        If Emailexch.Text = "" Then
            Emailexch.Text = Chr(160)
        End If

        DsTjek.Tables("Bruger1").Rows(i).Item("LDAPTitle") = Titel.Text
        DsTjek.Tables("Bruger1").Rows(i).Item("Mail") = Email.Text
        DsTjek.Tables("Bruger1").Rows(i).Item("Exchange_Email") = Emailexch.Text
        ' Hent_person puts "0#0#0#0#0#" in both password boxes, so this value means the password
        ' was not touched and the Pass column keeps its stored value.
        If Password.Text <> "0#0#0#0#0#" Then
            If ParameterGrouddata.LoginMetode.ToLower = "hash" Then
                Dim hc As New Hash.AuthenticationHeader With {
                    .UserName = ParameterGrouddata.WsAuthUsername,
                    .Password = ParameterGrouddata.WsAuthPassword
                }
                ' This setting is process-wide, so every later ServicePointManager connection in
                ' the program also uses TLS 1.2.
                System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
                Dim h As New Hash.HashSoapClient
                ' For the "hash" login method, the password is encrypted with TripleDES and then
                ' sent to the hash web service; the text that comes back is what gets stored.
                Dim hashtekst = h.NewHash(hc, TripleDES.Encrypt(Password.Text))
                DsTjek.Tables("Bruger1").Rows(i).Item("Pass") = hashtekst
            Else
                DsTjek.Tables("Bruger1").Rows(i).Item("Pass") = Encoder.Encodetext(Password.Text)
            End If
        End If
        DsTjek.Tables("Bruger1").Rows(i).Item("Bruger") = Brugernavn.Text.Trim(Chr(31)).Trim

        If Fastnr.Checked = True Then
            ' Fnr is "F" or "M", which Hent_person reads back through Fastnr.
            DsTjek.Tables("Bruger1").Rows(i).Item("Fnr") = "F"
        Else
            DsTjek.Tables("Bruger1").Rows(i).Item("Fnr") = "M"
        End If
        dstjek1.Tables("Bruger1").Rows(i).Item("Lokal") = Lokal.Text
        dstjek1.Tables("Bruger1").Rows(i).Item("ID") = Ini.Text.Trim(Chr(31)).Trim()
        dstjek1.Tables("Bruger1").Rows(i).Item("Bet") = Xprof
        dstjek1.Tables("Bruger1").Rows(i).Item("Afd") = Xafd
        If Lja.Checked = True Then
            dstjek1.Tables("Bruger1").Rows(i).Item("Ledelsen") = "Ja"
        Else
            dstjek1.Tables("Bruger1").Rows(i).Item("Ledelsen") = "Nej"
        End If
        If Bja.Checked = True Then
            ' beredskabsplan is stored in lower case ("ja"/"nej"), unlike Ledelsen ("Ja"/"Nej").
            ' Hent_person compares against these exact spellings.
            dstjek1.Tables("Bruger1").Rows(i).Item("beredskabsplan") = "ja"
        Else
            dstjek1.Tables("Bruger1").Rows(i).Item("beredskabsplan") = "nej"
        End If

        ' Transport is stored as hours followed by two-digit minutes. For example, 1 h 5 min
        ' becomes "1"&"0"&"5" = "105", and 2 h 30 min becomes "230". Hent_person splits off the
        ' last two digits again.
        If min.Value < 10 Then
            dstjek1.Tables("Bruger1").Rows(i).Item("transport") = CStr(timer.Value) & "0" & CStr(min.Value)
        Else
            dstjek1.Tables("Bruger1").Rows(i).Item("transport") = CStr(timer.Value) & CStr(min.Value)
        End If


        ' The code is taken only from a visible combo with a real choice; otherwise it is cleared
        ' to "".
        If ComboBox2.Visible AndAlso ComboBox2.SelectedItem IsNot Nothing AndAlso ComboBox2.SelectedItem.ToString <> "Vælg" Then
            dstjek1.Tables("Bruger1").Rows(i).Item("FiktivAfdCode") = ComboBox2.SelectedItem.ToString
        Else
            dstjek1.Tables("Bruger1").Rows(i).Item("FiktivAfdCode") = ""
        End If

        ' The leading comma gives an empty first piece, which Hent_person skips because it has
        ' fewer than three "|" fields. An empty period list stores ",".
        dstjek1.Tables("Bruger1").Rows(i).Item("Plan_Ansat") = ("," & Gem_periode(dstjek1.Tables("Bruger1").Rows(i).Item("Plan_Ansat").ToString))

        ' The active plans come back as "-n-" tokens, tested below with InStr.
        Dim XDSplaner As String = Plan_funk.FindActivePlans()


        If Ansat1.Checked = True Then
            ' On re-employment of a person marked 3, the logged-on user's Id1, an underscore, the
            ' time and character 255 are appended to Aktiveret_log before Aktive becomes 1.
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
            ' Plan numbers 1 to 99 are tried. A plan blocks "Ikke ansat" when the person is
            ' employed on it now or later and it is also in the active list.
            Dim fremtidigePlaner As String = ""
            For ii = 1 To 99
                If Plan_funk.Ansat_I_Fremtid(ii, dstjek1.Tables("Bruger1").Rows(i).Item("Plan_Ansat").ToString, "", 0) = "Ja" Then
                    If InStr(XDSplaner, "-" & ii & "-") > 0 Then
                        fremtidigePlaner += DatoHelper.Id2Plan(ii) & vbNewLine
                    End If
                End If
            Next

            If fremtidigePlaner <> "" Then
                MsgBox("Du kan ikke ændre til 'Ikke ansat', da personen er aktiv på følgende plan(er):" + vbNewLine + fremtidigePlaner)
                Me.Cursor = Cursors.Default
                ' Both saves come after this check, so a refusal leaves the database unchanged;
                ' only the in-memory rows hold the edits.
                Exit Sub
            End If
        End If

        ' Bruger_a is saved first and Bruger_planer second, each through the adapter that loaded
        ' it.
        connect_db.SQL_SaveDatasetV2(DsTjek, AdapterTjek, "Bruger1", "Opretpersonale Button1_Click", pp, True, "", "", "")

        connect_db.SQL_SaveDatasetV2(dstjek1, AdapterBruger_plan, "Bruger1", "Opretpersonale Button1_Click", pp, True, "", "", "")

        'For at opdatere rækkefølgen på brugeroversigten 
        RedigerePersoner += UserID_tjek.Text & "-"
        ' Only the visible grid row's name and initial change. Alle keeps the values it read at
        ' Load, so Tjek_ID and the filters still use those.
        For i = 0 To Personale.Rows.Count - 1

            If UserID_tjek.Text = Personale.Rows(i).Cells("Id1").Value Then
                Personale.Rows(i).Cells("Navn").Value = Navn.Text.Trim(Chr(31)).Trim()
                Personale.Rows(i).Cells("ID").Value = Ini.Text.Trim(Chr(31)).Trim()
                Exit For
            End If
        Next
        ' After the save, the user data is uploaded and the ground data reloaded, so the rest of
        ' the program sees the change.
        Brugere_to_web.Upload()
        ParameterGrouddata.loadGrundData()

        If Nyoprettet = True Then

            ' Competences are offered only to a newly created person who already has at least one
            ' employment period in the list.
            If Ansat_Oversigt.Items.Count > 0 Then
                Dim melding As String = "Vil du tilføje kompetencer? "
                Dim titel As String = "Kompetencer?"
                Dim knapper As MessageBoxButtons = MessageBoxButtons.YesNo
                Dim feedback As DialogResult

                ' Viser en MessageBox. 
                feedback = MessageBox.Show(Me, melding, titel, knapper)


                If feedback = DialogResult.Yes Then
                    ' All_Users is rebuilt before the competence form opens. Plannr and
                    ' ReadonlyPlan are shared members of Kompetence, set before ShowDialog.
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
            ' The groups prompt runs for every new person. Nyoprettet is reset here, so both
            ' prompts appear only once.
            Nyoprettet = False
        End If
        Me.Cursor = Cursors.Default
        ' The form goes back to the state it has with no person chosen. Panel3 and Button1 stay
        ' disabled until Hent_person runs again.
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

        ' The "Luk" text makes the next GemOgLuk click close the form without saving, through the
        ' check at the top.
        GemOgLuk.Text = "Luk"
        PictureBox1.Image = Nothing

        ShowLayout.UpdateLayotScreen()
        andring = False
        ' A "Gem og luk" click closes the form only after a complete save; a plain Button1 click
        ' keeps it open for the next person.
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
        ' The transport spinners can be used only while Bja (beredskabsplan) is ticked; Button1's
        ' zero-transport check relies on the same radio button.
        min.Enabled = False
        timer.Enabled = False
    End Sub

    Private Sub Bja_CheckedChanged(sender As Object, e As EventArgs) Handles Bja.CheckedChanged
        min.Enabled = True
        timer.Enabled = True
    End Sub

#End Region

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Anuller.Click
        ' With the person list hidden (a single person's own data), cancelling closes the form.
        ' The clearing below still runs on the closing form.
        If Personale.Visible = False Then
            andring = False
            Me.Close()
        End If

        ' Clears the same fields that a successful save clears, and drops the unsaved change flag,
        ' so another person can be chosen.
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
        ' The shared Id1 must be set before the dialog is created. After the dialog closes, the
        ' person is read again, because the dialog may have changed their plans.
        Slet_Fra_Plan_class.Id1 = UserID_tjek.Text
        Dim x As New Slet_Fra_Plan_class
        x.ShowDialog(Me)
        Hent_person(Id1)
    End Sub
    ''' <summary>
    ''' The person's Plan_Ansat as Ansat_Oversigt lists it, one period ("plan|start|end|...") in
    ''' each item's Tag. Hent_person filled the list from the stored PlanAnsat, so a period taken
    ''' out of the list goes out of Plan_Ansat too.
    ''' </summary>
    Private Function Gem_periode(PlanAnsat As String) As String
        ' Items come out in list order, each Tag exactly as Vis_periode stored it; an empty list
        ' gives "".
        Return String.Join(",", Ansat_Oversigt.Items.Cast(Of ListViewItem).Select(Function(x) x.Tag.ToString))
    End Function

    Private Sub Planer_SelectedIndexChanged_1(sender As Object, e As EventArgs)

    End Sub


    Private Sub SaveToSqlDatabase()
        Dim pp(0) As SqlParameter

        Dim userid As Object = New SingleUser
        ' The photo goes to the person being edited, keyed by the FatherID.
        All_Users.GetSingelUserFromId1(userid, UserID_tjek.Text)
        ' The photo lookup goes through All_Users, so the person must already be known there by
        ' UserID_tjek.
        pp(0) = New SqlParameter("@Id1", userid.FatherID)

        Dim DsBruger As New DataSet

        Dim res As Object() = (connect_db.SQL_conV2(" Select TOP 1 Id1,Pic from Bruger_a where Id1 = @Id1", "Pic", "Opretpersonale SaveToSqlDatabase", pp, True, True, "", ""))
        DsBruger = res(0)
        Dim AdapterBruger As SqlDataAdapter = res(1)

        Dim fs As FileStream
        Try
            ' A file that cannot be opened, for example one held by another program, ends with a
            ' message and nothing is written.
            fs = New FileStream(Filupload.Text, FileMode.OpenOrCreate, FileAccess.Read)

        Catch
            MsgBox("Fil er åben - luk filen og prøv igen")
            Exit Sub
        End Try

        ' The buffer is as long as the file, and the whole file is read with one Read call.
        Dim MyData(fs.Length - 1) As Byte

        fs.Read(MyData, 0, fs.Length)
        ' now close the file
        fs.Close()

        ' The bytes replace the Pic column of the single row found; Hent_person later turns a
        ' non-empty byte array back into a Bitmap.
        DsBruger.Tables("Pic").Rows(0).Item("Pic") = MyData
        connect_db.SQL_SaveDatasetV2(DsBruger, AdapterBruger, "Pic", "Opretpersonale SaveToSqlDatabase", pp, True, "", "", "")

        PictureBox1.Image = System.Drawing.Image.FromFile(Filupload.Text)
        PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
        PictureBox1.BorderStyle = BorderStyle.Fixed3D
    End Sub
    ''' <summary>
    ''' Choosing a picture saves it to the database at once; it does not wait for Button1.
    ''' Cancelling the dialog changes nothing.
    ''' </summary>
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

    ''' <summary>
    ''' Opens the period panel for a new period on the current plan and loads the plan's norm
    ''' groups. Ansat_Oversigt_Click also calls this first, then fills the panel with an existing
    ''' period.
    ''' </summary>
    Private Sub Opret_Ny_Periode_Click(sender As Object, e As EventArgs) Handles Opret_Ny_Periode.Click
        Panel1.Visible = True
        ID_Fejl.Visible = False
        Opret_Ny_Periode.Enabled = False
        Slet_fra_plan.Enabled = False
        ID_Fejl.Visible = False
        Normgrupper(Plannr)


        Dim SBruger As Object = New SingleUser
        All_Users.GetSingelUserFromId1(SBruger, UserID_tjek.Text)

        ' A person with PlanAnsatSD gets the agreement, fraction and hours fields hidden, and the
        ' Tj.nr. is taken from the person and locked. Vikar_new_CheckedChanged reads that lock
        ' through ReadOnly.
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
    ''' Closes the period panel and resets it to the "new period" state. Hiding Slet_periode is what
    ''' makes the next OK add a period instead of replacing one.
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

    ''' <summary>
    ''' An hourly paid period has no fraction of employment and no hours a week, so their fields
    ''' are hidden while it is ticked; for an SD person (Tjenestenummer locked) Opret_Ny_Periode
    ''' keeps them hidden.
    ''' </summary>
    Private Sub Vikar_new_CheckedChanged(sender As Object, e As EventArgs) Handles Vikar_new.CheckedChanged
        ' Each of the four controls is shown only when the period is not hourly paid and the
        ' Tj.nr. is not locked.
        For Each c As Control In {Normtimer, Normtimer_antal, Label30, TextBox1}
            c.Visible = Not Vikar_new.Checked AndAlso Not Tjenestenummer.ReadOnly
        Next
    End Sub

    ''' <summary>
    ''' A shared position: the person gets a Bruger_planer row in another department of the same
    ''' environment, on a plan of it chosen here, from today, with the person's Tj.nr. and that
    ''' department's institution and section code.
    ''' </summary>
    Private Sub DelestillingButton_Click(sender As Object, e As EventArgs) Handles DelestillingButton.Click
        Dim Afdelinger As DataTable = connect_db.SQL_con("SELECT Lnogle, Lnavn, Inst, AfdKode FROM Admin_afd WHERE Miljo = @Miljo AND Lnogle <> @Lnogle ORDER BY Lnavn", "Afd", "RedigerData Delestilling", {New SqlParameter("@Miljo", ParameterGrouddata.Miljo), New SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle)}).Tables("Afd")
        ' The dialog prompt is "title|250|" followed by "key|label|" pairs, with the department's
        ' Lnogle as the key. After the dialog, svar holds the chosen key.
        MsgBox_custom.svar = "Delestilling i hvilken afdeling?|250|" & String.Concat(Afdelinger.Rows.Cast(Of DataRow).Select(Function(r) r("Lnogle") & "|" & r("Lnavn") & "|"))
        Call New MsgBox_custom().ShowDialog(Me)
        Dim Afdeling As DataRow = Afdelinger.Rows.Cast(Of DataRow).FirstOrDefault(Function(r) r("Lnogle").ToString = MsgBox_custom.svar)
        ' No department whose Lnogle equals the answer means nothing was chosen, and nothing is
        ' created.
        If Afdeling Is Nothing Then Exit Sub
        Dim Planer As DataTable = connect_db.SQL_con("SELECT id, Navn FROM [Plan] WHERE Lnogle = @Lnogle ORDER BY id", "Plan", "RedigerData Delestilling", {New SqlParameter("@Lnogle", Afdeling("Lnogle"))}).Tables("Plan")
        MsgBox_custom.svar = "På hvilken plan?|250|" & String.Concat(Planer.Rows.Cast(Of DataRow).Select(Function(r) r("id") & "|" & r("Navn") & "|"))
        Call New MsgBox_custom().ShowDialog(Me)
        ' An answer of "0" means no plan was chosen.
        If MsgBox_custom.svar = "0" Then Exit Sub
        Dim u As New SingleUser
        All_Users.GetSingelUserFromId1(u, Id1)
        ' The new position starts today and runs to 30000101, the same open end that NyLinieRegler
        ' and Load use.
        Dim Stilling As New PersonStructure.ai With {.Tjnummer = u.Tjnr, .Afdelingkode = Afdeling("AfdKode").ToString, .Startdato = DatoHelper.datotodate(Today), .Slutdato = "30000101", .Beregningsregel = ""}
        Dim Svar As Object = PersonupdateHelper.CreateNewBrugerPlaner(CInt(MsgBox_custom.svar), Afdeling("Lnogle").ToString, Id1, Afdeling("Inst").ToString, Stilling, Brugernavn.Text, FatherID, "", True)
        ' A numeric answer from CreateNewBrugerPlaner counts as success; any other answer is shown
        ' as the message itself.
        MsgBox(If(IsNumeric(Svar), "Delestilling oprettet i " & Afdeling("Lnavn").ToString, Svar))
    End Sub

#Region "Hent og vis personer"

    ''' <summary>
    ''' The persons of the department (Bruger_a with their Bruger_planer row), read by Load for the
    ''' list and the ID check.
    ''' </summary>
    Private Alle As DataTable

    ''' <summary>
    ''' The list of persons (hidden when no plan is given, as for one's own data), the period and
    ''' symbol lists, and the person in Tag (a user id; none when empty) ready to edit.
    ''' </summary>
    Private Sub RedigerData_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The hidden Id1 column holds the user id that Personale_CellClick hands to Hent_person.
        ' Button1 matches rows on it after a save.
        Personale.Columns.Add("Id1", "Id1")
        Personale.Columns.Add("ID", "Initial")
        Personale.Columns.Add("Navn", "Navn")
        Personale.Columns.Add("Log", "Login")
        Personale.Columns("Id1").Visible = False
        ' The column order must match the order of the values in Vis_periode.
        For Each k As String In {"Plan", "Fra", "Til", "Tj.nr.", "Brøk", "Timeløn"}
            Ansat_Oversigt.Columns.Add(k, 120)
        Next
        SymbolDGV.Columns.Add(New DataGridViewImageColumn With {.Name = "Symbol", .FillWeight = 20})
        SymbolDGV.Columns.Add("Tekst", "Tekst")
        SymbolDGV.Columns.Add(New DataGridViewImageColumn With {.Name = "Slet", .FillWeight = 15, .Image = ImageList1.Images("minus.jpg")})
        ComboBox1.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBox1.DrawMode = DrawMode.OwnerDrawFixed
        ' The combo items are the ImageList keys, in image order, and ComboBox1_DrawItem draws by
        ' index. The item and the image therefore stay aligned, and ComboBox1.Text is the image
        ' key that Symbol_OK stores.
        ComboBox1.Items.AddRange(ImageList1.Images.Keys.Cast(Of Object).ToArray)
        SymbolListBox.DisplayMember = "FullName"
        OverenskomstCombo.DisplayMember = "FullName"
        For Each r As DataRow In connect_db.SQL_con("SELECT Id, Name FROM Overenskomster ORDER BY Name", "Overenskomster", "RedigerData Load").Tables("Overenskomster").Rows
            OverenskomstCombo.Items.Add(New GroupItem(r("Name").ToString, r("Id").ToString))
        Next
        Alle = connect_db.SQL_con("SELECT UserID, id, Navn, Log, Plan_Ansat, Aktive, LocalSingleRules FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = FatherID WHERE Lnogle = @Lnogle ORDER BY Navn", "Alle", "RedigerData Load", {New SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle)}).Tables("Alle")
        ' With no plan (a person's own data), the person list, its group box and the rules group
        ' are hidden or disabled.
        Personale.Visible = Plannr <> ""
        GroupBox6.Visible = Personale.Visible
        GroupBox5.Enabled = Personale.Visible
        Panel3.Enabled = False
        Button1.Enabled = False
        Fyld_personale(sender, e)
        ' Every person id is wrapped in brackets, e.g. "[12],[15]". The first group, "Alle", gets
        ' this as its ShortName, so Fyld_regler's InStr test for "[id]" accepts every person under
        ' it.
        Dim Ids As String = String.Join(",", Alle.Rows.Cast(Of DataRow).Select(Function(r) "[" & r("UserID").ToString & "]"))
        Dim Grupper As ArrayList = Plan_funk.Get_grupper_as_ArrayList(" ---- Alle ----", Ids.Replace("[", "").Replace("]", ""), False, 0, CInt(DatoHelper.datotodate(Today)), 30000101)
        Grupper(0).ShortName = Ids
        ComboBoxGrupper.DisplayMember = "FullName"
        ComboBoxGrupper.DataSource = Grupper
        ' The form's Tag may carry a user id to open at once; an empty Tag opens no one.
        If CStr(Tag) <> "" Then Hent_person(CInt(Tag))
    End Sub

    ''' <summary>
    ''' Lists the persons that pass the filter: on this plan now or later (Seegen), employed
    ''' (Seaktive, Aktive 1) or not (Se3, Aktive 3); hourly paid on the plan or not (Timeloenned,
    ''' Fast); with Filternavn in the name. CheckBox1 shows the last login.
    ''' </summary>
    Private Sub Fyld_personale(sender As Object, e As EventArgs) Handles Filternavn.TextChanged, Seegen.CheckedChanged, Seaktive.CheckedChanged, Se3.CheckedChanged, Fast.CheckedChanged, Timeloenned.CheckedChanged, CheckBox1.CheckedChanged
        ' Events that fire before Load has read Alle do nothing.
        If Alle Is Nothing Then Exit Sub
        Personale.Rows.Clear()
        Personale.Columns("Log").Visible = CheckBox1.Checked
        For Each r As DataRow In Alle.Rows
            Dim PlanAnsat As String = r("Plan_Ansat").ToString
            ' With Seegen ticked, the filter is "on this plan now or later" and the Aktive filter
            ' is ignored. Otherwise Aktive must be "3" when Se3 is ticked, or "1" when it is not.
            Dim Vis As Boolean = If(Seegen.Checked, Plan_funk.Ansat_I_Fremtid(Plannr, PlanAnsat) = "Ja", r("Aktive").ToString = If(Se3.Checked, "3", "1"))
            Dim Timeloen As Boolean = Plan_funk.Ansat_I_Fremtid_Som_Timelønned(Plannr, PlanAnsat) = "Ja"
            ' Hourly-paid persons need Timeloenned ticked and the others need Fast ticked. The
            ' name filter is a case-insensitive substring match.
            If Vis AndAlso If(Timeloen, Timeloenned.Checked, Fast.Checked) AndAlso r("Navn").ToString.ToLower.Contains(Filternavn.Text.ToLower) Then
                Personale.Rows.Add(r("UserID"), r("id"), r("Navn"), r("Log"))
            End If
        Next
    End Sub

    Private Sub Personale_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles Personale.CellClick
        ' A click on the header row gives RowIndex -1 and is ignored.
        If e.RowIndex < 0 Then Exit Sub
        ' andring is set by Aendret and cleared by a save or cancel; it keeps unsaved edits from
        ' being overwritten by another person.
        If andring = True Then
            MsgBox("Du skal 'Gem' eller 'Annuller', inden du vælger en anden")
            Exit Sub
        End If
        Hent_person(Personale.Rows(e.RowIndex).Cells("Id1").Value)
    End Sub

    ''' <summary>
    ''' Fills the fields with the person whose user id is UserID, as Button1 saves them: Bruger_a
    ''' by FatherID, Bruger_planer by UserID. The password shows as the text that Button1 takes
    ''' for "unchanged", and transport "105" as 1 h 5 min. Bruger gets the other persons' initials.
    ''' </summary>
    Private Sub Hent_person(UserID As Integer)
        ' While this flag is set, Aendret and Tjek_ID ignore the TextChanged events caused by
        ' filling the fields.
        Ved_at_udfulde = True
        ' The query expects exactly one joined row for this Lnogle and user id; Rows(0) is taken
        ' without a count check.
        Dim r As DataRow = connect_db.SQL_con("SELECT * FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = FatherID WHERE Lnogle = @Lnogle AND UserID = @UserID", "Bruger", "RedigerData Hent_person", {New SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlParameter("@UserID", UserID)}).Tables("Bruger").Rows(0)
        Id1 = UserID
        FatherID = CInt(r("FatherID"))
        UserID_tjek.Text = Id1
        FatherID_tjek.Text = FatherID
        ID_tjek.Text = r("id").ToString
        Ini.Text = r("id").ToString
        Navn.Text = r("Navn").ToString
        Adresse.Text = r("Adr").ToString
        PostBy.Text = r("Postby").ToString
        Tlffast.Text = r("Tlf").ToString
        Tlfmob.Text = r("Tlfmob").ToString
        Lokal.Text = r("Lokal").ToString
        Email.Text = r("Mail").ToString
        Emailexch.Text = r("Exchange_Email").ToString
        Brugernavn.Text = r("Bruger").ToString
        Titel.Text = r("LDAPTitle").ToString
        ' This placeholder tells Button1 to leave the stored password alone.
        Password.Text = "0#0#0#0#0#"
        Password1.Text = Password.Text
        Fastnr.Checked = r("Fnr").ToString = "F"
        Mobnr.Checked = Not Fastnr.Checked
        Lja.Checked = r("Ledelsen").ToString = "Ja"
        Lnej.Checked = Not Lja.Checked
        Bja.Checked = r("beredskabsplan").ToString = "ja"
        bnej.Checked = Not Bja.Checked
        ' Transport is left-padded to at least three digits and the last two digits are the
        ' minutes. For example, "105" gives 1 h 5 min, and "45" becomes "045", giving 0 h 45 min.
        Dim Transport As String = r("transport").ToString.PadLeft(3, "0"c)
        timer.Value = Val(Transport.Substring(0, Transport.Length - 2))
        min.Value = Val(Transport.Substring(Transport.Length - 2))
        Ansat3.Checked = r("Aktive").ToString = "3"
        Ansat1.Checked = Not Ansat3.Checked
        ' The stored Bet and Afd ids select the matching name. An id that is not in the list
        ' leaves "Vælg", which Button1 refuses.
        Fyld_combo(Pro, ParameterGrouddata.Bet, MaxBet, r("Bet").ToString)
        Fyld_combo(Afd, ParameterGrouddata.Afd, MaxAfd, r("Afd").ToString)
        ' The picture is built only from a non-empty byte array; a null or empty Pic clears it.
        Image = If(TypeOf r("Pic") Is Byte() AndAlso CType(r("Pic"), Byte()).Length > 0, New Bitmap(New MemoryStream(CType(r("Pic"), Byte()))), Nothing)
        PictureBox1.Image = Image
        PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
        PerioderSD.Visible = r("Tjnummer").ToString <> ""
        DelestillingButton.Enabled = True
        Ansat_Oversigt.Items.Clear()
        ' Pieces with fewer than three "|" fields, such as the empty one before Plan_Ansat's
        ' leading comma, are skipped.
        For Each p As String In r("Plan_Ansat").ToString.Split(","c)
            If p.Split("|"c).Length > 2 Then Vis_periode(p)
        Next
        ' Bruger is refilled with the initials of every other person in Alle, and Maxrowalle with
        ' their count; Button1 checks the username against them.
        Maxrowalle = 0
        For Each a As DataRow In Alle.Rows
            If a("UserID").ToString <> UserID_tjek.Text Then
                Bruger(Maxrowalle) = a("id").ToString
                Maxrowalle += 1
            End If
        Next
        Vis_symboler()
        Panel3.Enabled = True
        Button1.Enabled = True
        Ved_at_udfulde = False
        ' The ID check runs once the flag is cleared, so a clash shows as soon as the person is
        ' opened.
        Tjek_ID(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' "Vælg" and the names of liste (rows of Id1 and name), with the one whose Id1 is Id1 chosen.
    ''' </summary>
    Private Sub Fyld_combo(Combo As ComboBox, liste(,) As String, Antal As Integer, Id1 As String)
        ' Index 0 is always "Vælg", so when no id matches, the selection stays at index 0.
        Combo.Items.Clear()
        Combo.Items.Add("Vælg")
        Combo.SelectedIndex = 0
        For i As Integer = 0 To Antal - 1
            Combo.Items.Add(liste(i, 1))
            If liste(i, 0) = Id1 Then Combo.SelectedIndex = Combo.Items.Count - 1
        Next
    End Sub

    ''' <summary>
    ''' Adds one period of Plan_Ansat ("plan|from|to|hourly|Tj: nr|fraction|...") to
    ''' Ansat_Oversigt, the period itself in the item's Tag.
    ''' </summary>
    Private Sub Vis_periode(Periode As String)
        ' The padding makes f(5) exist even for a period with only plan, from and to.
        Dim f() As String = (Periode & "|||||").Split("|"c)
        ' The values follow the column order from Load. The hourly flag f(3) goes last as Ja/Nej,
        ' and "Tj: " is dropped from the number.
        Ansat_Oversigt.Items.Add(New ListViewItem({DatoHelper.Id2Plan(f(0)), Datatodato(f(1)), Datatodato(f(2)), f(4).Replace("Tj: ", ""), f(5), If(f(3) = "1", "Ja", "Nej")}) With {.Tag = Periode})
    End Sub

    ''' <summary>
    ''' A changed field must be saved (Button1) or cancelled before the form closes.
    ''' </summary>
    Private Sub Aendret(sender As Object, e As EventArgs) Handles Navn.TextChanged, Adresse.TextChanged, PostBy.TextChanged, Email.TextChanged, Tlffast.TextChanged, Tlfmob.TextChanged, Lokal.TextChanged, Ini.TextChanged, Brugernavn.TextChanged, Password.TextChanged, Password1.TextChanged, Afd.TextChanged, Pro.TextChanged, timer.TextChanged, min.TextChanged, Lja.CheckedChanged, Ansat1.CheckedChanged, Ansat3.CheckedChanged
        ' Changes made by Hent_person while it fills the fields are not counted.
        If Ved_at_udfulde Then Exit Sub
        andring = True
        ' The new text makes the shared GemOgLuk handler save before it closes.
        GemOgLuk.Text = "Gem og luk"
    End Sub

    ''' <summary>
    ''' Shows in ID_Fejl the other persons with the initial in Ini. One of them on this plan now or
    ''' later makes the initial taken here (Konflikt_ID_denne_plan), which Button1 refuses.
    ''' </summary>
    Private Sub Tjek_ID(sender As Object, e As EventArgs) Handles Ini.TextChanged, Ini.GotFocus
        If Alle Is Nothing OrElse Ved_at_udfulde Then Exit Sub
        Dim Andre As String = ""
        Konflikt_ID_denne_plan = "Nej"
        For Each r As DataRow In Alle.Rows
            ' The match ignores case and surrounding spaces, and skips the person being edited; an
            ' empty initial matches nobody.
            If r("UserID").ToString <> UserID_tjek.Text AndAlso Ini.Text.Trim <> "" AndAlso r("id").ToString.Trim.ToUpper = Ini.Text.Trim.ToUpper Then
                Andre &= r("Navn").ToString & vbNewLine
                If Plan_funk.Ansat_I_Fremtid(Plannr, r("Plan_Ansat").ToString) = "Ja" Then Konflikt_ID_denne_plan = "Ja"
            End If
        Next
        ID_Fejl.Text = "Initialet bruges også af:" & vbNewLine & Andre
        ID_Fejl.Visible = Andre <> ""
    End Sub

    ''' <summary>
    ''' The notice is hidden by a click on it or when focus leaves the initial box.
    ''' </summary>
    Private Sub ID_Fejl_MouseClick(sender As Object, e As EventArgs) Handles ID_Fejl.MouseClick, Ini.Leave
        ID_Fejl.Visible = False
    End Sub

    Private Sub paaroerendelabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles paaroerendelabel.LinkClicked
        ' The shared Id1 is set to the Bruger_a key (FatherID) before the dialog is created.
        ShowPaaRoerene.Id1 = FatherID
        Dim x As New ShowPaaRoerene
        x.ShowDialog(Me)
    End Sub

#End Region

#Region "Perioder"

    ''' <summary>
    ''' Opens the period under the mouse in the period panel to be changed (OK) or deleted
    ''' (Slet_periode); the fields are those of Vis_periode and Opret_Ny_Periode_OK.
    ''' </summary>
    Private Sub Ansat_Oversigt_Click(sender As Object, e As EventArgs) Handles Ansat_Oversigt.Click, Ansat_Oversigt.DoubleClick
        ' A click that leaves no item selected does nothing.
        If Ansat_Oversigt.SelectedItems.Count = 0 Then Exit Sub
        Dim Periode As ListViewItem = Ansat_Oversigt.SelectedItems(0)
        ' The padding guarantees ten fields, f(0) to f(9), even for older periods with fewer.
        Dim f() As String = (Periode.Tag.ToString & "|||||||||").Split("|"c)
        ' The panel is first reset as for a new period, then turned into an edit of this item
        ' through Slet_periode's Tag and visibility.
        Opret_Ny_Periode_Click(sender, e)
        Slet_periode.Tag = Periode
        Slet_periode.Visible = True
        Opret_periode.Text = "Ret periode"
        Ansat_Oversigt.Enabled = False
        DateTimePicker1.Value = DatoHelper.datetodato(f(1))
        DateTimePicker2.Value = DatoHelper.datetodato(f(2))
        Vikar_new.Checked = f(3) = "1"
        Tjenestenummer.Text = f(4).Replace("Tj: ", "")
        Normtimer_antal.Text = f(5)
        ' Hours a week are 37 times the fraction; for example, 0.5 gives 18.50. The box is not
        ' focused here, so the TextChanged handlers do not recompute each other.
        TextBox1.Text = FormatNumber(37 * Val(f(5)), 2)
        NedskrivSHCheckbox.Checked = f(6) = "1"
        ' The norm groups are reloaded for the period's own plan, which may differ from Plannr. A
        ' norm text that is not found gives index -1, which clears the selection.
        Normgrupper(f(0))
        NormtidComboBox.SelectedIndex = NormtidComboBox.FindStringExact(f(7))
        OverenskomstCombo.SelectedItem = OverenskomstCombo.Items.Cast(Of GroupItem).FirstOrDefault(Function(x) x.ShortName = f(8))
        CheckboxImport.Checked = f(9) = "I"
    End Sub

    ''' <summary>
    ''' Puts the period of the panel in Ansat_Oversigt, in place of the one opened: "plan|from|to|
    ''' hourly (1/0)|Tj: nr|fraction|holidays written down (1/0)|norm period|agreement|M, or I for
    ''' import only". A new period is on this plan. Button1 saves the list into Plan_Ansat.
    ''' </summary>
    Private Sub Opret_Ny_Periode_OK_Click(sender As Object, e As EventArgs) Handles Opret_Ny_Periode_OK.Click
        Dim Rettet As ListViewItem = If(Slet_periode.Visible, CType(Slet_periode.Tag, ListViewItem), Nothing)
        ' A new period is based on Plannr & "||||||||3", so its plan is the current one and its
        ' agreement falls back to "3" when none is picked.
        Dim f() As String = (If(Rettet Is Nothing, Plannr & "||||||||3", Rettet.Tag.ToString) & "|||||||||").Split("|"c)
        ' An empty fraction means 1. A comma is read as a decimal point, so "0,5" becomes 0.5 and
        ' is stored as "0.5000".
        Dim Brok As Double = If(Normtimer_antal.Text.Trim = "", 1, Val(Normtimer_antal.Text.Replace(",", ".")))
        Dim Ovk As String = If(OverenskomstCombo.SelectedItem Is Nothing, f(8), CType(OverenskomstCombo.SelectedItem, GroupItem).ShortName)
        Dim Periode As String = String.Join("|", {f(0), DatoHelper.datotodate(DateTimePicker1.Value), DatoHelper.datotodate(DateTimePicker2.Value), If(Vikar_new.Checked, "1", "0"), "Tj: " & Tjenestenummer.Text.Trim, Brok.ToString("0.0000", Globalization.CultureInfo.InvariantCulture), If(NedskrivSHCheckbox.Checked, "1", "0"), If(NormtidComboBox.Text = "", "0", NormtidComboBox.Text), Ovk, If(CheckboxImport.Checked, "I", "M")})
        ' The edited item is removed and the new text is added at the end, so an edited period
        ' moves to the bottom of the list.
        If Rettet IsNot Nothing Then Rettet.Remove()
        Vis_periode(Periode)
        ' The period change marks the form as changed, because it reaches the database only when
        ' Button1 saves Plan_Ansat.
        Aendret(sender, e)
        Button4_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Normperiode offers the plan's norm groups (Plan_Norm_Admin.Id1, made in NormPerioderV2), read as the period is shown.
    ''' </summary>
    Private Sub Normgrupper(Plan As String)
        NormtidComboBox.Items.Clear()
        For Each r As DataRow In connect_db.SQL_con("SELECT Id1 FROM Plan_Norm_Admin WHERE Aplan = @Plan AND Lnogle = @Lnogle ORDER BY Id1", "Norm", "RedigerData Normgrupper", {New SqlParameter("@Plan", Plan), New SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle)}).Tables("Norm").Rows
            NormtidComboBox.Items.Add(r("Id1").ToString)
        Next
    End Sub

    Private Sub Slet_periode_Click(sender As Object, e As EventArgs) Handles Slet_periode.Click
        ' Only the list item goes; Plan_Ansat loses the period when Button1 next saves.
        CType(Slet_periode.Tag, ListViewItem).Remove()
        Aendret(sender, e)
        Button4_Click(sender, e)
    End Sub

    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged
        ' The end date is pushed forward so that it never falls before the start date.
        If DateTimePicker2.Value < DateTimePicker1.Value Then DateTimePicker2.Value = DateTimePicker1.Value
    End Sub

    ''' <summary>
    ''' The fraction of employment and its hours a week (37 at 1.0000) follow each other as either is typed.
    ''' </summary>
    Private Sub Normtimer_antal_TextChanged(sender As Object, e As EventArgs) Handles Normtimer_antal.TextChanged
        ' Only the box being typed in drives the other, so each update does not trigger the
        ' reverse one. For example, a fraction of 0.5 gives 18.50 hours.
        If Normtimer_antal.Focused Then TextBox1.Text = FormatNumber(37 * Val(Normtimer_antal.Text.Replace(",", ".")), 2)
    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        ' For example, 30 hours gives 30 / 37, shown as "0.8108".
        If TextBox1.Focused Then Normtimer_antal.Text = (Val(TextBox1.Text.Replace(",", ".")) / 37).ToString("0.0000", Globalization.CultureInfo.InvariantCulture)
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        ' Val turns a non-numeric plan or norm text into 0.
        Dim x As New HelligdageTest With {.UserID = Id1, .Plannr = CInt(Val(Plannr)), .Normnr = CInt(Val(NormtidComboBox.Text))}
        x.ShowDialog(Me)
    End Sub

    Private Sub PerioderSD_Click(sender As Object, e As EventArgs) Handles PerioderSD.Click
        Dim x As New PerioderFromSD With {.UserID = Id1}
        x.ShowDialog(Me)
    End Sub

    Private Sub btnPlustid_Click(sender As Object, e As EventArgs) Handles btnPlustid.Click
        Dim u As New SingleUser
        All_Users.GetSingelUserFromId1(u, Id1)
        ' The Tj.nr. and institution data come from All_Users, while the name comes from the
        ' current field, which may be unsaved.
        Dim x As New PlustidForm With {.EmployeeTjnr = u.Tjnr, .EmployeeName = Navn.Text, .EmployeeTopInst = u.TopInst, .EmployeeInst = u.Inst, .EmployeeAfsCode = u.AfsCode, .EmployeeUserID2 = CStr(Id1)}
        x.ShowDialog(Me)
    End Sub

#End Region

#Region "Symboler"

    ''' <summary>
    ''' The plan's symbols (Plan.Symbol): entries ended by Chr(255), each "functions" ("-0-" for all,
    ''' else "-nr-nr-"), "[user id]", "Symbol|image" and the text, with Chr(254) between.
    ''' </summary>
    Private Function Plan_symboler() As String
        ' The query expects the plan row to exist; Rows(0) is taken without a count check.
        Return connect_db.SQL_con("SELECT Symbol FROM [Plan] WHERE id = @Plan AND Lnogle = @Lnogle", "Plan", "RedigerData Plan_symboler", {New SqlParameter("@Plan", Plannr), New SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle)}).Tables("Plan").Rows(0)("Symbol").ToString
    End Function

    ''' <summary>
    ''' The plan's symbols without the entry Symbol, or with it put in place of Rettet.
    ''' </summary>
    Private Sub Gem_symbol(Rettet As String, Symbol As String)
        Dim Symboler As String = Plan_symboler()
        ' Each entry ends with character 255, so adding one 255 in front lets even the first entry
        ' match "255 entry 255". Collapsing that match to a single 255 and dropping the added
        ' first character removes the entry.
        If Rettet <> "" Then Symboler = (Chr(255) & Symboler).Replace(Chr(255) & Rettet & Chr(255), Chr(255)).Substring(1)
        ' The new entry is appended at the end; deleting passes "" and appends nothing.
        connect_db.SQL_command("UPDATE [Plan] SET Symbol = @Symbol WHERE id = @Plan AND Lnogle = @Lnogle", "RedigerData Gem_symbol", {New SqlParameter("@Symbol", Symboler & Symbol), New SqlParameter("@Plan", Plannr), New SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle)})
        Vis_symboler()
    End Sub

    Private Sub Vis_symboler()
        SymbolDGV.Rows.Clear()
        If Plannr = "" Then Exit Sub
        ' Splitting on 255 leaves a final empty piece; its padded fields never match "[Id1]", so
        ' it is skipped.
        For Each s As String In Plan_symboler().Split(Chr(255))
            Dim f() As String = (s & Chr(254) & Chr(254) & Chr(254)).Split(Chr(254))
            ' Only the current person's entries are shown. The row Tag keeps the entry without its
            ' trailing 255, which is the form Gem_symbol's Rettet expects.
            If f(1) = "[" & Id1 & "]" Then SymbolDGV.Rows(SymbolDGV.Rows.Add(ImageList1.Images(f(2).Replace("Symbol|", "")), f(3))).Tag = s
        Next
    End Sub

    ''' <summary>
    ''' Opens the symbol panel for a new symbol, with the plan's functions to choose among.
    ''' </summary>
    Private Sub AddSymbol_Click(sender As Object, e As EventArgs) Handles AddSymbol.Click
        SymbolListBox.Items.Clear()
        For Each r As DataRow In connect_db.SQL_con("SELECT Nr, Navn FROM Ugeplanadmin WHERE Aplan = @Plan AND Lnogle = @Lnogle ORDER BY Nr", "Funktioner", "RedigerData AddSymbol", {New SqlParameter("@Plan", Plannr), New SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle)}).Tables("Funktioner").Rows
            SymbolListBox.Items.Add(New GroupItem(r("Navn").ToString, r("Nr").ToString))
        Next
        ' An empty RetteSymbolString marks a new symbol, so OK appends it instead of replacing
        ' one.
        RetteSymbolString.Text = ""
        SymbolText.Text = ""
        ComboBox1.SelectedIndex = 0
        SymbolAlleFunktionerCheckbox.Checked = True
        SymbolPanel.Visible = True
    End Sub

    Private Sub SymbolDGV_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles SymbolDGV.CellDoubleClick
        If e.RowIndex < 0 Then Exit Sub
        Dim f() As String = SymbolDGV.Rows(e.RowIndex).Tag.ToString.Split(Chr(254))
        ' The panel is reset as for a new symbol and then filled, so the function list is loaded
        ' before items are checked.
        AddSymbol_Click(sender, e)
        ' Keeping the original entry lets Symbol_OK replace it instead of adding a copy.
        RetteSymbolString.Text = SymbolDGV.Rows(e.RowIndex).Tag.ToString
        ComboBox1.SelectedItem = f(2).Replace("Symbol|", "")
        SymbolText.Text = f(3)
        SymbolAlleFunktionerCheckbox.Checked = f(0) = "-0-"
        For i As Integer = 0 To SymbolListBox.Items.Count - 1
            ' A function is checked when "-nr-" occurs in the stored list; for example, "-2-5-"
            ' checks functions 2 and 5.
            SymbolListBox.SetItemChecked(i, InStr(f(0), "-" & CType(SymbolListBox.Items(i), GroupItem).ShortName & "-") > 0)
        Next
    End Sub

    Private Sub SymbolDGV_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles SymbolDGV.CellClick
        ' Only a click in the Slet column deletes, and only after the user confirms.
        If e.RowIndex < 0 OrElse SymbolDGV.Columns(e.ColumnIndex).Name <> "Slet" Then Exit Sub
        If MessageBox.Show(Me, "Er du sikker på at du vil slette?", "Slette?", MessageBoxButtons.YesNo) <> DialogResult.Yes Then Exit Sub
        Gem_symbol(SymbolDGV.Rows(e.RowIndex).Tag.ToString, "")
    End Sub

    Private Sub Symbol_OK_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' For example, functions 2 and 5 give "-2-5-"; the "all functions" choice gives "-0-".
        Dim Funktioner As String = If(SymbolAlleFunktionerCheckbox.Checked, "-0-", "-" & String.Join("-", SymbolListBox.CheckedItems.Cast(Of GroupItem).Select(Function(x) x.ShortName)) & "-")
        ' The entry is built in the order Vis_symboler reads: functions, "[user id]", "Symbol|"
        ' and image key, then text, with 254 between the fields and 255 at the end.
        Gem_symbol(RetteSymbolString.Text, Funktioner & Chr(254) & "[" & Id1 & "]" & Chr(254) & "Symbol|" & ComboBox1.Text & Chr(254) & SymbolText.Text & Chr(255))
        SymbolPanel.Visible = False
    End Sub

    Private Sub Symbol_Annuller_Click(sender As Object, e As EventArgs) Handles Button3.Click
        SymbolPanel.Visible = False
    End Sub

    Private Sub SymbolAlleFunktionerCheckbox_CheckedChanged(sender As Object, e As EventArgs) Handles SymbolAlleFunktionerCheckbox.CheckedChanged, SymbolAlleFunktionerCheckbox.MouseClick
        ' The individual functions can be ticked only while "all functions" is off.
        SymbolListBox.Enabled = Not SymbolAlleFunktionerCheckbox.Checked
    End Sub

    ''' <summary>
    ''' The symbols are the images of ImageList1, listed by their names.
    ''' </summary>
    Private Sub ComboBox1_DrawItem(sender As Object, e As DrawItemEventArgs) Handles ComboBox1.DrawItem
        e.DrawBackground()
        ' Only the image is drawn, from the same index as the item; a negative index draws just
        ' the background.
        If e.Index >= 0 Then e.Graphics.DrawImage(ImageList1.Images(e.Index), e.Bounds.X + 2, e.Bounds.Y + 2)
    End Sub

#End Region

#Region "Arbejdstids regler"

    ''' <summary>
    ''' The plan's persons, filtered as the person list is and by group, against the rules a person
    ''' can be given for periods (OverenskomstArbejdstidsRegler, names beginning with "+", the local
    ''' ones of agreement 0 where LnoglePlan names this plan; column Tag "agreement|name"). A cell
    ''' shows the person's periods of that rule on this plan, kept in Bruger_planer.LocalSingleRules
    ''' as "agreement|name|plan|from|to|from|to...", entries separated by commas, which the rule
    ''' checks read (GetUserOverenskostRegler).
    ''' </summary>
    Private Sub Fyld_regler(sender As Object, e As EventArgs) Handles Filternavn2.TextChanged, Fast2.CheckedChanged, Timeloenned2.CheckedChanged, ComboBoxGrupper.SelectedIndexChanged
        If Alle Is Nothing OrElse ComboBoxGrupper.SelectedItem Is Nothing Then Exit Sub
        ' The rule columns are built once, at the first fill. Later filter changes only rebuild
        ' the rows.
        If DataGridViewATR.Columns.Count = 0 Then
            DataGridViewATR.Columns.Add("Navn", "Navn")
            ' Rules of agreements other than 0 are all included. Agreement 0 rules are included
            ' only when LnoglePlan contains "-Lnogle|plan-".
            For Each r As DataRow In connect_db.SQL_con("SELECT OverenskomstId, Navn, Beskrivelse FROM OverenskomstArbejdstidsRegler WHERE Navn LIKE '+%' AND (OverenskomstId <> '0' OR LnoglePlan LIKE @LnoglePlan) ORDER BY Navn", "Regler", "RedigerData Fyld_regler", {New SqlParameter("@LnoglePlan", "%-" & ParameterGrouddata.Lokalnogle & "|" & Plannr & "-%")}).Tables("Regler").Rows
                DataGridViewATR.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = r("Navn").ToString, .ToolTipText = r("Beskrivelse").ToString, .Tag = r("OverenskomstId") & "|" & r("Navn")})
            Next
            DataGridViewATR.DefaultCellStyle.WrapMode = DataGridViewTriState.True
        End If
        DataGridViewATR.Rows.Clear()
        For Each r As DataRow In Alle.Rows
            Dim PlanAnsat As String = r("Plan_Ansat").ToString
            ' A row needs the person to be on this plan now or later, to pass the hourly/fixed
            ' filter and name filter, and to have "[UserID]" inside the chosen group's ShortName.
            If Plan_funk.Ansat_I_Fremtid(Plannr, PlanAnsat) = "Ja" AndAlso If(Plan_funk.Ansat_I_Fremtid_Som_Timelønned(Plannr, PlanAnsat) = "Ja", Timeloenned2.Checked, Fast2.Checked) AndAlso r("Navn").ToString.ToLower.Contains(Filternavn2.Text.ToLower) AndAlso InStr(CType(ComboBoxGrupper.SelectedItem, GroupItem).ShortName, "[" & r("UserID").ToString & "]") > 0 Then
                Dim Raekke As DataGridViewRow = DataGridViewATR.Rows(DataGridViewATR.Rows.Add(r("Navn")))
                ' The row keeps the DataRow from Alle, so Gem_regel updates it in place and later
                ' fills show the saved rules.
                Raekke.Tag = r
                For c As Integer = 1 To DataGridViewATR.Columns.Count - 1
                    Dim Start As String = DataGridViewATR.Columns(c).Tag.ToString & "|" & Plannr & "|"
                    ' The entry beginning "agreement|name|plan|" supplies the periods after that
                    ' prefix. Without one, the prefix itself is used, and Substring leaves "".
                    Vis_regel(Raekke.Cells(c), If(r("LocalSingleRules").ToString.Split(","c).FirstOrDefault(Function(x) x.StartsWith(Start)), Start).Substring(Start.Length))
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Periods "from|to|from|to..." (yyyymmdd) in the cell's Tag, shown one a line.
    ''' </summary>
    Private Sub Vis_regel(Celle As DataGridViewCell, Perioder As String)
        Celle.Tag = Perioder
        Dim d() As String = Perioder.Split("|"c)
        ' Dates are taken in pairs, d.Length \ 2 of them; an empty string splits into one piece,
        ' which gives no pairs and an empty cell.
        Celle.Value = String.Join(vbNewLine, Enumerable.Range(0, d.Length \ 2).Select(Function(i) DatoHelper.Datatodato(d(2 * i)) & " - " & DatoHelper.Datatodato(d(2 * i + 1))))
    End Sub

    ''' <summary>
    ''' Gives the cell's person its periods of the cell's rule on this plan, in place of those before.
    ''' </summary>
    Private Sub Gem_regel(Celle As DataGridViewCell, Perioder As String)
        Dim r As DataRow = Celle.OwningRow.Tag
        Dim Start As String = DataGridViewATR.Columns(Celle.ColumnIndex).Tag.ToString & "|" & Plannr & "|"
        ' Every entry for this rule and plan is dropped, along with empty pieces. Entries for
        ' other rules or plans are kept unchanged.
        Dim Regler As List(Of String) = r("LocalSingleRules").ToString.Split(","c).Where(Function(x) x <> "" AndAlso Not x.StartsWith(Start)).ToList
        ' Empty periods remove the rule from the person instead of storing an empty entry.
        If Perioder <> "" Then Regler.Add(Start & Perioder)
        r("LocalSingleRules") = String.Join(",", Regler)
        ' The column is written straight to Bruger_planer for this person and Lnogle; Button1 is
        ' not involved.
        connect_db.SQL_command("UPDATE Bruger_planer SET LocalSingleRules = @Regler WHERE UserID = @UserID AND Lnogle = @Lnogle", "RedigerData Gem_regel", {New SqlParameter("@Regler", r("LocalSingleRules")), New SqlParameter("@UserID", r("UserID")), New SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle)})
        Vis_regel(Celle, Perioder)
    End Sub

    ''' <summary>
    ''' Opens a rule cell's periods in DGVWRTime to be changed, added to or removed.
    ''' </summary>
    Private Sub DataGridViewATR_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridViewATR.CellMouseDoubleClick
        ' Column 0 is the name, so only the rule columns open the date editor.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 1 Then Exit Sub
        If DGVWRTime.Columns.Count = 0 Then
            DGVWRTime.Columns.Add("Fra", "Fra")
            DGVWRTime.Columns.Add("Til", "Til")
        End If
        ' The panel remembers the cell, so GemRegelerDato knows where to save.
        PanelWR.Tag = DataGridViewATR(e.ColumnIndex, e.RowIndex)
        DGVWRTime.Rows.Clear()
        Dim d() As String = CStr(DataGridViewATR(e.ColumnIndex, e.RowIndex).Tag).Split("|"c)
        ' Stepping by two reads from/to pairs; a trailing unpaired value is left out.
        For i As Integer = 0 To d.Length - 2 Step 2
            DGVWRTime.Rows.Add(DatoHelper.Datatodato(d(i)), DatoHelper.Datatodato(d(i + 1)))
        Next
        PanelWR.Visible = True
    End Sub

    Private Sub DGVWRTime_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DGVWRTime.CellMouseDoubleClick
        If e.RowIndex < 0 Then Exit Sub
        MonthCalendar1.Tag = DGVWRTime(e.ColumnIndex, e.RowIndex)
        ' CDate reads the cell text in the current culture's short date format, the same format
        ' that MonthCalendar1_DateSelected and NyLinieRegler write.
        MonthCalendar1.SetDate(CDate(DGVWRTime(e.ColumnIndex, e.RowIndex).Value))
        MonthCalendar1.Visible = True
        MonthCalendar1.BringToFront()
    End Sub

    Private Sub MonthCalendar1_DateSelected(sender As Object, e As DateRangeEventArgs) Handles MonthCalendar1.DateSelected
        CType(MonthCalendar1.Tag, DataGridViewCell).Value = e.Start.ToShortDateString
        MonthCalendar1.Visible = False
    End Sub

    ''' <summary>
    ''' A new period from today, open-ended (to 1-1-3000).
    ''' </summary>
    Private Sub NyLinieRegler_Click(sender As Object, e As EventArgs) Handles NyLinieRegler.Click
        DGVWRTime.Rows.Add(Today.ToShortDateString, New Date(3000, 1, 1).ToShortDateString)
    End Sub

    Private Sub GemRegelerDato_Click(sender As Object, e As EventArgs) Handles GemRegelerDato.Click
        ' Each row becomes "from|to" in yyyymmdd form through datotodate. An empty grid gives "",
        ' so Gem_regel removes the rule.
        Gem_regel(PanelWR.Tag, String.Join("|", DGVWRTime.Rows.Cast(Of DataGridViewRow).Select(Function(x) DatoHelper.datotodate(x.Cells(0).Value) & "|" & DatoHelper.datotodate(x.Cells(1).Value))))
        CancelReglerDato_Click(sender, e)
    End Sub

    Private Sub CancelReglerDato_Click(sender As Object, e As EventArgs) Handles CancelReglerDato.Click
        PanelWR.Visible = False
        MonthCalendar1.Visible = False
    End Sub

    ''' <summary>
    ''' Ctrl+C takes a rule cell's periods (CopyTag), Ctrl+V gives them to the current cell.
    ''' </summary>
    Private Sub DataGridViewATR_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGridViewATR.KeyDown
        ' Only Ctrl combinations on a rule cell count; the name column and a missing current cell
        ' are ignored.
        If DataGridViewATR.CurrentCell Is Nothing OrElse DataGridViewATR.CurrentCell.ColumnIndex < 1 OrElse Not e.Control Then Exit Sub
        If e.KeyCode = Keys.C Then CopyTag = CStr(DataGridViewATR.CurrentCell.Tag)
        ' Pasting saves to the database at once through Gem_regel. CopyTag keeps the copied
        ' periods until the next Ctrl+C.
        If e.KeyCode = Keys.V AndAlso CopyTag IsNot Nothing Then Gem_regel(DataGridViewATR.CurrentCell, CopyTag)
    End Sub

#End Region
End Class
