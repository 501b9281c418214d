' Turns stored plan-cell text, in which people appear as bracketed ids such as "[42]", into
' display text for the week shown on the form, and decides how much of each entry the logged-on
' user may see. Visibility depends on the day's date against a cutoff, on the user's own Id1, and
' on whether Logon_user.Super holds "-<plannr>-" or "-<plannr>(". Datomandag, driven by the
' calendar and the two arrow pictures, sets Ugedato, which nr2bruger reads as the week's first
' day, so the week must be chosen before cells are converted. TjekStatus recolours and optionally
' hides grid rows to show matches for the text in Sog, while the remaining handlers lay out
' controls and open the plan's stored PDF.
Imports NORNETIX.ClassNornetix
Imports System.IO
Imports System.Runtime.CompilerServices
Imports NORNETIX.CustomerExtensions
Imports System.Exception
Imports System.Reflection.Emit

Partial Public Class Planread1_new
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' dat is a comma-separated list of entries, each usually "[id] text", and dag is the day
    ''' offset inside the shown week. The result has ids replaced by names and, unless
    ''' Fremmode_kategori is "-1", one entry per line.
    ''' </summary>
    Public Function nr2bruger(dat As String, dag As String, Nornetix_koder As String, LookBackDays As String, Optional Fremmode_kategori As String = "0")
        Dim Du1 As Date
        ' Du1 is the shown week's first day (Ugedato) plus dag days, so dag must convert to a
        ' number.
        Du1 = datetodato(Ugedato, "")
        Du1 = Du1.AddDays(dag)

        Dim i As Integer = 0
        ' The cutoff defaults to yesterday; the round trip through ToShortDateString drops the
        ' time of day, so a whole day compares equal.
        Dim DatoFrem As DateTime = DateTime.Now
        DatoFrem = DatoFrem.AddDays(-1)
        Dim today As DateTime = DatoFrem.ToShortDateString
        ' A numeric LookBackDays moves the cutoff to that many days before now, e.g. "7" lets days
        ' up to a week old be shown in full and "0" only today onward; any other value keeps
        ' yesterday.
        If IsNumeric(LookBackDays) Then
            DatoFrem = DateTime.Now
            DatoFrem = DatoFrem.AddDays(0 - CInt(LookBackDays))
            today = DatoFrem.ToShortDateString
        End If



        ' Days on or after the cutoff, or any day for a user whose Super holds the plan marker
        ' (for plannr 12, "-12-" or "-12("), take the full branch; others fall to the restricted
        ' branch below.
        If Du1 >= today.ToShortDateString OrElse (Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & plannr & "-") > 0 OrElse (Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & plannr & "(") > 0)) Then
            ' In category "2" the text after an id survives only if it contains a listed code or
            ' the viewer is that person or a plan super; otherwise the entry is cut to its bare
            ' "[id]". Entries without "[" are not carried over at all.
            If Fremmode_kategori = "2" Then
                Dim Slet1 As String
                Slet1 = ""
                Dim words = dat.Split(","c)
                For i1 As Integer = 0 To words.Count - 1
                    If InStr(words(i1), "[") > 0 Then
                        Dim bruger As String
                        ' Takes from the first "[" through the first "]", e.g. "[42] Ferie" gives
                        ' "[42]", so each entry needs a closing bracket after its opening one.
                        bruger = words(i1).Substring(words(i1).IndexOf("["), words(i1).IndexOf("]") - words(i1).IndexOf("[") + 1)
                        Dim tjeksag As String
                        tjeksag = Get_text_after_userId1(words(i1), bruger, False).ToString.Trim
                        Dim Nornetix_kodeliste() As String
                        Nornetix_kodeliste = "Kursus|*|/|bf|afsp|fri|sovedag|sh-dag|møde|Tj.fri iht overenskomst|Ferie|vet".Split("|")

                        Dim Kode_er_god As Boolean = False

                        For tæl2 As Integer = 0 To Nornetix_kodeliste.Length - 1
                            ' Matching is a case-insensitive substring test, so "*" or "/"
                            ' anywhere in the text qualifies, and "fri" also matches longer words
                            ' that contain it.
                            If InStr(tjeksag.ToLower, Nornetix_kodeliste(tæl2).ToLower) > 0 Then
                                Kode_er_god = True
                                Exit For
                            End If
                        Next

                        ' AndAlso binds tighter than OrElse, so this reads as (own numeric id)
                        ' OrElse (plan super).
                        If Logon_user IsNot Nothing AndAlso IsNumeric(bruger.Replace("[", "").Replace("]", "")) AndAlso Logon_user.Id1 = bruger.Replace("[", "").Replace("]", "") OrElse
                            (Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & plannr & "-") > 0 OrElse (Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & plannr & "(") > 0)) Then
                            Kode_er_god = True
                        End If

                        If Kode_er_god = False Then
                            Slet1 &= bruger & ","
                        Else
                            Slet1 &= words(i1) & ","
                        End If

                    End If
                Next
                ' Drops the trailing comma; when no entry qualified, dat becomes empty.
                If Slet1.Length > 0 Then Slet1 = Slet1.Substring(0, Slet1.Length - 1)
                dat = Slet1
            End If


            ' navn(i, 0, 0) is an id and navn(i, 1, 0) its replacement; only ids listed as
            ' employed or substitute on that day get a name. Others are removed, or in category
            ' "2" turned into "[]" so the pass below can drop their whole entry. The loop stops
            ' early once no "[" is left.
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

            ' Removes every entry still holding "[", which covers both "[]" markers and ids absent
            ' from navn.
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

            ' Category "-1" keeps the commas; every other category gets line breaks.
            If Fremmode_kategori <> "-1" Then dat = dat.Replace(",", vbCrLf)

            ' Entries carrying "¤" are passed, with DataGridView1, to
            ' Plan_new.FormatTextWithAlignment only while ShowCodeAndPay is on.
            If ShowCodeAndPay AndAlso dat.IndexOf("¤") > -1 Then
                dat = Plan_new.FormatTextWithAlignment(dat, DataGridView1, 1, False)
            End If
            Return dat

        Else

            ' Only entries with a bracketed id can survive. Since the Super test already failed in
            ' the outer If, in practice only entries holding the user's own "[Id1]" are kept, and
            ' none when nobody is logged on.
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
            ' Names come from allenavn, with no check on who is employed that day and no category
            ' handling.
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
    ''' Replaces every known id with its allenavn name and puts each comma-separated entry on its
    ''' own line, without any date or user filtering. Here the "[" check runs before the index
    ''' advances.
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
    ''' Returns "" unless Dato is not before yesterday, the user is a plan super, or Show is True.
    ''' Dato is compared as a string with the value DatoHelper.datotodate gives for yesterday.
    ''' </summary>
    Public Function nr2navn(dat As String, Dato As String, Kategori As String, Optional Show As Boolean = False)

        Dim y31 As String = Dato

        If y31 >= DatoHelper.datotodate(Now.AddDays(-1).ToShortDateString) _
            OrElse (Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & plannr & "-") > 0 OrElse (Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & plannr & "(") > 0 OrElse Show = True)) Then

            Dim i As Integer = 0
            ' Each navnid id found in dat is looked up as a SingleUser, and Ansat_denne_dag
            ' decides, from that user's plan employment values, whether the person belongs to the
            ' plan on Dato.
            For i = 0 To Maxnavnid - 1

                If InStr(dat, "[" & navnid(i, 0) & "]") > 0 Then
                    Dim ansatBruger As Object
                    ansatBruger = New SingleUser
                    All_Users.GetSingelUserFromId1(ansatBruger, navnid(i, 0))
                    If Ansat_denne_dag(plannr, ansatBruger.PlanAnsat, Dato, ansatBruger.PlanAnsatSD) = "Ja" Then

                        ' Category "3" never consults the code list, so text after an id stays
                        ' only for the person themself or a plan super; category "2" also keeps
                        ' text holding a listed code.
                        If Kategori = "2" OrElse Kategori = "3" Then
                            Dim tjeksag As String
                            tjeksag = Get_text_after_userId1(dat, navnid(i, 0), False).ToString.Trim
                            Dim Nornetix_kodeliste() As String
                            Nornetix_kodeliste = "Kursus|*|/|bf|afsp|fri|sovedag|sh-dag|møde|Tj.fri iht overenskomst|Ferie|vet".Split("|")

                            Dim Kode_er_god As Boolean = False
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


                            If Kode_er_god = False AndAlso tjeksag <> "" Then
                                ' Relies on exactly one space between "]" and the text, as
                                ' Get_text_after_userId1 is given the same dat and id.
                                dat = dat.Replace("[" & navnid(i, 0) & "] " & tjeksag, "[" & navnid(i, 0) & "]")
                            End If
                        End If

                        ' A navnid(i, 3) value longer than one character is shown in parentheses
                        ' after the name, e.g. "Name (XY)".
                        If navnid(i, 3).Length > 1 Then
                            dat = dat.Replace("[" & navnid(i, 0) & "]", Id1toNavn(navnid(i, 0)) & " (" & navnid(i, 3) & ")")
                        Else
                            dat = dat.Replace("[" & navnid(i, 0) & "]", Id1toNavn(navnid(i, 0)))
                        End If
                    Else
                        ' People not employed on that day disappear from the text, leaving their
                        ' trailing text and comma in place.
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
    ''' Tæller walks the seven day columns: DataGridView1 column 1 + 2*Tæller (1, 3, … 13) pairs
    ''' with DataGridView2 column Tæller + 1 (1 … 7), and every row of each is first reset to plain
    ''' colours. With search text, matching cells turn white on black (black on white when dat is
    ''' "Print") and others turn gray.
    ''' </summary>
    Sub TjekStatus(dat As String, Optional MakeVisible As Boolean = False)

        ' The inner loop runs at least once and would index row 0, so an empty grid must leave
        ' here.
        If DataGridView1.RowCount = 0 Then Exit Sub

        Dim Tæller As Integer = 0
        Dim tæller2 As Integer = 0
        Dim y11 As Integer
        Dim y21 As Integer
        Dim maxantal3 As Integer = 7
        ' With MakeVisible every row starts hidden, so only rows with a match are shown again
        ' below.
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
                y21 = 2 + Tæller * 2
                ' Rows whose default background is LightGray keep their background; only their
                ' text colour changes.
                If DataGridView1.Rows(y11).DefaultCellStyle.BackColor <> Color.LightGray Then
                    If DataGridView1.Rows(y11).Cells(y21 - 1).Style.BackColor = Color.Black Then
                        DataGridView1.Rows(y11).Cells(y21 - 1).Style.BackColor = Color.White
                    End If
                    Try
                        ' DataGridView2 may have fewer rows or columns than DataGridView1, so its
                        ' updates are bounded by row count and any exception is ignored.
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

                    ' "/", "(" and ")" become "*" and the value is wrapped in "*", so the tests
                    ' below find the term only as a whole token bounded by "*", space or a line
                    ' break. For example "ANNA (NAT)" becomes "*ANNA **NAT**", where "nat" matches
                    ' as "*NAT*". Only the term is upper-cased; the cell text is compared as it
                    ' stands.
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

        ' Print passes leave row visibility and the header alone. Otherwise rows are hidden only
        ' when MakeVisible was asked for and something matched, and the "Rum" header and
        ' HideFunctionDatagridview1 record that state.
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

        ' Scrolls to the first row left visible, so a filtered list starts at its first match.
        If MakeVisible = True Then
            For i As Integer = 0 To DataGridView1.Rows.Count - 1
                If DataGridView1.Rows(i).Visible = True Then
                    DataGridView1.FirstDisplayedScrollingRowIndex = i
                    Exit For
                End If
            Next

        End If


    End Sub

    ''' <summary>
    ''' v2 maps DayOfWeek (Sunday = 0) to days since Monday: Sunday 6, Monday 0 … Saturday 5. A
    ''' Wednesday (3) steps back v2(3) = 2 days. The dat argument is not read; the week always comes
    ''' from MonthCalendar1.
    ''' </summary>
    Public Function Datomandag(dat As String)

        Dim v2(7) As Integer
        v2(0) = 6
        v2(1) = 0
        v2(2) = 1
        v2(3) = 2
        v2(4) = 3
        v2(5) = 4
        v2(6) = 5
        Datestart.Value = MonthCalendar1.SelectionStart.Date.AddDays(-v2(MonthCalendar1.SelectionStart.DayOfWeek))
        ' Cuts characters 7–10, 4–5 and 1–2 out of the date's default string, which yields year,
        ' month, day digits only for a day-first format with two-digit day and month.
        Me.Ugedato = Datestart.Value.Date.ToString.Substring(6, 4) & Datestart.Value.Date.ToString.Substring(3, 2) & Datestart.Value.Date.ToString.Substring(0, 2)

        ' Ugedato2 and Dateslut mark the week's last day, six days after the start.
        Me.Ugedato2 = Datestart.Value.AddDays(6).Date.ToString.Substring(6, 4) & Datestart.Value.AddDays(6).Date.ToString.Substring(3, 2) & Datestart.Value.AddDays(6).Date.ToString.Substring(0, 2)
        Dateslut.Value = Datestart.Value.AddDays(6)

        Return Ugedato
    End Function

    ''' <summary>
    ''' Picking a date resets nyplan, shows week number and date in Datotop, and recomputes Ugedato
    ''' through Datomandag.
    ''' </summary>
    Private Sub MonthCalendar1_DateChanged(sender As Object, e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar1.DateSelected
        nyplan = 0

        Datotop.Text = "Uge:" & Date2Weeknumber(MonthCalendar1.SelectionStart.Date) & " - " & MonthCalendar1.SelectionStart.Date

        Ugedato = Datomandag(MonthCalendar1.SelectionStart.Date)
    End Sub

    ''' <summary>
    ''' Clicking the date label or hovering the calendar shows it, and leaving the calendar hides it
    ''' again.
    ''' </summary>
    Private Sub Datotop_TextChanged(sender As System.Object, e As System.EventArgs) Handles Datotop.Click
        MonthCalendar1.Visible = True
    End Sub

    Private Sub MonthCalendar1__mouseon(sender As Object, e As System.EventArgs) Handles MonthCalendar1.MouseHover
        MonthCalendar1.Visible = True

    End Sub

    Private Sub MonthCalendar1__mouseleave(sender As Object, e As System.EventArgs) Handles MonthCalendar1.MouseLeave
        MonthCalendar1.Visible = False
    End Sub

    ''' <summary>
    ''' Typing in Sog reruns the search highlight without hiding rows.
    ''' </summary>
    Private Sub Sog_TextChanged(sender As Object, e As EventArgs) Handles Sog.TextChanged
        TjekStatus("0", False)
    End Sub


    Private Sub LukToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LukToolStripMenuItem.Click
        Me.Close()

    End Sub


    ''' <summary>
    ''' Both grids get the same position and size below the search row, so they overlap in one area.
    ''' Menu item 1 is hidden while the layout changes and shown again at the end.
    ''' </summary>
    Private Sub MeResize() Handles Me.Resize
        DataGridView1.ScrollBars = ScrollBars.Vertical

        DataGridView1.Top = 52
        DataGridView1.Left = 0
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
    ''' Writes the Planpdf bytes stored for this plan and local key to a temporary file and opens it
    ''' with the program the system associates with PDFs. Single quotes in the key are doubled, and
    ''' plannr passes through Val.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs)


        Directory.CreateDirectory(DrevC("n") & "\Nornetix\HOStemp")
        Dim ds2 As New DataSet

        ds2 = SQL_con("SELECT TOP 1 Planpdf FROM [plan] where Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' and id = " & Val(plannr), "Plan", "Planread1 ToolStripMenuItem1_Click", Nothing, False, True, "", "")


        Dim bytes As Byte()

        bytes = ds2.Tables("Plan").Rows(0).Item("Planpdf")
        Dim size1 As Long = UBound(bytes) + 1
        ' An existing copy that cannot be deleted, for example while a viewer holds it open, stops
        ' the handler with a message instead of overwriting it.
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

    ''' <summary>
    ''' Steps the calendar back one week, collapses the selection to one day, and refreshes the
    ''' label and Ugedato as a calendar pick does.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox1.Click
        MonthCalendar1.SelectionStart = MonthCalendar1.SelectionStart.AddDays(-7)
        MonthCalendar1.SelectionEnd = MonthCalendar1.SelectionStart
        nyplan = 0
        Datotop.Text = "Uge:" & Date2Weeknumber(MonthCalendar1.SelectionStart.Date) & " - " & MonthCalendar1.SelectionStart.Date

        Ugedato = Datomandag(MonthCalendar1.SelectionStart.Date)


    End Sub

    ''' <summary>
    ''' Same as the back arrow, but seven days forward.
    ''' </summary>
    Private Sub PictureBox2_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox2.Click
        MonthCalendar1.SelectionStart = MonthCalendar1.SelectionStart.AddDays(7)
        MonthCalendar1.SelectionEnd = MonthCalendar1.SelectionStart
        nyplan = 0

        Datotop.Text = "Uge:" & Date2Weeknumber(MonthCalendar1.SelectionStart.Date) & " - " & MonthCalendar1.SelectionStart.Date

        Ugedato = Datomandag(MonthCalendar1.SelectionStart.Date)
    End Sub

End Class
