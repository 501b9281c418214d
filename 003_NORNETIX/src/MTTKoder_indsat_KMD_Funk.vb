' Builds and stores an encrypted internal message to a user, and checks rows of time-code grids.
' Send_mail_til_bruger_KMD loads a small dataset through connect_db.SQL_con, fills a new row with
' the encrypted subject and body plus sender fields from Logon_user, and saves it with
' SQL_SaveDataset. Tjek_Til_Fra_READONLY_KMD locks or unlocks the Til and Fra cells of an edit
' grid according to a row's Til_Fra value. Tjek_DGVKoder_KMD validates each row of a code grid
' against the MTTKoder parameter table and leaves its verdict in the shared Koder_OK field,
' stopping at the first error it shows.
Imports System.Data
Imports System.Data.SqlClient

Module MTTKoder_indsat_KMD_Funk
    ''' <summary>
    ''' Result of the last Tjek_DGVKoder_KMD run: "Ja" when every check passed, "Nej" after the
    ''' first failed check; the sub returns nothing, so callers read this field after the call.
    ''' </summary>
    Public Koder_OK As String
    ''' <summary>
    ''' Id1 is the recipient's user id. Overskrift keeps the sentinel "Empty" to mean the fixed
    ''' default subject, and Onlymessage True stores Tekst alone as the body, with no greeting,
    ''' comment prompt or signature.
    ''' </summary>
    Public Sub Send_mail_til_bruger_KMD(ByVal Id1 As Integer, ByVal Tekst As String, ByVal Tekst_andring As String, Optional ByVal Overskrift As String = "Empty", Optional ByVal Onlymessage As Boolean = False)
        Dim objDataSet = New DataSet
        Dim ds As System.Data.DataSet
        Dim adapter As System.Data.SqlClient.SqlDataAdapter
        ' TOP 1 loads at most one existing row; the new message goes into the dataset's "Nyheder"
        ' table, and element 0 of the result is the DataSet and element 1 the adapter that later
        ' saves it.
        Dim result() As Object = connect_db.SQL_con("SELECT TOP 1 * FROM Mail", "Nyheder", "Send_mail_til_bruger", Nothing, True, True, "", "")
        ds = result(0)
        adapter = result(1)

        Dim tlf As String
        Dim row As DataRow

        ' The HTML signature becomes plain text: <br> turns into a line break and all tags are
        ' removed. A signature of only spaces or &nbsp; falls back to the user's name.
        tlf = System.Text.RegularExpressions.Regex.Replace(GetSignatur().ToString.Replace("<br>", vbNewLine), "<.*?>", "").Trim()
        If tlf.Replace("&nbsp;", "").Replace(" ", "") = "" Then
            tlf = Logon_user.Navn
        End If

        row = ds.Tables("Nyheder").NewRow
        ' Recipient key in the form d-<id>-(0)-; for example, Id1 = 42 gives "d-42-(0)-".
        row("Til") = "d-" & Id1 & "-(0)-"
        row("Dato") = datotodate(Date.Now.ToShortDateString)
        ' The literal "Empty" is the default of Overskrift, so a caller that passes no subject
        ' gets the fixed one.
        If Overskrift = "Empty" Then
            row("Overskrift_bin") = TripleDES.Encrypt("Ændring af mødetid")
        Else
            row("Overskrift_bin") = TripleDES.Encrypt(Overskrift)
        End If
        If Onlymessage = False Then
            If Tekst_andring <> "" Then
                Dim Title As String = "Vil du medsende kommentar?"
                Dim Question As String = "Sende?"
                ' A change comment is only offered through a Yes/No dialog owned by the
                ' MTTKoder_indsat form; Yes puts Tekst_andring before Tekst, No sends Tekst alone.
                ' The first string argument is shown as the message and the second as the caption.
                If MessageBox.Show(My.Forms.MTTKoder_indsat, Title, Question, MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.Yes Then
                    row("Nyheder_bin") = TripleDES.Encrypt("Hej " & Id1toNavn(Id1) & vbNewLine & vbNewLine & Tekst_andring & vbNewLine & vbNewLine & Tekst & vbNewLine & vbNewLine & vbNewLine & "Mvh " & vbNewLine & tlf)
                Else
                    row("Nyheder_bin") = TripleDES.Encrypt("Hej " & Id1toNavn(Id1) & vbNewLine & vbNewLine & Tekst & vbNewLine & vbNewLine & vbNewLine & "Mvh " & vbNewLine & tlf)
                End If
            Else
                row("Nyheder_bin") = TripleDES.Encrypt("Hej " & Id1toNavn(Id1) & vbNewLine & vbNewLine & Tekst & vbNewLine & vbNewLine & vbNewLine & "Mvh " & vbNewLine & tlf)
            End If
        Else
            row("Nyheder_bin") = TripleDES.Encrypt(Tekst)
        End If
        row("Set1") = "d-"
        row("Setgem") = "d-"
        row("Rumnr") = "0"
        row("Udlober") = 0
        row("Andretdato") = 0
        row("Tilfoj") = 0
        row("Afd") = Logon_user.Afd
        row("Bet") = Logon_user.Bet
        row("Vis") = "-"
        row("Oprettet") = Logon_user.Id1
        row("Navn") = Logon_user.Navn

        Dim minut As String = ""
        ' Minutes are zero-padded but hours are not: at 9:05 Tid becomes "9:05", at 14:30 it
        ' becomes "14:30".
        If Date.Now.TimeOfDay.Minutes < 10 Then
            minut = "0" & Date.Now.TimeOfDay.Minutes
        Else
            minut = Date.Now.TimeOfDay.Minutes
        End If
        row("Tid") = Date.Now.TimeOfDay.Hours & ":" & minut
        row("MailAfsenderSlet") = 0
        ' The row is added to the table so that SQL_SaveDataset, given the same dataset and
        ' adapter, has it to store.
        ds.Tables("Nyheder").Rows.Add(row)
        Call SQL_SaveDataset(ds, adapter, "Nyheder", "Send_mail_til_bruger", Nothing, True, "", "", "")
    End Sub
    ''' <summary>
    ''' page is late bound and must expose DGVkoder and MTTKoderRetteDGV; Y picks the DGVkoder row
    ''' to read and Y1 the MTTKoderRetteDGV row to change. Til_Fra "1" or "2" makes Til and Fra
    ''' editable with a white background; any other value makes them read-only and light gray.
    ''' </summary>
    Public Sub Tjek_Til_Fra_READONLY_KMD(ByVal page As Object, ByVal Y As Object, ByVal Y1 As Object)
        If page.DGVkoder.Rows(Y).Cells("Til_Fra").Value.ToString = "1" OrElse page.DGVkoder.Rows(Y).Cells("Til_Fra").Value.ToString = "2" Then
            ' del tid på et tidspunkt 
            page.MTTKoderRetteDGV.Rows(Y1).Cells("Til").ReadOnly = False
            page.MTTKoderRetteDGV.Rows(Y1).Cells("Til").Style.BackColor = Color.White

            page.MTTKoderRetteDGV.Rows(Y1).Cells("Fra").ReadOnly = False
            page.MTTKoderRetteDGV.Rows(Y1).Cells("Fra").Style.BackColor = Color.White
        Else
            ' udbetaling eller 2 tidspunkt på kode 999
            page.MTTKoderRetteDGV.Rows(Y1).Cells("Til").ReadOnly = True
            page.MTTKoderRetteDGV.Rows(Y1).Cells("Til").Style.BackColor = Color.LightGray

            page.MTTKoderRetteDGV.Rows(Y1).Cells("Fra").ReadOnly = True
            page.MTTKoderRetteDGV.Rows(Y1).Cells("Fra").Style.BackColor = Color.LightGray
        End If
    End Sub
    Public Sub Opret_DGVKoder_KMD(ByVal Page As Object, ByVal Dat As Integer)
    End Sub
    ''' <summary>
    ''' Page is late bound and used as the grid itself, with Kode, Fra and Til cells per row; Dat
    ''' picks the LoenSystem period. Each failing check shows a MsgBox, sets Koder_OK to "Nej" and
    ''' returns at once, so only the first problem is reported. ShowError False suppresses only the
    ''' unknown-code and missing-activity checks; all other checks still report.
    ''' </summary>
    Public Sub Tjek_DGVKoder_KMD(ByVal Page As Object, ByVal Dat As Integer, ByVal ShowError As Boolean)
        Dim x As Integer = 0
        Dim aktivitest_fundet As Boolean = False
        ' Latest end time, as HHMM, of rows already put through the overlap check, so later rows
        ' before 13:00 can be moved onto the next day.
        Dim lastdate As Integer = 0

        Koder_OK = "Ja" ' Default is ok

        Do While x < Page.rows.count
            Dim KodeStr = Page.rows(x).cells("Kode").value.ToString
            ' Any exception in these checks, such as a cell whose Value is Nothing, skips the rest
            ' of them for this row without failing it.
            Try
                ' The comma-wrapped InStr is an exact membership test: Fra "888" finds ",888,"
                ' while "88" finds nothing. Such a Fra must leave Til empty; the offending Til is
                ' cleared before returning.
                If InStr(",888,777,000,", "," & Page.rows(x).cells("Fra").value.ToString & ",") > 0 Then
                    If (Page.rows(x).cells("Til").value.ToString <> "") Then
                        MsgBox("linie " & x + 1 & ", Der må ikke være klokkekode på, når der bruges kode '888'/'777'/'000'")
                        Page.rows(x).cells("Til").value = ""
                        Koder_OK = "Nej"
                        Exit Sub
                    End If
                End If

                If (x + 1) < Page.rows.count Then
                    If InStr(",888,777,000,", "," & Page.rows(x).cells("Fra").value.ToString & ",") > 0 Then
                        If (Page.rows(x).cells("Til").value.ToString <> "") Then
                            MsgBox("linie " & x + 1 & " og linie " & x + 2 & ", Der må ikke være klokkekode på, når der bruges kode '888'/'777'/'000'")
                            Page.rows(x).cells("Til").value = ""
                            Koder_OK = "Nej"
                            Exit Sub
                        End If
                        ' Two consecutive rows may not both use one of these Fra codes; the bounds
                        ' check above keeps the last row, which has no successor, out of this
                        ' test.
                        If (InStr(",888,777,000,", "," & Page.rows(x + 1).cells("Fra").value.ToString & ",") > 0) Then
                            MsgBox("linie " & x + 1 & " og linie " & x + 2 & ", Der må ikke være 2 af disse klokkekoder efter hinanden")
                            Koder_OK = "Nej"
                            Exit Sub
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try

            Dim kode999Nr As Integer = -1
            Dim q As Integer = 0
            Dim skaltjekkmaskinlog As Boolean = False
            Dim LoensystemDato As String = ""
            ' LoenSystem holds "name,from,to" entries separated by ";"; the first entry whose
            ' range contains Dat gives LoensystemDato, e.g. "A,1,100;B,101,200" with Dat 150 gives
            ' "B". With no match it stays empty, so only MTTKoder rows with an empty column 10 can
            ' match.
            Dim ListLoensystem As String() = ParameterGrouddata.LoenSystem.Split(";")

            For q = 0 To ListLoensystem.Length - 1
                Dim Coloen() As String = ListLoensystem(q).Split(",")
                If Dat >= Coloen(1) AndAlso Dat <= Coloen(2) Then
                    LoensystemDato = Coloen(0)
                    Exit For
                End If
            Next

            q = 0
            ' Takes the first MTTKoder row whose column 1 equals the Kode ignoring case and whose
            ' column 10 equals LoensystemDato. Its column 7, when set and not "0", turns on the
            ' overlap check; a column 4 of "0" to "3" marks an activity code, which is checked for
            ' the whole grid after the loop.
            Do While q < ParameterMttKoder_Helligdage.maxMTTKoder
                If ParameterMttKoder_Helligdage.MTTKoder(q, 1).ToLower = KodeStr.ToLower AndAlso ParameterMttKoder_Helligdage.MTTKoder(q, 10) = LoensystemDato Then
                    If ParameterMttKoder_Helligdage.MTTKoder(q, 7) <> "" AndAlso ParameterMttKoder_Helligdage.MTTKoder(q, 7) <> "0" Then
                        skaltjekkmaskinlog = True
                    End If
                    If ParameterMttKoder_Helligdage.MTTKoder(q, 4) = "0" OrElse ParameterMttKoder_Helligdage.MTTKoder(q, 4) = "1" OrElse ParameterMttKoder_Helligdage.MTTKoder(q, 4) = "2" OrElse ParameterMttKoder_Helligdage.MTTKoder(q, 4) = "3" Then
                        aktivitest_fundet = True
                    End If
                    kode999Nr = q
                    Exit Do
                End If
                q += 1
            Loop

            ' An unknown code fails only when ShowError is True; otherwise the row passes, since
            ' all later checks need a found code.
            If kode999Nr = -1 Then
                If ShowError = True Then
                    MsgBox("linie " & x + 1 & " / kode: " & KodeStr & ", Findes ikke - Kontakt Sydabex for oprettelse.")
                    Koder_OK = "Nej"
                    Exit Sub
                End If
            End If

            ' Column 5 = 1 requires times: Fra must be set, and Til must be empty exactly when Fra
            ' is 888, 777 or 000. Fra "08:00" with empty Til fails; Fra "888" with empty Til
            ' passes.
            If kode999Nr > -1 AndAlso ParameterMttKoder_Helligdage.MTTKoder(kode999Nr, 5) = 1 Then
                If Page.rows(x).cells("Fra").value.ToString = "" OrElse (InStr(",888,777,000,", "," & Page.rows(x).cells("Fra").value.ToString & ",") > 0 AndAlso Page.rows(x).cells("Til").value.ToString <> "") OrElse (InStr(",888,777,000,", "," & Page.rows(x).cells("Fra").value.ToString & ",") = 0 AndAlso Page.rows(x).cells("Til").value.ToString = "") Then
                    MsgBox("linie " & x + 1 & " / kode: " & KodeStr & ", mangler 'Til'/'Fra' tider")
                    Koder_OK = "Nej"
                    Exit Sub
                End If
            End If
            ' Column 5 = 2 accepts both times or neither, but not only one of them.
            If kode999Nr > -1 AndAlso ParameterMttKoder_Helligdage.MTTKoder(kode999Nr, 5) = 2 Then
                If (Page.rows(x).cells("Fra").value.ToString = "" AndAlso Page.rows(x).cells("Til").value.ToString <> "") OrElse (Page.rows(x).cells("Fra").value.ToString <> "" AndAlso Page.rows(x).cells("Til").value.ToString = "") Then
                    MsgBox("linie " & x + 1 & " / kode: " & KodeStr & ", Fejl i arbejdstider")
                    Koder_OK = "Nej"
                    Exit Sub
                End If
            End If

            If skaltjekkmaskinlog = True Then
                Dim theTiltime As Integer
                Dim theFratime As Integer
                If Page.rows(x).cells("Fra").value.ToString <> "" Then
                    If Page.rows(x).cells("Til").value.ToString <> "" Then
                        ' Times become HHMM integers by dropping the colon, e.g. "07:30" gives
                        ' 730, so they compare as numbers.
                        theFratime = Page.rows(x).cells("Fra").value.ToString.Replace(":", "")
                        theTiltime = Page.rows(x).cells("Til").value.ToString.Replace(":", "")
                        ' A row starting before the latest end seen and ending before 13:00 is
                        ' treated as the next day and shifted by 2400: after a row ending at 2300,
                        ' 01:00-05:00 becomes 2500-2900.
                        If theFratime < lastdate And theTiltime < 1300 Then
                            theFratime += 2400
                            theTiltime += 2400
                        End If
                        If theTiltime > lastdate Then
                            lastdate = theTiltime
                        End If
                        ' A start at or after the end means the shift crosses midnight:
                        ' 22:00-06:00 becomes 2200-3000. lastdate was updated before this step, so
                        ' it keeps the unwrapped end.
                        If theFratime >= theTiltime Then
                            theTiltime += 2400
                        End If

                        'check for overlap

                        Dim inde As Integer = -1
                        ' Compares row x with every other row j. fundetkode99 depends only on row
                        ' x's code and times, so it comes out the same for each j.
                        For j = 0 To (Page.rows.count - 1)
                            Dim fundetkode99 As Boolean = False
                            For i As Integer = 0 To (ParameterMttKoder_Helligdage.maxMTTKoder - 1)
                                If ParameterMttKoder_Helligdage.MTTKoder(i, 9) <> "True" Then
                                    If ParameterMttKoder_Helligdage.MTTKoder(i, 1) = Page.rows(x).cells("Kode").value.ToString AndAlso ParameterMttKoder_Helligdage.MTTKoder(i, 7) <> "" AndAlso ParameterMttKoder_Helligdage.MTTKoder(i, 7) <> "0" Then
                                        If Page.rows(x).cells("Fra").value.ToString <> "" Then
                                            If Page.rows(x).cells("Til").value.ToString <> "" Then
                                                fundetkode99 = True
                                                Exit For
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                            If x <> j Then
                                If fundetkode99 = True Then
                                    ' Row j's times are normalised like row x's, starting again
                                    ' from lastdate for each j; the next-day shift applies only to
                                    ' rows after x. The loop over MTTKoder does not stop at a
                                    ' match, so each matching entry repeats the test.
                                    Dim lastdateJ As Integer = lastdate
                                    For n As Integer = 0 To (ParameterMttKoder_Helligdage.maxMTTKoder - 1)
                                        If ParameterMttKoder_Helligdage.MTTKoder(n, 9) <> "True" Then
                                            If ParameterMttKoder_Helligdage.MTTKoder(n, 1) = Page.rows(j).cells("Kode").value.ToString AndAlso ParameterMttKoder_Helligdage.MTTKoder(n, 7) <> "" AndAlso ParameterMttKoder_Helligdage.MTTKoder(n, 7) <> "0" Then
                                                If Page.rows(j).cells("Fra").value.ToString <> "" Then
                                                    If Page.rows(j).cells("Til").value.ToString <> "" Then
                                                        Dim theFratimef As Integer = Page.rows(j).cells("Fra").value.ToString.Replace(":", "")
                                                        Dim theTiltimef As Integer = Page.rows(j).cells("Til").value.ToString.Replace(":", "")
                                                        If theFratimef < lastdateJ And j > x And theTiltimef < 1300 Then
                                                            theFratimef += 2400
                                                            theTiltimef += 2400
                                                        End If
                                                        If theTiltimef > lastdateJ Then
                                                            lastdateJ = theTiltimef
                                                        End If
                                                        If theFratimef >= theTiltimef Then
                                                            theTiltimef += 2400
                                                        End If
                                                        ' Ranges are half-open: 800-1200 and 1200-1400 only
                                                        ' touch and pass, while 800-1200 and 1100-1400
                                                        ' overlap because row j starts inside row x. inde
                                                        ' keeps the last overlapping row.
                                                        If (theFratime >= theFratimef AndAlso theFratime < theTiltimef) Then
                                                            inde = j
                                                        End If
                                                        If (theTiltime > theTiltimef AndAlso theTiltime <= theFratimef) Then
                                                            inde = j
                                                        End If
                                                        If (theFratimef >= theFratime AndAlso theFratimef < theTiltime) Then
                                                            inde = j
                                                        End If
                                                        If (theTiltimef > theFratime AndAlso theTiltimef <= theTiltime) Then
                                                            inde = j
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        Next
                        ' The message names both rows one-based, as the user sees them.
                        If inde > -1 Then
                            MsgBox("linie " & x + 1 & " og Linie " & inde + 1 & ", Der er overlap i arbejdstider")
                            Koder_OK = "Nej"
                            Exit Sub
                        End If
                    End If
                End If
            End If
            x += 1
        Loop

        ' Checked after all rows: with ShowError True the grid needs at least one code whose
        ' column 4 is "0" to "3", so an empty grid fails here.
        If aktivitest_fundet = False Then
            If ShowError = True Then
                MsgBox("Der er ikke nogen aktivitest kode (eks kode 100 / 700 / 790 osv.) dvs. på arbejde, syg eller fri ")
                Koder_OK = "Nej"
                Exit Sub
            End If
        End If
    End Sub


End Module
