' Shows the day's duties and appointments for one person picked from a list. Moving the list's
' current cell or changing the day runs NavnGridview_Udfyld first, which writes the person's duty
' lines and codes into Rum. It then runs getExchange, which starts the BackgroundWorker bw.
' bw_DoWork builds the appointment text in the shared ExchangeApp field, and bw_RunWorkerCompleted
' turns it into the label, tooltip and EmailPic.Tag. Showdatoadd holds the day offset from today,
' CurrentUserShow and CurrentDateShow stop repeated loads of the same person and day, and
' navnegrid_udfylder blocks re-entry into NavnGridview_Udfyld.
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports Calendar.DayView
Imports Renci.SshNet
Partial Public Class Systrayform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Its current row is the person shown: NavnGridview_Udfyld reads the Navn, Lokal, Id1 and ID
    ''' cells of that row, and getExchange passes its Id1 to the worker.
    ''' </summary>
    Friend WithEvents NavnGridview As System.Windows.Forms.DataGridView 'Klassisk datagrid
    ''' <summary>
    ''' Receives the duty lines built by NavnGridview_Udfyld; it is emptied before each new load, so
    ''' it only ever holds one person and day.
    ''' </summary>
    Friend WithEvents Rum As System.Windows.Forms.TextBox
    Friend WithEvents Idag As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents LokalLabel As System.Windows.Forms.Label
    Friend WithEvents NavnLabel As System.Windows.Forms.Label
    Friend WithEvents EmailPic As PictureBox
    Friend WithEvents ExchangeAppLabel As Label

    ''' <summary>
    ''' Offset in days from today for everything shown, 0 being today; Dag_Click moves it by one or
    ''' resets it, and bw_DoWork reads it too, so the appointments follow the same day.
    ''' </summary>
    Private Showdatoadd As Integer = 0
    Private start1 As Integer = 0

    Private MyLabel(9) As Button
    Private adminnr(9) As Integer
    Private adminAfd(9) As Integer
    Private PaArb(9) As String
    Dim colour As Integer = 0
    Dim SogAlleNavneauto As String = "Nej"
    Dim SogAlleLokalauto As String = "Nej"
    Dim SogAlleTlfauto As String = "Nej"
    Dim Knapper_er_loaded_kl As Integer = 25
    ''' <summary>
    ''' Re-entry guard for NavnGridview_Udfyld, which refreshes controls mid-run and can be reached
    ''' again from grid events while it is loading.
    ''' </summary>
    Dim navnegrid_udfylder As Boolean = False

    ''' <summary>
    ''' The worker's handlers are attached once here, and getExchange only starts it; attaching them
    ''' again elsewhere would run each handler twice per fetch.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        bw.WorkerReportsProgress = True
        bw.WorkerSupportsCancellation = True
        AddHandler bw.DoWork, AddressOf bw_DoWork
        AddHandler bw.RunWorkerCompleted, AddressOf bw_RunWorkerCompleted
    End Sub

    ''' <summary>
    ''' Builds the day caption and the person's name and local number on every call, but queries the
    ''' database only when the person or the date differs from the last load. It reads the
    ''' department's plans, the planners active that day and the week plan rows for the date, then
    ''' appends one line per planner cell that names the person, followed by the code summary.
    ''' </summary>
    Private Sub NavnGridview_Udfyld()
        If navnegrid_udfylder = True Then
            Exit Sub
        End If
        navnegrid_udfylder = True
        Try
            ' Y is -1 when the grid has no current cell, as right after Sog_TextChanged sets
            ' CurrentCell to Nothing; the guard is cleared here because Exit Sub skips the reset
            ' after End Try.
            If NavnGridview.CurrentCellAddress.Y = -1 Then
                navnegrid_udfylder = False
                Exit Sub
            End If

            ' Example: with Showdatoadd = 1 on a Monday the caption becomes "Tirsdag " followed by
            ' the short date, in the format of the current culture.
            If Showdatoadd = 0 Then
                Idag.Text = "Idag"
            Else
                Dim idagv2 As String = ""
                If System.DateTime.Now.AddDays(Showdatoadd).DayOfWeek = DayOfWeek.Sunday Then
                    idagv2 = "Søndag"
                End If
                If System.DateTime.Now.AddDays(Showdatoadd).DayOfWeek = DayOfWeek.Monday Then
                    idagv2 = "Mandag"
                End If
                If System.DateTime.Now.AddDays(Showdatoadd).DayOfWeek = DayOfWeek.Tuesday Then
                    idagv2 = "Tirsdag"
                End If
                If System.DateTime.Now.AddDays(Showdatoadd).DayOfWeek = DayOfWeek.Wednesday Then
                    idagv2 = "Onsdag"
                End If
                If System.DateTime.Now.AddDays(Showdatoadd).DayOfWeek = DayOfWeek.Thursday Then
                    idagv2 = "Torsdag"
                End If
                If System.DateTime.Now.AddDays(Showdatoadd).DayOfWeek = DayOfWeek.Friday Then
                    idagv2 = "Fredag"
                End If
                If System.DateTime.Now.AddDays(Showdatoadd).DayOfWeek = DayOfWeek.Saturday Then
                    idagv2 = "Lørdag"
                End If
                Idag.Text = idagv2 & " " & System.DateTime.Now.AddDays(Showdatoadd).ToShortDateString
            End If

            ' Centres the caption on x = 113: a caption 60 pixels wide gets Left = 113 - 30 = 83.
            Idag.Left = 113 - (Idag.Width / 2)
            NavnLabel.Text = NavnGridview.CurrentRow.Cells("Navn").Value
            LokalLabel.Text = NavnGridview.CurrentRow.Cells("Lokal").Value

            ' Right-aligns the local number at x = 222: a label 40 wide gets Left = 182.
            LokalLabel.Left = 222 - LokalLabel.Width

            NavnLabel.Refresh()
            LokalLabel.Refresh()

            ' Declared As Object, so the later PlanAnsat and PlanAnsatSD reads on it are resolved
            ' late-bound at run time, after GetSingelUserFromId1 has filled it.
            Dim User1 As Object = New SingleUser

            GetSingelUserFromId1(User1, NavnGridview.CurrentRow.Cells("Id1").Value)

            Dim Indlast_data_ja As Boolean = False
            If CurrentUserShow <> NavnGridview.CurrentRow.Cells("Id1").Value Then Indlast_data_ja = True
            If CurrentDateShow <> System.DateTime.Now.AddDays(Showdatoadd).ToShortDateString() Then Indlast_data_ja = True
            If Indlast_data_ja = False Then Exit Try

            ' The person and date are stored before loading, and the Catch clears them again, so a
            ' failed load is retried on the next call for the same pair.
            CurrentUserShow = NavnGridview.CurrentRow.Cells("Id1").Value
            CurrentDateShow = System.DateTime.Now.AddDays(Showdatoadd).ToShortDateString()


            ' Two or more days back (Showdatoadd of -2 or less) Rum is left empty and nothing is
            ' loaded; yesterday, at -1, is still loaded.
            If Showdatoadd < -1 Then
                Rum.Text = ""
                Exit Try
            End If

            Dim Planlagger_sql_ds As New DataSet

            ' Fetches the id and ShowCodeAndPay of each plan with Front = 'ja' for the department
            ' key Lokalnogle; apostrophes in the key are doubled before it goes into the SQL text.
            Planlagger_sql_ds = connect_db.SQL_con("Select id,ShowCodeAndPay from [plan] where Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and Front = 'ja' ", "Plan", "NavnGridview_Udfyld", Nothing, False, True, "", "")

            Rum.Text = ""
            'Hent de planlæggere
            Dim Folk_s_k As String = "Select Aplan, Nr, Navn, Tlf,Kl,Funktions_Start,Funktions_Slut,Fremmode_kategori,KunPlanlagger  from Ugeplanadmin where Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and KunPlanlagger = 'False'  and Funktions_Start <= " & datotodate(System.DateTime.Now.AddDays(Showdatoadd)) & " and Funktions_Slut >= " & datotodate(System.DateTime.Now.AddDays(Showdatoadd)) & " order by Gruppenr"
            ' Holds the planners whose function period covers the shown date and whose
            ' KunPlanlagger is 'False'; the Gruppenr order sets the order of lines in Rum within
            ' each plan.
            Dim Planlagger_sql_ds_2 As New DataSet
            Planlagger_sql_ds_2.Clear()
            Planlagger_sql_ds_2 = connect_db.SQL_con(Folk_s_k, "Ugeplanadmin", "NavnGridview_Udfyld", Nothing, False, True, "", "")

            'Hent ugeplan
            Dim ds_sql_ As New DataSet

            ' Week plan rows for the date and department; each carries Aplan, Dato, one r<Nr>
            ' column per planner and Koder_I_Nornetix.
            Dim plan_sql_dssql As String = "Select * from Ugeplan where   Dato = " & datotodate(System.DateTime.Now.AddDays(Showdatoadd).ToShortDateString) & " and Lnogle = '" & Replace(Lokalnogle, "'", "''") & "'"

            ds_sql_ = connect_db.SQL_con(plan_sql_dssql, "Ugeplan", "NavnGridview_Udfyld", Nothing, False, True, "", "")

            ' short2 walks the plans and short1 the week plan rows. ShortResult is reassigned for
            ' each row that has codes, so only the last such result reaches Rum.
            Dim short1 As Integer = 0
            Dim short2 As Integer = 0
            Dim ShortResult As String = ""
            Dim planlaencodes As String = ""


            'Løb alle planer igennem
            While short2 < Planlagger_sql_ds.Tables("Plan").Rows.Count

                'Check om der skal vises koder
                Dim ShowCode As Boolean = False
                ' Only the exact text "True" turns codes on; the flag is passed to
                ' RemoveTimeInText for every line of this plan.
                If Planlagger_sql_ds.Tables("Plan").Rows(short2).Item("ShowCodeAndPay").ToString() = "True" Then ShowCode = True


                ' A plan is searched only when Ansat_denne_dag returns "Ja" for the person's
                ' employment on the shown date.
                If Ansat_denne_dag(Planlagger_sql_ds.Tables("Plan").Rows(short2).Item("id").ToString, User1.PlanAnsat, datotodate(System.DateTime.Now.AddDays(Showdatoadd).ToShortDateString), User1.PlanAnsatSD) = "Ja" Then
                    short1 = 0
                    While short1 <= ds_sql_.Tables("Ugeplan").Rows.Count - 1 'Hvis plan er i ugeplan

                        If ds_sql_.Tables("Ugeplan").Rows(short1).Item("Aplan").ToString = Planlagger_sql_ds.Tables("Plan").Rows(short2).Item("id").ToString Then

                            Dim isSuperOrSelf As Boolean = False

                            ' AndAlso binds tighter than OrElse, so this is (logged on and Super
                            ' holds "-Aplan-") or (logged on and is the shown person). Example:
                            ' Super "-3-7-" matches Aplan 7 but not 17, because "-17-" is not in
                            ' it.
                            If Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & ds_sql_.Tables("Ugeplan").Rows(short1).Item("Aplan").ToString & "-") > 0 OrElse Logon_user IsNot Nothing AndAlso Logon_user.Id1 = NavnGridview.CurrentRow.Cells("Id1").Value Then
                                isSuperOrSelf = True
                            End If

                            Dim short5 As Integer = 0
                            ' For each planner of this plan whose period covers the row's Dato,
                            ' that planner's cell r<Nr> is searched for the person. The dates here
                            ' are compared as text.
                            While short5 <= Planlagger_sql_ds_2.Tables("Ugeplanadmin").Rows.Count - 1
                                If Planlagger_sql_ds_2.Tables("Ugeplanadmin").Rows(short5).Item("Aplan").ToString = Planlagger_sql_ds.Tables("Plan").Rows(short2).Item("id").ToString AndAlso Planlagger_sql_ds_2.Tables("Ugeplanadmin").Rows(short5).Item("Funktions_Start").ToString <= ds_sql_.Tables("Ugeplan").Rows(short1).Item("Dato").ToString AndAlso
                                            Planlagger_sql_ds_2.Tables("Ugeplanadmin").Rows(short5).Item("Funktions_Slut").ToString >= ds_sql_.Tables("Ugeplan").Rows(short1).Item("Dato").ToString Then
                                    ' Example: a planner with Nr 4 is read from column "r4", and
                                    ' the person with Id1 X counts as present when "[X]" occurs in
                                    ' that cell.
                                    If (InStr(ds_sql_.Tables("Ugeplan").Rows(short1).Item("r" & Planlagger_sql_ds_2.Tables("Ugeplanadmin").Rows(short5).Item("Nr").ToString).ToString, "[" & NavnGridview.CurrentRow.Cells("Id1").Value & "]")) > 0 Then
                                        Dim p5 As String = ""


                                        ' p5 is the text that follows the person's id in the cell,
                                        ' with times removed according to ShowCode.
                                        p5 = RemoveTimeInText(Get_text_after_userId1(ds_sql_.Tables("Ugeplan").Rows(short1).Item("r" & Planlagger_sql_ds_2.Tables("Ugeplanadmin").Rows(short5).Item("Nr").ToString).ToString, NavnGridview.CurrentRow.Cells("Id1").Value, True), ShowCode)


                                        'Fjern kursus , Bf , Afs+
                                        If isSuperOrSelf = False Then
                                            ' For viewers who are neither super nor the person,
                                            ' planners of category 2 or 3 keep p5 only if it holds
                                            ' one of the listed words, matched case-insensitively.
                                            ' Otherwise p5 is blanked, and just the planner's
                                            ' name, time and phone remain.
                                            If Planlagger_sql_ds_2.Tables("Ugeplanadmin").Rows(short5).Item("Fremmode_kategori").ToString = "2" AndAlso isSuperOrSelf = False OrElse Planlagger_sql_ds_2.Tables("Ugeplanadmin").Rows(short5).Item("Fremmode_kategori").ToString = "3" AndAlso isSuperOrSelf = False Then

                                                ' Matching is by substring through InStr, so "*" and
                                                ' "/" are literal characters, and "fri" also matches
                                                ' any longer word containing it.
                                                Dim match_inder_txt As String() = "Kursus|*|/|bf|afsp|fri|sovedag|sh-dag|møde|Tj.fri iht overenskomst|Ferie|vet".Split("|")
                                                Dim findes As Boolean = False
                                                Dim short4 As Integer = 0
                                                While short4 <= match_inder_txt.Length - 1
                                                    If InStr(p5.ToLower, match_inder_txt(short4).ToLower) > 0 Then findes = True : Exit While
                                                    short4 += 1
                                                End While
                                                'Fjern tekst
                                                If findes = False AndAlso isSuperOrSelf = False Then p5 = ""
                                            End If
                                        End If


                                        Dim ShowMember As Boolean = True

                                        'Fjern de funktionære der er nedprioriterede i denne vagt
                                        If Planlagger_sql_ds_2.Tables("Ugeplanadmin").Rows(short5).Item("KunPlanlagger").ToString = "True" AndAlso Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & ds_sql_.Tables("Ugeplan").Rows(short1).Item("Aplan").ToString & "-") = 0 Then
                                            ShowMember = False
                                        End If

                                        ' A line reads name, a space and p5, then "   Kl: " and
                                        ' the time if it is not blank, then "     (" phone ")"
                                        ' when there is a phone, and always ends with a new line.
                                        If ShowMember = True Then Rum.Text = Rum.Text & Planlagger_sql_ds_2.Tables("Ugeplanadmin").Rows(short5).Item("Navn").ToString & " " & p5 'hent funktionær navn i db og vis navn
                                        Rum.Refresh()
                                        If Planlagger_sql_ds_2.Tables("Ugeplanadmin").Rows(short5).Item("kl").ToString <> "" Then
                                            Dim kl As String = Planlagger_sql_ds_2.Tables("Ugeplanadmin").Rows(short5).Item("kl").ToString
                                            If kl.Trim <> "" Then Rum.Text = Rum.Text & "   Kl: " & kl

                                        End If

                                        If Planlagger_sql_ds_2.Tables("Ugeplanadmin").Rows(short5).Item("Tlf").ToString <> "" Then
                                            Rum.Text = Rum.Text & "     (" & Planlagger_sql_ds_2.Tables("Ugeplanadmin").Rows(short5).Item("Tlf").ToString & ")" & vbNewLine

                                        Else
                                            Rum.Text = Rum.Text & vbNewLine
                                        End If
                                    End If
                                End If
                                short5 += 1
                            End While

                            ' Codes are looked up once for each week plan row that matched the
                            ' plan, after its planner lines.
                            If ds_sql_.Tables("Ugeplan").Rows.Count > 0 Then
                                ' From UserCodeTableFromDate onward, codes come from the code
                                ' table. For earlier dates they come from the Koder_I_Nornetix
                                ' column of the week plan.
                                If UserCodeTableFromDate <= ds_sql_.Tables("Ugeplan").Rows(short1).Item("Dato").ToString Then
                                    ' The person's Id1 is split at each "-" and the parts are
                                    ' passed to GetUserCodeFromDB; the first cell of the result is
                                    ' used as the code id.
                                    Dim split_id1 As String() = NavnGridview.CurrentRow.Cells("Id1").Value.ToString.Split("-")
                                    Dim CodeFromDb(,) As String = GetUserCodeFromDB(1, split_id1, ds_sql_.Tables("Ugeplan").Rows(short1).Item("Dato").ToString, False, False)
                                    Dim Kodeid As String = CodeFromDb(0, 0)
                                    planlaencodes = Hent_Brugers_koder_i_dag(NavnGridview.CurrentRow.Cells("Id1").Value, Kodeid)
                                Else
                                    ' When the column marks the person as "[Id1]|VIKAR_KODE", no
                                    ' codes are fetched for this row.
                                    If InStr(ds_sql_.Tables("Ugeplan").Rows(short1).Item("Koder_I_Nornetix").ToString, "[" & NavnGridview.CurrentRow.Cells("Id1").Value & "]|VIKAR_KODE") = 0 Then
                                        planlaencodes = Hent_Brugers_koder_i_dag(NavnGridview.CurrentRow.Cells("Id1").Value, ds_sql_.Tables("Ugeplan").Rows(short1).Item("Koder_I_Nornetix").ToString)
                                    End If

                                End If

                                ' "[Id1]||||" means every code field is empty. Otherwise each
                                ' "[Id1]|" is removed, so "[X]|a|b||" becomes "a|b||", before
                                ' FindShortCode and PresentCodev2 format it.
                                If planlaencodes <> "[" & NavnGridview.CurrentRow.Cells("Id1").Value & "]||||" Then
                                    Dim newtext As String = planlaencodes.Replace("[" & NavnGridview.CurrentRow.Cells("Id1").Value & "]" & "|", "")

                                    ShortResult = Plan_new_OversigtLon.PresentCodev2(Me, Plan_new_Oversigt_Funk.FindShortCode(newtext, isSuperOrSelf), False, False, False, Nothing, False)
                                    planlaencodes = ""
                                End If
                            End If
                        End If

                        short1 += 1
                    End While
                End If

                short2 += 1

            End While

            ' The summary goes after a blank line, and FullLog records the row's ID, the whole
            ' text of Rum and the date only when a summary exists.
            If ShortResult <> "" Then
                Rum.Text &= vbNewLine & ShortResult

                FullLog("Popup", NavnGridview.CurrentRow.Cells("ID").Value, Rum.Text, datotodate(System.DateTime.Now.AddDays(Showdatoadd).ToShortDateString))
            End If
            Rum.Refresh()
        Catch ex As Exception
            ' Rum keeps whatever lines were appended before the exception; no message is shown.
            CurrentUserShow = Nothing
            CurrentDateShow = Nothing
        End Try
        ' This is reached from the end of the Try, from Exit Try and from the Catch, so the
        ' flag is always cleared on those paths.
        navnegrid_udfylder = False
    End Sub
    ''' <summary>
    ''' Key of the last completed load; the date is kept as a Date and compared with the short date
    ''' string of the shown day.
    ''' </summary>
    Private CurrentUserShow As String
    Private CurrentDateShow As Date
    ''' <summary>
    ''' Runs only when ExchangeAppointmentShow is set. Without a logged-on user it shows "Log ind";
    ''' otherwise it starts bw with the current Id1. If bw is busy, it waits up to 21 rounds of 500
    ''' ms (about 10.5 s), starting bw as soon as bw is idle and the last fetched id differs.
    ''' Because DoEvents runs other UI events during the wait, a click can enter this method again
    ''' from inside the loop.
    ''' </summary>
    Private Sub getExchange()
        If ExchangeAppointmentShow = True Then
            ToolTip1.SetToolTip(EmailPic, "")

            If Logon_user IsNot Nothing Then
                Try
                    ' A missing current row makes CurrentRow Nothing, so the read throws and the
                    ' Catch leaves without fetching.
                    If NavnGridview.CurrentRow.Cells("Id1").Value Is Nothing Then
                        navnegrid_udfylder = False
                        Exit Sub
                    End If
                Catch ex As Exception
                    Exit Sub
                End Try


                ExchangeAppLabel.Text = "Henter..."
                ' The tag is emptied so the previous person's appointments are not kept while the
                ' fetch runs; bw_RunWorkerCompleted sets it again.
                EmailPic.Tag = ""
                If bw.IsBusy <> True Then
                    bw.RunWorkerAsync(NavnGridview.CurrentRow.Cells("Id1").Value)
                Else
                    For short2 As Integer = 0 To 20
                        If bw.IsBusy = False AndAlso HentetId1Exchange <> NavnGridview.CurrentRow.Cells("Id1").Value Then
                            ExchangeAppLabel.Text = "Henter..."
                            bw.RunWorkerAsync(NavnGridview.CurrentRow.Cells("Id1").Value)
                            Exit Sub
                        End If
                        My.Application.DoEvents()

                        Threading.Thread.Sleep(500)

                    Next
                End If
            Else
                ExchangeAppLabel.Text = "Log ind"
                EmailPic.Tag = ""
                ToolTip1.SetToolTip(EmailPic, "Log ind for at se Outlook aftaler")
            End If
        End If
    End Sub
    Public bw As New BackgroundWorker()
    ''' <summary>
    ''' Written on the worker thread in bw_DoWork and read on the UI thread by the wait loop in
    ''' getExchange.
    ''' </summary>
    Private HentetId1Exchange As String
    ''' <summary>
    ''' Builds ExchangeApp as entries separated by Chr(255), with fields separated by Chr(254), then
    ''' Chr(253) and a status text. With EWS it calls Outlook_Aftaler_EWS; otherwise it reads the
    ''' stored rows of Plan_ExchangeApp for the week of the shown day.
    ''' </summary>
    Private Sub bw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Try

            If e.Argument Is Nothing Then Exit Sub
            HentetId1Exchange = CStr(e.Argument)
            ExchangeApp = ""
            If EWS = True Then
                ExchangeApp = Outlook_Aftaler_EWS(HentetId1Exchange, DatoHelper.datotodate(System.DateTime.Now.AddDays(Showdatoadd).ToShortDateString)) & "" & Chr(253) & "" & "Hentet fra outlook"
            Else

                ' Visdato is the shown day at midnight. Sunday's 0 becomes 7, so AddDays(1 -
                ' Ugedage) gives that week's Monday: a Wednesday (3) steps back 2 days, and a
                ' Sunday (7) steps back 6.
                Dim Visdato As Date = DateTime.Now.AddDays(Showdatoadd).ToShortDateString()
                Dim Ugedage As Integer = Visdato.DayOfWeek
                If Ugedage = 0 Then Ugedage = 7

                Dim pbStatslinje_Load2_tr = "SELECT * FROM Plan_ExchangeApp where Dato = "
                Dim pbStatslinje_Load2_tr2 As String = pbStatslinje_Load2_tr & "" & DatoHelper.datotodate(Visdato.AddDays((0 - Ugedage) + 1).ToShortDateString()) & "  and Lnogle = '" & Replace(Lokalnogle, "'", "''") & "'"

                Dim ExchangeAppDs As New DataSet
                Dim pbStatslinje_Load2_ds As New DataSet
                pbStatslinje_Load2_ds = connect_db.SQL_con(pbStatslinje_Load2_tr2, "Exchange", "front bw_DoWork", Nothing, False, True, "", "")


                Dim id As Integer = 0

                While id <= pbStatslinje_Load2_ds.Tables("Exchange").Rows.Count - 1

                    ' Each row is decrypted with TripleDES.Decrypt, and the part before the first
                    ' Chr(253) is split into entries; an entry needs at least seven fields, since
                    ' fewer throws into the Catch.
                    Dim emails() As String = TripleDES.Decrypt(pbStatslinje_Load2_ds.Tables("Exchange").Rows(id).Item("ExchangeApp")).ToString.Split(Chr(253))(0).Split(Chr(255))

                    For Emailid = 0 To emails.Count - 1
                        Dim udd() As String = emails(Emailid).Split(Chr(254))
                        ' An entry is kept only for the selected person, only when its range
                        ' udd(1)..udd(3) covers the shown day, and only if the same seven fields
                        ' were not already appended. Dates are compared as dates.
                        If udd(0) = HentetId1Exchange AndAlso CDate(udd(1)).Date <= Visdato AndAlso CDate(udd(3)).Date >= Visdato AndAlso InStr(ExchangeApp, udd(0) & Chr(254) & udd(1) & Chr(254) & udd(2) & Chr(254) & udd(3) & Chr(254) & udd(4) & Chr(254) & udd(5) & Chr(254) & udd(6)) = 0 Then
                            ' The empty piece after a trailing Chr(255) has udd(0) = "" and fails
                            ' the id test for any non-empty id, so its missing fields are never
                            ' read.
                            ExchangeApp &= udd(0) & Chr(254) & udd(1) & Chr(254) & udd(2) & Chr(254) & udd(3) & Chr(254) & udd(4) & Chr(254) & udd(5) & Chr(254) & udd(6) & Chr(255)
                        End If
                    Next

                    id += 1
                End While

                ' No matching entry, even when rows were found, yields the "Fejl" text that
                ' bw_RunWorkerCompleted recognises by its prefix.
                If ExchangeApp = "" Then
                    ExchangeApp = "Fejl: Ikke kontakt til Exchange server"

                Else

                    ExchangeApp &= Chr(253) & "Sidst opdateret: " & pbStatslinje_Load2_ds.Tables("Exchange").Rows(0).Item("SidstOpdt").ToString

                End If
            End If

        Catch ex As Exception
            ' Errors show a message box from the worker thread and leave ExchangeApp as far as it
            ' was built.
            MsgBox(ex.Message)

        End Try
    End Sub
    ''' <summary>
    ''' Written by bw_DoWork and read and cleared by bw_RunWorkerCompleted; getExchange only starts
    ''' a new run when bw is not busy.
    ''' </summary>
    Dim ExchangeApp As String = ""

    ''' <summary>
    ''' Splits ExchangeApp at Chr(253): part 0 is the appointments or an error, and part 1 is the
    ''' status for the label tooltip. An error is the exact profile message or text longer than 4
    ''' characters starting with "Fejl", so a bare "Fejl" counts as appointments. An error shows
    ''' "?", puts the message on EmailPic's tooltip and clears ExchangeApp. Otherwise the label
    ''' shows "Aftaler" with the entries in EmailPic.Tag, or "% aftaler" when there are none.
    ''' </summary>
    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim udd() As String = ExchangeApp.Split(Chr(253))
        ToolTip1.SetToolTip(ExchangeAppLabel, "")
        If udd(0) = "Bruger ingen regions email i profil" OrElse udd(0).Length > 4 AndAlso udd(0).Substring(0, 4) = "Fejl" Then
            ToolTip1.SetToolTip(EmailPic, udd(0))

            ExchangeApp = ""
            ExchangeAppLabel.Text = "?"

            EmailPic.Tag = ""

        Else
            If udd(0) <> "" Then
                ExchangeAppLabel.Text = "Aftaler"
                EmailPic.Tag = udd(0)
                If udd.Count > 1 Then
                    ToolTip1.SetToolTip(ExchangeAppLabel, udd(1))

                End If
            Else
                ExchangeAppLabel.Text = "% aftaler"

                EmailPic.Tag = ""
                If udd.Count > 1 Then
                    ToolTip1.SetToolTip(ExchangeAppLabel, udd(1))
                End If
            End If
        End If
    End Sub
    Dim contextMenuForColumn1 = New ContextMenu()
    Private Loadknapper_busy As Boolean = False

    ''' <summary>
    ''' True while ParameterGrouddata.loadGrundData runs.
    ''' </summary>
    Public Shared LoadingGrunddataBusy As Boolean = False
    ''' <summary>
    ''' Reset by Nyheder once its news have been shown.
    ''' </summary>
    Public Shared sysbakke_tooltip_show As Integer = 0

    ''' <summary>
    ''' Fills the list of the department's people (navne): short ID, name and local number. Runs on
    ''' Load and again when the department changes.
    ''' </summary>
    Public Sub Systray_Load() Handles MyBase.Load
        ' Columns are created only on the first run, so a rerun after a department change just
        ' refills the rows; Id1 is hidden but still read by NavnGridview_Udfyld and getExchange.
        If NavnGridview.Columns.Count = 0 Then
            For Each k As String In {"Id1", "ID", "Navn", "Lokal"}
                NavnGridview.Columns.Add(k, k)
            Next
            NavnGridview.Columns("Id1").Visible = False
        End If
        NavnGridview.Rows.Clear()
        ' Row i is filled from navne row i, and Sog_TextChanged relies on that order when it reads
        ' navne(i, 3).
        For i As Integer = 0 To maxnavne - 1
            NavnGridview.Rows.Add(navne(i, 0), navne(i, 1), navne(i, 2), navne(i, 10))
        Next
    End Sub

    ''' <summary>
    ''' Runs on every move of the current cell, including Sog_TextChanged setting it to Nothing,
    ''' where NavnGridview_Udfyld stops early and getExchange finds no current row.
    ''' </summary>
    Private Sub NavnGridview_CurrentCellChanged(sender As Object, e As EventArgs) Handles NavnGridview.CurrentCellChanged
        NavnGridview_Udfyld()
        getExchange()
    End Sub

    ''' <summary>
    ''' The arrows and "Idag" over the shown person's duties move the day one back, one on or to
    ''' today.
    ''' </summary>
    Private Sub Dag_Click(sender As Object, e As EventArgs) Handles Pridayfront.Click, Nextdayfront.Click, SpringIdag.Click
        ' Example: from today, two clicks on Pridayfront give -2, so Rum stays empty; SpringIdag
        ' sets 0.
        Showdatoadd = If(sender Is SpringIdag, 0, Showdatoadd + If(sender Is Nextdayfront, 1, -1))
        NavnGridview_Udfyld()
        getExchange()
    End Sub

    ''' <summary>
    ''' Søg keeps the people whose name, initials or local number hold the text, of every section or,
    ''' with "Søg alle afs.." off, of the user's own (Afsnit), and shows the first of them.
    ''' </summary>
    Private Sub Sog_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged, SogAlle.CheckedChanged
        ' Cleared first so that the first row still visible after filtering becomes the current
        ' one.
        NavnGridview.CurrentCell = Nothing
        For i As Integer = 0 To NavnGridview.Rows.Count - 1
            With NavnGridview.Rows(i)
                ' A row matches when "Navn ID Lokal", joined by spaces, holds the text in any
                ' case; "12" finds a local number 4127, and a text with a space can span two
                ' fields.
                .Visible = (SogAlle.Checked OrElse navne(i, 3) = Afsnit) AndAlso (.Cells("Navn").Value & " " & .Cells("ID").Value & " " & .Cells("Lokal").Value).ToString.ToLower.Contains(TextBox1.Text.ToLower)
                If .Visible AndAlso NavnGridview.CurrentCell Is Nothing Then NavnGridview.CurrentCell = .Cells("Navn")
            End With
        Next
    End Sub

    ''' <summary>
    ''' Kalender opens the user's month with the appointments, as Nyheder's calendar button does.
    ''' </summary>
    Private Sub BotKalender_Click(sender As Object, e As EventArgs) Handles BotKalender.Click
        If Logon_user Is Nothing Then
            MsgBox("Du skal først logge ind - prøv igen!!")
            Exit Sub
        End If
        ' An open instance is closed first, so Show opens it afresh.
        If PlanPersonlig.Created Then PlanPersonlig.Close()
        PlanPersonlig.Show()
    End Sub

    ''' <summary>
    ''' Dokumenter opens the department's documents as Nyheder's Links item does: the Dokumenter
    ''' window for Dokument_Version "1", Link for any other.
    ''' </summary>
    Private Sub DokumenterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DokumenterToolStripMenuItem.Click
        If Dokument_Version = "1" Then Dokumenter.Show() Else Link.Show()
    End Sub

    ''' <summary>
    ''' The front, opened from the tray icon, hides once the mouse has left it.
    ''' </summary>
    Private Sub Systrayform_Mouse(sender As Object, e As EventArgs) Handles Me.MouseHover, Me.MouseMove, Me.MouseLeave
        ' Checking Bounds, rather than hiding on each MouseLeave, keeps the form open when the
        ' pointer only moves onto one of its child controls, which also raises MouseLeave on the
        ' form.
        If Not Bounds.Contains(Cursor.Position) Then Hide()
    End Sub

End Class
