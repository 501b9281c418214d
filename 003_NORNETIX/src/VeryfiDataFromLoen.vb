' Compares one week of shift codes read from an outside source with the codes stored in the plan's
' Ugeplan rows, and lists in a grid each person and day where they differ. Button1 picks the
' source. If the plan's OptimaDep field is non-blank, text is fetched over HTTP for the plan's
' date range; otherwise a PDF is chosen, copied to a temp folder and converted to text by a SOAP
' service. Both paths pass the text to Insertdfileplan, which reads header lines (no "|") for year
' and week and data lines ("|"-separated: name key, then one field per day). It matches each data
' line to a user through the navne array and adds grid rows. People employed in the period but
' never matched are reported at the end, and Button2 copies the grid to the clipboard.
Imports System.IO
Imports System.Net

''' <summary>
''' Depends on shared module state: Plan_new (plan number, name, week dates, SendRequest1),
''' Lokalnogle, Ln, navne/maxnavne and UserCodeTableFromDate, plus helpers such as SQL_con,
''' datetodato and datotodate.
''' </summary>
Public Class VeryfiDataFromLoen
    Private Sub VeryfiDataFromLoen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Columns, in order: date, name, codes read from the source (headed "Indlæst PDF" even on
        ' the API path), codes stored for the plan, and the plan functions the person holds that
        ' day.
        DataGridView1.Columns.Add("Dato", "Dato")
        DataGridView1.Columns.Add("Navn", "Navn")
        DataGridView1.Columns.Add("MTT", "Indlæst PDF")
        DataGridView1.Columns.Add("NorneTix", "NorneTix")
        DataGridView1.Columns.Add("Funktion", "Funktion")
        ' Typing Dato as DateTime makes the grid treat it as a date, which Insertdfileplan relies
        ' on when it sorts by column 0.
        DataGridView1.Columns("Dato").ValueType = GetType(DateTime)
        DataGridView1.Columns("Dato").Width = 100
        DataGridView1.Columns("Navn").Width = 160
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim dsOptimaDep As New DataSet
        Dim sqlqOptimaDep As String
        ' Rows(0) below requires a matching Plan row; with no row, the indexing throws before any
        ' branch is chosen.
        sqlqOptimaDep = "SELECT Top 1 OptimaDep FROM [Plan] where lnogle = '" & Lokalnogle & "' and id = " & Plan_new.plannr
        dsOptimaDep = SQL_con(sqlqOptimaDep, "OptimaDep", "OptimaDep")
        Dim optimadep As String
        optimadep = dsOptimaDep.Tables("OptimaDep").Rows(0).Item("OptimaDep").ToString
        ' A non-blank OptimaDep selects the HTTP source; a blank one falls back to asking the user
        ' for a PDF.
        If optimadep.Trim <> "" Then
            MsgBox("Verifyer uge " & Date2Weeknumber(datetodato(Plan_new.Ugedato)))
            ' Sets TLS 1.2 process-wide before any request is made in this handler.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            Dim client As WebClient = New WebClient()
            Dim username As String = ""
            Dim password As String = ""
            ' The Basic header value is base64 of the ASCII bytes of "username:password".
            Dim authEncoded As String = Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes(username & ":" & password))
            client.Headers.Add("Authorization", "Basic " + authEncoded)

            ' Route segments are the department, then the plan's start and end dates, both
            ' converted with datetodato.
            Dim apiroute As New Uri("https://login.shiftservice.example/shiftinfoapi/api/OptimaExtract/GetShiftsAsTxt/" & optimadep & "/" & datetodato(Plan_new.Ugedato) & "/" & datetodato(Plan_new.Ugedato2) & "")
            Dim rstring As String
            rstring = Plan_new.SendRequest1(apiroute)
            ' Rewrites one specific code sequence and turns LF into CRLF; Insertdfileplan splits
            ' on LF only, so each line keeps a trailing CR on its last field.
            rstring = rstring.Replace(",2200,2200,700", ",,,700").Replace(vbLf, vbCrLf)
            Insertdfileplan(rstring)
        Else

            ' The grid is cleared only on the PDF path; on the HTTP path, new rows are appended to
            ' whatever the grid already holds.
            DataGridView1.Rows.Clear()
            DataGridView1.Refresh()
            OpenFileDialogupload.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            OpenFileDialogupload.Title = "Open a Text File"
            OpenFileDialogupload.FileName = ""
            OpenFileDialogupload.Filter = "PDF Files|*.pdf"
            Dim result As DialogResult = OpenFileDialogupload.ShowDialog()
            Dim filenavnpdf As String = OpenFileDialogupload.FileName()
            ' Cancelling does nothing; the dialog is disposed only after a file was chosen.
            If result <> System.Windows.Forms.DialogResult.Cancel Then
                OpenFileDialogupload.Dispose()
                ' The check is a substring test on the lower-cased path, so ".pdf" anywhere in the
                ' name passes.
                If InStr(filenavnpdf.ToLower, ".pdf") > 0 Then
                    Cursor = Cursors.WaitCursor
                    uploadfileplan(filenavnpdf)
                    Cursor = Cursors.Default
                Else
                    MsgBox("Dette er ikke en PDF fil")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Copies the chosen PDF to HOStemp\&lt;plannr&gt;.pdf, sends its bytes to pdf_2_txt, deletes
    ''' the user's original file on success, then hands the returned text to Insertdfileplan; any
    ''' failure shows a message and stops before the grid is filled.
    ''' </summary>
    Private Sub uploadfileplan(filenavn As String)

        ' CreateDirectory does nothing when the folder already exists, so this is safe to repeat
        ' on every run.
        Directory.CreateDirectory(DrevC("n") & "\Nornetix\HOStemp")

        Try
            ' An earlier copy for the same plan is removed first because File.Copy without
            ' overwrite throws when the target exists.
            If System.IO.File.Exists((DrevC("n") & "\Nornetix\HOStemp/" & Plan_new.plannr & ".pdf")) Then System.IO.File.Delete(DrevC("n") & "\Nornetix\HOStemp/" & Plan_new.plannr & ".pdf")
            System.IO.File.Copy(filenavn, DrevC("n") & "\Nornetix\HOStemp/" & Plan_new.plannr & ".pdf")
        Catch ex As Exception
            ' Any copy failure, such as a missing source or an unwritable target, is shown and
            ' aborts.
            MsgBox(ex.ToString)
            Exit Sub
        End Try
        Dim streng1 As String = ""
        Dim service As PDF_convert_V21.pdf_V2SoapClient
        service = New PDF_convert_V21.pdf_V2SoapClient
        Dim fs1 As New System.IO.FileStream(DrevC("n") & "\Nornetix\HOStemp/" & Plan_new.plannr & ".pdf", IO.FileMode.OpenOrCreate, IO.FileAccess.Read)
        ' VB array bounds are upper indexes, so Length - 1 gives one byte per file byte; the file
        ' is read in a single Read call.
        Dim bt1(fs1.Length - 1) As Byte
        fs1.Read(bt1, 0, fs1.Length)
        fs1.Close()
        ' Calls longer than 60 seconds throw and land in the catch below.
        service.InnerChannel.OperationTimeout = New TimeSpan(0, 0, 60)

        Try
            ' The reply is "|"-separated; a first field of "Fejl" marks an error. The second field
            ' is shown only when it is 6 to 99 characters long, so "Fejl|Bad input" shows "Bad
            ' input".
            streng1 = service.pdf_2_txt(bt1, Ln & "_" & Lokalnogle, Plan_new.Plannavn & " Verifying", True)
            Dim streng1split() As String
            streng1split = streng1.Split("|")
            If streng1split(0) = "Fejl" Then
                If streng1split.Length > 1 AndAlso streng1split(1).Length > 5 AndAlso streng1split(1).Length < 100 Then
                    MsgBox(streng1split(1) & " -  Der er opstået en fejl på webservicen - afbryder")
                Else
                    MsgBox("Der er opstået en fejl på webservicen - afbryder")
                End If
                Exit Sub
            End If
        Catch ex As Exception
            ' Every exception from the call, not only a timeout, produces this message.
            MsgBox("Webservice ikke tilgængelig - timeout -  Prøv igen")
            Exit Sub
        End Try

        ' The user's original PDF is deleted only after a successful conversion; if deletion fails
        ' (for example, the file is open), nothing is compared.
        If IO.File.Exists(filenavn) Then
            Try

                IO.File.Delete(filenavn)
            Catch ex As Exception
                MsgBox("PDF er åben - Luk PDF filen!!")
                Exit Sub
            End Try
        End If

        Insertdfileplan(streng1, filenavn)


    End Sub
    ''' <summary>
    ''' Runs two passes over the lines: the first finds the week range to load, and the second
    ''' compares each data line day by day with the Ugeplan rows, adding grid rows and pruning
    ''' manglerdeArray.
    ''' </summary>
    Private Sub Insertdfileplan(streng1 As String, Optional filenavn As String = "")

        Dim strengarray() As String = streng1.Split(vbLf)
        Dim weekstart As String = ""
        Dim weekend As String = ""
        Dim db_ugeplan As String
        ' First pass: a line without "|" is a header. Split on spaces, word 3 is the year and word
        ' 2, stripped of its comma, is the week; words "a b 7, Y" give week 7 of year Y.
        For z As Integer = 0 To strengarray.Count - 1
            Dim strengcodearray() As String = strengarray(z).Split("|")
            If strengcodearray.Length = 1 Then
                Dim ord As String() = strengcodearray(0).Split(" ")
                ' weekstart comes from the first header only, while weekend is recomputed for
                ' every header, so the last header decides the end of the range.
                If weekstart = "" Then
                    If ord.Length > 3 Then

                        weekstart = GetWeekStartDate(ord(3), ord(2).Replace(",", ""))
                    End If

                End If


                If ord.Length > 3 Then
                    ' weekend is seven days after the last week's Monday, that is the next Monday,
                    ' and the query below includes it with <=.
                    weekend = datotodate(datetodato(GetWeekStartDate(ord(3), ord(2).Replace(",", "")), "").AddDays(+7))
                End If

            End If

        Next
        ' Loads the plan's Ugeplan rows in the range ordered by Dato; later code treats a week's
        ' rows as consecutive days from its Monday row, so one row per day is required.
        db_ugeplan = "select * from Ugeplan where Aplan = " & Plan_new.plannr & " and Lnogle = '" & Lokalnogle & "'  and Dato >= " & weekstart & " and Dato <= " & weekend & " order by Dato"
        ' Holds Id1 values as "-id-id-"; matched people are removed, so "-5-9-" becomes "-9-" once
        ' Id1 5 is found, and what remains is reported at the end.
        Dim manglerdeArray As String = "-"
        Dim arb As String = "SELECT Id1,id,Plan_Ansat,Kompetence_alle,Kompetence FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID where Lnogle = '" & Lokalnogle & "' order by id "
        Dim ds_bruger As New DataSet
        ds_bruger = SQL_con(arb, "Bruger", "Henter alle navne under udfylder plan")
        For Brugernr = 0 To ds_bruger.Tables("Bruger").Rows.Count - 1
            ' Only users employed during at least part of the range are expected on the source.
            If Ansat_I_En_Del_Af_Perioden(Plan_new.plannr, ds_bruger.Tables("Bruger").Rows(Brugernr).Item("Plan_Ansat").ToString, weekstart, weekend) = "Ja" Then
                manglerdeArray = manglerdeArray & ds_bruger.Tables("Bruger").Rows(Brugernr).Item("Id1").ToString & "-"
            End If
        Next
        Dim ds_planadmin As New DataSet
        ' Each Ugeplanadmin row is a plan function whose "nr" names the Ugeplan column "r<nr>"
        ' checked further down.
        ds_planadmin = SQL_con("SELECT * From Ugeplanadmin where Lnogle = '" & Lokalnogle & "' and Aplan = " & Plan_new.plannr, "PlanAdmin", "MTTliste_New_Load")

        Dim ds_ugeplan As New DataSet

        ds_ugeplan = SQL_con(db_ugeplan, "Ugeplan", "VeryfiDataFromLoen")
        ' idnummer is the Ugeplan row index of the current week's Monday (-1 if none), and uge
        ' holds that Monday value.
        Dim idnummer As Integer = -1
        Dim uge As Integer = 0

        For i As Integer = 0 To strengarray.Count - 1
            Dim strengcodearray() As String = strengarray(i).Split("|")
            'Finder ugenr og sætter i uge
            For z As Integer = i + 1 To strengarray.Count - 1
                Dim strengcodearray2() As String = strengarray(z).Split("|")
                Dim ugeFundet As Boolean = False
                If strengcodearray2.Length = 1 Then
                    Dim ord As String() = strengcodearray2(0).Split(" ")
                    If ord.Length > 3 Then
                        ' GetWeekStartDate returns the datotodate form as Object; storing it in an
                        ' Integer requires that form to be numeric.
                        uge = GetWeekStartDate(ord(3), ord(2).Replace(",", ""))
                    End If
                    If uge > 0 Then
                        idnummer = -1
                        For y As Integer = 0 To ds_ugeplan.Tables("Ugeplan").Rows.Count - 1
                            ' Compares the Dato text with the Integer uge through VB's implicit
                            ' conversion; the last equal row wins.
                            If ds_ugeplan.Tables("Ugeplan").Rows(y).Item("Dato").ToString = uge Then
                                idnummer = y
                                ugeFundet = True
                            End If
                        Next
                    End If
                End If

                If ugeFundet = True Then
                    Exit For
                End If
            Next

            ' Only data lines are compared: field 0 is the name key and fields 1 onward are the
            ' days, with field 1 being Monday.
            If strengcodearray.Length > 1 Then
                Dim bid As Integer = 0
                Dim bnavn As String = ""
                Dim idplan As String = ""
                For q As Integer = 0 To strengcodearray.Count - 1
                    If q = 0 Then
                        Dim adjustSplitRow() As String
                        adjustSplitRow = strengcodearray(q).Split("|")
                        Dim a As Integer = 0
                        bid = 0
                        Do While a < maxnavne
                            ' navne(a, 7) is a ","-separated list of "|"-separated entries. An
                            ' entry counts when it has more than 4 parts, part 0 is this plan and
                            ' part 4 contains the key.
                            If InStr(navne(a, 7), adjustSplitRow(0)) > 0 Then
                                Dim navnfiltersplit() As String = navne(a, 7).Trim(",").Split(",")
                                For ff As Integer = 0 To navnfiltersplit.Length - 1
                                    Dim adjustSplitRow2() As String = navnfiltersplit(ff).Split("|")
                                    If adjustSplitRow2.Length > 4 AndAlso adjustSplitRow2(0) = Plan_new.plannr AndAlso InStr(adjustSplitRow2(4), adjustSplitRow(0)) > 0 Then
                                        ' With q = 0, these checks test the week's Monday against
                                        ' the start of the week containing part 1, and the Sunday
                                        ' before it against part 2. Together they accept entries
                                        ' whose period reaches this week.
                                        If datotodate(datetodato(uge, "").AddDays(q)) >= datotodate(FindFirstDateInWeek(datetodato(adjustSplitRow2(1)))) Then
                                            If datotodate(datetodato(uge, "").AddDays(q - 1)) <= adjustSplitRow2(2) Then
                                                ' navne column 0 is the Id1 used in manglerdeArray
                                                ' and column 2 is the displayed name; the Do loop
                                                ' stops at the first navne row that yields a bid.
                                                bid = navne(a, 0)
                                                bnavn = navne(a, 2)
                                                idplan = adjustSplitRow(0)
                                                manglerdeArray = manglerdeArray.Replace("-" & bid & "-", "-")
                                            End If
                                        End If
                                    End If
                                Next
                                If bid <> 0 Then
                                    Exit Do
                                End If
                            End If
                            a += 1
                        Loop
                    ElseIf idnummer > -1 AndAlso bid > 0 Then
                        ' Day field q maps to Ugeplan row idnummer + q - 1; with Monday at row 7,
                        ' q = 3 reads row 9, the Wednesday.
                        Dim datemtterror As String = ds_ugeplan.Tables("Ugeplan").Rows(idnummer + q - 1).Item("Dato").ToString
                        Dim datofdfile As String = datotodate(datetodato(uge, "").AddDays(q - 1))
                        If datemtterror <> datofdfile Then
                            datemtterror = datemtterror
                        End If
                        ' Takes the user's stored codes for that day from the Koder_I_Nornetix
                        ' column of the day's row.
                        Dim bkoderNornetix As String = Hent_Brugers_koder_i_dag(bid, ds_ugeplan.Tables("Ugeplan").Rows(idnummer + q - 1).Item("Koder_I_Nornetix").ToString)
                        'nornetix
                        If UserCodeTableFromDate <= CInt(ds_ugeplan.Tables("Ugeplan").Rows(idnummer + q - 1).Item("Dato")) Then
                            Dim activenavneArray2(,) As String = GetUserCodeFromDB(1, bid.ToString.Split("|"), ds_ugeplan.Tables("Ugeplan").Rows(idnummer + q - 1).Item("Dato"))
                            Dim activenavneArray3() As String = activenavneArray2(0, 0).Trim(",").Split(",")
                            bkoderNornetix = Hent_Brugers_koder_i_dag(bid, activenavneArray2(0, 0))
                        End If

                        ' Skips the bid's digit count plus 3 characters, then cuts at the next
                        ' "|", so Kode2nornetixf starts with "|" followed by start|end|code
                        ' triplets; bid 42 skips 5 characters first.
                        Dim fnornetix As Integer = bid.ToString.Length + 3

                        Dim MTh As Integer = bkoderNornetix.Substring(fnornetix).IndexOf("|")
                        Dim Kode2nornetixf As String = bkoderNornetix.Substring(fnornetix + MTh)
                        ' The whole-day span "0000|2359" is folded into one token before
                        ' splitting, which shifts the triplet positions after it.
                        Kode2nornetixf = Kode2nornetixf.Replace("0000|2359", "777")

                        Dim Kode2nornetix() As String = Kode2nornetixf.Split("|")
                        Dim KodeStarth As String = "-1"
                        Dim KodeSluth As String = "-1"
                        Dim nyearbstidnornetix As String = "|"
                        ' Builds a merged list: two adjacent triplets with the same code, where
                        ' the first's end equals the second's start, become one span.
                        ' "0800|1200|A|1200|1600|A" becomes "0800|1600|A". Triplets whose code is
                        ' "099" are dropped.
                        For t As Integer = 1 To Kode2nornetix.Count - 1 Step 3
                            If nyearbstidnornetix <> "|" Then
                                nyearbstidnornetix &= "|"
                            End If
                            If Kode2nornetix(t) <> "" AndAlso Kode2nornetix(t + 1) <> "" Then
                                KodeStarth = Kode2nornetix(t)
                                KodeSluth = Kode2nornetix(t + 1)
                                Try
                                    ' Any exception here (for example, t + 2 past the end) is
                                    ' swallowed, so that triplet is left out of the merged list.
                                    Kode2nornetix(t + 2) = SplitCode1(Kode2nornetix(t + 2), "Code")
                                    If t + 5 <= Kode2nornetix.Length - 1 Then
                                        If Kode2nornetix(t + 2) = Kode2nornetix(t + 5) AndAlso Kode2nornetix(t + 1) = Kode2nornetix(t + 3) Then

                                            KodeStarth = Kode2nornetix(t)
                                            KodeSluth = Kode2nornetix(t + 4)
                                            nyearbstidnornetix &= KodeStarth & "|" & KodeSluth & "|" & Kode2nornetix(t + 5)
                                            ' Together with Step 3, this skips the triplet just
                                            ' merged, so merges happen at most two at a time.
                                            t += 3
                                        Else
                                            If Kode2nornetix(t + 2) <> "099" Then
                                                nyearbstidnornetix &= Kode2nornetix(t) & "|" & Kode2nornetix(t + 1) & "|" & Kode2nornetix(t + 2)
                                            End If
                                        End If
                                    Else
                                        If Kode2nornetix(t + 2) <> "099" Then
                                            nyearbstidnornetix &= Kode2nornetix(t) & "|" & Kode2nornetix(t + 1) & "|" & Kode2nornetix(t + 2)
                                        End If
                                    End If
                                Catch ex As Exception

                                End Try
                            Else
                                ' Triplets with an empty start or end are kept as they are when
                                ' all three fields exist and the code is not "099".
                                If Kode2nornetix.Length >= t + 3 Then
                                    If Kode2nornetix(t + 2) <> "099" Then
                                        nyearbstidnornetix &= Kode2nornetix(t) & "|" & Kode2nornetix(t + 1) & "|" & Kode2nornetix(t + 2)
                                    End If
                                End If
                            End If
                        Next

                        ' Source day fields are comma-separated; the part from the first comma
                        ' onward is kept with commas turned into "|", so "X,0800,1600,A" becomes
                        ' "|0800|1600|A".
                        Dim id As String = strengcodearray(1 + q - 1)
                        Dim newid As String = id
                        If InStr(id, ",") > 0 Then
                            newid = id.Substring(id.IndexOf(","), id.Length - id.IndexOf(",")).Replace(",", "|")
                        End If
                        newid = newid.Replace(",", "|")

                        ' 2400 is turned into 0000 on both sides so that midnight ends compare
                        ' equal.
                        newid = newid.Replace("2400", "0000")
                        Kode2nornetixf = Kode2nornetixf.Replace("2400", "0000")
                        ' Letter suffixes on code 100 are removed from the stored side only.
                        Kode2nornetixf = Kode2nornetixf.Replace("100D", "100")
                        Kode2nornetixf = Kode2nornetixf.Replace("100M", "100")
                        Kode2nornetixf = Kode2nornetixf.Replace("100C", "100")
                        ' A lone "/" or "*" gets a leading "|" to match the delimited form of the
                        ' other values.
                        If newid = "/" Then
                            newid = "|/"
                        End If
                        If newid = "*" Then
                            newid = "|*"
                        End If


                        'Txt_MTT1_og_Nornetix_Tider
                        If Kode2nornetixf = "|||VET|||/" AndAlso newid = "|||/" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||VET|||700" AndAlso newid = "|||/" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||VET|||700" AndAlso newid = "|||700" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||700" AndAlso newid = "|||VET" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||VET" AndAlso newid = "|||700" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||" AndAlso newid = "|||/" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||*" AndAlso newid = "|||/" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||/" AndAlso newid = "|||*" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||/" AndAlso newid = "|||700" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||/" AndAlso newid = "|||VET" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||VET" AndAlso newid = "|||/" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||700" AndAlso newid = "|||*" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||*" AndAlso newid = "|||700" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||VET" AndAlso newid = "|||/" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||790" AndAlso newid = "|||/" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||/" AndAlso newid = "|||790" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||700" AndAlso newid = "|||730" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||730" AndAlso newid = "|||700" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||700|||790" AndAlso newid = "|||700" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||700" AndAlso newid = "|||700|||790" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||700|||770" AndAlso newid = "|||770|||700" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||770|||700" AndAlso newid = "|||700|||770" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||700|||790" AndAlso newid = "|||790|||700" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||790|||700" AndAlso newid = "|||700|||790" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||700" AndAlso newid = "|||730|||700" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||730|||700" AndAlso newid = "|||700" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||VET" AndAlso newid = "|||/" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||VET" AndAlso newid = "|||/" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||VET" AndAlso newid = "|||/" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||700" AndAlso newid = "|||/" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||FSH" AndAlso newid = "|||FSH|||790" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||FSH|||790" AndAlso newid = "|||FSH" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||ØNSKE" AndAlso newid = "|||700" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||ØNSKE|||700" AndAlso newid = "|||700" Then
                            Kode2nornetixf = ""
                            newid = ""
                        ElseIf Kode2nornetixf = "|||/" AndAlso newid = "/VS@andet" Then
                            Kode2nornetixf = ""
                            newid = ""
                        End If
                        ' Removes "/" and "*" entries with empty times from the merged list before
                        ' it is compared.
                        nyearbstidnornetix = nyearbstidnornetix.Replace("|||/", "")
                        nyearbstidnornetix = nyearbstidnornetix.Replace("|||*", "")
                        nyearbstidnornetix = nyearbstidnornetix.Trim("\")
                        ' Rejoins the stored codes without outer "|", reducing any field that
                        ' contains "\" with SplitCode1 so it matches the merged list's code form.
                        Dim arrayKode2nornetixf As String() = Kode2nornetixf.Trim("|").Split("|")
                        Kode2nornetixf = ""
                        For y As Integer = 0 To arrayKode2nornetixf.Count - 1
                            If InStr(arrayKode2nornetixf(y), "\") > 0 Then
                                arrayKode2nornetixf(y) = SplitCode1(arrayKode2nornetixf(y), "Code")
                            End If
                            Kode2nornetixf &= arrayKode2nornetixf(y)
                            If y < arrayKode2nornetixf.Count - 1 Then
                                Kode2nornetixf &= "|"
                            End If
                        Next
                        ' A row is added only when the source differs from both the stored codes
                        ' and the merged list, so differences that exist only in how a span is
                        ' split are not shown.
                        If newid.Trim(vbCrLf).Trim("|").Trim("\") <> Kode2nornetixf.Trim("|").Trim("\") Then

                            If newid.Trim("|").Trim("\") <> nyearbstidnornetix.Trim("|").Trim("\") Then

                                ' bruger is typed Object, so PlanAnsat and Id1 are resolved late,
                                ' at run time.
                                Dim bruger As Object = New SingleUser
                                GetSingelUserFromId1(bruger, bid)
                                Dim admt1brugerfastap As String = Ansat_denne_dag_som_Fast(Plan_new.plannr, bruger.PlanAnsat, ds_ugeplan.Tables("Ugeplan").Rows(idnummer + q - 1).Item("Dato").ToString)
                                Dim admt1brugeracesv As String = Ansat_denne_dag_som_Timelonnede(Plan_new.plannr, bruger.PlanAnsat, ds_ugeplan.Tables("Ugeplan").Rows(idnummer + q - 1).Item("Dato").ToString)
                                Dim admt1importeret As String = Importeret_denne_dag(Plan_new.plannr, bruger.PlanAnsat, ds_ugeplan.Tables("Ugeplan").Rows(idnummer + q - 1).Item("Dato").ToString)
                                Dim mangler As Boolean = False
                                ' For hourly staff not imported that day, a difference is reported
                                ' only when paa_planen_denne_dag returns non-empty for them.
                                If admt1brugeracesv = "Ja" AndAlso admt1importeret = "Nej" Then
                                    If MTTliste_New.paa_planen_denne_dag(ds_ugeplan.Tables("Ugeplan").Rows(idnummer + q - 1).Item("Dato").ToString, bid.ToString, ds_planadmin, ds_ugeplan, False) <> "" Then
                                        mangler = True
                                    End If
                                End If

                                ' AndAlso binds tighter than OrElse: fixed staff are always
                                ' reported, and hourly staff only when mangler is set.
                                If admt1brugerfastap = "Ja" OrElse admt1brugeracesv = "Ja" AndAlso mangler <> False Then


                                    Dim findadmtbruger As String = ""
                                    For x As Integer = 0 To ds_planadmin.Tables("PlanAdmin").Rows.Count - 1
                                        ' A person holds a function that day when "[Id1]" appears
                                        ' in the row's "r<nr>" column; the names of all such
                                        ' functions are joined one per line.
                                        If InStr(ds_ugeplan.Tables("Ugeplan").Rows(idnummer + q - 1).Item("r" & ds_planadmin.Tables("PlanAdmin").Rows(x).Item("nr").ToString).ToString, "[" & bruger.Id1 & "]") > 0 Then
                                            If findadmtbruger <> "" Then
                                                findadmtbruger &= vbCrLf
                                            End If
                                            findadmtbruger += ds_planadmin.Tables("PlanAdmin").Rows(x).Item("Navn")
                                        End If
                                    Next
                                    ' Both code strings are formatted for display, and the cell
                                    ' tooltip keeps the matched name key.
                                    DataGridView1.Rows.Add(datetodato(ds_ugeplan.Tables("Ugeplan").Rows(idnummer + q - 1).Item("Dato").ToString), bnavn, FormatArbejdstidsCode(newid.Trim(vbCrLf)), FormatArbejdstidsCode(Kode2nornetixf), findadmtbruger)

                                    DataGridView1.AutoResizeRow(DataGridView1.Rows.Count - 1)
                                    DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(1).ToolTipText = idplan

                                End If
                            End If
                        End If
                    End If
                Next
            End If
        Next
        ' Colours are applied after sorting because sorting reorders rows; even indexes (y / 2
        ' whole) get light blue.
        DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        For y As Integer = 0 To DataGridView1.Rows.Count - 1
            If y / 2 = Int(y / 2) Then
                DataGridView1.Rows(y).DefaultCellStyle.BackColor = Color.LightBlue
            Else
                DataGridView1.Rows(y).DefaultCellStyle.BackColor = Color.White
            End If
        Next
        Dim mangtxt As String = ""
        ' For each Id1 still listed, the first navne row with that Id1 gives a wage number through
        ' Find_lonnummer; an empty result or "Tj: " leaves the "Mangler lønnummer!!" text.
        Dim manarray() As String = manglerdeArray.Trim("-").Split("-")
        For mm As Integer = 0 To manarray.Count - 1
            If manarray(mm) <> "" Then

                Dim findlnr = "Mangler lønnummer!!"
                For n As Integer = 0 To maxnavne - 1
                    If navne(n, 0) = manarray(mm) Then
                        Dim lonnr As String = Find_lonnummer(navne(n, 7).ToString.Split(","), weekstart, weekend)
                        If lonnr = "" OrElse lonnr = "Tj: " Then
                            Exit For
                        Else
                            findlnr = lonnr
                            Exit For
                        End If
                    End If
                Next
                mangtxt &= Id1toNavn(manarray(mm)) & " - " & findlnr & vbCrLf
            End If
        Next
        If mangtxt <> "" Then

            ' Shown only when someone was not matched; "Færdig" follows in every case.
            MsgBox("Disse personer kunne ikke findes på PDF og kunne ikke verifiseres:" & vbCrLf & vbCrLf & mangtxt)
        End If

        MsgBox("Færdig")
    End Sub
    ''' <summary>
    ''' Returns the Monday of ISO week `week`, where week 1 holds the year's first Thursday, in
    ''' datotodate form. Jan1Weekday counts Monday as 0 and Sunday as -1. For Monday to Thursday (or
    ''' Sunday), FirstMonday is the Monday on or before 1 January (Sunday gives +1); for Friday or
    ''' Saturday it is the next Monday. With 1 January a Wednesday, FirstMonday = -2, so week 3 is
    ''' day 12, 13 January.
    ''' </summary>
    Private Function GetWeekStartDate(year As Integer, week As Integer)
        Dim Jan1 = New DateTime(year, 1, 1)
        Dim Jan1Weekday = CInt(Jan1.DayOfWeek) - 1
        Dim FirstMonday = If(Jan1Weekday < System.DayOfWeek.Thursday, -Jan1Weekday, 7 - Jan1Weekday)
        Dim x As Integer = FirstMonday + (7 * (week - 1))
        ' ToShortDateString follows the current culture's short date format, which datotodate then
        ' has to parse.
        Return datotodate(Jan1.AddDays(x).ToShortDateString)
    End Function

    ''' <summary>
    ''' Keeps the grid and Button2 40 pixels from the form's right and bottom edges.
    ''' </summary>
    Private Sub VeryfiDataFromLoen_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        DataGridView1.Width = Me.Width - 40
        DataGridView1.Height = Me.Height - DataGridView1.Top - 40
        Button2.Left = Me.Width - Button2.Width - 40
    End Sub
    ''' <summary>
    ''' Lays out a "|"-separated triplet string for display: position t mod 3 = 0 is a
    ''' four-character start time, 1 is an end time prefixed " - ", and 2 is a code reduced by
    ''' SplitCode1. Each new triplet after the first starts on a new line, and an all-blank result
    ''' falls back to the input.
    ''' </summary>
    Private Function FormatArbejdstidsCode(DagensKoder As String)
        Dim arraykoder() As String = DagensKoder.Trim("|").Split("|")
        Dim newaftelanduge As String = ""
        newaftelanduge = ""
        For t = 0 To arraykoder.Count - 1
            ' Int(t / 3) = t / 3 holds only when t is a multiple of 3; times of any length other
            ' than 4 are left unformatted.
            If arraykoder(t) <> "" AndAlso Int(t / 3) = t / 3 AndAlso arraykoder(t).Length = 4 Then
                If newaftelanduge <> "" Then
                    newaftelanduge &= vbCrLf
                End If
                arraykoder(t) = FormaterTid(arraykoder(t))
            End If
            If arraykoder(t) <> "" AndAlso Int((t + 2) / 3) = (t + 2) / 3 AndAlso arraykoder(t).Length = 4 Then
                arraykoder(t) = " - " & FormaterTid(arraykoder(t))
            End If
            If arraykoder(t) <> "" AndAlso Int((t + 1) / 3) = (t + 1) / 3 Then
                arraykoder(t) = SplitCode1(arraykoder(t), "Code")
            End If
            ' Any token containing "\" is also reduced, whatever its position.
            If InStr(arraykoder(t), "\") > 0 Then
                arraykoder(t) = SplitCode1(arraykoder(t), "Code")
            End If
            newaftelanduge = newaftelanduge & " " & arraykoder(t)
        Next
        If newaftelanduge.Trim = "" Then
            newaftelanduge = DagensKoder
        End If

        Return newaftelanduge
    End Function
    ''' <summary>
    ''' MultiSelect is enabled so SelectAll takes every row, and the header text is always included
    ''' in the copied content.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        DataGridView1.MultiSelect = True
        DataGridView1.SelectAll()
        DataGridView1.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Clipboard.SetDataObject(DataGridView1.GetClipboardContent)

        MsgBox("Kopieret til udklipsholder")
    End Sub
End Class
