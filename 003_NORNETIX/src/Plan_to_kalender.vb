' Publishes each active user's shift plans as iCalendar text to a web service.
' Overfore_plan_til_web starts Skriv_Fil_background, which loads plan settings, plan activities,
' users and a date window of week plans into DataSets. It then calls Skriv_Fil once per user and
' plan number. Skriv_Fil builds one event per qualifying day and sends the text through a SOAP
' client. The module field webkode is set by the background routine and read by Skriv_Fil, so
' Skriv_Fil depends on that routine having run first. A response of the form "userId@OK" stamps
' the user's last calendar update time.
Imports System.Configuration.Install
Imports System.Net
Imports System.Security

Module Plan_to_kalender
    ''' <summary>
    ''' Holds the web code from ParameterGrouddata. Skriv_Fil_background sets it, and Skriv_Fil
    ''' transliterates it and sends it with every calendar upload.
    ''' </summary>
    Public webkode As String

    ''' <summary>
    ''' An empty Id1 publishes calendars for every active user. Otherwise only the row whose UserID
    ''' matches Id1 gets a calendar.
    ''' </summary>
    Public Sub Overfore_plan_til_web(Optional Id1 As String = "")
        Skriv_Fil_background(Id1)
    End Sub

    Private Sub Skriv_Fil_background(Optional Id1 As String = "")  'kan ikke bruge Agenda uda 168 grænse  14 dage
        ' cn1 is opened before the Try block, so a failure to open propagates to the caller. Once
        ' it is open, the Finally block closes it on every path, including the early exit below.
        Dim cn1 As New Global.System.Data.SqlClient.SqlConnection()
        cn1.ConnectionString = conn(0)
        cn1.Open()
        Try

        Dim ds As New DataSet
        webkode = ParameterGrouddata.webkode
        ' Without a web code there is nowhere to publish, so nothing is loaded or written.
        If webkode.ToString = "" Then
            cn1.Close()
            Exit Sub
        End If
        Dim s_sqlConn As String

        s_sqlConn = "SELECT * FROM [Plan] where  Lnogle = '" & ParameterGrouddata.Lokalnogle & "' "
        Dim ds31 As DataSet = SQL_con(s_sqlConn, "Plan", "Load_plan_undtagelser", Nothing, False, True, "", "")

        s_sqlConn = "SELECT * FROM Ugeplanadmin where  Lnogle = '" & ParameterGrouddata.Lokalnogle & "'  or   Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Funktions_Slut IS NULL order by Gruppenr"
        ' The rows go into table "Planadmin" of the same DataSet that later receives the users as
        ' table "Plan". Skriv_Fil reads both tables from this single ds.
        ds = SQL_con(s_sqlConn, "Planadmin", "Load_plan_undtagelser", Nothing, False, True, "", "")

        ' Only active users are loaded, ordered by UserID. The SqlCommandBuilder created below
        ' derives the UPDATE from this select, which is why the key columns are included.
        s_sqlConn = "SELECT AdminId1, UserID, Kalender, Kalender_opdt_sidst  FROM Bruger_planer where Lnogle = @Lnogle and Aktive = 1 order by UserID"
        Dim cmd4 As New SqlClient.SqlDataAdapter(s_sqlConn, cn1)
        cmd4.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
        cmd4.Fill(ds, "Plan")
        Dim cb4 As New SqlClient.SqlCommandBuilder(cmd4)
        ' Only the first user row is blanked here, and only when it is the requested user or all
        ' users are being published. The Update call writes that change back through the command
        ' builder.
        If ds.Tables("Plan").Rows.Count > 0 AndAlso (Id1 = "" OrElse Id1 = ds.Tables("Plan").Rows(0).Item("UserID").ToString) Then
            ds.Tables("Plan").Rows(0).Item("Kalender_opdt_sidst") = ""
        End If
        cmd4.Update(ds, "Plan")


        ' The window runs from two weeks back to four months ahead. For the three listed local
        ' keys it extends to six months.
        Dim t1 As Date = Date.Now.AddDays(-14)
        Dim t2 As Date = Date.Now.AddMonths(4)
        If ParameterGrouddata.Lokalnogle.ToLower.Trim = "biaabenraa_046".ToLower OrElse ParameterGrouddata.Lokalnogle.ToLower.Trim = "Rhrtg_42".ToLower OrElse ParameterGrouddata.Lokalnogle.ToLower.Trim = "KoldingAkut_026".ToLower Then
            t2 = Date.Now.AddMonths(6)
        End If

        Dim w As Integer
        ' Moves the start back to the Monday of its week. DayOfWeek counts Sunday as 0, so Sunday
        ' steps back 6 days and other days step back DayOfWeek-1. For example, Wednesday (3) steps
        ' back 2 days to Monday.
        If t1.DayOfWeek = 0 Then
            w = 6
        Else
            w = t1.DayOfWeek - 1
        End If

        t1 = t1.AddDays(-w)           'Start dato

        ' The rows are ordered by date. Skriv_Fil depends on this order to carry each Monday's
        ' approval status through the rest of that week.
        s_sqlConn = "SELECT * FROM Ugeplan where Dato >= " & datotodate(t1) & " and Dato <= " & datotodate(t2) & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "'   order by Dato "
        Dim ds21 As DataSet = SQL_con(s_sqlConn, "Plan", "Load_plan_undtagelser", Nothing, False, True, "", "")


        ' Each user and each plan has its own Try block. An exception from one upload is swallowed
        ' there, so the remaining users and plans are still published.
        For r As Integer = 0 To ds.Tables("Plan").Rows.Count - 1
            Try

                Dim Bruger_Id As Integer = ds.Tables("Plan").Rows(r).Item("UserId")
                If ds.Tables("Plan").Rows(r).Item("Kalender").ToString.Length > 1 Then
                    ' The Kalender value is read as a bracketed list of plan numbers. The first
                    ' and last characters are dropped and the rest is split on "-". For example,
                    ' "[3-7]" becomes {"3","7"}.
                    Dim Person_plan_nr() As String = ds.Tables("Plan").Rows(r).Item("Kalender").ToString.Substring(1, ds.Tables("Plan").Rows(r).Item("Kalender").ToString.Length - 2).Split("-")
                    For i10 As Integer = 0 To Person_plan_nr.Count - 1
                        Try
                            Dim ShowCodeAndPay As Boolean = False
                            Dim ShowOnlyAcceptPlans As Boolean = False
                            ' Looks up the plan's settings row by id and stops at the first match.
                            ' A plan with no matching row keeps both flags False.
                            For i20 As Integer = 0 To ds31.Tables("Plan").Rows.Count - 1
                                If ds31.Tables("Plan").Rows(i20).Item("id").ToString = Person_plan_nr(i10) Then
                                    If ds31.Tables("Plan").Rows(i20).Item("ShowCodeAndPay").ToString = "True" Then
                                        ShowCodeAndPay = True
                                    End If
                                    If ds31.Tables("Plan").Rows(i20).Item("ShowOnlyAcceptPlans").ToString = "True" Then
                                        ShowOnlyAcceptPlans = True
                                        Exit For
                                    Else
                                        ShowOnlyAcceptPlans = False
                                        Exit For
                                    End If
                                End If
                            Next

                            If Id1 = "" OrElse Id1 = ds.Tables("Plan").Rows(r).Item("UserID") Then
                                ' The third argument is passed to the service as the user name. It
                                ' combines the plan number three times with the user id and a
                                ' fixed literal.
                                Skriv_Fil(ds.Tables("Plan").Rows(r).Item("UserID"), Person_plan_nr(i10), Person_plan_nr(i10) & ds.Tables("Plan").Rows(r).Item("UserID") & Person_plan_nr(i10) & "nornetix" & Person_plan_nr(i10), ShowOnlyAcceptPlans, ds, ds21, ShowCodeAndPay) 'brugernavn
                            End If

                        Catch ex As Exception
                        End Try
                    Next
                End If
            Catch ex As Exception
            End Try
        Next
        ' The connection is closed here and again in Finally. Closing it twice has no further
        ' effect.
        cn1.Close()
        ds.Dispose()
        ds21.Dispose()
        ds31.Dispose()
        Finally
            cn1.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Builds one calendar for user Id1 on plan Plan. It uses dsplan (week plan rows), ds (its
    ''' Planadmin activities) and the ShowCodeAndPay and ShowOnlyAcceptPlans flags, then uploads the
    ''' result. Lines end with CR LF as iCalendar requires.
    ''' </summary>
    Public Sub Skriv_Fil(ByVal Id1 As Integer, ByVal Plan As String, ByVal Brugernavn As String, ByVal ShowOnlyAcceptPlans As Boolean, ByVal ds As DataSet, ByVal dsplan As DataSet, ByVal ShowCodeAndPay As Boolean)
        Dim CustTxtFile As String
        CustTxtFile = "BEGIN:VCALENDAR" & Chr(13) & Chr(10)
        CustTxtFile &= "VERSION:2.0" & Chr(13) & Chr(10)
        CustTxtFile &= "PRODID:-//Google Inc//Google Calendar 70.9054//EN" & Chr(13) & Chr(10)
        CustTxtFile &= "CALSCALE:GREGORIAN" & Chr(13) & Chr(10)
        CustTxtFile &= "METHOD:PUBLISH" & Chr(13) & Chr(10)
        CustTxtFile &= "X-WR-CALNAME:NorneTix" & Chr(13) & Chr(10)
        CustTxtFile &= "X-WR-TIMEZONE:Europe/Copenhagen" & Chr(13) & Chr(10)

        ' B is late-bound and filled by GetSingelUserFromId1. B.PlanAnsat and B.Id1 are read from
        ' it below.
        Dim B As Object = New SingleUser
        GetSingelUserFromId1(B, Id1)

        Dim ferie_tekst As String = ""
        Dim i8 As Integer = 0

        Dim planRaekke As Integer = 0
        Dim done_flag As Boolean = False
        ' Starts as "Godkendt" so days before the first Monday in the window count as approved.
        ' Each Monday row then replaces it for the rest of that week.
        Dim Godkendt_slut_status As String = "Godkendt"

        While planRaekke < dsplan.Tables("Plan").Rows.Count
            If dsplan.Tables("Plan").Rows(planRaekke).Item("aplan") = Plan Then
                ferie_tekst = ""
                Dim dagDato As Date = datetodato(dsplan.Tables("Plan").Rows(planRaekke).Item("Dato").ToString, "")
                If dagDato.DayOfWeek = DayOfWeek.Monday Then
                    Godkendt_slut_status = dsplan.Tables("Plan").Rows(planRaekke).Item("Godkendt").ToString
                End If
                Dim Er_ansat As String = Ansat_denne_dag(Plan, B.PlanAnsat, dsplan.Tables("Plan").Rows(planRaekke).Item("Dato").ToString, "")
                ' A day is included only when the user is employed on that date. When
                ' ShowOnlyAcceptPlans is set, the week's approval status must also be non-empty.
                If (Godkendt_slut_status <> "" AndAlso ShowOnlyAcceptPlans = True AndAlso Er_ansat = "Ja") OrElse (ShowOnlyAcceptPlans = False AndAlso Er_ansat = "Ja") Then
                    'Tjekker her om der er ændret dato på tidligere plan.
                    If ParameterGrouddata.UserCodeTableFromDate <= dsplan.Tables("Plan").Rows(planRaekke).Item("Dato") Then
                        Dim koder_i_nornetix As String(,) = GetUserCodeFromDB(1, B.Id1.ToString.Split("["), dsplan.Tables("Plan").Rows(planRaekke).Item("Dato"), False, False)
                        dsplan.Tables("Plan").Rows(planRaekke).Item("Koder_I_Nornetix") = koder_i_nornetix(0, 0)
                    End If
                    Dim Kode_list_person = Hent_Brugers_koder_i_dag(Id1, dsplan.Tables("Plan").Rows(planRaekke).Item("Koder_I_Nornetix").ToString).ToString
                    'relevante friaktiviteter til denne medarbejder og plan
                    While i8 < ds.Tables("Planadmin").Rows.Count
                        ' Blanks are replaced in the shared dataset, so later calls for other
                        ' members see the filled-in dates instead of an empty value.
                        If ds.Tables("Planadmin").Rows(i8).Item("Funktions_Start").ToString = "" Then
                            ds.Tables("Planadmin").Rows(i8).Item("Funktions_Start") = "20000101"
                        End If

                        If ds.Tables("Planadmin").Rows(i8).Item("Funktions_Slut").ToString = "" Then
                            ds.Tables("Planadmin").Rows(i8).Item("Funktions_Slut") = Date.MaxValue.ToString("yyyyMMdd")
                        End If

                        ' Activity dates are compared as yyyyMMdd integers. For example, 20240115
                        ' lies between the filled-in defaults 20000101 and the Date.MaxValue day,
                        ' so blank ranges match every day.
                        If ds.Tables("Planadmin").Rows(i8).Item("Aplan").ToString = Plan AndAlso CInt(dsplan.Tables("Plan").Rows(planRaekke).Item("Dato")) >= CInt(ds.Tables("Planadmin").Rows(i8).Item("Funktions_Start").ToString) AndAlso CInt(dsplan.Tables("Plan").Rows(planRaekke).Item("Dato")) <= CInt(ds.Tables("Planadmin").Rows(i8).Item("Funktions_Slut").ToString) AndAlso ds.Tables("Planadmin").Rows(i8).Item("KunPlanlagger").ToString <> "True" Then
                            ' The day column "r" plus the activity number holds bracketed user
                            ' ids. The activity applies only when "[Id1]" occurs in that column.
                            If InStr(dsplan.Tables("Plan").Rows(planRaekke).Item("r" & ds.Tables("Planadmin").Rows(i8).Item("nr").ToString).ToString, "[" & Id1 & "]") > 0 Then
                                ' Non-category-2 activity names are joined with Chr(255)
                                ' separators. The InStr check skips a name that already appears
                                ' after a space.
                                If ds.Tables("Planadmin").Rows(i8).Item("Fremmode_kategori").ToString <> "2" And InStr(ferie_tekst, " " & ds.Tables("Planadmin").Rows(i8).Item("Navn")) = 0 Then
                                    If ferie_tekst <> "" Then
                                        ferie_tekst = ferie_tekst & " " & Chr(255) & " "
                                    End If
                                    ferie_tekst = ferie_tekst & ds.Tables("Planadmin").Rows(i8).Item("Navn").replace(Chr(13) & Chr(10), " ")
                                End If

                                If ds.Tables("Planadmin").Rows(i8).Item("Fremmode_kategori").ToString = "2" Then
                                    ' For category 2, the text after "[Id1]" up to the next comma
                                    ' is taken. For example, with cell "[12]kursus,[7]fri" and Id1
                                    ' 12, p is 1, Substring(4) gives "kursus,[7]fri", and cutting
                                    ' before the comma leaves "kursus".
                                    Dim p As Integer = InStr(dsplan.Tables("Plan").Rows(planRaekke).Item("r" & ds.Tables("Planadmin").Rows(i8).Item("nr").ToString).ToString, "[" & Id1 & "]")
                                    Dim temp2_1 As String = dsplan.Tables("Plan").Rows(planRaekke).Item("r" & ds.Tables("Planadmin").Rows(i8).Item("nr").ToString).ToString.Substring(p + Id1.ToString.Length + 1)
                                    Dim p2 As Integer = InStr(temp2_1, ",") 'Nu slettes overbliven tekst, udover koden, bemærk gensidig afhængigheden til at finde besked: kursus, afsp. ferie, sovedag....
                                    ' With no comma, p2 is set one past the end so that the whole
                                    ' remainder is kept.
                                    If p2 = 0 Then
                                        p2 = temp2_1.Length + 1
                                    End If
                                    temp2_1 = temp2_1.Substring(0, p2 - 1)
                                    If temp2_1.Length = 0 Then
                                        temp2_1 = ds.Tables("Planadmin").Rows(i8).Item("Navn").ToString.ToLower
                                    End If
                                    Dim temp3 As String = "Kursus|*|/|bf|afsp|fri|sovedag|sh-dag|møde|Tj.fri iht overenskomst|Ferie|vet"
                                    Dim temp3_tekstliste() As String = temp3.Split("|")
                                    Dim temp3_ok As Boolean = False
                                    ' The keyword test is a case-insensitive substring match. Any
                                    ' text containing one of the listed words is shown as written,
                                    ' and all other text is replaced by "Fravær".
                                    For ii = 0 To temp3_tekstliste.Length - 1
                                        If InStr(temp2_1.ToLower, temp3_tekstliste(ii).ToLower) > 0 Then
                                            temp3_ok = True
                                            Exit For
                                        End If
                                    Next
                                    If temp3_ok = True Then
                                        ferie_tekst &= " / " & temp2_1
                                    Else
                                        ferie_tekst &= " / Fravær"
                                    End If
                                End If
                            End If
                        End If
                        ' i8 is not reset at the top of the loop. It is reset after the day is
                        ' processed, so each day rescans every activity row.
                        i8 += 1
                    End While


                    If ferie_tekst = Nothing Then
                        ferie_tekst = ""
                    End If

                    ' Chr(255) marks that a separator was added between two or more activity
                    ' names. Such text gets a ">> " prefix and " / " separators.
                    If InStr(ferie_tekst, Chr(255)) > 0 Then
                        ferie_tekst = ">> " & ferie_tekst.Replace(Chr(255), " / ")
                    End If

                    Try
                        ' Text of exactly 8 characters gets a trailing "?" when the user appears
                        ' in the day's "arb" column and the text contains no " dag".
                        If ferie_tekst.Length = 8 Then
                            If InStr(dsplan.Tables("Plan").Rows(planRaekke).Item("arb").ToString, "[" & Id1 & "]") > 0 And InStr(ferie_tekst, " dag") = 0 Then
                                ferie_tekst &= "?"
                            End If
                        End If
                    Catch ex As Exception
                    End Try

                    i8 = 0
                    ' A code list that is "||||" once the user's id is removed has no code
                    ' entries. Such a day is skipped unless it has activity text.
                    If (Kode_list_person.Replace("[" & Id1 & "]", "") <> "||||" OrElse ferie_tekst <> "") Then
                        CustTxtFile &= "BEGIN:VEVENT" & Chr(13) & Chr(10)
                        ' The UID is derived from the date, codes and text with punctuation and
                        ' spaces stripped. A day whose content changes therefore gets a different
                        ' UID.
                        Dim mystring = dsplan.Tables("Plan").Rows(planRaekke).Item("Dato").ToString & Kode_list_person & ferie_tekst.Replace(">>", "")

                        CustTxtFile &= "UID:" & "b" & mystring.Replace(":", "").Replace("-", "").Replace("/", "").Replace(" ", "").Replace("[", "").Replace("]", "").Replace("|", "").Replace(Chr(13) & Chr(10), "").Replace(" ", "").Replace(Chr(255), "").Replace("(", "").Replace(")", "").Replace(".", "").Replace(">", "").Replace("<", "") & Chr(13) & Chr(10)
                        ' The Dato value is written directly into the timestamp, so it must
                        ' already be in yyyyMMdd form. Each event is a one-hour slot from 07:00 to
                        ' 08:00 UTC.
                        CustTxtFile += "DTSTAMP:" & dsplan.Tables("Plan").Rows(planRaekke).Item("Dato") & "T070000Z" & Chr(13) & Chr(10)
                        CustTxtFile += "DTSTART:" & dsplan.Tables("Plan").Rows(planRaekke).Item("Dato") & "T070000Z" & Chr(13) & Chr(10)
                        CustTxtFile += "DTEND:" & dsplan.Tables("Plan").Rows(planRaekke).Item("Dato") & "T080000Z" & Chr(13) & Chr(10)

                        Dim desc_str As String = "DESCRIPTION:" & koder_to_string(Kode_list_person) & "    (" & "Ændret sidst: " & Date.Now & ")"

                        ' Descriptions longer than 75 characters are cut to their first 74. This
                        ' drops the trailing change timestamp when there are several code entries.
                        If desc_str.Length > 75 Then 'Hvis der kun er 1 kodeindgang er der enden på beskrivelsen, ellers begrænses den.
                            desc_str = desc_str.Substring(0, 74)
                        End If
                        CustTxtFile &= desc_str & Chr(13) & Chr(10)

                        Try
                            If ferie_tekst.Length >= 5 Then
                                ' Removes a leading " / " followed by CR LF, which is 5
                                ' characters, from the summary text.
                                If ferie_tekst.Substring(0, 5) = " / " & Chr(13) & Chr(10) Then
                                    ferie_tekst = ferie_tekst.Substring(5, ferie_tekst.Length - 5)
                                End If
                            End If
                        Catch ex As Exception
                        End Try

                        Try
                            ' If RemoveTimeInText throws, the summary keeps the unmodified text.
                            ferie_tekst = RemoveTimeInText(ferie_tekst, ShowCodeAndPay)
                        Catch ex As Exception
                        End Try
                        ' CR LF inside the summary is replaced by a space so the property stays on
                        ' one line.
                        CustTxtFile &= "SUMMARY:" & ferie_tekst.Replace(Chr(13) & Chr(10), " ") & Chr(13) & Chr(10)
                        CustTxtFile &= "END:VEVENT" & Chr(13) & Chr(10)
                        done_flag = True
                    End If
                End If
            End If
            planRaekke += 1
        End While

        ' When no day produced an event, a fixed placeholder event is written so the calendar is
        ' not empty.
        If done_flag = False Then
            CustTxtFile &= "BEGIN:VEVENT" & Chr(13) & Chr(10)
            CustTxtFile &= "UID:" & "A2018030511451" & Chr(13) & Chr(10)
            CustTxtFile &= "DTSTAMP:20180301T070000Z" & Chr(13) & Chr(10)
            CustTxtFile &= "DTSTART:20180301T070000Z" & Chr(13) & Chr(10)
            CustTxtFile &= "DTEND:20180305T080000Z" & Chr(13) & Chr(10)
            CustTxtFile &= "DESCRIPTION: -  /    (" & "Ændret sidst: " & "Kalender tom" & ")" & Chr(13) & Chr(10)
            CustTxtFile &= "SUMMARY: /  /  " & Chr(13) & Chr(10)
            CustTxtFile &= "End:VEVENT" & Chr(13) & Chr(10)
        End If

        CustTxtFile += "END:VCALENDAR"
        ' Danish letters are transliterated to two-letter ASCII forms throughout the calendar text
        ' before upload.
        CustTxtFile = CustTxtFile.Replace("Æ", "Ae")
        CustTxtFile = CustTxtFile.Replace("Ø", "Oe")
        CustTxtFile = CustTxtFile.Replace("Å", "Aa")
        CustTxtFile = CustTxtFile.Replace("æ", "ae")
        CustTxtFile = CustTxtFile.Replace("ø", "oe")
        CustTxtFile = CustTxtFile.Replace("å", "aa")


        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
        Dim ws As New PDF_convert_V21.pdf_V2SoapClient
        Dim temp2 As String = "SUMMARY:BTY-an" & ChrW(&H200C) & "END:VEVENT" 'Utrolig skrøbelig, men kræves pga kodning og filtrering i e-mail-programmerne.
        ' Character 14 of temp2 is the one appended with ChrW. Every occurrence of that character
        ' is removed from the calendar text.
        CustTxtFile = CustTxtFile.Replace(temp2.Substring(14, 1), "")

        ' The service call is given 60 seconds to complete.
        ws.InnerChannel.OperationTimeout = New TimeSpan(0, 0, 60)
        Dim auth2 = New PDF_convert_V21.AuthenticationHeader
        auth2.UserName = ParameterGrouddata.WsAuthUsername
        auth2.Password = ParameterGrouddata.WsAuthPassword
        Dim str2 As String() = Nothing
        Try
            str2 = ws.Calendar(auth2, Id1, webkode.Replace("Æ", "AE").Replace("Ø", "OE").Replace("Å", "Aa").Replace("æ", "ae").Replace("ø", "oe").Replace("å", "aa"), Brugernavn, CustTxtFile).ToString.Split("@")
            ws.Close()
        Catch ex As Exception
            ' On failure the channel is aborted and the exception is rethrown.
            ' Skriv_Fil_background swallows it for that plan.
            ws.Abort()
            Throw
        End Try

        ' The expected reply is "userId@OK". For example, "42@OK" splits into two parts and stamps
        ' Kalender_opdt_sidst for UserID 42. Any other reply leaves the stamp unchanged.
        If str2.Length = 2 Then
            Dim svarBrugerId As Integer
            If str2(1) = "OK" AndAlso Integer.TryParse(str2(0), svarBrugerId) Then
                SQL_command("Update Bruger_planer set Kalender_opdt_sidst = '" & Date.Now & "' where UserID = " & svarBrugerId & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "'", "Plan_to_kalender  - update kalender_opdt_sidst", Nothing, True, "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Formats a code list for the event description. The first two "|" fields are skipped, and the
    ''' rest are read in groups of three: start time, end time and code. Each group becomes "start -
    ''' end explanation /  ", and the final 4-character separator is trimmed.
    ''' </summary>
    Private Function koder_to_string(ByVal koder As String) As Object
        Dim koder_str As String = ""
        Dim koder_list() As String = koder.Split("|")
        Dim counter As Integer = 0
        For i As Integer = 2 To koder_list.Count - 1
            If counter = 0 Or counter = 1 Then
                koder_str &= FormaterTid(koder_list(i))
            End If
            If counter = 0 Then
                koder_str &= " - "
            End If
            If counter = 2 Then ' Kode
                koder_str += " " & MTTKode2KortForklaring(koder_list(i), Nothing) & " /  "
            End If
            counter += 1
            ' The counter cycles 0, 1, 2 to track a field's position within its group of three.
            If counter > 2 Then
                counter = 0
            End If
        Next
        If koder_str.Length > 4 And InStr(koder_str, " /  ") > 0 Then
            koder_str = koder_str.Substring(0, koder_str.Length - 4)
        End If

        Return koder_str
    End Function

    ''' <summary>
    ''' Reads a web browser page's text as the same "userId@OK" reply and stamps the user's last
    ''' calendar update exactly as Skriv_Fil does.
    ''' </summary>
    Private Sub Weblicens_DocumentCompleted1(ByVal sender As Object, ByVal e As WebBrowserDocumentCompletedEventArgs)
        Dim str2 As String() = sender.DocumentText.ToString.Split("@")
        If str2.Length = 2 Then
            Dim svarBrugerId As Integer
            If str2(1) = "OK" AndAlso Integer.TryParse(str2(0), svarBrugerId) Then
                SQL_command("Update Bruger_planer set Kalender_opdt_sidst = '" & Date.Now & "' where UserID = " & svarBrugerId & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "'", "Plan_to_kalender  - update kalender_opdt_sidst", Nothing, True, "")
            End If
        End If
    End Sub

End Module
