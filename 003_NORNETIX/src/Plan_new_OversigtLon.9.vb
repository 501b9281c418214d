' Holds the permission checks and the norm-hours trigger for a plan overview form.
' TjekSuperPermission first requires the server date to be within two days of the local clock,
' fetching it again once if needed, and then limits a dated super right to its end date.
' TjekPermission builds a list of "plan;code" pairs from the user's OverviewPermission and the
' passed OverviewAllPermission_, lets super rights through at once, and otherwise checks
' employment, a closed-weeks window and the right codes needed for the requested Handling.
' Normtimer picks the date to count to, starts a BackgroundWorker for the norm count, and then
' runs work rules or shows conflicts. The Shared fields steer these checks for every open instance
' of the form.
Partial Public Class Plan_new_OversigtLon
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Used only on the old rule-engine path in Normtimer, to choose between WorkingRules and
    ''' ShowKonfliks.
    ''' </summary>
    Public Shared ShowWorkRules As Boolean
    ''' <summary>
    ''' Whole weeks after the current week during which TjekPermission refuses changes; zero or less
    ''' turns that check off.
    ''' </summary>
    Public Shared ClosedForWishForPersonalWeeksForward As Integer
    Public Shared ShowOnlyAcceptPlans As Boolean

    ''' <summary>
    ''' Dat is an integer date as produced by datotodate; the result is False after showing a
    ''' message, or True.
    ''' </summary>
    Private Function TjekSuperPermission(ByVal Dat As Integer) As Boolean
        ' String comparison of ServerDate against the local short date for today and up to two
        ' days either side.
        If ParameterGrouddata.ServerDate <> Date.Now.ToShortDateString _
            And ParameterGrouddata.ServerDate <> Date.Now.AddDays(+1).ToShortDateString _
            And ParameterGrouddata.ServerDate <> Date.Now.AddDays(+2).ToShortDateString _
            And ParameterGrouddata.ServerDate <> Date.Now.AddDays(-1).ToShortDateString _
            And ParameterGrouddata.ServerDate <> Date.Now.AddDays(-2).ToShortDateString Then

            ' Fetch the server date again, and refuse only if it still falls outside the five-day
            ' window.
            DatoHelper.HentServerDato()
            If ParameterGrouddata.ServerDate <> Date.Now.ToShortDateString _
            And ParameterGrouddata.ServerDate <> Date.Now.AddDays(+1).ToShortDateString _
            And ParameterGrouddata.ServerDate <> Date.Now.AddDays(+2).ToShortDateString _
            And ParameterGrouddata.ServerDate <> Date.Now.AddDays(-1).ToShortDateString _
            And ParameterGrouddata.ServerDate <> Date.Now.AddDays(-2).ToShortDateString Then

                MsgBox("Computer dato er ikke korrekt")
                TjekSuperPermission = False
                Exit Function
            End If
        End If

        ' A dated super right for this plan blocks dates after its end date. The "(Ø)" form of
        ' that right, and having no such right, go to the Else branch.
        If InStr(Logon_user.Super, "-" & Plannr & "(") > 0 _
            And InStr(Logon_user.Super, "-" & Plannr & "(Ø)") = 0 Then
            ' Dates strictly after the end date parsed from Super are refused; the end date itself
            ' is allowed.
            If CInt(datotodate(FindUsersSuperPermitDateTo(Logon_user.Super, Plannr))) < Dat Then
                MsgBox("Du har ikke rettighed til at ændre d. " & datetodato(Dat, ""))
                TjekSuperPermission = False
                Exit Function
            End If
            TjekSuperPermission = True
        Else
            TjekSuperPermission = True
        End If
    End Function
    ''' <summary>
    ''' Returns True only when the user may perform Handling on PersonToChange for date Dat in plan
    ''' Plan_nr; some refusals show a message listing the missing rights.
    ''' </summary>
    Function TjekPermission(ByVal Dat As Integer, ByVal Handling As String, ByVal PersonToChange As String, _
                            ByVal LogonUserId1 As SingleUser, ByVal Plan_nr As String, ByVal OverviewAllPermission_ As String, ByVal Col As Int32, Optional ByVal Force As Boolean = False) As Boolean
        If LogonUserId1 Is Nothing Then
            TjekPermission = False
            Exit Function
        End If

        If Force = False Then
            If InStr(",brarelix,galnelia,", "," & (System.Environment.UserDomainName.ToLower) & ",") > 0 Or InStr(ParameterGrouddata.Lokalnogle, "GALNELIA") > 0 Then
                LogonUserId1.OverviewPermission = ""
                OverviewAllPermission_ = ""
            End If
        End If

        Dim AccessAllowPlans, AccessAllowPlans_array() As String
        Dim swap As String

        ' OverviewPermission holds entries split by "|", each "plan;code-code". For example,
        ' "12;A1-B2|14;C1" gives ",12;A1,12;B2,14;C1,". Entries without ";" are skipped, and the
        ' InStr test keeps out duplicates.
        AccessAllowPlans = ","
        For I = 0 To LogonUserId1.OverviewPermission.Split("|").GetLength(0) - 1
            swap = LogonUserId1.OverviewPermission.Split("|")(I)
            If swap.Split(";").GetLength(0) >= 2 Then
                AccessAllowPlans_array = swap.Split(";")(1).Trim("-").Split("-")
                For X = 0 To AccessAllowPlans_array.GetLength(0) - 1
                    If InStr("," & AccessAllowPlans & ",", "," & swap.Split(";")(0) & ";" & AccessAllowPlans_array(X) & ",") = 0 Then
                        AccessAllowPlans = AccessAllowPlans & swap.Split(";")(0) & ";" & AccessAllowPlans_array(X) & ","
                    End If
                Next
            End If
        Next

        Dim Array_() As String
        ' Codes in OverviewAllPermission_, such as "-A1-OwnCode-", are added as pairs for Plan_nr
        ' itself; empty pieces are skipped.
        Array_ = OverviewAllPermission_.Trim("-").Split("-")
        For I = 0 To Array_.GetLength(0) - 1
            If Array_(I) <> "" Then
                If InStr("," & AccessAllowPlans & ",", "," & Plan_nr & ";" & Array_(I) & ",") = 0 Then
                    AccessAllowPlans = AccessAllowPlans & Plan_nr & ";" & Array_(I) & ","
                End If
            End If
        Next

        AccessAllowPlans = AccessAllowPlans.Trim(",")
        ' A "-plan-" super right, or a dated super right ending on or after Dat, grants access at
        ' once, before the plan, employment and window checks.
        If InStr(LogonUserId1.Super, "-" & Plan_nr & "-") > 0 OrElse datotodate(FindUsersSuperPermitDateTo(Logon_user.Super, Plannr)) >= Dat Then
            TjekPermission = True
            Exit Function
        ElseIf InStr("," & AccessAllowPlans & ";", "," & Plan_nr & ";") = 0 Then
            TjekPermission = False
            Exit Function
        ElseIf Ansat_I_Fremtid(Plan_nr, LogonUserId1.PlanAnsat, "", 0) = "Nej" Then
            TjekPermission = False
            Exit Function
        End If

        Dim WorkCanChange As String = ""

        Dim BrugerUgeStart As Integer
        ' DayOfWeek gives Sunday as 0, so subtracting 1 makes Monday 0 and Sunday -1.
        BrugerUgeStart = Date.Now.DayOfWeek - 1
        If BrugerUgeStart = -1 Then
            BrugerUgeStart = 6 'Find hvilken ugedag dagen i dag er, mandag er nul osv og søndag er 6
        End If
        If ClosedForWishForPersonalWeeksForward > 0 Then
            Dim date_ As String
            ' Example: on a Wednesday (2) with one week, 7 + 4 + 1 = 12 days ahead lands on a
            ' Monday. The rest of the current week plus one full week stay closed.
            date_ = Date.Now.AddDays(ClosedForWishForPersonalWeeksForward * 7 + (6 - BrugerUgeStart) + 1).ToShortDateString
            ' Inside the window, an approved column (non-empty Godkendt(Col)) is also refused
            ' unless ShowOnlyAcceptPlans is set; Col -1 skips that test.
            If Dat < datotodate(date_) OrElse (Col > -1 AndAlso Godkendt(Col) <> "" And Me.ShowOnlyAcceptPlans = False) Then
                TjekPermission = False
                Exit Function
            End If
        End If


        ' Each Handling adds a short code (A1 to C2) and a named code, e.g. ChangeCodes on another
        ' person gives ";B2;AllCode". Shift actions on oneself and unknown Handling values add
        ' nothing.
        If Handling = "ChangeFunction" AndAlso PersonToChange = LogonUserId1.Id1 Then
            WorkCanChange = WorkCanChange & ";A1"
        End If
        If Handling = "ChangeFunction" AndAlso PersonToChange <> LogonUserId1.Id1 Then
            WorkCanChange = WorkCanChange & ";B1"
        End If
        If Handling = "ChangeCodes" AndAlso PersonToChange = LogonUserId1.Id1 Then
            WorkCanChange = WorkCanChange & ";A2"
        End If
        If Handling = "ChangeCodes" AndAlso PersonToChange <> LogonUserId1.Id1 Then
            WorkCanChange = WorkCanChange & ";B2"
        End If

        If Handling = "ShiftFunction" AndAlso PersonToChange <> LogonUserId1.Id1 Then
            WorkCanChange = WorkCanChange & ";C1"
        End If
        If Handling = "ShiftCodes" AndAlso PersonToChange <> LogonUserId1.Id1 Then
            WorkCanChange = WorkCanChange & ";C2"
        End If

        If Handling = "ChangeFunction" AndAlso PersonToChange = LogonUserId1.Id1 Then
            WorkCanChange = WorkCanChange & ";OwnFunc"
        End If
        If Handling = "ChangeFunction" AndAlso PersonToChange <> LogonUserId1.Id1 Then
            WorkCanChange = WorkCanChange & ";AllFunc"
        End If
        If Handling = "ChangeCodes" AndAlso PersonToChange = LogonUserId1.Id1 Then
            WorkCanChange = WorkCanChange & ";OwnCode"
        End If
        If Handling = "ChangeCodes" AndAlso PersonToChange <> LogonUserId1.Id1 Then
            WorkCanChange = WorkCanChange & ";AllCode"
        End If

        If Handling = "ShiftFunction" AndAlso PersonToChange <> LogonUserId1.Id1 Then
            WorkCanChange = WorkCanChange & ";AllFunc"
        End If
        If Handling = "ShiftCodes" AndAlso PersonToChange <> LogonUserId1.Id1 Then
            WorkCanChange = WorkCanChange & ";AllCode"
        End If


        Dim ErrorText As String = ""
        Dim Array As String() = AccessAllowPlans.Split(",")
        Dim ArrayListKeys As Boolean = False
        ' The inner loop stops at the first non-empty list entry, so each code is searched once.
        ' The pattern has no closing comma, so a stored code that only begins with the wanted one
        ' also matches.
        Dim CanChange As String() = WorkCanChange.Trim(";").Split(";")
        For A = 0 To CanChange.Count - 1
            For N = 0 To Array.Count - 1
                If Array(N) <> "" Then
                    If InStr("," & AccessAllowPlans & ",", "," & Plan_nr & ";" & CanChange(A)) = 0 Then
                        If ErrorText <> "" Then ErrorText = ErrorText & vbNewLine
                        If CanChange(A) = "A1" Then ErrorText = ErrorText & " Ej rettighed til at rette egne funktioner"
                        If CanChange(A) = "B1" Then ErrorText = ErrorText & " Ej rettighed til at rette andres funktioner"
                        If CanChange(A) = "A2" Then ErrorText = ErrorText & " Ej rettighed til at rette egne koder"
                        If CanChange(A) = "B2" Then ErrorText = ErrorText & " Ej rettighed til at rette andres koder"
                        If CanChange(A) = "C1" Then ErrorText = ErrorText & " Ej rettighed til at bytte funktioner"
                        If CanChange(A) = "C2" Then ErrorText = ErrorText & " Ej rettighed til at bytte koder"
                    Else
                        ArrayListKeys = True
                    End If
                    Exit For
                End If
            Next
        Next
        ' Any matched code sets ArrayListKeys, but a missing short code still adds error text. For
        ' example, ChangeFunction on oneself with only "12;OwnFunc" shows the A1 message and
        ' returns False. An empty code list matches every pair of the plan, so True.
        If ArrayListKeys = False Then
            TjekPermission = False
        ElseIf ErrorText <> "" Then
            MsgBox("Handling kunne ikke gennemføres:" & vbNewLine & vbNewLine & ErrorText)
            TjekPermission = False
        Else
            TjekPermission = True
        End If
    End Function
    ''' <summary>
    ''' True when Logon_user is set; MSG does not affect the result.
    ''' </summary>
    Private Function LoginCheck(Optional MSG As Boolean = True) As Boolean
        If Logon_user Is Nothing Then
            LoginCheck = False
        Else
            LoginCheck = True
        End If
        Exit Function
    End Function

    Private Sub LukToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LukToolStripMenuItem.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Starts a background norm count up to a chosen date, refreshes saldi if shown, and then
    ''' handles work rules. Id1 "0" is passed on unchanged as the person filter.
    ''' </summary>
    Public Sub Normtimer(Optional ByVal WorkRules As Boolean = True, Optional ByVal DatToCount As Integer = 0, Optional ByVal Id1 As String = "0", Optional UpdateSaldi As Boolean = True)


        ' Zero means use the Tag of the current cell's column when it is scrolled into view,
        ' otherwise the Tag of the first visible column.
        If DatToCount = 0 Then
            If DataGridView1.CurrentCell IsNot Nothing AndAlso DataGridView1.CurrentCell.ColumnIndex >= DataGridView1.FirstDisplayedScrollingColumnIndex AndAlso DataGridView1.CurrentCell.ColumnIndex <= GetLastDisplayedScrollingColumnIndex(DataGridView1) Then
                DatToCount = DataGridView1.Columns(DataGridView1.CurrentCell.ColumnIndex).Tag
            Else
                DatToCount = DataGridView1.Columns(DataGridView1.FirstDisplayedScrollingColumnIndex).Tag
            End If
        End If

        DataGridView1.Refresh()
        Dim CounttoDate As Int32 = 0

        ' The text box takes "WWYY" after stripping spaces and dashes, e.g. "12-25" is week 12 of
        ' 2025. The week's Sunday (start + 6 days) is used only when it is later than DatToCount.
        If IsNumeric(TextBoxNormFremTil.Text.Replace(" ", "").Replace("-", "")) AndAlso TextBoxNormFremTil.Text.Replace(" ", "").Replace("-", "").Length = 4 Then
            Dim InputText As String = TextBoxNormFremTil.Text.Replace("-", "").Replace(" ", "")
            Dim isValidNumber As Boolean = True

            Dim WeekNumber As Integer = InputText.Substring(0, 2)
            Dim WeekYear As Integer = InputText.Substring(2, 2)

            Dim SearchDate As Date = Date.Now
            If Not IsNumeric(WeekNumber) OrElse WeekNumber < 0 OrElse WeekNumber > 53 OrElse Not IsNumeric(WeekYear) OrElse WeekYear < 22 OrElse WeekYear > 99 Then
                isValidNumber = False
            Else
                SearchDate = GetWeekStartDate(WeekNumber, "20" & WeekYear)
                SearchDate = SearchDate.AddDays(6)
            End If
            If isValidNumber AndAlso datotodate(SearchDate) > DatToCount Then
                CounttoDate = datotodate(SearchDate)
            End If
            If CounttoDate > 0 Then DatToCount = CounttoDate

        End If

        ' Saldi are fetched only while dgvSaldiBig is visible and UpdateSaldi is True, using its
        ' Tag.
        If dgvSaldiBig.Visible Then
            If UpdateSaldi Then
                GetSaldi.GetSaldiBackGround(dgvSaldiBig.Tag, DatToCount, 2, Id1, Me)
            End If
        End If

        If Logon_user IsNot Nothing Then
            ' DateForCountNorm and LastNormDatToCount are set before the worker starts. Each call
            ' makes a new worker without stopping earlier ones.
            DateForCountNorm = DatToCount
            Dim arg As New ArgumentType
            arg.Dat = DatToCount
            arg.Id1s = Id1
            arg.CounttoDate = CounttoDate
            LastNormDatToCount = DatToCount
            Dim BackgroundWorker As New System.ComponentModel.BackgroundWorker
            AddHandler BackgroundWorker.DoWork, AddressOf BackgroundWorker1_DoWorkStartNorm
            AddHandler BackgroundWorker.RunWorkerCompleted, AddressOf BackgroundWorker1_CompletedStartNorm
            BackgroundWorker.RunWorkerAsync(arg)

        End If

        ' The new engine always runs WorkingRules. The old one needs ShowWorkRules and a plain or
        ' dated super right on Plannr, otherwise conflicts are shown from the first visible
        ' column's date.
        If WorkRules Then
            If ParameterGrouddata.UseNewRuleEngine Then
                Call WorkingRules(Id1)
            Else
                If ShowWorkRules = True AndAlso Not (Logon_user Is Nothing) AndAlso (InStr(Logon_user.Super, "-" & Plannr & "-") > 0 OrElse InStr(Logon_user.Super, "-" & Plannr & "(") > 0) Then
                    Call WorkingRules(Id1)
                Else
                    ShowKonfliks("", Me, datetodato(DataGridView1.Columns(DataGridView1.FirstDisplayedScrollingColumnIndex).Tag, ""), 6, "")
                End If
            End If
        End If


    End Sub
    ''' <summary>
    ''' Value is in thousandths; 7400 gives 7.40 with the culture's decimal separator. No return
    ''' type is declared, so it returns Object.
    ''' </summary>
    Public Function ConvertTo2Dec(ByVal Value As Int32)
        Return FormatNumber(Value / 1000, 2)
    End Function


End Class
