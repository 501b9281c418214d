''' <summary>
''' Helpers for a grid where a user's day is entered as rows of a code with Fra and Til times, plus
''' a routine that sends a message to a user. Opret_DGVKoder loads the codes of the salary system
''' that covers a date into the DGVkoder lookup grid. Tjek_Til_Fra_READONLY shades the time cells of
''' an edited row from the chosen code's Til_Fra value. The two AdjustTimeGrid functions move the
''' end of the row above, or the start of the row below, when it overlaps the edited row.
''' Tjek_DGVKoder checks every row and reports the outcome only through the shared Koder_OK string.
''' Send_mail_til_bruger builds a text, may e-mail it, stores it encrypted as a new Mail row and
''' then raises a notification carrying that row's Id1.
''' </summary>
Module MTTKoder_indsat_Funk


    ''' <summary>
    ''' Result of the last Tjek_DGVKoder call: reset to "Ja" at the start of each call and set to
    ''' "Nej" by the first failing check, so callers must read it right after calling.
    ''' </summary>
    Public Koder_OK As String
    ''' <summary>
    ''' Sends Tekst to the user with Id1 as an e-mail (when that user allows it), stores it in the
    ''' Mail table as an internal message and raises a notification. Tekst_andring is an optional
    ''' comment the logged-on user may choose to include, and Onlymessage=True sends Tekst as given,
    ''' with no greeting or signature.
    ''' </summary>
    Public Sub Send_mail_til_bruger(Id1 As Integer, Tekst As String, Tekst_andring As String, Overskrift As String, Optional Onlymessage As Boolean = False)
        Dim MySingleuser As Object = New SingleUser
        ' MySingleuser is late bound (Object), so Navn, SendToMail, ExchangeEmail and the other
        ' members used below are resolved at run time from whatever GetSingelUserFromId1 fills in.
        All_Users.GetSingelUserFromId1(MySingleuser, Id1)
        Dim dsNyhedMail As New DataSet
        Dim Daptr_Update As SqlClient.SqlDataAdapter
        Dim SQLtext As String
        SQLtext = "SELECT TOP 1 * FROM Mail"

        ' Only the table's layout and an update adapter are needed from this query. obj(0) is the
        ' DataSet and obj(1) the adapter, and the new row added later is written back through
        ' them.
        Dim obj() As Object = connect_db.SQL_con(SQLtext, "Nyheder", "Send_mail_til_bruger", Nothing, True, True, "", "")
        dsNyhedMail = CType(obj(0), DataSet)
        Daptr_Update = CType(obj(1), SqlClient.SqlDataAdapter)
        Dim Signatur As String = ""
        If Logon_user IsNot Nothing Then
            ' <br> becomes a line break before every other tag is removed with a non-greedy match.
            ' For example "<b>Jens</b><br>Kontor" becomes "Jens", a newline, "Kontor". With no
            ' logged-on user the signature stays empty.
            Signatur = System.Text.RegularExpressions.Regex.Replace(GetSignatur().ToString.Replace("<br>", vbNewLine), "<.*?>", "").Trim
            ' A signature made only of &nbsp; or spaces falls back to "Mvh" and the sender's name.
            If Signatur.Replace("&nbsp;", "").Replace(" ", "") = "" Then
                Signatur = "Mvh " & vbNewLine & Logon_user.Navn
            End If
        End If

        Dim NyRec As DataRow
        Dim Text As String
        Dim Overskrift1 As String = ""
        ' "Empty" is a marker value that selects the fixed subject "Ændring af mødetid". Any other
        ' value is used unchanged.
        If Overskrift = "Empty" Then
            Overskrift1 = "Ændring af mødetid"
        Else
            Overskrift1 = Overskrift
        End If

        Text = ""
        ' Normal layout: "Hej <name>", a blank line, the optional change comment, Tekst, then the
        ' signature after two blank lines. The dialog only appears when a change comment was
        ' passed.
        If Onlymessage = False Then

            If Tekst_andring <> "" Then
                Dim Question As String = "Vil du medsende kommentar?"
                Dim Caption = "Sende?"
                ' Answering Yes puts Tekst_andring above Tekst. Answering No sends the same text
                ' as when no comment was given.
                If MessageBox.Show(MTTKoder_indsat, Question, Caption, MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    Text = "Hej " & MySingleuser.Navn & vbNewLine & vbNewLine &
                            Tekst_andring & vbNewLine & vbNewLine & Tekst & vbNewLine & vbNewLine & vbNewLine & Signatur
                Else
                    Tekst_andring = ""
                    Text = "Hej " & MySingleuser.Navn & vbNewLine & vbNewLine &
                            Tekst & vbNewLine & vbNewLine & vbNewLine & Signatur
                End If
            Else
                Text = "Hej " & MySingleuser.Navn & vbNewLine & vbNewLine &
                        Tekst & vbNewLine & vbNewLine & vbNewLine & Signatur
            End If
        Else
            Text = Tekst
        End If
        ' SendToMail is compared as text, so a Boolean True and the string "True" both pass. An
        ' address without "@" blocks e-mail entirely, including the private copy. The private
        ' address gets a second copy only when it is non-empty and differs from the Exchange
        ' address after trimming.
        If MySingleuser.SendToMail.ToString = "True" Then
            If InStr(MySingleuser.ExchangeEmail, "@") > 0 Then
                SendBesked.SendEmail(MySingleuser.ExchangeEmail.trim, Overskrift1, Text, Nothing)
                If MySingleuser.PrivateEmail.trim <> "" AndAlso MySingleuser.ExchangeEmail.ToString.Trim <> MySingleuser.PrivateEmail.ToString.Trim Then
                    SendBesked.SendEmail(MySingleuser.PrivateEmail.trim, Overskrift1, Text, Nothing)
                End If
            End If
        End If
        ' The stored row is written whether or not an e-mail was sent, so the message always
        ' reaches the internal mailbox.
        NyRec = dsNyhedMail.Tables("Nyheder").NewRow
        NyRec("Overskrift_bin") = TripleDES.Encrypt(Overskrift1)
        NyRec("Dato") = datotodate(Date.Now.ToShortDateString)
        ' The "(1)" marker in Til is set only under the same conditions that sent the Exchange
        ' e-mail above, plus SendToMailSetAsRead = "True". Otherwise it is "(0)". Example:
        ' FatherID 42 gives "d-42-(1)-".
        If MySingleuser.SendToMail.ToString = "True" AndAlso MySingleuser.SendToMailSetAsRead.ToString = "True" Then
            If InStr(MySingleuser.ExchangeEmail, "@") > 0 Then


                NyRec("Til") = "d-" & MySingleuser.FatherID & "-(1)-"
            Else
                NyRec("Til") = "d-" & MySingleuser.FatherID & "-(0)-"
            End If
        Else
            NyRec("Til") = "d-" & MySingleuser.FatherID & "-(0)-"
        End If

        ' Subject and body are stored only in encrypted form, in the _bin columns.
        NyRec("Nyheder_bin") = TripleDES.Encrypt(Text)
        NyRec("Set1") = "d-"
        NyRec("Setgem") = "d-"
        NyRec("Rumnr") = "0"
        NyRec("Udlober") = 0
        NyRec("Andretdato") = 0
        NyRec("Tilfoj") = 0
        NyRec("Afd") = 0
        NyRec("Bet") = 0
        NyRec("Vis") = "-"
        NyRec("Oprettet") = 0
        NyRec("Navn") = ""
        ' Without a logged-on user the row keeps the neutral sender values set just above (Afd,
        ' Bet and Oprettet 0, empty Navn).
        If Logon_user IsNot Nothing Then
            NyRec("Afd") = Logon_user.Afd
            NyRec("Bet") = Logon_user.Bet
            NyRec("Vis") = "-"
            NyRec("Oprettet") = Logon_user.FatherID
            NyRec("Navn") = Logon_user.Navn
        End If
        ' Minutes are zero-padded but hours are not. At 8:03 the stored Tid is "8:03", at 14:07 it
        ' is "14:07". The same FullTid1 string is used in the lookup below, so both must come from
        ' this one value.
        Dim Minutter As String = ""
        If Date.Now.TimeOfDay.Minutes < 10 Then
            Minutter = "0" & Date.Now.TimeOfDay.Minutes
        Else
            Minutter = Date.Now.TimeOfDay.Minutes
        End If
        Dim FullTid1 = Date.Now.TimeOfDay.Hours & ":" & Minutter
        NyRec("Tid") = FullTid1
        NyRec("MailAfsenderSlet") = 0

        dsNyhedMail.Tables("Nyheder").Rows.Add(NyRec)
        ' The row must be saved before the lookup below, because its Id1 is only known once the
        ' database has stored it.
        SQL_SaveDataset(dsNyhedMail, Daptr_Update, "Nyheder", "Send_mail_til_bruger", Nothing, True, "", "", "")

        Dim ds As DataSet

        ' The new row is found again by date, creator and minute. "order by id1 desc" picks the
        ' newest when the same sender saved several messages in the same minute.
        If Logon_user IsNot Nothing Then
            SQLtext = "SELECT TOP 1 * FROM Mail where Dato = " & datotodate(Date.Now.ToShortDateString) & " and oprettet = " & Logon_user.FatherID & " and Tid = '" & FullTid1 & "' order by id1 desc"
        Else
            SQLtext = "SELECT TOP 1 * FROM Mail where Dato = " & datotodate(Date.Now.ToShortDateString) & " and oprettet = '' and Tid = '" & FullTid1 & "' order by id1 desc"
        End If
        ' Unlike the first SQL_con call, this result is used directly as a DataSet holding the
        ' table "GetId".
        ds = CType(connect_db.SQL_con(SQLtext, "GetId", "Get Last ID", Nothing, False, True, "", ""), DataSet)

        ' Strong, font and div tags are removed case-insensitively from the subject argument and
        ' the body before notifying. The Id1 of the row found above ties the notification to the
        ' stored message, and reading Rows(0) requires that lookup to have returned a row.
        NotificationCenter.SendNotification1(Id1, AfdKode, System.Text.RegularExpressions.Regex.Replace(Overskrift, "</?(strong|font|div)[^>]*>", String.Empty, System.Text.RegularExpressions.RegexOptions.IgnoreCase), System.Text.RegularExpressions.Regex.Replace(Text, "</?(strong|font|div)[^>]*>", String.Empty, System.Text.RegularExpressions.RegexOptions.IgnoreCase), "Message", datotodate(Date.Now), ds.Tables("GetId").Rows(0)("Id1"))

    End Sub


    ''' <summary>
    ''' Fills Page.DGVkoder with the codes of the salary system that covers Dat: Kode, Forklaring and
    ''' Til_Fra, which is "1" or "2" for a code that takes times (read by Tjek_Til_Fra_READONLY). The
    ''' user, plan and Tegn are not used here.
    ''' </summary>
    Public Sub Opret_DGVKoder(Page As Object, UserId1 As Integer, Dat As Integer, Plannr As Integer, Optional Tegn As String = "")
        Dim LoenSys As String = ""
        ' LoenSystem is a ";"-separated list of "name,from,to". Entries with fewer than three
        ' parts are skipped, and the first range that contains Dat wins. Example:
        ' "A,100,199;B,200,299" with Dat 250 gives "B". With no match LoenSys stays "", so only
        ' codes whose column 10 is "" are listed.
        For Each LoenDel In ParameterGrouddata.LoenSystem.Split(";"c).Select(Function(s) s.Split(","c)).Where(Function(d) d.Length > 2)
            If Dat >= CDbl(LoenDel(1)) AndAlso Dat <= CDbl(LoenDel(2)) Then
                LoenSys = LoenDel(0)
                Exit For
            End If
        Next
        ' Columns and rows are rebuilt from scratch on each call, so repeated calls do not add
        ' duplicate columns.
        Page.DGVkoder.Columns.Clear()
        Page.DGVkoder.Rows.Clear()
        For Each k As String In {"Kode", "Forklaring", "Til_Fra"}
            Page.DGVkoder.Columns.Add(k, k)
        Next
        Page.DGVkoder.Columns("Til_Fra").Visible = False
        ' In the MTTKoder table, column 1 is the code, 2 its explanation, 5 the Til_Fra value and
        ' 10 the salary system it belongs to.
        For KodeNr = 0 To ParameterMttKoder_Helligdage.maxMTTKoder - 1
            If ParameterMttKoder_Helligdage.MTTKoder(KodeNr, 10) = LoenSys Then Page.DGVkoder.Rows.Add(ParameterMttKoder_Helligdage.MTTKoder(KodeNr, 1), ParameterMttKoder_Helligdage.MTTKoder(KodeNr, 2), ParameterMttKoder_Helligdage.MTTKoder(KodeNr, 5))
        Next
    End Sub

    ''' <summary>
    ''' Y is the row picked in DGVkoder and Y1 the row being edited in MTTKoderRetteDGV. Y = -1
    ''' (nothing picked) leaves the colours alone. Only the back colour of the Til and Fra cells
    ''' changes here, not their ReadOnly setting.
    ''' </summary>
    Public Sub Tjek_Til_Fra_READONLY(page As Object, Y As Integer, Y1 As Integer, Optional Kode As String = "")
        If Y > -1 Then
            ' The value is compared as text, so only exactly "1" or "2" counts as a code that
            ' takes times. Anything else, including an empty cell, gives grey cells.
            If page.DGVkoder.Rows(Y).Cells("Til_Fra").Value.ToString = "1" OrElse page.DGVkoder.Rows(Y).Cells("Til_Fra").Value.ToString = "2" Then
                page.MTTKoderRetteDGV.Rows(Y1).Cells("Til").Style.BackColor = Color.White
                page.MTTKoderRetteDGV.Rows(Y1).Cells("Fra").Style.BackColor = Color.White
            Else
                page.MTTKoderRetteDGV.Rows(Y1).Cells("Til").Style.BackColor = Color.LightGray
                page.MTTKoderRetteDGV.Rows(Y1).Cells("Fra").Style.BackColor = Color.LightGray
            End If
        End If
    End Sub


    ''' <summary>
    ''' Checks every row of the grid Page (Kode, Fra, Til) for the user and date, stopping at the
    ''' first failure with a message box and Koder_OK = "Nej". Rows are checked against the salary
    ''' sorts of the user's agreement when one covers Dat, otherwise against the MTTKoder table, and
    ''' clock codes are also checked for overlapping times. ShowError suppresses only some of the
    ''' messages.
    ''' </summary>
    Public Sub Tjek_DGVKoder(Plannr As Integer, UserId1 As Integer, Page As Object, Dat As Integer, ShowError As Boolean)
        Dim RowNr As Integer = 0
        Koder_OK = "Ja"
        Dim AktivKodeFundet As Boolean = False
        Dim MaxTil As Integer = 0
        Dim SalaryRows(Page.rows.count - 1) As DataRow
        Do While RowNr < Page.rows.count
            ' Empty cells are turned into "" in the grid itself, so later ToString calls on this
            ' row are safe, and the grid is left with "" instead of Nothing.
            If Page.rows(RowNr).cells("Fra").value Is Nothing Then
                Page.rows(RowNr).cells("Fra").value = ""
            End If
            If Page.rows(RowNr).cells("Til").value Is Nothing Then
                Page.rows(RowNr).cells("Til").value = ""
            End If
            If Page.rows(RowNr).cells("Kode").value Is Nothing Then
                Page.rows(RowNr).cells("Kode").value = ""
            End If
            Dim Kode As String = Page.rows(RowNr).cells("Kode").value.ToString

            ' A row passes this format check with both times as four digits once ":" is removed,
            ' with both empty, or with Fra one of 000/777/888 and Til empty. "08:00" gives "0800"
            ' (length 4) and passes, while "8:00" gives "800" (length 3) and fails.
            If Page.rows(RowNr).cells("Fra").value.ToString.Replace(":", "").Length = 4 AndAlso Page.rows(RowNr).cells("Til").value.ToString.Replace(":", "").Length = 4 Then
            ElseIf Page.rows(RowNr).cells("Fra").value.ToString.Replace(":", "").Length = 0 AndAlso Page.rows(RowNr).cells("Til").value.ToString.Replace(":", "").Length = 0 Then
            ElseIf InStr(",000,777,888,", "," & Page.rows(RowNr).cells("Fra").value.ToString & ",") > 0 AndAlso Page.rows(RowNr).cells("Til").value.ToString = "" Then
            Else
                ' This check ignores ShowError: the message box appears and Koder_OK becomes "Nej"
                ' even when ShowError is False.
                MsgBox("Fejl i koder!! - kan ikke gemme", MsgBoxStyle.OkOnly)
                Koder_OK = "Nej"
                Exit Sub
            End If

            ' The special Fra codes 888, 777 and 000 may not carry a Til time, and two of them may
            ' not follow each other. Any exception in this block is swallowed and the row simply
            ' goes on to the remaining checks.
            Try
                If Page.rows(RowNr).cells("Fra").value IsNot Nothing Then
                    If InStr(",888,777,000,", "," & Page.rows(RowNr).cells("Fra").value.ToString & ",") > 0 AndAlso Page.rows(RowNr).cells("Til").value.ToString <> "" Then
                        MsgBox("linie " & RowNr + 1 & ", Der må ikke være klokkekode på, når der bruges kode '888'/'777'/'000'", MsgBoxStyle.OkOnly)
                        Page.rows(RowNr).cells("Til").value = ""
                        Koder_OK = "Nej"
                        Exit Sub
                    End If
                End If
                If RowNr + 1 < Page.rows.count Then
                    If Page.rows(RowNr).cells("Fra").value IsNot Nothing Then
                        If InStr(",888,777,000,", "," & Page.rows(RowNr).cells("Fra").value.ToString & ",") > 0 Then
                            If Page.rows(RowNr).cells("Til").value.ToString <> "" Then
                                MsgBox("linie " & RowNr + 1 & " og linie " & RowNr + 2 & ", Der må ikke være klokkekode på, når der bruges kode '888'/'777'/'000'", MsgBoxStyle.OkOnly)
                                Page.rows(RowNr).cells("Til").value = ""
                                Koder_OK = "Nej"
                                Exit Sub
                            End If
                            ' The next row's cells have not been replaced with "" yet, so if its
                            ' Fra is still Nothing, ToString throws and the Catch skips this pair
                            ' check.
                            If InStr(",888,777,000,", "," & Page.rows(RowNr + 1).cells("Fra").value.ToString & ",") > 0 Then
                                MsgBox("linie " & RowNr + 1 & " og linie " & RowNr + 2 & ", Der må ikke være 2 af disse klokkekoder efter hinanden", MsgBoxStyle.OkOnly)
                                Koder_OK = "Nej"
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception

            End Try

            Dim NormNr As Integer = 0
            Dim KlokkeKode As Boolean = False
            Dim MySingleuser As Object = New SingleUser
            ' The user is fetched again for every row, and NormNr and KlokkeKode are reset per row
            ' because they are declared inside the loop.
            All_Users.GetSingelUserFromId1(MySingleuser, UserId1)
            Dim OverenskomstSD As String = ""
            If MySingleuser.PlanAnsatSD <> "" Then
                ' PlanAnsatSD is a ","-separated list of periods "from|to|…|…|agreement", where
                ' field 4 is the agreement. No Exit For is used, so when several periods cover Dat
                ' the last one wins. Example: "100|199|x|y|A,200|299|x|y|B" with Dat 250 gives
                ' "B".
                Dim Perioder() As String = MySingleuser.PlanAnsatSD.Trim(",").Split(",")
                For p As Integer = 0 To Perioder.Length - 1
                    If Perioder(p) <> "" Then
                        Dim Periode() As String = Perioder(p).Split("|"c)
                        If Dat >= CDbl(Periode(0)) AndAlso Dat <= CDbl(Periode(1)) Then
                            OverenskomstSD = Periode(4)
                        End If
                    End If
                Next
            End If

            If OverenskomstSD <> "" Then
                ' Agreement branch: the code must be one of the agreement's salary sorts for Dat,
                ' compared case-insensitively.
                Dim SalarySorts() As DataRow = NormClassSD.Find_Salarysort_Overenskomst(OverenskomstSD, Dat, "")
                Dim SalaryIndex As Integer = -1
                For n As Integer = 0 To SalarySorts.Length - 1
                    ' The second test does not depend on n. A code in the fixed "-…-" list (such
                    ' as 001 or ØNSKE) therefore takes the first salary sort whatever its name, as
                    ' long as the list is not empty. Every match counts as an activity code.
                    If SalarySorts(n)("SALARYSORT").ToString.ToUpper = Kode.ToUpper OrElse InStr("-102-101-/-*-001-002-099-ØNSKE-AEA-", "-" & Kode.ToUpper & "-") > 0 Then
                        SalaryIndex = n
                        AktivKodeFundet = True
                        Exit For
                    End If
                Next
                If SalaryIndex > -1 Then
                    SalaryRows(RowNr) = SalarySorts(SalaryIndex)
                    ' For a salary sort with TIMESREQUIRED = 0, a Til without a Fra is an error,
                    ' and so is a Fra without a Til unless Fra is a special code. The extra "," at
                    ' the end of the list makes an empty Fra count as special, so a row with both
                    ' times empty passes.
                    If SalaryIndex > -1 AndAlso SalarySorts(SalaryIndex)("TIMESREQUIRED") = 0 Then
                        If (Page.rows(RowNr).cells("Fra").value.ToString = "" AndAlso Page.rows(RowNr).cells("Til").value.ToString <> "") OrElse
                           (InStr(",000,777,888,,", "," & Page.rows(RowNr).cells("Fra").value.ToString & ",") = 0 AndAlso Page.rows(RowNr).cells("Til").value.ToString = "") Then
                            MsgBox("linie " & RowNr + 1 & " / kode: " & Kode & ", Fejl i arbejdstider", MsgBoxStyle.OkOnly)
                            Koder_OK = "Nej"
                            Exit Sub
                        End If
                    End If
                Else
                    ' An unknown salary sort is reported even when ShowError is False, unlike the
                    ' MTTKoder branch below.
                    MsgBox("linie " & RowNr + 1 & " / kode: " & Kode & ", Findes ikke - Kontakt Sydabex for oprettelse.", MsgBoxStyle.OkOnly)
                    Koder_OK = "Nej"
                    Exit Sub
                End If
            Else
                ' No agreement covers Dat: the salary system is chosen by date range as in
                ' Opret_DGVKoder (first matching entry), and the code is looked up in MTTKoder
                ' within that system.
                Dim KodeIndex As Integer = -1
                Dim KodeNr As Integer = 0
                Dim LoenSys As String = ""
                Dim LoenSystemer() As String = ParameterGrouddata.LoenSystem.Split(";"c)
                For KodeNr = 0 To LoenSystemer.Length - 1
                    Dim LoenDel() As String = LoenSystemer(KodeNr).Split(","c)
                    If Dat >= CDbl(LoenDel(1)) AndAlso Dat <= CDbl(LoenDel(2)) Then
                        LoenSys = LoenDel(0)
                        Exit For
                    End If
                Next
                KodeNr = 0
                Do While KodeNr < ParameterMttKoder_Helligdage.maxMTTKoder
                    ' Codes are compared case-insensitively. A row whose norm check fails does not
                    ' end the search, so a later MTTKoder row with the same code and system can
                    ' still be taken.
                    If ParameterMttKoder_Helligdage.MTTKoder(KodeNr, 1).ToLower = Kode.ToLower AndAlso ParameterMttKoder_Helligdage.MTTKoder(KodeNr, 10) = LoenSys Then
                        Dim KodeGyldig As Boolean = True
                        ' Column 12, when set, is a "-"-separated list of norm numbers allowed to
                        ' use the code. It is wrapped in dashes and searched for "-NormNr-", so
                        ' "3-5" admits norm 5 but not 35. UserId1 = 0 skips the restriction.
                        If ParameterMttKoder_Helligdage.MTTKoder(KodeNr, 12) <> "" Then
                            KodeGyldig = False
                            If NormNr = 0 AndAlso UserId1 > 0 Then
                                ' The norm number is field 3 of the "|"-separated result, fetched
                                ' at most once per row unless it comes back as 0.
                                NormNr = CInt(Plan_Wish_Module.FindNorm_Overenskomst(Plannr, MySingleuser.PlanAnsat, Dat, True, "", OverenskomstModule.Overenskomst, OverenskomstModule.OverenskomstRegler, MySingleuser).ToString.Split("|"c)(3))
                            End If
                            If InStr("-" & ParameterMttKoder_Helligdage.MTTKoder(KodeNr, 12) & "-", "-" & NormNr & "-") > 0 OrElse UserId1 = 0 Then
                                KodeGyldig = True
                            End If
                        End If
                        ' Codes found in this list are accepted regardless of the norm check and
                        ' count as activity codes. The search is a plain substring match on Kode,
                        ' without the comma delimiters used elsewhere.
                        If InStr(",831,832,833,851,853,863,849,858,850,861,862,863,864,872,", Kode) > 0 Then
                            KodeGyldig = True
                            AktivKodeFundet = True
                        End If
                        If KodeGyldig Then
                            ' Column 7 other than "" or "0" marks a clock code, which enables the
                            ' overlap check below. Column 4 values 0 to 3 mark an activity code
                            ' (at work, sick or off, as the final message describes).
                            If ParameterMttKoder_Helligdage.MTTKoder(KodeNr, 7) <> "" AndAlso ParameterMttKoder_Helligdage.MTTKoder(KodeNr, 7) <> "0" Then
                                KlokkeKode = True
                            End If
                            If ParameterMttKoder_Helligdage.MTTKoder(KodeNr, 4) = "0" OrElse ParameterMttKoder_Helligdage.MTTKoder(KodeNr, 4) = "1" OrElse ParameterMttKoder_Helligdage.MTTKoder(KodeNr, 4) = "2" OrElse ParameterMttKoder_Helligdage.MTTKoder(KodeNr, 4) = "3" Then
                                AktivKodeFundet = True
                            End If
                            KodeIndex = KodeNr
                            Exit Do
                        End If
                    End If
                    KodeNr = KodeNr + 1
                Loop

                ' With ShowError False an unknown code is passed over silently. It then skips the
                ' checks below, which all need KodeIndex > -1.
                If KodeIndex = -1 Then
                    If ShowError Then
                        MsgBox("linie " & RowNr + 1 & " / kode: " & Kode & ", Findes ikke - Kontakt Sydabex for oprettelse.", MsgBoxStyle.OkOnly)
                        Koder_OK = "Nej"
                        Exit Sub
                    End If
                End If

                ' Column 5 = 1 means the code takes times. Fra must be set, a special Fra may not
                ' have a Til, and any other Fra needs a Til.
                If KodeIndex > -1 AndAlso CDbl(ParameterMttKoder_Helligdage.MTTKoder(KodeIndex, 5)) = 1 Then
                    If Page.rows(RowNr).cells("Fra").value.ToString = "" OrElse
                       (InStr(",888,777,000,", "," & Page.rows(RowNr).cells("Fra").value.ToString & ",") > 0 AndAlso Page.rows(RowNr).cells("Til").value.ToString <> "") OrElse
                       (InStr(",888,777,000,", "," & Page.rows(RowNr).cells("Fra").value.ToString & ",") = 0 AndAlso Page.rows(RowNr).cells("Til").value.ToString = "") Then
                        MsgBox("linie " & RowNr + 1 & " / kode: " & Kode & ", mangler 'Til'/'Fra' tider", MsgBoxStyle.OkOnly)
                        Koder_OK = "Nej"
                        Exit Sub
                    End If
                End If

                ' Column 5 = 2 uses the same rule as TIMESREQUIRED = 0 above: an empty Fra with
                ' empty Til passes, but a Til without a Fra or a normal Fra without a Til fails.
                If KodeIndex > -1 AndAlso CDbl(ParameterMttKoder_Helligdage.MTTKoder(KodeIndex, 5)) = 2 Then
                    If (Page.rows(RowNr).cells("Fra").value.ToString = "" AndAlso Page.rows(RowNr).cells("Til").value.ToString <> "") OrElse
                       (InStr(",000,777,888,,", "," & Page.rows(RowNr).cells("Fra").value.ToString & ",") = 0 AndAlso Page.rows(RowNr).cells("Til").value.ToString = "") Then
                        MsgBox("linie " & RowNr + 1 & " / kode: " & Kode & ", Fejl i arbejdstider", MsgBoxStyle.OkOnly)
                        Koder_OK = "Nej"
                        Exit Sub
                    End If
                End If

                ' Times become HHMM integers, with values past 2400 meaning the next day. MaxTil
                ' carries the latest end seen on earlier rows, so early-morning rows after a night
                ' shift are placed on the next day.
                If KlokkeKode Then
                    If Page.rows(RowNr).cells("Fra").value.ToString <> "" AndAlso Page.rows(RowNr).cells("Til").value.ToString <> "" Then
                        Dim TidFra As Integer = CInt(Page.rows(RowNr).cells("Fra").value.ToString.Replace(":", ""))
                        Dim TidTil As Integer = CInt(Page.rows(RowNr).cells("Til").value.ToString.Replace(":", ""))
                        ' Example: an earlier row 2200–0200 leaves MaxTil at 2600. A row 0300–0500
                        ' then has 300 < 2600, 300 < 800 and 500 < 1300, so it becomes 2700–2900.
                        ' A row whose end is not after its start crosses midnight: 2200–0600
                        ' becomes 2200–3000.
                        If TidFra < MaxTil AndAlso TidFra < 800 AndAlso TidTil < 1300 Then
                            TidFra = TidFra + 2400
                            TidTil = TidTil + 2400
                        End If
                        If TidFra >= TidTil Then
                            TidTil = TidTil + 2400
                        End If
                        If TidTil > MaxTil Then
                            MaxTil = TidTil
                        End If
                        Dim OverlapLinie As Integer = -1
                        ' Round 0 compares clock codes whose MTTKoder column 9 is not "True", and
                        ' round 1 those where it is "True". Rows are only checked for overlap
                        ' against rows of the same group.
                        For Runde As Integer = 0 To 1
                            ' Only this row and the rows after it are scanned. Earlier pairs were
                            ' already checked while the earlier row was the current one, and the
                            ' row is not compared with itself.
                            For Linie2 As Object = RowNr To Page.rows.count - 1
                                Dim TidKode As Boolean = False
                                For n As Integer = 0 To ParameterMttKoder_Helligdage.maxMTTKoder - 1
                                    If (Runde = 0 AndAlso ParameterMttKoder_Helligdage.MTTKoder(n, 9) <> "True" AndAlso
                                        ParameterMttKoder_Helligdage.MTTKoder(n, 1) = Page.rows(RowNr).cells("Kode").value.ToString AndAlso
                                        ParameterMttKoder_Helligdage.MTTKoder(n, 7) <> "" AndAlso ParameterMttKoder_Helligdage.MTTKoder(n, 7) <> "0" AndAlso
                                        Page.rows(RowNr).cells("Fra").value.ToString <> "" AndAlso Page.rows(RowNr).cells("Til").value.ToString <> "") OrElse
                                       (Runde = 1 AndAlso ParameterMttKoder_Helligdage.MTTKoder(n, 9) = "True" AndAlso
                                        ParameterMttKoder_Helligdage.MTTKoder(n, 1) = Page.rows(RowNr).cells("Kode").value.ToString AndAlso
                                        ParameterMttKoder_Helligdage.MTTKoder(n, 7) <> "" AndAlso ParameterMttKoder_Helligdage.MTTKoder(n, 7) <> "0" AndAlso
                                        Page.rows(RowNr).cells("Fra").value.ToString <> "" AndAlso Page.rows(RowNr).cells("Til").value.ToString <> "") Then
                                        TidKode = True
                                        Exit For
                                    End If
                                Next
                                If RowNr <> Linie2 Then
                                    If TidKode Then
                                        Dim MaxTil2 As Integer = MaxTil
                                        For n2 As Integer = 0 To ParameterMttKoder_Helligdage.maxMTTKoder - 1
                                            If (Runde = 0 AndAlso ParameterMttKoder_Helligdage.MTTKoder(n2, 9) <> "True" AndAlso
                                                ParameterMttKoder_Helligdage.MTTKoder(n2, 1) = Page.rows(Linie2).cells("Kode").value.ToString AndAlso
                                                ParameterMttKoder_Helligdage.MTTKoder(n2, 7) <> "" AndAlso ParameterMttKoder_Helligdage.MTTKoder(n2, 7) <> "0" AndAlso
                                                Page.rows(Linie2).cells("Fra").value.ToString <> "" AndAlso Page.rows(Linie2).cells("Til").value.ToString <> "") OrElse
                                               (Runde = 1 AndAlso ParameterMttKoder_Helligdage.MTTKoder(n2, 9) = "True" AndAlso
                                                ParameterMttKoder_Helligdage.MTTKoder(n2, 1) = Page.rows(Linie2).cells("Kode").value.ToString AndAlso
                                                ParameterMttKoder_Helligdage.MTTKoder(n2, 7) <> "" AndAlso ParameterMttKoder_Helligdage.MTTKoder(n2, 7) <> "0" AndAlso
                                                Page.rows(Linie2).cells("Fra").value.ToString <> "" AndAlso Page.rows(Linie2).cells("Til").value.ToString <> "") Then
                                                Dim TidFra2 As Integer = CInt(Page.rows(Linie2).cells("Fra").value.ToString.Replace(":", ""))
                                                Dim TidTil2 As Integer = CInt(Page.rows(Linie2).cells("Til").value.ToString.Replace(":", ""))
                                                ' A later row that starts no later than the latest
                                                ' end so far and ends before 1600 is moved to the
                                                ' next day, the same way as above but with a
                                                ' different cut-off.
                                                If TidFra2 <= MaxTil2 AndAlso Linie2 > RowNr AndAlso TidTil2 < 1600 Then
                                                    TidFra2 = TidFra2 + 2400
                                                    TidTil2 = TidTil2 + 2400
                                                End If
                                                If TidTil2 > MaxTil2 Then
                                                    MaxTil2 = TidTil2
                                                End If
                                                If TidFra2 >= TidTil2 Then
                                                    TidTil2 = TidTil2 + 2400
                                                End If
                                                ' The four tests cover the current interval starting
                                                ' inside the other, ending inside it, or enclosing
                                                ' it from either side. Example: current 0800–1200
                                                ' and a later row 1100–1700 (not shifted, since 1700
                                                ' ≥ 1600): 1100 ≥ 800 and 1100 < 1200, so that row
                                                ' is recorded as overlapping. Only the last
                                                ' overlapping row found is reported.
                                                If TidFra >= TidFra2 AndAlso TidFra < TidTil2 Then
                                                    OverlapLinie = Linie2
                                                End If
                                                If TidTil > TidTil2 AndAlso TidTil <= TidFra2 Then
                                                    OverlapLinie = Linie2
                                                End If
                                                If TidFra2 >= TidFra AndAlso TidFra2 < TidTil Then
                                                    OverlapLinie = Linie2
                                                End If
                                                If TidTil2 > TidFra AndAlso TidTil2 <= TidTil Then
                                                    OverlapLinie = Linie2
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            Next
                        Next
                        ' Koder_OK is set to "Nej" for an overlap even when ShowError hides the
                        ' message.
                        If OverlapLinie > -1 Then
                            If ShowError Then
                                MsgBox("linie " & RowNr + 1 & " og Linie " & OverlapLinie + 1 & ", Der er overlap i arbejdstider", MsgBoxStyle.OkOnly)
                            End If
                            Koder_OK = "Nej"
                            Exit Sub
                        End If
                    End If
                End If
            End If
            RowNr = RowNr + 1
        Loop
        ' With ShowError False, a day without any activity code does not change Koder_OK.
        If AktivKodeFundet = False Then
            If ShowError Then
                MsgBox("Der er ikke nogen aktivitest kode (eks kode 100 / 700 / 790 osv.) dvs. på arbejde, syg eller fri ", MsgBoxStyle.OkOnly)
                Koder_OK = "Nej"
            End If
        End If
    End Sub


    ''' <summary>
    ''' After row RowEdit of Sender was edited, shortens the row above and pushes back the row below
    ''' where their times overlap it. Column 1 is the start, 2 the end and 3 the code. Returns True
    ''' when an overlap was found. With DoChange False nothing is written, so the result only tells
    ''' whether a change would be made.
    ''' </summary>
    Function AdjustTimeGrid(ByRef Sender As DataGridView, RowEdit As Integer, Optional DoChange As Boolean = True)
        Dim Changed As Boolean = False
        Try
            ' Only rows whose code is in this comma-wrapped list are adjusted. A row with no code
            ' gives ",," and never matches.
            Dim TjekKoder As String = ",100,110,200,210,220,225,250,270,278,280,290,300,310,317,320,321,322,370,531,550,"
            TjekKoder = TjekKoder & "000,360,410,510,520,521,522,524,525,526,527,540,560,570,575,576,577,580,590,640,650,657,658,660,670,680,690,700,710,720,730,740,746,747,748,749,750,752,755,760,761,762,770,771,772,774,775,780,790,900,903,910,920,929,950,FEV,FSH,SHF,"

            ' A pair is left alone when one row's code is in DontJustifDown and the other's in
            ' DontJustifUP, in either order.
            Dim DontJustifUP As String = ",740,560,749,747,746,748,920,903,900,"
            Dim DontJustifDown As String = ",110,200,210,220,225,250,720,300,310,317,320,321,322,550,370,"


            If Sender.Rows.Count > 1 Then
                If RowEdit > 0 AndAlso Sender.Rows.Item(RowEdit - 1).Cells(1).Value IsNot Nothing AndAlso Sender.Rows.Item(RowEdit - 1).Cells(2).Value IsNot Nothing AndAlso Sender.Rows.Item(RowEdit).Cells(1).Value IsNot Nothing AndAlso Sender.Rows.Item(RowEdit).Cells(2).Value IsNot Nothing AndAlso IsNumeric(Sender.Rows.Item(RowEdit - 1).Cells(1).Value.ToString.Replace(":", "")) AndAlso IsNumeric(Sender.Rows.Item(RowEdit - 1).Cells(2).Value.ToString.Replace(":", "")) AndAlso InStr(TjekKoder, "," & Sender.Rows.Item(RowEdit - 1).Cells(3).Value & ",") > 0 Then
                    If IsNumeric(Sender.Rows.Item(RowEdit).Cells(1).Value.ToString.Replace(":", "")) AndAlso IsNumeric(Sender.Rows.Item(RowEdit).Cells(2).Value.ToString.Replace(":", "")) AndAlso InStr(TjekKoder, "," & Sender.Rows.Item(RowEdit).Cells(3).Value & ",") > 0 Then

                        If InStr(DontJustifDown, "," & Sender.Rows.Item(RowEdit - 1).Cells(3).Value & ",") > 0 AndAlso InStr(DontJustifUP, "," & Sender.Rows.Item(RowEdit).Cells(3).Value & ",") > 0 Then
                        Else
                            If InStr(DontJustifUP, "," & Sender.Rows.Item(RowEdit - 1).Cells(3).Value & ",") > 0 AndAlso InStr(DontJustifDown, "," & Sender.Rows.Item(RowEdit).Cells(3).Value & ",") > 0 Then
                            Else
                                ' Two rows with different codes from 640 and 100 are never
                                ' adjusted against each other. Two rows with the same one of these
                                ' codes are.
                                If InStr(",640,100,", "," & Sender.Rows.Item(RowEdit - 1).Cells(3).Value & ",") > 0 AndAlso InStr(",640,100,", "," & Sender.Rows.Item(RowEdit).Cells(3).Value & ",") > 0 AndAlso Sender.Rows.Item(RowEdit - 1).Cells(3).Value <> Sender.Rows.Item(RowEdit).Cells(3).Value Then
                                Else


                                    ' Times are strings converted implicitly to Integer after
                                    ' removing ":", so "08:00" becomes 800. An upper row that
                                    ' crosses midnight has its start moved back a day: 2200–0600
                                    ' becomes -200–600.
                                    Dim TimeUpStart As Integer = Sender.Rows.Item(RowEdit - 1).Cells(1).Value.ToString.Replace(":", "")
                                    Dim TimeUpEnd As Integer = Sender.Rows.Item(RowEdit - 1).Cells(2).Value.ToString.Replace(":", "")
                                    If TimeUpStart >= TimeUpEnd Then
                                        TimeUpStart = TimeUpStart - 2400
                                    End If
                                    Dim TimeDownStart As Integer = Sender.Rows.Item(RowEdit).Cells(1).Value.ToString.Replace(":", "")
                                    Dim TimeDownEnd As Integer = Sender.Rows.Item(RowEdit).Cells(2).Value.ToString.Replace(":", "")
                                    If TimeDownStart >= TimeDownEnd Then
                                        TimeDownEnd = TimeDownEnd + 2400
                                    End If

                                    ' Example: row above 0800–1600, edited row 1200–1800. 1200
                                    ' lies strictly inside 800–1600, so the row above now ends at
                                    ' FormaterTid(1200). An edited row starting exactly at 0800 or
                                    ' 1600 changes nothing.
                                    If TimeDownStart > TimeUpStart AndAlso TimeDownStart < TimeUpEnd Then

                                        If DoChange = True Then
                                            Sender.Rows.Item(RowEdit - 1).Cells(2).Value = FormaterTid(TimeDownStart)
                                        End If

                                        Changed = True
                                    End If

                                End If
                            End If
                        End If
                    End If
                End If

                ' Same checks for the row below, which exists only when RowEdit + 1 is a valid row
                ' index.
                If Sender.Rows.Count > RowEdit + 1 AndAlso Sender.Rows.Item(RowEdit + 1).Cells(1).Value IsNot Nothing AndAlso Sender.Rows.Item(RowEdit + 1).Cells(2).Value IsNot Nothing AndAlso Sender.Rows.Item(RowEdit).Cells(1).Value IsNot Nothing AndAlso Sender.Rows.Item(RowEdit).Cells(2).Value IsNot Nothing AndAlso IsNumeric(Sender.Rows.Item(RowEdit + 1).Cells(1).Value.ToString.Replace(":", "")) AndAlso IsNumeric(Sender.Rows.Item(RowEdit + 1).Cells(2).Value.ToString.Replace(":", "")) AndAlso InStr(TjekKoder, "," & Sender.Rows.Item(RowEdit + 1).Cells(3).Value & ",") > 0 Then
                    If IsNumeric(Sender.Rows.Item(RowEdit).Cells(1).Value.ToString.Replace(":", "")) AndAlso IsNumeric(Sender.Rows.Item(RowEdit).Cells(2).Value.ToString.Replace(":", "")) AndAlso InStr(TjekKoder, "," & Sender.Rows.Item(RowEdit).Cells(3).Value & ",") > 0 Then

                        If InStr(DontJustifDown, "," & Sender.Rows.Item(RowEdit).Cells(3).Value & ",") > 0 AndAlso InStr(DontJustifUP, "," & Sender.Rows.Item(RowEdit + 1).Cells(3).Value & ",") > 0 Then
                        Else
                            If InStr(DontJustifUP, "," & Sender.Rows.Item(RowEdit).Cells(3).Value & ",") > 0 AndAlso InStr(DontJustifDown, "," & Sender.Rows.Item(RowEdit + 1).Cells(3).Value & ",") > 0 Then
                            Else
                                If InStr(",640,100,", "," & Sender.Rows.Item(RowEdit).Cells(3).Value & ",") > 0 AndAlso InStr(",640,100,", "," & Sender.Rows.Item(RowEdit + 1).Cells(3).Value & ",") > 0 AndAlso Sender.Rows.Item(RowEdit).Cells(3).Value <> Sender.Rows.Item(RowEdit + 1).Cells(3).Value Then
                                Else
                                    Dim TimeDownStart As Integer = Sender.Rows.Item(RowEdit + 1).Cells(1).Value.ToString.Replace(":", "")
                                    Dim TimeDownEnd As Integer = Sender.Rows.Item(RowEdit + 1).Cells(2).Value.ToString.Replace(":", "")
                                    If TimeDownStart >= TimeDownEnd Then
                                        TimeDownEnd = TimeDownEnd + 2400
                                    End If
                                    Dim TimeUpStart As Integer = Sender.Rows.Item(RowEdit).Cells(1).Value.ToString.Replace(":", "")
                                    Dim TimeUpEnd As Integer = Sender.Rows.Item(RowEdit).Cells(2).Value.ToString.Replace(":", "")
                                    If TimeUpStart >= TimeUpEnd Then
                                        TimeUpEnd = TimeUpEnd + 2400
                                    End If
                                    ' Any overlap moves the start of the row below to the edited
                                    ' row's end. Example: edited 0800–1300 and row below 1200–1600
                                    ' give a new start of FormaterTid(1300) for the row below.
                                    If TimeUpEnd > TimeDownStart AndAlso TimeUpStart < TimeDownEnd Then

                                        If DoChange = True Then
                                            Sender.Rows.Item(RowEdit + 1).Cells(1).Value = FormaterTid(TimeUpEnd)
                                        End If

                                        Changed = True
                                    End If

                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

        ' An exception anywhere above is swallowed, and the function returns whatever Changed held
        ' at that point. Changes already written to the grid stay.
        Return Changed

    End Function

    ''' <summary>
    ''' Variant of AdjustTimeGrid. An upper row that crosses midnight is treated as ending the next
    ''' day, and an edited row after it is moved to that day. The row below is only changed when it
    ''' starts at the same time as the edited row.
    ''' </summary>
    Function AdjustTimeGridVagsedler(ByRef Sender As DataGridView, RowEdit As Integer, Optional DoChange As Boolean = True)
        Dim Changed As Boolean = False
        Try
            Dim TjekKoder As String = ",100,110,200,210,220,225,250,270,278,280,290,300,310,317,320,321,322,370,531,550,"
            ' Same code list as in AdjustTimeGrid except that SHF is absent, and there is no
            ' special rule for 640/100 here.
            TjekKoder = TjekKoder & "000,360,410,510,520,521,522,524,525,526,527,540,560,570,575,576,577,580,590,640,650,657,658,660,670,680,690,700,710,720,730,740,746,747,748,749,750,752,755,760,761,762,770,771,772,774,775,780,790,900,903,910,920,929,950,FEV,FSH,"

            Dim DontJustifUP As String = ",740,560,749,747,746,748,920,903,900,"
            Dim DontJustifDown As String = ",110,200,210,220,225,250,720,300,310,317,320,321,322,550,370,"


            If Sender.Rows.Count > 1 Then
                If RowEdit > 0 AndAlso Sender.Rows.Item(RowEdit - 1).Cells(1).Value IsNot Nothing AndAlso Sender.Rows.Item(RowEdit - 1).Cells(2).Value IsNot Nothing AndAlso Sender.Rows.Item(RowEdit).Cells(1).Value IsNot Nothing AndAlso Sender.Rows.Item(RowEdit).Cells(2).Value IsNot Nothing AndAlso IsNumeric(Sender.Rows.Item(RowEdit - 1).Cells(1).Value.ToString.Replace(":", "")) AndAlso IsNumeric(Sender.Rows.Item(RowEdit - 1).Cells(2).Value.ToString.Replace(":", "")) AndAlso InStr(TjekKoder, "," & Sender.Rows.Item(RowEdit - 1).Cells(3).Value & ",") > 0 Then
                    If IsNumeric(Sender.Rows.Item(RowEdit).Cells(1).Value.ToString.Replace(":", "")) AndAlso IsNumeric(Sender.Rows.Item(RowEdit).Cells(2).Value.ToString.Replace(":", "")) AndAlso InStr(TjekKoder, "," & Sender.Rows.Item(RowEdit).Cells(3).Value & ",") > 0 Then

                        If InStr(DontJustifDown, "," & Sender.Rows.Item(RowEdit - 1).Cells(3).Value & ",") > 0 AndAlso InStr(DontJustifUP, "," & Sender.Rows.Item(RowEdit).Cells(3).Value & ",") > 0 Then
                        Else
                            If InStr(DontJustifUP, "," & Sender.Rows.Item(RowEdit - 1).Cells(3).Value & ",") > 0 AndAlso InStr(DontJustifDown, "," & Sender.Rows.Item(RowEdit).Cells(3).Value & ",") > 0 Then
                            Else

                                Dim TimeUpStart As Integer = Sender.Rows.Item(RowEdit - 1).Cells(1).Value.ToString.Replace(":", "")
                                Dim TimeUpEnd As Integer = Sender.Rows.Item(RowEdit - 1).Cells(2).Value.ToString.Replace(":", "")
                                ' Unlike AdjustTimeGrid, a crossing upper row keeps its start and
                                ' its end is moved forward: 2000–0200 becomes 2000–2600.
                                If TimeUpStart >= TimeUpEnd Then
                                    TimeUpEnd = TimeUpEnd + 2400
                                End If
                                Dim TimeDownStart As Integer = Sender.Rows.Item(RowEdit).Cells(1).Value.ToString.Replace(":", "")
                                Dim TimeDownEnd As Integer = Sender.Rows.Item(RowEdit).Cells(2).Value.ToString.Replace(":", "")

                                ' When the row above ends after midnight, an edited row that does
                                ' not itself cross midnight is taken to lie on the next day.
                                ' Example: above 2000–0200 (end 2600), edited 0100–0500 becomes
                                ' 2500–2900.
                                If TimeUpEnd > 2400 AndAlso TimeDownStart <= TimeDownEnd Then
                                    TimeDownStart = TimeDownStart + 2400
                                    TimeDownEnd = TimeDownEnd + 2400
                                End If
                                If TimeDownStart >= TimeDownEnd Then
                                    TimeDownEnd = TimeDownEnd + 2400
                                End If
                                If TimeDownStart > TimeUpStart AndAlso TimeDownStart < TimeUpEnd Then


                                    ' No change is made when the upper row already starts at the
                                    ' new end time. The value is brought back under 2400 before
                                    ' writing, so in the example above the upper row ends at
                                    ' FormaterTid(100).
                                    If Sender.Rows.Item(RowEdit - 1).Cells(1).Value.ToString <> FormaterTid(TimeDownStart) Then
                                        If TimeDownStart > 2400 Then
                                            TimeDownStart = TimeDownStart - 2400
                                        End If
                                        If DoChange = True Then
                                            Sender.Rows.Item(RowEdit - 1).Cells(2).Value = FormaterTid(TimeDownStart)
                                        End If

                                        Changed = True
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                ' Same checks for the row below, which exists only when RowEdit + 1 is a valid row
                ' index.
                If Sender.Rows.Count > RowEdit + 1 AndAlso Sender.Rows.Item(RowEdit + 1).Cells(1).Value IsNot Nothing AndAlso Sender.Rows.Item(RowEdit + 1).Cells(2).Value IsNot Nothing AndAlso Sender.Rows.Item(RowEdit).Cells(1).Value IsNot Nothing AndAlso Sender.Rows.Item(RowEdit).Cells(2).Value IsNot Nothing AndAlso IsNumeric(Sender.Rows.Item(RowEdit + 1).Cells(1).Value.ToString.Replace(":", "")) AndAlso IsNumeric(Sender.Rows.Item(RowEdit + 1).Cells(2).Value.ToString.Replace(":", "")) AndAlso InStr(TjekKoder, "," & Sender.Rows.Item(RowEdit + 1).Cells(3).Value & ",") > 0 Then
                    If IsNumeric(Sender.Rows.Item(RowEdit).Cells(1).Value.ToString.Replace(":", "")) AndAlso IsNumeric(Sender.Rows.Item(RowEdit).Cells(2).Value.ToString.Replace(":", "")) AndAlso InStr(TjekKoder, "," & Sender.Rows.Item(RowEdit).Cells(3).Value & ",") > 0 Then

                        If InStr(DontJustifDown, "," & Sender.Rows.Item(RowEdit).Cells(3).Value & ",") > 0 AndAlso InStr(DontJustifUP, "," & Sender.Rows.Item(RowEdit + 1).Cells(3).Value & ",") > 0 Then
                        Else
                            If InStr(DontJustifUP, "," & Sender.Rows.Item(RowEdit).Cells(3).Value & ",") > 0 AndAlso InStr(DontJustifDown, "," & Sender.Rows.Item(RowEdit + 1).Cells(3).Value & ",") > 0 Then
                            Else
                                Dim TimeDownStart As Integer = Sender.Rows.Item(RowEdit + 1).Cells(1).Value.ToString.Replace(":", "")
                                Dim TimeDownEnd As Integer = Sender.Rows.Item(RowEdit + 1).Cells(2).Value.ToString.Replace(":", "")
                                If TimeDownStart >= TimeDownEnd Then
                                    TimeDownEnd = TimeDownEnd + 2400
                                End If
                                Dim TimeUpStart As Integer = Sender.Rows.Item(RowEdit).Cells(1).Value.ToString.Replace(":", "")
                                Dim TimeUpEnd As Integer = Sender.Rows.Item(RowEdit).Cells(2).Value.ToString.Replace(":", "")
                                If TimeUpStart >= TimeUpEnd Then
                                    TimeUpEnd = TimeUpEnd + 2400
                                End If
                                If TimeUpEnd > TimeDownStart AndAlso TimeUpStart < TimeDownEnd Then
                                    ' No change when the row below already ends at the edited
                                    ' row's end.
                                    If FormaterTid(TimeUpEnd) = Sender.Rows.Item(RowEdit + 1).Cells(2).Value.ToString Then
                                    Else
                                        ' Only a row below that starts with the edited row and
                                        ' ends no earlier is trimmed. Example: edited 0800–1000,
                                        ' row below 0800–1600: its start becomes
                                        ' FormaterTid(1000). A partial overlap such as 0900–1600
                                        ' is left as it is.
                                        If TimeUpStart = TimeDownStart AndAlso TimeUpEnd <= TimeDownEnd Then

                                            If DoChange = True Then
                                                Sender.Rows.Item(RowEdit + 1).Cells(1).Value = FormaterTid(TimeUpEnd)
                                            End If

                                            Changed = True
                                        End If
                                    End If
                                End If

                            End If
                        End If
                    End If
                End If
            End If

        Catch ex As Exception

        End Try

        ' As in AdjustTimeGrid, an exception is swallowed and the Changed value reached so far is
        ' returned.
        Return Changed

    End Function

End Module
