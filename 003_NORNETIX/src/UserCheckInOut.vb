' Records check-ins and check-outs for the logged-on user on the chosen day, and shows the flex
' balance against the day's planned codes. Each button press appends a pipe-separated entry to the
' Logs text of the CheckInOutFlex row keyed by day, user, plan and local key. ShowLog reads that
' text back through SortLogs into a grid, and canceling an entry rewrites the whole text from the
' grid. The flex figure is the hours FindHourForDay computes for a code string built from paired
' log times, minus the hours for the planned codes; it is stored as FlexTimeDay when it changed.
' UsersCodeThisDay, AllLogsThisDay and FlexTimeDayFromDB carry state between these steps, so
' OpretCodes and ShowLog must run before any flex calculation for a day, as Datevagtplan_Reload
' does.
Imports System.Math

Public Class UserCheckInOut

    ''' <summary>
    ''' One entry of FlexParameter; FindFlexParameterThisDay fills the fields in declaration order
    ''' from the entry's comma-separated values at positions 0 to 9.
    ''' </summary>
    Public Structure CheckInOutParameter
        Dim StartDat As Integer
        Dim EndDat As Integer
        Dim Type As String
        Dim AdjustSTartTime As Integer
        Dim AdjustEndTime As Integer
        Dim CheckInOutSeveralTime As Boolean
        Dim OnlyAdjustBeforeStart As Integer
        Dim OnlyAdjustAfterStart As Integer
        Dim OnlyAdjustBeforeEnd As Integer
        Dim OnlyAdjustAfterEnd As Integer
    End Structure

    ''' <summary>
    ''' Set by the caller before the form loads; Load converts it with CInt, so it must hold a whole
    ''' number.
    ''' </summary>
    Public Plannr As String = ""
    ''' <summary>
    ''' While true, Datevagtplan_Reload does nothing.
    ''' </summary>
    Dim Loading As Boolean = True
    ''' <summary>
    ''' Planned code string for the shown day, split on '|' by OpretCodes and read as from, to, code
    ''' triples starting at index 2; empty when the day has no Ugeplan row.
    ''' </summary>
    Dim UsersCodeThisDay As String = ""
    ''' <summary>
    ''' Sorted entries of the shown day joined by 'ÿ', each as time
    ''' stamp|action|time|coordinate|canceled flag; set by ShowLog and SaveAllLogs, read by
    ''' GetCodesFromLog.
    ''' </summary>
    Dim AllLogsThisDay As String = ""
    ''' <summary>
    ''' FlexTimeDay as last read by ShowLog. When the shown day has no row, the value from the
    ''' previous day is kept.
    ''' </summary>
    Dim FlexTimeDayFromDB As Long = 0
    Dim CParameter(0) As CheckInOutParameter
    ''' <summary>The [Plan].FlexParameter of Plannr, read when the window loads.</summary>
    Dim FlexParameter As String = ""


    Private Sub UserCheckInOut_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Loading = True

        AddHandler Me.SlutTid.KeyPress, AddressOf Plan_funk.MTTKoderRetteDGV_txtTelNo_KeyPress
        ' Reads the plan's flex settings once per window. Rows(0) throws if no Plan row matches,
        ' and FindFlexParameterThisDay parses only this cached text.
        FlexParameter = connect_db.SQL_con("SELECT FlexParameter FROM [Plan] WHERE id = @id AND Lnogle = @Lnogle", "Plan", "UserCheckInOut", {New SqlClient.SqlParameter("@id", CInt(Plannr)), New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle)}).Tables("Plan").Rows(0)(0).ToString

        ' Loading is cleared before the date is set, so a change of date on the next line raises
        ' ValueChanged and builds codes, log and flex for today with FlexParameter already read.
        Loading = False

        Datevagtplan.Value = System.DateTime.Now
        SlutTid.Text = DatoHelper.FormaterTid((System.DateTime.Now).ToShortTimeString)

    End Sub

    Private Sub SlutTid_StartTid_LostFocus() Handles SlutTid.LostFocus
        ' Normalizes typed text into the shared time format before the check-in buttons read it.
        SlutTid.Text = DatoHelper.FormaterTid(SlutTid.Text)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles CheckIn.Click
        ' LineNumber receives the column index of the current cell in the codes grid.
        Call SaveCheckInOut(DatoHelper.datotodate(Datevagtplan.Value), "CheckIn", SlutTid.Text, MTTKoderRetteDGV.CurrentCellAddress.X, MTTKoderRetteDGV)

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles CheckOut.Click
        Call SaveCheckInOut(DatoHelper.datotodate(Datevagtplan.Value), "CheckOut", SlutTid.Text, MTTKoderRetteDGV.CurrentCellAddress.X, MTTKoderRetteDGV)

    End Sub


    ''' <summary>
    ''' LogForCheckInOut ends by calling ShowLog, so AllLogsThisDay already holds the new entry when
    ''' ShowFlex recalculates; the time field then resets to now for the next press.
    ''' </summary>
    Private Sub SaveCheckInOut(Dat As Integer, CheckInOutString As String, CheckInOutTime As String, LineNumber As Integer, DGV As DataGridView)

        LogForCheckInOut(Plan_funk.Logon_user.Id1, ParameterGrouddata.Lokalnogle, Plannr, Dat, CheckInOutString, CheckInOutTime, LineNumber, DGV, "PC:" + System.Environment.MachineName)
        ShowFlex()

        SlutTid.Text = DatoHelper.FormaterTid((System.DateTime.Now).ToShortTimeString)

    End Sub

    Public Sub ShowFlex()

        Dim CParam As CheckInOutParameter

        CParam = FindFlexParameterThisDay(DatoHelper.datotodate(Datevagtplan.Value))

        ' A day without a Flex entry leaves FlexHour with its earlier text. A day with no matching
        ' entry gets a Type of Nothing and is treated the same way.
        If CParam.Type = "Flex" Then

            Dim FlexTimeLong As Long = FindFlexSaldiForThisDay(UsersCodeThisDay, AllLogsThisDay, Plan_funk.Logon_user.Id1, DatoHelper.datotodate(Datevagtplan.Value), ParameterGrouddata.Lokalnogle, Plannr)
            ' The value is read at 1000 units per hour; the whole-hour part is the text before the
            ' comma, so the split expects a culture whose decimal separator is a comma. For
            ' example, 1500 gives '1,50' and hours '1'.
            Dim Flex As String() = FormatNumber(FlexTimeLong / 1000, 2).Split(",")

            ' The remainder is converted at 0.06 minutes per unit, and the sign stays on the hour
            ' text. For example, 1500 leaves 500, giving 30 and '1:30'; -500 gives '-0,50', hours
            ' '-0' and remainder 30, shown as '-0:30'.
            Dim Rest As String = System.Math.Abs(Int(FormatNumber((FlexTimeLong - (Flex(0) * 1000)) * 0.06, 0)))
            ' Pads single-digit minutes, so 1050 shows as '1:03' rather than '1:3'.
            If Rest.Length = 1 Then Rest = "0" + Rest

            FlexHour.Text = Flex(0) + ":" + Rest

        End If

    End Sub

    ''' <summary>
    ''' Returns the first entry whose first two values enclose Dat, inclusive at both ends; entries
    ''' are separated by ';' and values by ','. A matching entry with fewer than ten values throws.
    ''' Without a match, a default structure is returned.
    ''' </summary>
    Public Function FindFlexParameterThisDay(Dat As Integer)

        Dim ReturnCP As New CheckInOutParameter

        Dim CParaList As String() = FlexParameter.Split({";"c}, StringSplitOptions.RemoveEmptyEntries)
        For Each ItemCP As String In CParaList

            Dim Para As String() = ItemCP.Split(",")

            If Dat >= Para(0) AndAlso Dat <= Para(1) Then
                ReturnCP.StartDat = Para(0)
                ReturnCP.EndDat = Para(1)
                ReturnCP.Type = Para(2)
                ReturnCP.AdjustSTartTime = Para(3)
                ReturnCP.AdjustEndTime = Para(4)
                ReturnCP.CheckInOutSeveralTime = Para(5)
                ReturnCP.OnlyAdjustBeforeStart = Para(6)
                ReturnCP.OnlyAdjustAfterStart = Para(7)
                ReturnCP.OnlyAdjustBeforeEnd = Para(8)
                ReturnCP.OnlyAdjustAfterEnd = Para(9)
                Exit For
            End If
        Next

        Return ReturnCP

    End Function

    Public Function FindFlexSaldiForThisDay(Codes As String, AllLogs As String, UserID As Integer, Dat As Integer, Lnogle As String, Plannr As Integer)

        Dim MinutesToday As Long = 0
        Dim FlexTimeThisDay As Long = 0

        'Som default skal det tid der regnes ud fra være koderne fra Alvovia.info
        MinutesToday = FindHourForDay(Codes, UserID, Dat, Plannr)

        ' The logged code string comes from the AllLogsThisDay field, not from the AllLogs
        ' argument, so ShowLog must have loaded the same day first.
        Dim CodesSB As String = GetCodesFromLog(UserID)

        ' Positive when logged hours exceed planned hours. For example, planned 7500 and logged
        ' 8000 give 500, which ShowFlex shows as 0:30.
        FlexTimeThisDay = FindHourForDay(CodesSB, UserID, Dat, Plannr) - MinutesToday

        ' The SQL updates an existing row only, so a day without a log row stores nothing.
        If FlexTimeDayFromDB <> FlexTimeThisDay Then
            connect_db.SQL_command("IF EXISTS(SELECT * FROM CheckInOutFlex WHERE Dato = " & Dat & " and UserID = " & UserID & "   and Plannr = " & Plannr & " and Lnogle = '" & Replace(Lnogle, "'", "''") & "')  BEGIN Update  CheckInOutFlex  Set FlexTimeDay = " & FlexTimeThisDay & " WHERE(Dato = " & Dat & " and UserID = " & UserID & " and Plannr = " & Plannr & " And Lnogle = '" & Replace(Lnogle, "'", "''") & "' ) End ", "CheckInOut Log", Nothing, True, "")
        End If

        Return FlexTimeThisDay

    End Function

    ''' <summary>
    ''' Turns the day's log into a code string of paired check-in and check-out times, laid out like
    ''' the planned code string so that FindHourForDay can rate both. When AllLogsThisDay is empty,
    ''' it returns Nothing.
    ''' </summary>
    Public Function GetCodesFromLog(UserID As Integer)

        Dim CodeString

        If AllLogsThisDay <> "" Then

            '3008.07.06|CheckIn|10:00|False|False 

            Dim LogsText As String = "[" & UserID & "]|"
            Dim Logs As String() = AllLogsThisDay.Split("ÿ")

            Dim Sorting(Logs.Length - 1) As Object
            For i = 0 To Logs.Length - 1
                Dim s As String() = Logs(i).Split("|")
                Sorting(i) = s(2)
                ' A canceled entry's slot becomes 'x', so it never starts or ends a pair.
                If s(4) = "True" Then Sorting(i) = "x"
            Next

            ' Times are compared as strings, so the order is chronological only while all times
            ' share the same zero-padded width; 'x' slots sort after the times.
            Array.Sort(Sorting)

            Dim Start As String = ""
            Dim Slut As String = ""

            For i = 0 To Sorting.Length - 1

                ' Takes the first unconsumed, uncanceled entry with this time and marks it 'x', so
                ' two entries at the same time are used one after the other.
                For j = 0 To Logs.Length - 1
                    If Sorting(i) <> "x" Then
                        Dim s As String() = Logs(j).Split("|")
                        If s.Length > 1 AndAlso Sorting(i) = s(2) Then

                            If s(4) = "False" Then
                                'Det er kun den første CheckIn og den sidste 
                                Sorting(i) = "x"
                                Logs(j) = "x"
                                If s(1) = "CheckIn" Then
                                    Start = s(2).Replace(":", "")
                                End If

                                If s(1) = "CheckOut" Then
                                    Slut = s(2).Replace(":", "")
                                End If
                                Exit For
                            End If

                        End If
                    End If

                Next

                ' A pair is written once both ends are known. For user 5 with check-in 08:00 and
                ' check-out 12:00, the text becomes '[5]||0800|1200|100'. A second check-in before
                ' any check-out replaces the pending Start; a check-in with no later check-out
                ' adds nothing.
                If IsNumeric(Start) AndAlso IsNumeric(Slut) Then
                    LogsText = LogsText + "|" + Start + "|" + Slut + "|100"
                    Start = ""
                    Slut = ""
                End If

            Next

            CodeString = LogsText

        End If

        Return CodeString

    End Function

    ''' <summary>
    ''' Rates one day's code string with Norm.GetNormForId2. It places the codes in a one-row code
    ''' table dated to the first day of that week, gives the user a single plan period for Plannr,
    ''' and returns HourInPeriode of the result.
    ''' </summary>
    Public Function FindHourForDay(CodesForDay As String, UserID As Integer, Dat As Integer, Plannr As Integer, Optional NormPeriodeClass As Norm = Nothing)

        Dim Codes(0, 3) As String
        Dim StartDate As Date = datetodato(Dat, "")
        StartDate = FindFirstDateInWeek(StartDate)

        Dim Code As String
        Dim NormPeriode As String

        ' Without a Norm from the caller, a new one is built on every call with fixed
        ' weekend-count parameters.
        If NormPeriodeClass Is Nothing Then
            Dim NormPara1 As New Norm.NormParameter
            NormPara1.Plannr = Plannr
            Dim Parameter25 As String = "5" + "|" + "15:00" + "|" + "1" + "|" + "07:00"
            Dim WeekendCount() As String = Parameter25.Split("|")
            NormPara1.WeekendCountFromDay = WeekendCount(0)
            NormPara1.WeekendCountFromTime = WeekendCount(1)
            NormPara1.WeekendCountToDay = WeekendCount(2)
            NormPara1.WeekendCountToTime = WeekendCount(3)

            NormPeriodeClass = New Norm(ParameterGrouddata.Lokalnogle, StartDate.ToShortDateString, ParameterMttKoder_Helligdage.MTTKoder, NormPara1, Nothing, True, "", 0, "", 0, 0, "")
        End If

        Codes(0, 0) = datotodate(StartDate)
        Codes(0, 1) = CodesForDay + ","
        Codes(0, 2) = "W"

        Code = Plannr
        NormPeriode = "," + Code + "|" + "20160416|30000706|0|Tj: 19665|1|2|1|" + CStr(2)
        Dim User1 As Object = New SingleUser
        GetSingelUserFromId1(User1, UserID)
        ' Sets the user's plan period to the one built above and clears AfspLocal before the norm
        ' call.
        User1.PlanAnsat = NormPeriode
        User1.AfspLocal = ""

        Dim Norm15 As Norm.ReturnStruct = NormPeriodeClass.GetNormForId2(ParameterGrouddata.Lokalnogle, User1, datotodate(StartDate), "xx", 30000101, 0, 0, Codes, True, False, True)
        Return Norm15.HourInPeriode

    End Function

    Private Sub LogForCheckInOut(UserID As Integer, Lnogle As String, Plannr As Integer, Dat As Integer, CheckInOutString As String, CheckInOutTime As String, LineNumber As Integer, DGV As DataGridView, Coordinate As String)


        Dim Log As String = ""

        ' CDate throws on text that is not a time. The short time stored here is what SortLogs and
        ' GetCodesFromLog compare.
        CheckInOutTime = CDate(CheckInOutTime).ToShortTimeString

        ' New entries always carry 'False' in the canceled field.
        Log = System.DateTime.Now & "|" & CheckInOutString & "|" & CheckInOutTime & "|" & Coordinate & "|" & "False"

        ' Inserts the day's row with this first entry and zero flex totals, or appends 'ÿ' plus
        ' the entry to the existing Logs. Single quotes in the text are doubled.
        connect_db.SQL_command("IF NOT EXISTS(SELECT * FROM CheckInOutFlex WHERE Dato = " & Dat & " and UserID = " & UserID & "   and Plannr = " & Plannr & " and Lnogle = '" & Replace(Lnogle, "'", "''") & "')  BEGIN INSERT INTO CheckInOutFlex (Lnogle, Plannr ,Dato, Logs,UserID,FlexTimeDay,FlexTimeMonth,FlexTimeYear,LogsCheck)  VALUES('" & Replace(Lnogle, "'", "''") & "'," & Plannr & "," & Dat & ",'" & Replace(Log, "'", "''") & "'," & UserID & ",0,0,0,'') End Else   BEGIN   Update  CheckInOutFlex  Set Logs =  Logs + 'ÿ" & Replace(Log, "'", "''") & "' WHERE(Dato = " & Dat & " and UserID = " & UserID & " and Plannr = " & Plannr & " And Lnogle = '" & Replace(Lnogle, "'", "''") & "' ) End ", "CheckInOut Log", Nothing, True, "")

        ShowLog()

    End Sub

    ''' <summary>
    ''' Orders the entries by time and, where entries share a time, picks the order that alternates
    ''' CheckIn and CheckOut. Canceled entries are returned only when ShowAllLogs is true.
    ''' </summary>
    Public Function SortLogs(Logs As String, ShowAllLogs As Boolean)

        Dim CorrectLogList As String = ""

        Dim Logs1 As String() = Logs.Split("ÿ")

        ' Each entry needs at least three '|' fields, because the time is read before any length
        ' check.
        Dim Sorting(Logs1.Length - 1) As String
        For i = 0 To Logs1.Length - 1
            Dim s As String() = Logs1(i).Split("|")
            Sorting(i) = s(2)
        Next

        Array.Sort(Sorting)

        ' Starts as CheckOut, so at equal times a CheckIn is taken first.
        Dim LastCheckInOut As String = "CheckOut"

        'Kontrolere først om CheckIn hvis der er to på samme tid.
        For i = 0 To Sorting.Length - 1

            For j = 0 To Logs1.Length - 1

                Dim s As String() = Logs1(j).Split("|")
                Dim OnlyCheckIn As Boolean = True

                If s.Length > 1 Then
                    If s(4) = "False" Then
                        If LastCheckInOut = s(1) Then
                            ' An active entry that would repeat the last action is skipped when a
                            ' later entry at the same time has the other action. For example,
                            ' CheckOut then CheckIn, both at 08:00, come out as CheckIn, CheckOut.
                            For y = j + 1 To Logs1.Length - 1
                                Dim s1 As String() = Logs1(y).Split("|")
                                If s1.Length > 1 Then
                                    If s1(2) = Sorting(i) AndAlso Sorting(i) <> "x" AndAlso LastCheckInOut <> s1(1) Then

                                        OnlyCheckIn = False

                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If

                If OnlyCheckIn = True Then

                    If s.Length > 1 Then
                        If s(2) = Sorting(i) AndAlso Sorting(i) <> "x" Then

                            If s(4) = "False" Then
                                CorrectLogList += "ÿ" & Logs1(j)
                            Else
                                ' Canceled entries are kept only when ShowAllLogs is set.
                                ' Otherwise they are left out of the result.
                                If ShowAllLogs = True AndAlso s(4) = "True" Then
                                    CorrectLogList += "ÿ" & Logs1(j)
                                End If
                            End If

                            ' Marks both the time slot and the entry as used, so no later entry
                            ' can take this slot.
                            Sorting(i) = "x"
                            Logs1(j) = "x"

                            ' Canceled entries do not change the alternation.
                            If s(4) = "False" Then LastCheckInOut = s(1)

                        End If
                    End If


                End If

            Next
        Next

        SortLogs = CorrectLogList.Trim("ÿ")

    End Function

    Private Sub ShowLog()

        ' Cleared first, so a day with no row leaves AllLogsThisDay empty and GetCodesFromLog
        ' returns Nothing.
        AllLogsThisDay = ""
        DataGridViewLogCheckInOut.Rows.Clear()
        DataGridViewLogCheckInOut.Columns.Clear()

        DataGridViewLogCheckInOut.Columns.Add("Dato", "Dato")
        DataGridViewLogCheckInOut.Columns.Add("Handling", "Handling")
        DataGridViewLogCheckInOut.Columns.Add("Tid", "Tid")
        Dim col As New DataGridViewImageColumn
        DataGridViewLogCheckInOut.Columns.Add(col)
        DataGridViewLogCheckInOut.Columns.Add("Koordinate", "Koordinate")
        DataGridViewLogCheckInOut.Columns.Add("Canceled", "Canceled")

        DataGridViewLogCheckInOut.Columns("Canceled").Visible = False
        DataGridViewLogCheckInOut.Columns("Koordinate").Visible = False

        DataGridViewLogCheckInOut.Columns("Dato").Width = 120
        ' Column 3 holds the image that the cell-click handler uses to cancel an entry.
        DataGridViewLogCheckInOut.Columns(3).Width = 20

        Dim DS1 As New DataSet
        DS1 = connect_db.SQL_con("select top 1 * from CheckInOutFlex where Dato = " & DatoHelper.datotodate(Datevagtplan.Value) & " and UserID = " & Logon_user.Id1 & "   and Plannr = " & Plannr & " and Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "'", "Logs", "Get Logs CheckInOut", Nothing, False, True, "", "")

        If DS1.Tables("Logs").Rows.Count > 0 Then

            ' Canceled entries are always read into the grid, and hidden below unless ShowAllLogs
            ' is checked, so SaveAllLogs writes them back.
            AllLogsThisDay = SortLogs(DS1.Tables("Logs").Rows(0)("Logs").ToString, True)

            Dim Logs As String() = AllLogsThisDay.Split("ÿ")

            For i = 0 To Logs.Length - 1

                Dim s As String() = Logs(i).Split("|")
                If s.Length > 1 Then

                    ' The hidden Koordinate and Canceled cells keep every field, so SaveAllLogs
                    ' can rebuild each entry.
                    DataGridViewLogCheckInOut.Rows.Add(s(0), s(1), s(2), Image.FromFile(System.Windows.Forms.Application.StartupPath & "/Resources/minus.jpg"), s(3), s(4))
                    If s(1) = "CheckIn" Then
                        Me.DataGridViewLogCheckInOut.Rows(Me.DataGridViewLogCheckInOut.Rows.Count - 1).Cells("Handling").Style.BackColor = Color.LightGreen
                        Me.DataGridViewLogCheckInOut.Rows(Me.DataGridViewLogCheckInOut.Rows.Count - 1).Cells("Handling").Style.SelectionBackColor = Color.LightGreen
                    Else
                        Me.DataGridViewLogCheckInOut.Rows(Me.DataGridViewLogCheckInOut.Rows.Count - 1).Cells("Handling").Style.BackColor = Color.Red
                        Me.DataGridViewLogCheckInOut.Rows(Me.DataGridViewLogCheckInOut.Rows.Count - 1).Cells("Handling").Style.SelectionBackColor = Color.Red
                    End If

                    ' Canceled rows turn blue with a red ball image, overriding the green or red
                    ' action color.
                    If s(4) = "True" Then
                        Me.DataGridViewLogCheckInOut.Rows(Me.DataGridViewLogCheckInOut.Rows.Count - 1).Cells("Handling").Style.BackColor = Color.Blue
                        Me.DataGridViewLogCheckInOut.Rows(Me.DataGridViewLogCheckInOut.Rows.Count - 1).Cells("Handling").Style.SelectionBackColor = Color.Blue
                        Me.DataGridViewLogCheckInOut.Rows(Me.DataGridViewLogCheckInOut.Rows.Count - 1).Cells(3).Value = Image.FromFile(System.Windows.Forms.Application.StartupPath & "/Resources/Red_Ball.png")
                        If ShowAllLogs.Checked = False Then
                            Me.DataGridViewLogCheckInOut.Rows(Me.DataGridViewLogCheckInOut.Rows.Count - 1).Visible = False
                        End If
                    End If


                End If

            Next

            ' Read after the grid is filled; FindFlexSaldiForThisDay compares its result with this
            ' value.
            FlexTimeDayFromDB = DS1.Tables("Logs").Rows(0)("FlexTimeDay")

        End If

    End Sub

    Private Sub MTTKoderRetteDGV_CellContentClick_1(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridViewLogCheckInOut.CellContentClick

        If DataGridViewLogCheckInOut.CurrentCellAddress.X = 3 Then
            ' Only an uncanceled entry can be canceled here; there is no path back to 'False'.
            If DataGridViewLogCheckInOut.Rows(DataGridViewLogCheckInOut.CurrentCellAddress.Y).Cells("Canceled").Value = "False" Then
                DataGridViewLogCheckInOut.Rows(DataGridViewLogCheckInOut.CurrentCellAddress.Y).Cells("Canceled").Value = "True"

                SaveAllLogs()

                ' A full reload recomputes codes, log and flex, so the balance drops the canceled
                ' entry.
                Datevagtplan_Reload()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the whole Logs text from every grid row, hidden ones included, in the sorted grid
    ''' order, and replaces the stored text with it.
    ''' </summary>
    Public Sub SaveAllLogs()

        Dim NewLog As String = ""

        For i = 0 To DataGridViewLogCheckInOut.Rows.Count - 1

            NewLog += "ÿ" & DataGridViewLogCheckInOut.Rows(i).Cells("Dato").Value.ToString _
                    & "|" & DataGridViewLogCheckInOut.Rows(i).Cells("Handling").Value.ToString _
                    & "|" & DataGridViewLogCheckInOut.Rows(i).Cells("Tid").Value.ToString _
                    & "|" & DataGridViewLogCheckInOut.Rows(i).Cells("Koordinate").Value.ToString _
                    & "|" & DataGridViewLogCheckInOut.Rows(i).Cells("Canceled").Value.ToString


        Next

        NewLog = NewLog.Trim("ÿ")

        AllLogsThisDay = NewLog

        ' Updates only an existing row; the later ShowLog reloads the grid from what was stored.
        connect_db.SQL_command("IF   EXISTS(SELECT * FROM CheckInOutFlex WHERE Dato = " & DatoHelper.datotodate(Datevagtplan.Value) & " and UserID = " & Logon_user.Id1 & "   and Plannr = " & Plannr & " and Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "')  " _
                              & "BEGIN  " _
                              & " Update  CheckInOutFlex  " _
                              & "Set Logs =  " _
                              & " '" & Replace(NewLog, "'", "''") & "' " _
                              & "WHERE(Dato = " & DatoHelper.datotodate(Datevagtplan.Value) & " and UserID = " & Logon_user.Id1 & " and Plannr = " & Plannr & " And Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' ) " _
                              & "End " _
                              , "CheckInOut Log", Nothing, True, "")

        ShowLog()

    End Sub

    Private Sub OpretCodes()

        MTTKoderRetteDGV.Columns.Clear()
        MTTKoderRetteDGV.Rows.Clear()

        MTTKoder_indsat_Funk.Opret_DGVKoder(Me, Logon_user.Id1, datotodate(Datevagtplan.Value), Plannr, "#")
        Call MakeSDDGV(MTTKoderRetteDGV)

        MTTKoderRetteDGV.ColumnHeadersVisible = True
        MTTKoderRetteDGV.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 7, FontStyle.Regular)

        MTTKoderRetteDGV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

        ' The return value always overwrites UsersCodeThisDay, so a day without a plan row leaves
        ' it empty.
        UsersCodeThisDay = GetUserCodeFromNorneTix(Logon_user.Id1, datotodate(Datevagtplan.Value), Plannr)

        If UsersCodeThisDay <> "" Then

            Dim USerCode As String() = UsersCodeThisDay.Split("|")

            ' Counts from, to, code triples after the first two parts. For example, 5 parts give 1
            ' set and 8 parts give 2; Round rounds half to even.
            Dim UserCodeSets As Integer = Round((USerCode.Count - 2) / 3)

            For i = 0 To UserCodeSets - 1

                ' A single all-empty set still gets one blank row, and then the method ends.
                If UserCodeSets = 1 And USerCode(1) = "" And USerCode(2) = "" And USerCode(3) = "" And USerCode(4) = "" Then

                    MTTKoderRetteDGV.Rows.Add(Logon_user.Id1, "", "", "", "", "", "", Image.FromFile(System.Windows.Forms.Application.StartupPath & "/Resources/minus.jpg"))
                    Exit Sub

                End If

                ' Triples with all three values empty are skipped.
                If USerCode(2 + (i * 3)) <> "" OrElse USerCode(3 + (i * 3)) <> "" OrElse USerCode(4 + (i * 3)) <> "" Then

                    MTTKoderRetteDGV.Rows.Add(Logon_user.Id1, "", "", "", "", "", "", Image.FromFile(System.Windows.Forms.Application.StartupPath & "/Resources/minus.jpg"))

                    Tjek_Til_Fra_READONLY(Me, -1, MTTKoderRetteDGV.Rows.Count - 1, USerCode(4 + (i * 3)))

                    MTTKoderRetteDGV.Rows(MTTKoderRetteDGV.Rows.Count - 1).Cells("Fra").Value = FormaterTid(USerCode(2 + (i * 3)))

                    ' The to-time is formatted only when the Til cell is not light gray after
                    ' Tjek_Til_Fra_READONLY has run; otherwise the raw value is shown.
                    If MTTKoderRetteDGV.Rows(MTTKoderRetteDGV.Rows.Count - 1).Cells("Til").Style.BackColor <> Color.LightGray Then
                        MTTKoderRetteDGV.Rows(MTTKoderRetteDGV.Rows.Count - 1).Cells("Til").Value = FormaterTid(USerCode(3 + (i * 3)))
                    Else
                        MTTKoderRetteDGV.Rows(MTTKoderRetteDGV.Rows.Count - 1).Cells("Til").Value = USerCode(3 + (i * 3))
                    End If
                    MTTKoderRetteDGV.Rows(MTTKoderRetteDGV.Rows.Count - 1).Cells("Kode").Value = ConvertToNewCode(USerCode(4 + (i * 3)))
                    MTTKoderRetteDGV.Rows(MTTKoderRetteDGV.Rows.Count - 1).Cells("Tj.kode").Value = SplitCode1(USerCode(4 + (i * 3)), "Tj.kode")
                    MTTKoderRetteDGV.Rows(MTTKoderRetteDGV.Rows.Count - 1).Cells("Afd").Value = SplitCode1(USerCode(4 + (i * 3)), "Afd")
                    MTTKoderRetteDGV.Rows(MTTKoderRetteDGV.Rows.Count - 1).Cells("Forklaring").Value = MTTKode2Forklaring(SplitCode1(USerCode(4 + (i * 3)), "Code"), DGVkoder)


                End If

            Next

        End If

    End Sub

    Public Function GetUserCodeFromNorneTix(UserID As Integer, Dat As Integer, Plannr_ As Integer)

        Dim Koder As String = ""

        Dim DS1 As New DataSet
        DS1 = connect_db.SQL_con("SELECT TOP 1 * FROM Ugeplan where Dato = " & Dat & " and Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' and Aplan = " & Plannr_ & " order by Dato ", "Plan", Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name & " " & Reflection.MethodBase.GetCurrentMethod.Name, Nothing, False, True, "", "")

        ' Only an exact single row yields codes; otherwise the function returns ''.
        If DS1.Tables("Plan").Rows.Count = 1 Then

            UsersCodeThisDay = Plan_funk.Hent_Brugers_koder_i_dag(UserID, DS1.Tables("Plan").Rows(0)("Koder_I_Nornetix").ToString).ToString
            Koder = UsersCodeThisDay

        End If

        Return Koder

    End Function

    Private Sub Datevagtplan_Reload() Handles Datevagtplan.ValueChanged

        ' The order matters: OpretCodes sets UsersCodeThisDay, and ShowLog sets AllLogsThisDay and
        ' FlexTimeDayFromDB before the flex calculation reads them. The flex call here stores the
        ' day's value whatever its type.
        If Loading = False Then

            OpretCodes()
            ShowLog()
            FindFlexSaldiForThisDay(UsersCodeThisDay, AllLogsThisDay, Logon_user.Id1, DatoHelper.datotodate(Datevagtplan.Value), ParameterGrouddata.Lokalnogle, Plannr)
            ShowFlex()
        End If

    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles ShowAllLogs.CheckedChanged
        ' Rebuilding the grid applies the new visibility of canceled rows.
        ShowLog()
    End Sub
End Class
