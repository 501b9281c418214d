' Part of the week-plan reader: turns stored plan cells into names, marks search hits, moves
' between weeks, prints, and builds a second view that shows codes. Cells hold comma-separated
' "[Id1] text" entries. nr2bruger, nr2brugerandenplan and nr2navn swap ids for names and commas
' for line breaks, and nr2bruger and nr2navn hold back past days unless the logged-on user has
' super rights on plannr. Every week change goes through Datomandag, which sets Datestart,
' Dateslut, Ugedato and Ugedato2 from MonthCalendar1. DataGridView1 has a shown and an id column
' per weekday, DataGridView2 one code column per weekday, and TjekStatus colours hits in both.
Imports NORNETIX.ClassNornetix
Imports System.IO
Imports System.Runtime.CompilerServices
Imports NORNETIX.CustomerExtensions
Imports System.Exception
Imports System.Reflection.Emit
Imports Calendar.DayView
Imports Newtonsoft.Json
Imports Microsoft.Win32
Imports NORNETIX.ClassAfdelinger
Imports System.Math
Imports System.Data.SqlClient
Imports System.Security.Cryptography

Partial Public Class Planread2_new
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Display text for day dag (days after Ugedato). Days from the cutoff on, and every day for a
    ''' user whose Super holds "-plannr-" or "-plannr(", show people employed or substituting that
    ''' day. Older days show only the logged-on user's own entries. Fremmode_kategori "2" filters
    ''' texts and drops people not on the day; "-1" keeps commas instead of line breaks.
    ''' </summary>
    Public Function nr2bruger(dat As String, dag As String, Nornetix_koder As String, LookBackDays As String, Optional Fremmode_kategori As String = "0")
        Dim Du1 As Date
        Du1 = datetodato(Ugedato, "")
        Du1 = Du1.AddDays(dag)

        ' i feeds both branches' name loops, each of which starts at 0.
        Dim i As Integer = 0
        ' The cutoff is yesterday, or LookBackDays days before now when that is numeric: "3" puts
        ' it three days before today.
        Dim DatoFrem As DateTime = DateTime.Now
        DatoFrem = DatoFrem.AddDays(-1)
        Dim today As DateTime = DatoFrem.ToShortDateString
        If IsNumeric(LookBackDays) Then
            DatoFrem = DateTime.Now
            DatoFrem = DatoFrem.AddDays(0 - CInt(LookBackDays))
            today = DatoFrem.ToShortDateString
        End If

        ' First branch: the day is on or after the cutoff, or the logged-on user has super rights
        ' on plannr.
        If Du1 >= today.ToShortDateString OrElse (Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & plannr & "-") > 0 OrElse (Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & plannr & "(") > 0)) Then
            If Fremmode_kategori = "2" Then
                Dim Slet1 As String
                Slet1 = ""
                Dim words = dat.Split(","c)
                For i1 As Integer = 0 To words.Count - 1
                    If InStr(words(i1), "[") > 0 Then
                        Dim bruger As String
                        bruger = words(i1).Substring(words(i1).IndexOf("["), words(i1).IndexOf("]") - words(i1).IndexOf("[") + 1)
                        Dim tjeksag As String
                        tjeksag = Get_text_after_userId1(words(i1), bruger, False).ToString.Trim
                        Dim Nornetix_kodeliste() As String
                        ' An entry keeps its text when that text contains any of these words,
                        ' ignoring case. The match is by substring, so a short word also hits
                        ' longer words that hold it.
                        Nornetix_kodeliste = "Kursus|*|/|bf|afsp|fri|sovedag|sh-dag|møde|Tj.fri iht overenskomst|Ferie|vet".Split("|")

                        Dim Kode_er_god As Boolean = False

                        For tæl2 As Integer = 0 To Nornetix_kodeliste.Length - 1
                            If InStr(tjeksag.ToLower, Nornetix_kodeliste(tæl2).ToLower) > 0 Then
                                Kode_er_god = True
                                Exit For
                            End If
                        Next

                        ' The person's own entry, and every entry seen by a super user, keeps its
                        ' text whatever it holds.
                        If Logon_user IsNot Nothing AndAlso IsNumeric(bruger.Replace("[", "").Replace("]", "")) AndAlso Logon_user.Id1 = bruger.Replace("[", "").Replace("]", "") OrElse
                            (Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & plannr & "-") > 0 OrElse (Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & plannr & "(") > 0)) Then
                            Kode_er_god = True
                        End If

                        ' A rejected entry keeps only its "[Id1]". Entries without "[" are never
                        ' added, so free texts vanish in category 2.
                        If Kode_er_god = False Then
                            Slet1 &= bruger & ","
                        Else
                            Slet1 &= words(i1) & ","
                        End If

                    End If
                Next
                ' Cuts the trailing comma.
                If Slet1.Length > 0 Then Slet1 = Slet1.Substring(0, Slet1.Length - 1)
                dat = Slet1
            End If

            ' A known id becomes its name when the person is employed or a substitute on day dag.
            ' Otherwise it is removed, or in category 2 turned into "[]" so the step below drops
            ' the whole entry. The loop stops once no "[" is left.
            Do While i < Maxnavnid1
                If InStr(Hvem_er_ansat_denne_dag(dag), "[" & navn(i, 0, 0) & "]") > 0 OrElse InStr(Hvem_er_vikar_denne_dag(dag), "[" & navn(i, 0, 0) & "]") > 0 Then
                    dat = dat.Replace("[" & navn(i, 0, 0) & "]", navn(i, 1, 0))
                Else
                    If Fremmode_kategori <> "2" Then
                        dat = dat.Replace("[" & navn(i, 0, 0) & "]", "")
                    Else
                        dat = dat.Replace("[" & navn(i, 0, 0) & "]", "[]")
                    End If

                End If
                i = i + 1
                If InStr(dat, "[") = 0 Then Exit Do
            Loop

            ' Drops every entry still holding "[": the "[]" markers and any id no name was found
            ' for. Example: "[7] vagt" for someone not on the day becomes "[] vagt" and
            ' disappears.
            If Fremmode_kategori = "2" Then
                Dim Slet1 As String
                Slet1 = ""
                Dim words = dat.Split(","c)
                For i1 As Integer = 0 To words.Count - 1
                    If InStr(words(i1), "[") = 0 Then
                        Slet1 &= words(i1) & ","
                    End If
                Next
                If Slet1.Length > 0 Then Slet1 = Slet1.Substring(0, Slet1.Length - 1)
                dat = Slet1
            End If

            ' Every category except "-1" puts each entry on its own line.
            If Fremmode_kategori <> "-1" Then dat = dat.Replace(",", vbCrLf)

            ' With ShowCodeAndPay set, text holding "¤" is laid out by
            ' Plan_new.FormatTextWithAlignment against DataGridView1.
            If ShowCodeAndPay AndAlso dat.IndexOf("¤") > -1 Then
                dat = Plan_new.FormatTextWithAlignment(dat, DataGridView1, 1, False)
            End If
            Return dat

        Else

            ' Past day without super rights: only entries holding the logged-on user's "[Id1]"
            ' remain, and with nobody logged on the result is empty.
            Dim Slet1 As String
            Slet1 = ""
            Dim words = dat.Split(","c)
            For i1 As Integer = 0 To words.Count - 1
                If InStr(words(i1), "[") > 0 Then

                    If (Logon_user IsNot Nothing AndAlso InStr(words(i1), "[" & Logon_user.Id1 & "]") > 0) OrElse
                            (Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & plannr & "-") > 0 OrElse (Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & plannr & "(") > 0)) Then
                        Slet1 &= words(i1) & ","
                    End If

                End If
            Next
            If Slet1.Length > 0 Then Slet1 = Slet1.Substring(0, Slet1.Length - 1)
            dat = Slet1
            ' Names here come from allenavn, without the employment check of the first branch.
            Do While i < Allemaxnavnid1
                dat = dat.Replace("[" & allenavn(i, 0, 0) & "]", allenavn(i, 1, 0))
                i = i + 1
                If InStr(dat, "[") = 0 Then Exit Do
            Loop
            If Fremmode_kategori <> "-1" Then dat = dat.Replace(",", vbCrLf)
            If ShowCodeAndPay AndAlso dat.IndexOf("¤") > -1 Then dat = Plan_new.FormatTextWithAlignment(dat, DataGridView1, 1, False)
            Return dat
        End If

    End Function

    ''' <summary>
    ''' Replaces ids with names from allenavn, with no date or rights filter, and puts each entry on
    ''' its own line.
    ''' </summary>
    Public Function nr2brugerandenplan(dat As String)
        Dim i As Integer = 0
        Do While i < Allemaxnavnid1
            dat = dat.Replace("[" & allenavn(i, 0, 0) & "]", allenavn(i, 1, 0))
            If InStr(dat, "[") = 0 Then Exit Do
            i = i + 1
        Loop
        dat = dat.Replace(",", Environment.NewLine)
        Return dat
    End Function

    ''' <summary>
    ''' Another id-to-name step, by navnid and employment on Dato through Ansat_denne_dag. It shows
    ''' days from yesterday on, every day for super users, or any day when Show is set; otherwise it
    ''' returns "". Kategori "2" and "3" strip entry texts as below. A person not employed that day
    ''' loses the id, but the text after it stays.
    ''' </summary>
    Public Function nr2navn(dat As String, Dato As String, Kategori As String, Optional Show As Boolean = False)

        Dim y31 As String = Dato

        ' Dato is compared, as the string it is, with yesterday's value from
        ' DatoHelper.datotodate.
        If y31 >= DatoHelper.datotodate(Now.AddDays(-1).ToShortDateString) _
            OrElse (Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & plannr & "-") > 0 OrElse (Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & plannr & "(") > 0 OrElse Show = True)) Then

            Dim i As Integer = 0
            For i = 0 To Maxnavnid - 1

                If InStr(dat, "[" & navnid(i, 0) & "]") > 0 Then
                    Dim ansatBruger As Object
                    ansatBruger = New SingleUser
                    ' ansatBruger is filled by All_Users.GetSingelUserFromId1 and checked with
                    ' Ansat_denne_dag for plannr and Dato.
                    All_Users.GetSingelUserFromId1(ansatBruger, navnid(i, 0))
                    If Ansat_denne_dag(plannr, ansatBruger.PlanAnsat, Dato, ansatBruger.PlanAnsatSD) = "Ja" Then

                        If Kategori = "2" OrElse Kategori = "3" Then
                            Dim tjeksag As String
                            tjeksag = Get_text_after_userId1(dat, navnid(i, 0), False).ToString.Trim
                            Dim Nornetix_kodeliste() As String
                            Nornetix_kodeliste = "Kursus|*|/|bf|afsp|fri|sovedag|sh-dag|møde|Tj.fri iht overenskomst|Ferie|vet".Split("|")

                            Dim Kode_er_god As Boolean = False
                            ' Only category "2" keeps texts through the word list. In category "3"
                            ' only the person themself or a super user keeps the text.
                            If Kategori = "2" Then
                                For tæl2 As Integer = 0 To Nornetix_kodeliste.Length - 1
                                    If InStr(tjeksag.ToLower, Nornetix_kodeliste(tæl2).ToLower) > 0 Then
                                        Kode_er_god = True
                                        Exit For
                                    End If
                                Next
                            End If

                            If (Logon_user IsNot Nothing AndAlso Logon_user.Id1 = navnid(i, 0)) OrElse
                                (Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & plannr & "-") > 0 OrElse (Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & plannr & "(") > 0)) Then Kode_er_god = True

                            ' The text is removed by replacing "[Id1] " plus it with "[Id1]", so
                            ' this only takes effect when exactly one space separates them.
                            If Kode_er_god = False AndAlso tjeksag <> "" Then
                                dat = dat.Replace("[" & navnid(i, 0) & "] " & tjeksag, "[" & navnid(i, 0) & "]")
                            End If
                        End If

                        ' A value longer than one character in navnid(i, 3) is added in brackets
                        ' after the name.
                        If navnid(i, 3).Length > 1 Then
                            dat = dat.Replace("[" & navnid(i, 0) & "]", Id1toNavn(navnid(i, 0)) & " (" & navnid(i, 3) & ")")
                        Else
                            dat = dat.Replace("[" & navnid(i, 0) & "]", Id1toNavn(navnid(i, 0)))
                        End If
                    Else
                        dat = dat.Replace("[" & navnid(i, 0) & "]", "")
                    End If
                End If
            Next

            dat = dat.Replace(",", Environment.NewLine)
            Return dat
        End If
        Return ""

    End Function

    ''' <summary>
    ''' Applies Sog's search to both grids for seven days. dat "Print" colours hits black on white
    ''' for paper; any other value colours them white on black. Neither "Print" nor "PrintDone"
    ''' changes which rows are visible. MakeVisible hides every row first, so only rows with a hit
    ''' show.
    ''' </summary>
    Sub TjekStatus(dat As String, Optional MakeVisible As Boolean = False)

        If DataGridView1.RowCount = 0 Then Exit Sub

        Dim Tæller As Integer = 0
        Dim tæller2 As Integer = 0
        Dim y11 As Integer
        Dim y21 As Integer
        Dim maxantal3 As Integer = 7
        If MakeVisible Then
            For i As Integer = 0 To DataGridView1.RowCount - 1
                DataGridView1.Rows(i).Visible = False
            Next
        End If
        Dim Søgefundet As Boolean = False
        Tæller = 0
        Do
            tæller2 = 0
            Dim soegCelle As String
            Do
                y11 = tæller2
                ' Day Tæller is column y21 - 1 = 1 + 2·Tæller in DataGridView1 (1, 3, … 13) and
                ' Tæller + 1 in DataGridView2. DataGridView2 may have fewer rows or none, hence
                ' the row checks and swallowed errors below.
                y21 = 2 + Tæller * 2
                ' Light gray rows keep their background. In other rows an earlier black hit is
                ' reset to white before the cell is tested again.
                If DataGridView1.Rows(y11).DefaultCellStyle.BackColor <> Color.LightGray Then
                    If DataGridView1.Rows(y11).Cells(y21 - 1).Style.BackColor = Color.Black Then
                        DataGridView1.Rows(y11).Cells(y21 - 1).Style.BackColor = Color.White
                    End If
                    Try
                        If y11 < DataGridView2.Rows.Count Then DataGridView2.Rows(y11).Cells(Tæller + 1).Style.BackColor = Color.White
                    Catch ex As Exception

                    End Try
                End If
                DataGridView1.Rows(y11).Cells(y21 - 1).Style.ForeColor = Color.Black
                Try
                    If y11 < DataGridView2.Rows.Count Then DataGridView2.Rows(y11).Cells(Tæller + 1).Style.ForeColor = Color.Black
                Catch ex As Exception

                End Try

                If Sog.Text.Trim <> "" Then

                    ' "/", "(" and ")" become "*" and the text is wrapped in "*", so a hit is the
                    ' search term as a whole token bounded by "*", a space or a line break. For
                    ' example, "AB/CD" becomes "*AB*CD*" and "cd" finds "*CD*". The term is
                    ' upper-cased; the cell text is taken as it is.
                    soegCelle = "*" & DataGridView1.Rows(y11).Cells(y21 - 1).Value.ToString.Replace("/", "*").Replace("(", "*").Replace(")", "*") & "*"
                    If InStr(soegCelle, "*" & Sog.Text.ToUpper.Trim & "*") > 0 _
                                OrElse InStr(soegCelle, "*" & Sog.Text.ToUpper.Trim & Environment.NewLine) > 0 _
                                OrElse InStr(soegCelle, Environment.NewLine & Sog.Text.ToUpper.Trim & "*") > 0 _
                                OrElse InStr(soegCelle, Environment.NewLine & Sog.Text.ToUpper.Trim & Environment.NewLine) > 0 _
                                OrElse InStr(soegCelle, Environment.NewLine & Sog.Text.ToUpper.Trim & " ") > 0 _
                                OrElse InStr(soegCelle, " " & Sog.Text.ToUpper.Trim & Environment.NewLine) > 0 _
                                OrElse InStr(soegCelle, " " & Sog.Text.ToUpper.Trim & " ") > 0 _
                                OrElse InStr(soegCelle, "*" & Sog.Text.ToUpper.Trim & " ") > 0 _
                                OrElse InStr(soegCelle, " " & Sog.Text.ToUpper.Trim & "*") > 0 Then
                        DataGridView1.Rows(y11).Visible = True
                        Søgefundet = True
                        If dat = "Print" Then
                            DataGridView1.Rows(y11).Cells(y21 - 1).Style.ForeColor = Color.Black
                            Try
                                If y11 < DataGridView2.Rows.Count Then DataGridView2.Rows(y11).Cells(Tæller + 1).Style.ForeColor = Color.Black
                            Catch ex As Exception

                            End Try

                        Else
                            DataGridView1.Rows(y11).Cells(y21 - 1).Style.ForeColor = Color.White
                            Try
                                If y11 < DataGridView2.Rows.Count Then DataGridView2.Rows(y11).Cells(Tæller + 1).Style.ForeColor = Color.White
                            Catch ex As Exception

                            End Try

                        End If

                        ' Hits on light gray rows change only their text colour.
                        If DataGridView1.Rows(y11).DefaultCellStyle.BackColor <> Color.LightGray Then
                            If dat = "Print" Then
                                DataGridView1.Rows(y11).Cells(y21 - 1).Style.BackColor = Color.White
                                Try
                                    If y11 < DataGridView2.Rows.Count Then DataGridView2.Rows(y11).Cells(Tæller + 1).Style.BackColor = Color.White
                                Catch ex As Exception

                                End Try
                            Else
                                DataGridView1.Rows(y11).Cells(y21 - 1).Style.BackColor = Color.Black
                                Try
                                    If y11 < DataGridView2.Rows.Count Then DataGridView2.Rows(y11).Cells(Tæller + 1).Style.BackColor = Color.Black
                                Catch ex As Exception

                                End Try
                            End If
                        End If
                    Else
                        ' Cells without a hit are greyed, so with a search every tested cell is
                        ' either marked or grey.
                        DataGridView1.Rows(y11).Cells(y21 - 1).Style.ForeColor = Color.Gray
                        Try
                            If y11 < DataGridView2.Rows.Count Then DataGridView2.Rows(y11).Cells(Tæller + 1).Style.ForeColor = Color.Gray
                        Catch ex As Exception

                        End Try

                    End If

                End If
                tæller2 = tæller2 + 1
            Loop Until tæller2 >= DataGridView1.RowCount
            Tæller = Tæller + 1
        Loop Until Tæller >= maxantal3

        ' Printing leaves visibility alone. Otherwise all rows come back unless MakeVisible found
        ' hits, and the header and HideFunctionDatagridview1 record which case holds.
        If dat <> "Print" AndAlso dat <> "PrintDone" Then
            If Søgefundet = False OrElse MakeVisible = False Then
                For i As Integer = 0 To DataGridView1.RowCount - 1
                    DataGridView1.Rows(i).Visible = True
                Next
                DataGridView1.Columns("Rum").HeaderText = "Funktioner"
                HideFunctionDatagridview1 = False
            Else
                DataGridView1.Columns("Rum").HeaderText = "Funktioner (Skjulte funktioner)"
                HideFunctionDatagridview1 = True
            End If
        End If

        If MakeVisible = True Then
            ' Scrolls to the first row left visible.
            For i As Integer = 0 To DataGridView1.Rows.Count - 1
                If DataGridView1.Rows(i).Visible = True Then
                    DataGridView1.FirstDisplayedScrollingRowIndex = i
                    Exit For
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' Sets the shown week from MonthCalendar1's selection. Datestart becomes its Monday and
    ''' Dateslut six days later, and Ugedato and Ugedato2 hold their texts.
    ''' </summary>
    Public Function Datomandag(dat As String)

        Dim v2(7) As Integer
        ' Per DayOfWeek (Sunday = 0), the days back to Monday: a Wednesday (3) goes back 2 days, a
        ' Sunday (0) back 6.
        v2(0) = 6
        v2(1) = 0
        v2(2) = 1
        v2(3) = 2
        v2(4) = 3
        v2(5) = 4
        v2(6) = 5
        Datestart.Value = MonthCalendar1.SelectionStart.Date.AddDays(-v2(MonthCalendar1.SelectionStart.DayOfWeek))
        ' The year comes from characters 6 to 9, the month from 3 and 4 and the day from 0 and 1
        ' of the date's text. That gives yyyyMMdd when the text reads dd, separator, MM,
        ' separator, yyyy.
        Me.Ugedato = Datestart.Value.Date.ToString.Substring(6, 4) & Datestart.Value.Date.ToString.Substring(3, 2) & Datestart.Value.Date.ToString.Substring(0, 2)

        Me.Ugedato2 = Datestart.Value.AddDays(6).Date.ToString.Substring(6, 4) & Datestart.Value.AddDays(6).Date.ToString.Substring(3, 2) & Datestart.Value.AddDays(6).Date.ToString.Substring(0, 2)
        Dateslut.Value = Datestart.Value.AddDays(6)

        Return Ugedato
    End Function

    ''' <summary>
    ''' Runs on a date picked in the calendar: shows the week number and date in Datotop and sets
    ''' the week through Datomandag.
    ''' </summary>
    Private Sub MonthCalendar1_DateChanged(sender As Object, e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar1.DateSelected
        nyplan = 0

        Datotop.Text = "Uge:" & Date2Weeknumber(MonthCalendar1.SelectionStart.Date) & " - " & MonthCalendar1.SelectionStart.Date

        Ugedato = Datomandag(MonthCalendar1.SelectionStart.Date)
    End Sub

    Private Sub Datotop_TextChanged(sender As System.Object, e As System.EventArgs) Handles Datotop.Click
        ' The calendar shows on a click on Datotop or on hover, and hides when the mouse leaves
        ' it.
        MonthCalendar1.Visible = True
    End Sub

    Private Sub MonthCalendar1__mouseon(sender As Object, e As System.EventArgs) Handles MonthCalendar1.MouseHover
        MonthCalendar1.Visible = True

    End Sub

    Private Sub MonthCalendar1__mouseleave(sender As Object, e As System.EventArgs) Handles MonthCalendar1.MouseLeave
        MonthCalendar1.Visible = False
    End Sub

    Private Sub Sog_TextChanged(sender As Object, e As EventArgs) Handles Sog.TextChanged
        ' Recolours on every keystroke without hiding rows.
        TjekStatus("0", False)
    End Sub

    Private Sub LukToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LukToolStripMenuItem.Click
        Me.Close()

    End Sub

    Private Sub MeResize() Handles Me.Resize
        ' Both grids are laid over each other in the same place below the search box;
        ' Udfyld_Datagridview2_Koder shows one at a time.
        DataGridView1.ScrollBars = ScrollBars.Vertical

        DataGridView1.Top = 52
        DataGridView1.Left = 0
        ' Menu item 1 is hidden while the layout changes and shown again at the end.
        MenuStrip1.Items(1).Visible = False
        DataGridView1.Height = Me.Size.Height - 100
        DataGridView1.Width = Me.Size.Width - 20

        DataGridView2.ScrollBars = ScrollBars.Vertical

        DataGridView2.Top = 52
        DataGridView2.Left = 0

        DataGridView2.Height = Me.Size.Height - 100
        DataGridView2.Width = Me.Size.Width - 20

        Label2.Top = 32
        Label2.Left = 170
        Sog.Top = 28
        Sog.Left = 200
        Sidst.Left = Me.Size.Width - Sidst.Width - 40
        TextBox4.Left = Me.Size.Width - 130
        Label6.Left = TextBox4.Left - 99
        CheckBoxFremmodte.Left = Label6.Left - CheckBoxFremmodte.Width - 6
        MenuStrip1.Items(1).Visible = True
        DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
        DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        LoginButton.Left = Me.Width - LoginButton.Width - 20
        LoginButton.Top = 0
        LoginButton.Height = 24

        Beskrivelse_tekstbox.Width = Beskrivelse_panel.Width - 15

    End Sub

    ''' <summary>
    ''' Writes the plan's stored PDF, Planpdf of the first matching [plan] row, to
    ''' HOStemp\Planpdf.pdf and opens it with the program registered for the file. An old copy that
    ''' cannot be deleted, such as one still open, stops the method with a message.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs)

        Directory.CreateDirectory(DrevC("n") & "\Nornetix\HOStemp")
        Dim ds2 As New DataSet

        ds2 = SQL_con("SELECT TOP 1 Planpdf FROM [plan] where Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' and id = " & Val(plannr), "Plan", "Planread2 ToolStripMenuItem1_Click", Nothing, False, True, "", "")

        Dim bytes As Byte()

        bytes = ds2.Tables("Plan").Rows(0).Item("Planpdf")
        ' UBound + 1 is the array's length, so every byte is written.
        Dim size1 As Long = UBound(bytes) + 1
        If File.Exists(DrevC("n") & "\Nornetix\HOStemp\Planpdf.pdf") Then
            Try

                File.Delete(DrevC("n") & "\Nornetix\HOStemp\Planpdf.pdf")
            Catch ex As Exception
                MsgBox("Planen er åben")
                Exit Sub
            End Try

        End If
        Dim stream As New FileStream(DrevC("n") & "\Nornetix\HOStemp\Planpdf.pdf", FileMode.OpenOrCreate, FileAccess.Write)

        stream.Write(bytes, 0, size1)

        stream.Close()
        Process.Start(DrevC("n") & "\Nornetix\HOStemp\Planpdf.pdf")

    End Sub

    Private Sub PictureBox1_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox1.Click
        ' One week back. The handler above listens to DateSelected, which setting SelectionStart
        ' from code does not raise, so these handlers repeat its steps.
        MonthCalendar1.SelectionStart = MonthCalendar1.SelectionStart.AddDays(-7)
        MonthCalendar1.SelectionEnd = MonthCalendar1.SelectionStart
        nyplan = 0
        Datotop.Text = "Uge:" & Date2Weeknumber(MonthCalendar1.SelectionStart.Date) & " - " & MonthCalendar1.SelectionStart.Date

        Ugedato = Datomandag(MonthCalendar1.SelectionStart.Date)

    End Sub

    Private Sub PictureBox2_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox2.Click
        ' One week forward, with the same steps.
        MonthCalendar1.SelectionStart = MonthCalendar1.SelectionStart.AddDays(7)
        MonthCalendar1.SelectionEnd = MonthCalendar1.SelectionStart
        nyplan = 0

        Datotop.Text = "Uge:" & Date2Weeknumber(MonthCalendar1.SelectionStart.Date) & " - " & MonthCalendar1.SelectionStart.Date

        Ugedato = Datomandag(MonthCalendar1.SelectionStart.Date)
    End Sub

    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
        ' Back to today's week, with the same steps.
        MonthCalendar1.SelectionStart = Now
        MonthCalendar1.SelectionEnd = Now
        nyplan = 0
        Datotop.Text = "Uge:" & Date2Weeknumber(MonthCalendar1.SelectionStart.Date) & " - " & MonthCalendar1.SelectionStart.Date
        Ugedato = Datomandag(MonthCalendar1.SelectionStart.Date)
    End Sub
    Private Sub Uge0_Click(sender As Object, e As EventArgs) Handles Uge0.Click, Uge1.Click, Uge2.Click, Uge3.Click, Uge4.Click, Uge5.Click, Uge6.Click, Uge7.Click, Uge8.Click
        Dim uge As Date = Date.Now
        ' Each week button carries its date in the Tag of its image, read through datetodato.
        uge = datetodato(sender.image.tag, "")
        MonthCalendar1.SelectionStart = uge
        MonthCalendar1.SelectionEnd = uge
        nyplan = 0
        Datotop.Text = "Uge:" & Date2Weeknumber(MonthCalendar1.SelectionStart.Date) & " - " & MonthCalendar1.SelectionStart.Date
        Ugedato = Datomandag(MonthCalendar1.SelectionStart.Date)
    End Sub
    Private Sub MenuStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles MenuStrip1.ItemClicked
    End Sub

    Private Sub PrintPersonligPlanToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintPersonligPlanToolStripMenuItem.Click
        If Logon_user Is Nothing Then
            MsgBox("Du skal først logge ind - prøv igen!!")
            Exit Sub
        End If
        ' A user placed on a plan has a "|" in PlanAnsat; without one there is no personal plan to
        ' show.
        If InStr(Logon_user.PlanAnsat, "|") > 0 Then
            PlanPersonlig.Show()
        Else
            MsgBox("Du er ikke oprettet på en arbejdsplan!!")
        End If

    End Sub

    Private Sub PrintDenneUgeToolStripMenuItem_Click(sender As Object, e As EventArgs)

        ' Prints whichever grid is visible. Column widths are saved first and set back afterwards,
        ' together with fonts, day column visibility and row heights.
        If Not DataGridView2.Visible Then
            DGV1 = DataGridView1
        Else
            DGV1 = DataGridView2
        End If

        Dim Rumwidth As Int32 = DGV1.Columns("Rum").Width
        Dim Mandagwidth As Int32 = DGV1.Columns("Mandag").Width
        Dim Tirsdagwidth As Int32 = DGV1.Columns("Tirsdag").Width
        Dim Onsdagwidth As Int32 = DGV1.Columns("Onsdag").Width
        Dim Torsdagwidth As Int32 = DGV1.Columns("Torsdag").Width
        Dim Fredagwidth As Int32 = DGV1.Columns("Fredag").Width
        Dim Lørdagwidth As Int32 = DGV1.Columns("Lørdag").Width
        Dim Søndagwidth As Int32 = DGV1.Columns("Søndag").Width

        ' "Print" turns hits black on white for paper, and "PrintDone" restores the screen colours
        ' without changing rows shown.
        TjekStatus("Print", False)
        PrintDGVread2_new.Print_DataGridView(DGV1)
        TjekStatus("PrintDone", False)
        ' Fonts are reset on DGV1 and on DataGridView1's rows, whichever grid was printed.
        DGV1.Font = New Font("Microsoft Sans Serif", 8.25!)
        For Each item As DataGridViewRow In DataGridView1.Rows
            item.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 8.25!)
        Next

        DGV1.Columns("Mandag").Visible = True
        DGV1.Columns("Tirsdag").Visible = True
        DGV1.Columns("Onsdag").Visible = True
        DGV1.Columns("Torsdag").Visible = True
        DGV1.Columns("Fredag").Visible = True
        DGV1.Columns("Lørdag").Visible = True
        DGV1.Columns("Søndag").Visible = True

        DGV1.Columns("Rum").Width = Rumwidth
        DGV1.Columns("Mandag").Width = Mandagwidth
        DGV1.Columns("Tirsdag").Width = Tirsdagwidth
        DGV1.Columns("Onsdag").Width = Onsdagwidth
        DGV1.Columns("Torsdag").Width = Torsdagwidth
        DGV1.Columns("Fredag").Width = Fredagwidth
        DGV1.Columns("Lørdag").Width = Lørdagwidth
        DGV1.Columns("Søndag").Width = Søndagwidth

        DGV1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

        Dim j As Int32
        While j < DGV1.Rows.Count
            DGV1.AutoResizeRow(j)
            j += 1
        End While

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Cursor = Cursors.WaitCursor
        ' An open month plan is closed first so it reopens with this week's start, plan and
        ' ShowOnlyAcceptPlans.
        If Maanedsplan.Created Then
            Maanedsplan.Close()
        End If
        Maanedsplan.AabenDato = Datestart.Value.AddDays(0)
        Maanedsplan.planid = plannr
        Maanedsplan.ShowOnlyAcceptPlans = ShowOnlyAcceptPlans
        Maanedsplan.Show()

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Toggles the code view. A visible DataGridView2 is hidden. Otherwise it is rebuilt from
    ''' DataGridView1, one code column per day for each function row, and shown over DataGridView1.
    ''' </summary>
    Private Sub Udfyld_Datagridview2_Koder()
        Me.Cursor = Cursors.WaitCursor
        Dim currentColumn As Int32
        Dim currentRow As Int32
        If DataGridView2.Visible Then
            DataGridView2.Visible = False
        Else
            Try
                currentColumn = DataGridView1.CurrentCellAddress.X
                ' DataGridView1 has two columns per weekday after Rum, and DataGridView2 has one,
                ' so this maps one to the other. Integer division drops the remainder, so columns
                ' 3 and 4 give 2 and columns 5 and 6 give 3.
                If currentColumn > 1 Then currentColumn = ((currentColumn - 1) \ 2) + 1
                currentRow = DataGridView1.CurrentCellAddress.Y
            Catch

            End Try
            ' Columns and rows are rebuilt every time, copying each day header's colour, text and
            ' date Tag from DataGridView1.
            DataGridView2.Columns.Clear()
            DataGridView2.Rows.Clear()
            DataGridView2.Columns.Add("Rum", "Funktionee")
            DataGridView2.Columns.Add("Mandag", "Mandag")
            DataGridView2.Columns.Add("Tirsdag", "Tirsdag")
            DataGridView2.Columns.Add("Onsdag", "Onsdag")
            DataGridView2.Columns.Add("Torsdag", "Torsdag")
            DataGridView2.Columns.Add("Fredag", "Fredag")
            DataGridView2.Columns.Add("Lørdag", "Lørdag")
            DataGridView2.Columns.Add("Søndag", "Søndag")
            ' DataGridView2 takes DataGridView1's place and size, so one grid is seen at a time.
            DataGridView2.Visible = True
            DataGridView2.Top = DataGridView1.Top
            DataGridView2.Left = DataGridView1.Left
            DataGridView2.Width = DataGridView1.Width
            DataGridView2.Height = DataGridView1.Height
            DataGridView2.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomCenter
            DataGridView2.Columns("Rum").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            DataGridView2.Columns("Mandag").HeaderCell.Style.BackColor = DataGridView1.Columns("Mandag").HeaderCell.Style.BackColor
            DataGridView2.Columns("Tirsdag").HeaderCell.Style.BackColor = DataGridView1.Columns("Tirsdag").HeaderCell.Style.BackColor
            DataGridView2.Columns("Onsdag").HeaderCell.Style.BackColor = DataGridView1.Columns("Onsdag").HeaderCell.Style.BackColor
            DataGridView2.Columns("Torsdag").HeaderCell.Style.BackColor = DataGridView1.Columns("Torsdag").HeaderCell.Style.BackColor
            DataGridView2.Columns("Fredag").HeaderCell.Style.BackColor = DataGridView1.Columns("Fredag").HeaderCell.Style.BackColor
            DataGridView2.Columns("Lørdag").HeaderCell.Style.BackColor = DataGridView1.Columns("Lørdag").HeaderCell.Style.BackColor
            DataGridView2.Columns("Søndag").HeaderCell.Style.BackColor = DataGridView1.Columns("Søndag").HeaderCell.Style.BackColor

            DataGridView2.Columns("Mandag").HeaderCell.Value = DataGridView1.Columns("Mandag").HeaderCell.Value
            DataGridView2.Columns("Tirsdag").HeaderCell.Value = DataGridView1.Columns("Tirsdag").HeaderCell.Value
            DataGridView2.Columns("Onsdag").HeaderCell.Value = DataGridView1.Columns("Onsdag").HeaderCell.Value
            DataGridView2.Columns("Torsdag").HeaderCell.Value = DataGridView1.Columns("Torsdag").HeaderCell.Value
            DataGridView2.Columns("Fredag").HeaderCell.Value = DataGridView1.Columns("Fredag").HeaderCell.Value
            DataGridView2.Columns("Lørdag").HeaderCell.Value = DataGridView1.Columns("Lørdag").HeaderCell.Value
            DataGridView2.Columns("Søndag").HeaderCell.Value = DataGridView1.Columns("Søndag").HeaderCell.Value

            DataGridView2.Columns("Mandag").HeaderCell.Tag = DataGridView1.Columns("Mandag").HeaderCell.Tag
            DataGridView2.Columns("Tirsdag").HeaderCell.Tag = DataGridView1.Columns("Tirsdag").HeaderCell.Tag
            DataGridView2.Columns("Onsdag").HeaderCell.Tag = DataGridView1.Columns("Onsdag").HeaderCell.Tag
            DataGridView2.Columns("Torsdag").HeaderCell.Tag = DataGridView1.Columns("Torsdag").HeaderCell.Tag
            DataGridView2.Columns("Fredag").HeaderCell.Tag = DataGridView1.Columns("Fredag").HeaderCell.Tag
            DataGridView2.Columns("Lørdag").HeaderCell.Tag = DataGridView1.Columns("Lørdag").HeaderCell.Tag
            DataGridView2.Columns("Søndag").HeaderCell.Tag = DataGridView1.Columns("Søndag").HeaderCell.Tag

            Dim DS As New DataSet
            ' Up to seven Ugeplan rows of the shown week in date order. Rows(ii) is taken as
            ' weekday ii, so one row per day is expected.
            DS = SQL_con("select TOP 7 * from Ugeplan where Dato >= " & datotodate(Datestart.Value) & " and Dato <= " & datotodate(Dateslut.Value) & " and Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' and Aplan = " & CInt(plannr) & " order by Dato", "Plan", "Planread2 Udfyld_Datagridview2_Koder", Nothing, False, True, "", "")

            For i As Integer = 0 To DataGridView1.Rows.Count - 1
                ' Rows are added in step with DataGridView1, so after Add the index Rows.Count - 1
                ' equals i.
                DataGridView2.Rows.Add("", "", "", "", "", "", "", "")
                Dim tag As String = ""
                For ii As Integer = 0 To 6
                    ' The day's id cell is the column named by the day with "1" after it.
                    If ii = 0 Then tag = "Mandag1"
                    If ii = 1 Then tag = "Tirsdag1"
                    If ii = 2 Then tag = "Onsdag1"
                    If ii = 3 Then tag = "Torsdag1"
                    If ii = 4 Then tag = "Fredag1"
                    If ii = 5 Then tag = "Lørdag1"
                    If ii = 6 Then tag = "Søndag1"

                    Dim cell As String = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells(tag).Value

                    ' Walks the ids in the cell and removes each "[kode]" once handled, so the
                    ' loop ends. For a substitute that day, the codes from Dagens_vikar_koder
                    ' replace those from Koder_I_Nornetix in NorneTix_Koder(ii), or are appended
                    ' with a comma when the id is not there yet. These changes stay in
                    ' NorneTix_Koder for later rows.
                    While InStr(cell, "[") > 0
                        Dim ii1 As Integer = cell.IndexOf("[")
                        Dim ii2 As Integer = cell.IndexOf("]")
                        Dim kode As String = cell.Substring(ii1 + 1, ii2 - ii1 - 1)
                        If InStr(Dagens_vikar(ii), "[" & kode & "]") > 0 Then
                            If InStr(NorneTix_Koder(ii).ToString, "[" & kode & "]") > 0 Then
                                NorneTix_Koder(ii) = NorneTix_Koder(ii).ToString.Replace(Hent_Brugers_koder_i_dag(kode, DS.Tables("Plan").Rows(ii).Item("Koder_I_Nornetix").ToString), Hent_Brugers_koder_i_dag(kode, Dagens_vikar_koder(ii)))
                            Else
                                NorneTix_Koder(ii) = NorneTix_Koder(ii).ToString & Hent_Brugers_koder_i_dag(kode, Dagens_vikar_koder(ii)) & ","
                            End If
                        End If
                        cell = cell.Replace("[" & kode & "]", "")
                    End While
                Next

                DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Rum").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Rum").Value
                DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Rum").Style.BackColor = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Rum").Style.BackColor
                DataGridView2.Rows(DataGridView2.Rows.Count - 1).Height = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Height
                ' Rows whose ImportFunktioen entry holds no "[" get codes from Konvert_Til_Koder.
                ' It takes the id cell, the day's code list, the date Tag of DataGridView1 column
                ' 1, 3, … 13, plannr and the row's LookBackDays, and its "|" become spaces.
                If ImportFunktioen(DataGridView2.Rows.Count - 1, 1) Is Nothing OrElse InStr(ImportFunktioen(DataGridView2.Rows.Count - 1, 1).ToString, "[") = 0 Then
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Mandag").Value = Konvert_Til_Koder(DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Mandag1").Value,
                        NorneTix_Koder(0).ToString, DataGridView1.Columns(1).HeaderCell.Tag, plannr, DGV1ST(DataGridView2.Rows.Count - 1).LookBackDays, True).ToString.Replace("|", " ").Trim
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Tirsdag").Value = Konvert_Til_Koder(DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Tirsdag1").Value,
                 NorneTix_Koder(1).ToString, DataGridView1.Columns(3).HeaderCell.Tag, plannr, DGV1ST(DataGridView2.Rows.Count - 1).LookBackDays, True).ToString.Replace("|", " ").Trim
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Onsdag").Value = Konvert_Til_Koder(DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Onsdag1").Value,
                 NorneTix_Koder(2).ToString, DataGridView1.Columns(5).HeaderCell.Tag, plannr, DGV1ST(DataGridView2.Rows.Count - 1).LookBackDays, True).ToString.Replace("|", " ").Trim
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Torsdag").Value = Konvert_Til_Koder(DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Torsdag1").Value,
                 NorneTix_Koder(3).ToString, DataGridView1.Columns(7).HeaderCell.Tag, plannr, DGV1ST(DataGridView2.Rows.Count - 1).LookBackDays, True).ToString.Replace("|", " ").Trim
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Fredag").Value = Konvert_Til_Koder(DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Fredag1").Value,
                 NorneTix_Koder(4).ToString, DataGridView1.Columns(9).HeaderCell.Tag, plannr, DGV1ST(DataGridView2.Rows.Count - 1).LookBackDays, True).ToString.Replace("|", " ").Trim
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Lørdag").Value = Konvert_Til_Koder(DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Lørdag1").Value,
                 NorneTix_Koder(5).ToString, DataGridView1.Columns(11).HeaderCell.Tag, plannr, DGV1ST(DataGridView2.Rows.Count - 1).LookBackDays, True).ToString.Replace("|", " ").Trim
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Søndag").Value = Konvert_Til_Koder(DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Søndag1").Value,
                 NorneTix_Koder(6).ToString, DataGridView1.Columns(13).HeaderCell.Tag, plannr, DGV1ST(DataGridView2.Rows.Count - 1).LookBackDays, True).ToString.Replace("|", " ").Trim
                Else
                    ' Other rows copy the shown text unchanged.
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Mandag").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Mandag").Value.ToString
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Tirsdag").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Tirsdag").Value.ToString
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Onsdag").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Onsdag").Value.ToString
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Torsdag").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Torsdag").Value.ToString
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Fredag").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Fredag").Value.ToString
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Lørdag").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Lørdag").Value.ToString
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Søndag").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Søndag").Value.ToString
                End If
                DataGridView2.AutoResizeRow(DataGridView2.Rows.Count - 1)
                ' A row is never lower than its DataGridView1 row.
                If DataGridView2.Rows(DataGridView2.Rows.Count - 1).Height < DataGridView1.Rows(DataGridView2.Rows.Count - 1).Height Then
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Height = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Height
                End If
            Next
            ' Selects the cell that matches the one current in DataGridView1, using the column
            ' mapping above.
            If currentColumn > -1 Then DataGridView2.Rows(currentRow).Cells(currentColumn).Selected = True
            ' Reapplies the search colours to the new grid.
            If Sog.Text <> "" Then TjekStatus("0", False)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Plan_keydown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
            ' F1 toggles the code view, F10 the log panel, and Ctrl+L clicks the login button.
            If e.KeyValue = Keys.F1 Then
                Udfyld_Datagridview2_Koder()
            End If
            If e.KeyValue = Keys.F10 Then
                If Not Log_Panel.Visible Then
                    Log_Panel.Visible = True
                Else
                    Log_Panel.Visible = False
                End If
            End If
            If e.KeyCode = Keys.L AndAlso e.Modifiers = Keys.Control Then
                LoginButton.PerformClick()
            End If

    End Sub
    Private Sub SorterFravarCeller(Row As Integer)
        ' Each call flips SortI_Fravaer between "Text" and "ID", so successive calls alternate the
        ' order SorterCelle is given.
        If SortI_Fravaer = "Text" Then SortI_Fravaer = "ID" Else SortI_Fravaer = "Text"
        ' For day columns 1, 3, … 13 of row Row, gathers the SogtextSymbolExchange entries marked
        ' with Row, "þ", the column and "þ" whose text holds "ferie" or "orlov", ignoring case,
        ' and passes them with the cell to SorterCelle.
        For i = 1 To 13 Step 2
            Dim SogTextSymbolaarray() As String = SogtextSymbolExchange.Split("ÿ")
            Dim Sogtext As String = ""
            For mm = 0 To SogTextSymbolaarray.Length - 1
                If InStr(SogTextSymbolaarray(mm), Row & "þ" & i & "þ") > 0 AndAlso InStr(SogTextSymbolaarray(mm).ToLower, "ferie") > 0 OrElse InStr(SogTextSymbolaarray(mm), Row & "þ" & i & "þ") > 0 AndAlso InStr(SogTextSymbolaarray(mm).ToLower, "orlov") > 0 Then
                    Sogtext = Sogtext & SogTextSymbolaarray(mm)
                End If
            Next
            ' The sorted text replaces the cell; Refresh redraws the grid once after all seven
            ' days.
            DataGridView1.Rows(Row).Cells(i).Value = SorterCelle(DataGridView1.Rows(Row).Cells(i).Value, SortI_Fravaer, Sogtext)

        Next i
        DataGridView1.Refresh()
    End Sub

    Private Sub Sorter12()
        Me.Cursor = Cursors.WaitCursor
        ' Flips Sorter between "Sorter1" and "Sorter2", then reloads and refills the whole plan
        ' with it.
        If Sorter = "Sorter1" Then Sorter = "Sorter2" Else Sorter = "Sorter1"
        Plan_Load()
        Plan_udfyld()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BGWorkerHelligdage_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGWorkerHelligdage.DoWork
        ' For each day of the shown week, a holiday entry whose comma list in column 1 holds the
        ' day's date puts its name and a line break in Helligdage(d, 0) and column 2 in
        ' Helligdage(d, 1). A later match overwrites an earlier one, and a day without one is left
        ' "".
        For d As Integer = 0 To 6
            Dim Dat As String = datotodate(Datestart.Value.AddDays(d))
            Helligdage(d, 0) = ""
            Helligdage(d, 1) = ""
            For h As Integer = 0 To ParameterMttKoder_Helligdage.Helligdagemax - 1
                If InStr("," & ParameterMttKoder_Helligdage.Helligdage(h, 1) & ",", "," & Dat & ",") > 0 Then
                    Helligdage(d, 0) = ParameterMttKoder_Helligdage.Helligdage(h, 0) & vbCrLf
                    Helligdage(d, 1) = ParameterMttKoder_Helligdage.Helligdage(h, 2)
                End If
            Next
        Next
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Only hides Log_Panel; the Logs menu item and F10 toggle it.
        Log_Panel.Visible = False
    End Sub

    Private Sub LogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LogsToolStripMenuItem.Click
        Log_Panel.Visible = Not Log_Panel.Visible
    End Sub

    Private Sub SeKoder_Knap_Click(sender As Object, e As EventArgs) Handles SeKoder_Knap.Click
        ' The same toggle as F1.
        Udfyld_Datagridview2_Koder()
    End Sub
End Class
