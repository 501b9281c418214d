''' <summary>
''' A form that shows the logged-on user their own shift sheets. On load it settles on one plan the
''' user belongs to, asking through MsgBox_custom when there are several. It then fills OverDGV with
''' one row per distinct date of the user's Vagtsedler records, showing the week, the date, the role
''' name from that day's plan and the day's codes. Vis_Click loads every record for the selected
''' overview rows into VagterDGV, and print passes that grid to the print helper. Vis_Click reads
''' the hidden "Date" and "Koder" cells, so load must build those columns and fill them first.
''' </summary>
Public Class SeVagtSedler
    ''' <summary>
    ''' Holds the chosen plan number used by every plan query; during load it briefly holds a
    ''' dash-separated list of candidate plans.
    ''' </summary>
    Dim plannr As String
    Private Sub SeVagtSedler_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim ActivePlans As String
        plannr = ""

        ActivePlans = FindActivePlans()
        ' Keeps each plan number from 0 to 100 where the user is employed and the number appears
        ' wrapped in dashes in ActivePlans, so 1 cannot match inside 12. For example, ActivePlans
        ' "-2-5-" with employment on 2, 5 and 7 gives "2-5-".
        For i = 0 To 100
            If Ansat_I_Fremtid(i, Logon_user.PlanAnsat, "", 0) = "Ja" Then
                If InStr(ActivePlans, "-" & i & "-") > 0 Then
                    plannr += i & "-"
                End If
            End If
        Next
        If plannr = "" Then
            MsgBox("Du er ikke oprette på en plan")
            Me.Close()
            Exit Sub
        End If
        ' Removes the trailing dash: "2-5-" becomes "2-5" and "3-" becomes "3"; plannr is not
        ' empty here, so the length is at least 2.
        plannr = plannr.Substring(0, plannr.Length - 1)

        ' A dash left over means more than one plan. svar is filled with the prompt and then a
        ' number|name pair for each matching entry in Planer; after the dialog, svar is read back
        ' as the chosen plan number.
        If InStr(plannr, "-") > 0 Then
            MsgBox_custom.svar = "Du er oprettet på flere planer - hvilken plan vil du se?|160|"
            For i = 0 To ParameterGrouddata.MaxPlaner
                If InStr("-" & plannr & "-", "-" & ParameterGrouddata.Planer(i, 0) & "-") > 0 Then
                    MsgBox_custom.svar += ParameterGrouddata.Planer(i, 0) & "|" & ParameterGrouddata.Planer(i, 1) & "|"
                End If
            Next
            Dim msgs As New MsgBox_custom()
            msgs.ShowDialog()
            plannr = MsgBox_custom.svar
        End If

        ' Also covers a dialog that returns "0" or nothing.
        If plannr = "0" Or plannr = "" Then
            MsgBox("Du er ikke oprettet på en arbejdsplan")
            Me.Close()
            Exit Sub
        End If
        Navn.Text = Id1toNavn(Logon_user.Id1)

        OverDGV.Columns.Add("Id", "Id")
        OverDGV.Columns.Add("Uge", "Uge")
        OverDGV.Columns.Add("Dato", "Dato")
        OverDGV.Columns.Add("Date", "Date")
        OverDGV.Columns.Add("Vagt", "Vagt")
        OverDGV.Columns.Add("Koder", "Kodning")
        OverDGV.Columns("Id").Visible = False
        OverDGV.Columns("Date").Visible = False
        OverDGV.Columns("Koder").Visible = False
        OverDGV.Columns("Uge").Width = 60
        OverDGV.Columns("Dato").Width = 70

        VagterDGV.Columns.Add("Dato", "Dato")
        VagterDGV.Columns.Add("Start", "Start")
        VagterDGV.Columns.Add("Slut", "Slut")
        VagterDGV.Columns.Add("Varighed", "Varighed")
        VagterDGV.Columns.Add("Angivet", "Angivet")
        VagterDGV.Columns.Add("Tekst", "Tekst")
        VagterDGV.Columns.Add("Godkendt", "Godkendt")
        VagterDGV.Columns.Add("Koder", "kodning")
        VagterDGV.Columns.Add("Kommentar", "Kommentar fra planlægger")

        VagterDGV.Columns("Dato").Width = 80
        VagterDGV.Columns("Start").Width = 50
        VagterDGV.Columns("Slut").Width = 50
        VagterDGV.Columns("Varighed").Width = 50
        VagterDGV.Columns("Godkendt").Width = 50


        '---------------------------
        Dim conn As New SqlClient.SqlConnection
        ' One connection serves every query in the load, including those in the per-date loop, and
        ' is closed at the end.
        conn.ConnectionString = DatoHelper.conn(0)
        conn.Open()

        Dim vaktn As New DataSet
        Dim aktn As New DataSet
        Dim uger As New DataSet
        Dim sql As String
        Dim m As Integer
        Dim c As Integer
        Dim ditdato As Integer

        '---------------------------
        '--find rækken til denne bruger i Plan
        sql = "SELECT * FROM Ugeplanadmin where Aplan = @Aplan and Lnogle = @Lnogle"
        Dim Adapteradmin2 As New SqlClient.SqlDataAdapter(sql, conn)
        ' Each Planadmin row has an "nr" that names a column "r" & nr in Ugeplan and a "Navn" that
        ' is shown as the user's role for a day.
        Adapteradmin2.SelectCommand.Parameters.AddWithValue("@Aplan", plannr)
        Adapteradmin2.SelectCommand.Parameters.AddWithValue("@Lnogle", Lokalnogle & "")
        Adapteradmin2.Fill(aktn, "Planadmin")

        ' Sorting by Dato puts rows of the same date next to each other, which the ditdato check
        ' below needs in order to add only one overview row per date.
        sql = "SELECT * FROM Vagtsedler where Id11 = @Id11 and Lnogle = @Lnogle order by Dato desc"
        Dim AdapterBrugervagter As New SqlClient.SqlDataAdapter(sql, conn)
        AdapterBrugervagter.SelectCommand.Parameters.AddWithValue("@Id11", Logon_user.Id1)
        AdapterBrugervagter.SelectCommand.Parameters.AddWithValue("@Lnogle", Lokalnogle & "")
        AdapterBrugervagter.Fill(vaktn, "Bruger")

        Dim kdr As String = ""
        Dim kdr2 As String = ""
        While m < vaktn.Tables("Bruger").Rows.Count
            ' ditdato starts at 0, so the first record is always handled; a record with the same
            ' Dato as the previous one is skipped.
            If ditdato <> vaktn.Tables("Bruger").Rows(m).Item("Dato") Then
                ' Fill appends to the "Plan" table, so uger.Reset further down is needed for
                ' Rows(0) to be this date's plan row and not an earlier one.
                sql = "SELECT TOP 1 * FROM Ugeplan where Dato = @Dato and Lnogle = @Lnogle and Aplan = @Aplan"
                Dim Adapteruge2 As New SqlClient.SqlDataAdapter(sql, conn)
                Adapteruge2.SelectCommand.Parameters.AddWithValue("@Dato", vaktn.Tables("Bruger").Rows(m).Item("Dato"))
                Adapteruge2.SelectCommand.Parameters.AddWithValue("@Lnogle", Lokalnogle & "")
                Adapteruge2.SelectCommand.Parameters.AddWithValue("@Aplan", plannr)
                Adapteruge2.Fill(uger, "Plan")

                If uger.Tables("Plan").Rows.Count > 0 Then
                    ' Looks in the plan column of each role for "[Id1]"; if several match, the
                    ' last one wins. c is reset to 0 after the loop, ready for the next date.
                    While c < aktn.Tables("Planadmin").Rows.Count
                        If InStr(uger.Tables("Plan").Rows(0)("r" & aktn.Tables("Planadmin").Rows(c).Item("nr").ToString).ToString, "[" & Logon_user.Id1 & "]") > 0 Then
                            kdr = aktn.Tables("Planadmin").Rows(c)("Navn")
                        End If
                        c += 1
                    End While

                    ' Dates from UserCodeTableFromDate onward read codes through
                    ' GetUserCodeFromDB. Older dates take them from the day's Koder_I_Nornetix
                    ' text. Both paths drop the user's own "[Id1]|" prefix.
                    If vaktn.Tables("Bruger").Rows(m).Item("Dato") >= ParameterGrouddata.UserCodeTableFromDate Then
                        Dim arr As String(,) = New String(0, 2) {}
                        ' Only the first cell of the returned array is used, with commas trimmed
                        ' from both ends.
                        arr = CodeToFromDB.GetUserCodeFromDB(1, Logon_user.Id1.ToString.Split("|"), vaktn.Tables("Bruger").Rows(m).Item("Dato"), False, False)
                        kdr2 = arr(0, 0).Trim(",").ToString().Replace("[" & Logon_user.Id1 & "]|", "")
                    Else
                        kdr2 = Hent_Brugers_koder_i_dag(Logon_user.Id1, uger.Tables("Plan").Rows(0)("Koder_I_Nornetix").ToString).ToString.Replace("[" & Logon_user.Id1 & "]|", "")
                    End If
                    uger.Reset()
                    c = 0
                End If
                ' The Uge cell reads as week number, " - ", then the first four characters of
                ' Dato. The hidden Date cell keeps the raw Dato that Vis_Click queries by. If no
                ' plan row exists for the date, kdr and kdr2 are still empty and the Vagt and
                ' Koder cells stay blank.
                OverDGV.Rows.Add(New Object() {vaktn.Tables("Bruger").Rows(m).Item("Id11"), DatoHelper.Date2Weeknumber(datetodato(vaktn.Tables("Bruger").Rows(m).Item("Dato"), "")) & " - " & vaktn.Tables("Bruger").Rows(m).Item("Dato").ToString.Substring(0, 4), datetodato(vaktn.Tables("Bruger").Rows(m).Item("Dato"), "").ToShortDateString, vaktn.Tables("Bruger").Rows(m).Item("Dato"), kdr, PresentCode(kdr2, 1, vaktn.Tables("Bruger").Rows(m).Item("Dato"), False)})
                ditdato = vaktn.Tables("Bruger").Rows(m).Item("Dato")
                ' Clearing these stops a date without a plan row from taking the previous date's
                ' values.
                kdr = ""
                kdr2 = ""
            End If
            m += 1
        End While
        conn.Close()
    End Sub

    Private Sub Vis_Click(sender As Object, e As EventArgs) Handles Vis.Click
        ' Printing becomes possible only after the grid has been filled once.
        print.Enabled = True
        VagterDGV.Rows.Clear()
        Dim conn As New SqlClient.SqlConnection
        conn.ConnectionString = DatoHelper.conn(0)
        conn.Open()

        Dim data As New DataSet
        Dim su As Integer
        Dim sql As String
        Dim txt As String = ""
        Dim txt2 As String = ""
        Dim txt3 As String = ""
        Dim dsk As Integer
        ' Every selected overview row adds its day's records in order of Id1, followed by a blank
        ' separator row. One DataSet is reused and reset after each date.
        While su < OverDGV.RowCount
            If OverDGV.Rows(su).Selected Then
                sql = "SELECT * FROM Vagtsedler where Dato = @Dato and Lnogle = @Lnogle and Id11 = @Id11 order by Id1 "
                Dim adapter As New SqlClient.SqlDataAdapter(sql, conn)
                adapter.SelectCommand.Parameters.AddWithValue("@Dato", OverDGV.Rows(su).Cells("Date").Value)
                adapter.SelectCommand.Parameters.AddWithValue("@Lnogle", Lokalnogle & "")
                adapter.SelectCommand.Parameters.AddWithValue("@Id11", Logon_user.Id1)
                adapter.Fill(data, "Bruger")

                While dsk < data.Tables("Bruger").Rows.Count
                    ' Builds hours:minutes and pads the minutes by taking 2 − length zeros: minute
                    ' 5 gives "9:05", minute 30 gives "9:30". When both parts are empty, the
                    ' result is ":00".
                    txt = data.Tables("Bruger").Rows(dsk).Item("Tidstarttimer") & ":" & "00".Substring(0, 2 - data.Tables("Bruger").Rows(dsk).Item("Tidstartmin").ToString.Length) & data.Tables("Bruger").Rows(dsk).Item("Tidstartmin")
                    txt2 = data.Tables("Bruger").Rows(dsk).Item("Tidsluttimer") & ":" & "00".Substring(0, 2 - data.Tables("Bruger").Rows(dsk).Item("Tidslutmin").ToString.Length) & data.Tables("Bruger").Rows(dsk).Item("Tidslutmin")
                    txt3 = data.Tables("Bruger").Rows(dsk).Item("Tidialttimer") & ":" & "00".Substring(0, 2 - data.Tables("Bruger").Rows(dsk).Item("Tidialtmin").ToString.Length) & data.Tables("Bruger").Rows(dsk).Item("Tidialtmin")
                    Dim ekst As String = ""
                    ' Only these four Vagt_Afsp values add a marker in front of the text; any
                    ' other value adds none.
                    If data.Tables("Bruger").Rows(dsk).Item("Vagt_Afsp") = "Overarb." Then ekst = "## Overarb. ## "
                    If data.Tables("Bruger").Rows(dsk).Item("Vagt_Afsp") = "Opkald" Then ekst = "## Opkald ## "
                    If data.Tables("Bruger").Rows(dsk).Item("Vagt_Afsp") = "Afsp." Then ekst = "## Afsp. ## "
                    If data.Tables("Bruger").Rows(dsk).Item("Vagt_Afsp") = "Andet" Then ekst = "## Andet ## "
                    ' A time built from empty fields comes out as ":00" and is shown as blank.
                    If txt = ":00" Then txt = ""
                    If txt2 = ":00" Then txt2 = ""
                    If txt3 = ":00" Then txt3 = ""

                    ' The submitted codes get a leading "|" before PresentCode formats them for
                    ' that record's date.
                    Dim kodning As String = PresentCode("|" & data.Tables("Bruger").Rows(dsk).Item("FinalCodesFromUser").ToString, 1, data.Tables("Bruger").Rows(dsk).Item("Dato"), False)
                    ' The Angivet column shows the codes the user submitted. The Koder column
                    ' repeats the day's plan codes from the overview row, so the two can be
                    ' compared.
                    VagterDGV.Rows.Add(New Object() {datetodato(data.Tables("Bruger").Rows(dsk).Item("Dato"), "").ToShortDateString, txt, txt2, txt3, kodning, ekst & data.Tables("Bruger").Rows(dsk).Item("Tekst"), data.Tables("Bruger").Rows(dsk).Item("Godkendt"), OverDGV.Rows(su).Cells("Koder").Value.ToString, data.Tables("Bruger").Rows(dsk).Item("Kommentar")})
                    dsk += 1
                End While
                dsk = 0

                data.Reset()
                ' The separator row sets only the first six cells; the remaining cells stay empty.
                VagterDGV.Rows.Add(New Object() {"", "", "", "", "", ""})
            End If
            su += 1
        End While

        Dim tue As Boolean = False
        Dim fri As Boolean = False

        ' Shows the time columns only if some row has a start time, and Angivet only if some row
        ' has codes. The columns are made visible again first, so hiding from an earlier click
        ' does not persist.
        For su = 0 To VagterDGV.Rows.Count - 1
            If VagterDGV.Rows(su).Cells("Start").Value.ToString <> "" Then tue = True
            If VagterDGV.Rows(su).Cells("Angivet").Value.ToString <> "" Then fri = True
        Next
        VagterDGV.Columns("Start").Visible = True
        VagterDGV.Columns("Slut").Visible = True
        VagterDGV.Columns("Varighed").Visible = True
        VagterDGV.Columns("Angivet").Visible = True

        If tue = False Then
            VagterDGV.Columns("Start").Visible = False
            VagterDGV.Columns("Slut").Visible = False
            VagterDGV.Columns("Varighed").Visible = False
        End If
        If fri = False Then
            VagterDGV.Columns("Angivet").Visible = False
        End If

        conn.Close()
    End Sub

    Private Sub print_Click(sender As Object, e As EventArgs) Handles print.Click
        ' Prints VagterDGV as it currently stands, separator rows included.
        PrintDGVVagtsedlerenkelt.Print_DataGridView(VagterDGV)
    End Sub
End Class
