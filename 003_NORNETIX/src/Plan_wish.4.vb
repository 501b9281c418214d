Imports Newtonsoft.Json
Imports System.Data.SqlClient

Partial Public Class Plan_wish
    Inherits System.Windows.Forms.Form

    Public WithEvents dgvSaldiBig As ClassFastDataGridView

    Private StopAtError As Boolean
    Public ArbejdsTiderKonflikter As String

    Structure StakIndhold
        Dim OldCode As String
        Dim Dateint As String
        Dim Plannr As String
        Dim Id1 As String
        Dim PakkeInsert As Boolean

    End Structure
    Public Shared stackTable As New Stack(Of StakIndhold)
    Public Shared stackTableForward As New Stack(Of StakIndhold)

    Private Sub DataGridView1_MouseClickOpenKonflikter(ByVal col As Integer, ByVal Koordinate As Integer)
        If col > -1 Then

            ArbejdstidText.Text = ""
            Dim Split As String() = ArbejdsTiderKonflikter.Split("|")
            For I As Integer = 0 To Split.Count - 1
                ' The leading Chr(255) lets a tag at the start of an entry match, and the trailing
                ' one forces a whole-field match, so tag "1" does not hit an entry for "10".
                ' Entries are separated by "|" and hold the tag, Chr(255), then the conflict text.
                If InStr(Chr(255) & Split(I).ToString, CStr(Chr(255) _
                & DataGridView1.Columns(col).HeaderCell.Tag _
                & Chr(255))) > 0 Then
                    Dim Split2 As String() = Split(I).ToString.Split(CStr(Chr(255)))
                    ArbejdstidText.Text &= Split2(1) & vbNewLine
                    ' The conflict box is placed 14 px right of the clicked position.
                    ArbejdstidText.Left = Koordinate + 14
                    ArbejdstidText.Visible = True
                End If
            Next
        End If
    End Sub

    Private Sub DataGridView1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.MouseLeave
        ArbejdstidText.Visible = False
    End Sub

    Private Sub Afbrydpakker_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Afbrydpakker.Click
        PanelPakker.Visible = False
    End Sub

    Private Sub FarveFunktionChecked_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FarveFunktionChecked.CheckedChanged

        DataGridView1.Refresh()

    End Sub


    Private Sub TimerLock_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerLock.Tick

        Dim Ds As New DataSet

        Dim sqltxt As String
        Dim SqlPara(3) As SqlParameter
        SqlPara(0) = New SqlParameter("@Plannr", Plannr.ToString())
        SqlPara(1) = New SqlParameter("@Lokalnogle", Lokalnogle)
        SqlPara(2) = New SqlParameter("@Start", datotodate(Start).ToString())
        SqlPara(3) = New SqlParameter("@Slut", datotodate(Slut).ToString())

        sqltxt = " SELECT top #### GETDATE() as ServerTime, Dato, WishPlanAdmin.Runde1, WishPlanAdmin.Runde2, WishPlanAdmin.Runde_Lukke3, WishPlan.Lock FROM         WishPlanAdmin INNER JOIN WishPlan ON WishPlanAdmin.Lnogle = WishPlan.Lnogle " &
                " where PeriodeStart = @Start and PeriodeSlut = @Slut and Dato  >= @Start and  Dato  <= @Slut " &
                "and WishPlan.Lnogle = @Lokalnogle and WishPlan.Aplan = @Plannr and WishPlanAdmin.Lnogle = @Lokalnogle and WishPlanAdmin.Aplan = @Plannr  " &
                " order by Dato"

        If IsNumeric(AntalDage) = True Then
            ' The TOP count comes from AntalDage, one row per day of the period. It is an Integer,
            ' so it is spliced into the text rather than passed as a parameter.
            sqltxt = sqltxt.Replace("####", AntalDage.ToString)
        End If
        Ds = connect_db.SQL_conV2(sqltxt, "Plan", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name, SqlPara, False, True, "", "")


        For f = 0 To Ds.Tables("Plan").Rows.Count() - 1
            ' Lock is indexed by row position, and rows are ordered by Dato, so Lock(f) lines up
            ' with the f-th day column. Lock must already hold at least as many slots as there are
            ' rows.
            Lock(f) = Ds.Tables("Plan").Rows(f)("Lock").ToString()

            For z = 0 To FunktionValue.GetLength(0) - 1
                If FunktionValue(z, 19) <> Nothing AndAlso FunktionValue(z, 19) <> "False" Then
                    If InStr(FunktionValue(z, 19).ToString, "-") > 0 Then
                        ' DayOfWeek counts Sunday as 0, so subtracting 1 and mapping -1 to 6 gives
                        ' Monday=0 through Sunday=6. The mask in column 19 is therefore
                        ' Monday-first: "1-0-0-0-0-0-1" locks the function on Mondays and Sundays.
                        Dim Dayweek As Integer = datetodato(Ds.Tables("Plan").Rows(f)("Dato"), "").DayOfWeek - 1
                        If Dayweek = -1 Then
                            Dayweek = 6
                        End If
                        If FunktionValue(z, 19).Split("-")(Dayweek) = "1" Then
                            ' Each appended function code ends with "-", so later searches such as
                            ' "-1000-" can match a whole code.
                            Lock(f) &= FunktionValue(z, 0) & "-"
                        End If
                    End If

                    ' The value "True" locks the function on every day, with no weekday mask.
                    If FunktionValue(z, 19) = "True" Then
                        Lock(f) &= FunktionValue(z, 0) & "-"
                    End If

                End If
            Next
        Next
        DataGridView1.Refresh()
        If Ds.Tables("Plan").Rows.Count > 0 Then
            ' The round is judged by the database server's clock, not the client's. GETDATE is the
            ' same on every row, so the first row is enough.
            TjekRunde(Ds.Tables("Plan").Rows(0)("ServerTime").ToString, Ds.Tables("Plan").Rows(0)("Runde2").ToString, Ds.Tables("Plan").Rows(0)("Runde_Lukke3").ToString)
        End If
    End Sub

    Private Sub TjekRunde(ByVal ServerTime As String, ByVal Runde_2 As String, ByVal Runde_3 As String)
        ' Both flags are reset on every tick so a round cannot stay open from an earlier check.
        Runde2 = False
        Runde3 = False

        Dim ServerDateInt As Integer = datotodate(CDate(ServerTime.Substring(0, 10)))

        Runde.Text = "Interval: 1"
        ' A round opens only the day after its stored date because the comparison is strict. Round
        ' 3 is tested last, so its label wins when both have passed.
        If ServerDateInt > Runde_2 Then
            Runde2 = True
            Runde.Text = "Interval: 2"
        End If

        If ServerDateInt > Runde_3 Then
            Runde3 = True
            Runde.Text = "Interval: 3"
        End If

    End Sub
    Private Sub DerErOverlap(ByVal Tekst As String)

        ' Each line-feed-separated conflict is listed on its own line under the heading.
        Dim tekst1 As String() = Tekst.Split(vbLf)
        Dim TekstUd As String
        TekstUd = "Du kan ikke gå videre forend konflikter er rettet:" & vbNewLine

        For i As Integer = 0 To tekst1.Count() - 1
            TekstUd &= tekst1(i).ToString() & vbNewLine
        Next

        MsgBox(TekstUd)

    End Sub


    Private Sub TjekForArbejdsRegler()

        datetodato(DataGridView1.Columns(0).HeaderCell.Tag, "")

        Dim x As Integer = 0

        ' x is the first column whose lock string lacks "-1000-". It stays 0 when every column
        ' contains it.
        For i As Integer = 0 To DataGridView1.Columns.Count() - 1
            If InStr(Lock(i), "-1000-") = 0 Then
                x = i
                Exit For
            End If
        Next


        Dim Resultat As String = Get_Broken_Rules.GetWorkBreaks(
                    JsonConvert.SerializeObject(New Object() {
                    New With {Plan_funk.Logon_user.Id1, Plan_funk.Logon_user.PlanAnsat, Plan_funk.Logon_user.LocalSingleRules, Plan_funk.Logon_user.ID}
                    }),
                    Lokalnogle,
                    Plannr,
                    DataGridView1.Columns(0).HeaderCell.Tag,
                    datotodate(datetodato(DataGridView1.Columns(DataGridView1.Columns.Count - 1).HeaderCell.Tag, "").AddDays(40)),
                    DataGridView1.Columns(x).HeaderCell.Tag,
                    DataGridView1.Columns(DataGridView1.Columns.Count - 1).HeaderCell.Tag,
                    ParameterMttKoder_Helligdage.MTTKoder,
                    Overenskomst,
                    OverenskomstRegler,
                    StopAtError, Nothing)

        Dim deserialized As List(Of Get_Broken_Rules.Id1_PlanAnsat) = JsonConvert.DeserializeObject(Of List(Of Get_Broken_Rules.Id1_PlanAnsat))(Resultat)
        ' Only one user was serialized, so only the first result entry is used.
        If deserialized(0) IsNot Nothing Then

            ArbejdsregelText.Text = deserialized(0).ArbejdsregelText
            ArbejdsTiderKonflikter = deserialized(0).ArbejdsTiderKonflikter

        End If


    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        DataGridView1.Refresh()

    End Sub

    Private Sub AfspButton_Click(sender As Object, e As EventArgs) Handles AfspButton.Click
        dgvSaldiBig.Tag = "Afsp"
        dgvSaldiBig.Visible = True
        dgvSaldiBig.Width = 460
        ' The width is clamped to leave a 10 px margin inside the group box.
        If dgvSaldiBig.Width > GroupBoxSaldi.Width - 10 Then
            dgvSaldiBig.Width = GroupBoxSaldi.Width - 10
        End If


        If dgvSaldiBig.Visible = True Then
            GetSaldi.GetSaldiBackGround(dgvSaldiBig.Tag, datotodate(Start), 2, "0", Me)
        End If
        dgvSaldiBig.Visible = True


    End Sub

    Private Sub FeButton_Click(sender As Object, e As EventArgs) Handles FeButton.Click
        dgvSaldiBig.Tag = "Ferie"
        dgvSaldiBig.Visible = True
        dgvSaldiBig.Width = 630
        If dgvSaldiBig.Width > GroupBoxSaldi.Width - 10 Then
            dgvSaldiBig.Width = GroupBoxSaldi.Width - 10
        End If

        If dgvSaldiBig.Visible = True Then
            GetSaldi.GetSaldiBackGround(dgvSaldiBig.Tag, datotodate(Start), 2, "0", Me)
        End If
        dgvSaldiBig.Visible = True

    End Sub


    Private Sub Fe6Button_Click(sender As Object, e As EventArgs) Handles Fe6Button.Click
        dgvSaldiBig.Tag = "6Ferie"
        dgvSaldiBig.Visible = True
        dgvSaldiBig.Width = 370
        If dgvSaldiBig.Width > GroupBoxSaldi.Width - 10 Then
            dgvSaldiBig.Width = GroupBoxSaldi.Width - 10
        End If


        If dgvSaldiBig.Visible = True Then
            GetSaldi.GetSaldiBackGround(dgvSaldiBig.Tag, datotodate(Start), 2, "0", Me)
        End If
        dgvSaldiBig.Visible = True

    End Sub

    Private Sub OmsSeniorButton_Click(sender As Object, e As EventArgs) Handles OmsSeniorButton.Click
        dgvSaldiBig.Tag = "OmsorgSenior"
        dgvSaldiBig.Visible = True
        dgvSaldiBig.Width = 385
        If dgvSaldiBig.Width > GroupBoxSaldi.Width - 10 Then
            dgvSaldiBig.Width = GroupBoxSaldi.Width - 10
        End If


        If dgvSaldiBig.Visible = True Then
            GetSaldi.GetSaldiBackGround(dgvSaldiBig.Tag, datotodate(Start), 2, "0", Me)
        End If
        dgvSaldiBig.Visible = True
    End Sub

    Private Sub SHFButton_Click(sender As Object, e As EventArgs) Handles SHFSaldi.Click
        dgvSaldiBig.Tag = "SHF"
        dgvSaldiBig.Visible = True
        dgvSaldiBig.Width = 354
        If dgvSaldiBig.Width > GroupBoxSaldi.Width - 10 Then
            dgvSaldiBig.Width = GroupBoxSaldi.Width - 10
        End If


        If dgvSaldiBig.Visible = True Then
            GetSaldi.GetSaldiBackGround(dgvSaldiBig.Tag, datotodate(Start), 2, "0", Me)
        End If
        dgvSaldiBig.Visible = True

    End Sub

    Private Sub Tilbage_Click(sender As Object, e As EventArgs) Handles Tilbage.Click, UndoToolStripMenuItem.Click
        FortrydGendan(stackTable, "Back")
    End Sub

    Private Sub Frem_Click(sender As Object, e As EventArgs) Handles Frem.Click, RedoToolStripMenuItem.Click
        FortrydGendan(stackTableForward, "Forward")
    End Sub

    ''' <summary>
    ''' Writes the popped code back through GemKoder, which puts the replaced code on the other
    ''' stack. A package is undone as a whole.
    ''' </summary>
    Private Sub FortrydGendan(Stak As Stack(Of StakIndhold), Retning As String)
        If Stak.Count = 0 Then Exit Sub
        Dim s As StakIndhold = Stak.Pop
        Dim Col As Integer = -1
        For c As Integer = 0 To DataGridView1.Columns.Count - 1
            If CStr(DataGridView1.Columns(c).HeaderCell.Tag) = s.Dateint Then Col = c
        Next
        If Col > -1 Then Plan_Wish_Module.GemKoder("User", s.OldCode, s.Dateint, s.Plannr, s.Id1, FunktionValue, Retning, s.PakkeInsert, Col)
        If Stak.Count > 0 AndAlso s.PakkeInsert Then FortrydGendan(Stak, Retning) Else Henterkoder()
    End Sub

    Private Sub OpdaterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpdaterToolStripMenuItem.Click
        Henterkoder()
    End Sub

    Private Sub PeriodeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PeriodeToolStripMenuItem.Click
        ValgPeriodePanel.Visible = True
        ValgPeriodePanel.BringToFront()
    End Sub
End Class
