' Saves one day of a user's shift codes into weekly User_Codes or User_CodesWish rows, reads those
' rows back as per-day arrays, and posts saved days to an external rules-engine service.
' SaveCodeToUserCodeDBV2 validates the pipe-separated code string and clears the day's stored norm
' and work-rule rows through DeleteNorm. It then upserts the week row and hands the day to a
' BackgroundWorker, whose DoWork builds shift records and sends them through SendWorkHour and
' SendRequest. The readers map each requested day to its week row and to one of the Day1..Day7
' columns, with Monday as 1. Writes and reads share the same keys: service number, department and
' institution for users with a CPRSTR, otherwise UserID and Lnogle, together with the week and the
' two-digit year from FindYearOfWeek.
Imports System.IO
Imports System.Net

Imports NORNETIX.Helper
Imports Newtonsoft.Json

''' <summary>
''' Only shared members and no shared fields; everything else comes from the globals All_Users,
''' Logon_user, ParameterGrouddata and connect_db.
''' </summary>
Public Class CodeToFromDB
    ''' <summary>
    ''' Carries one saved day from SaveCodeToUserCodeDBV2 to the worker thread, so DoWork can
    ''' rebuild the records and find the same week row on its own.
    ''' </summary>
    Public Class ArgumentTypeUserCode
        Public One_user As SingleUser
        ''' <summary>
        ''' Day as a yyyyMMdd integer; DoWork cuts it into yyyy-MM-dd by character position.
        ''' </summary>
        Public Dat As Integer
        ''' <summary>
        ''' Integer date of the Monday of that week; DoWork uses it to match the row by MondayDate.
        ''' </summary>
        Public FirstDayOfWeek As Integer
        Public Codes As String
        ''' <summary>
        ''' 1 for Monday through 7 for Sunday; it picks the Day{n} columns.
        ''' </summary>
        Public DayInWeek As Integer
        Public Week As Integer
        Public Year As Integer
        Public WishPlan As Boolean
        ''' <summary>
        ''' Passed unchanged to SaldiTest.MakeRecords; SaveCodeToUserCodeDBV2 does not set it.
        ''' </summary>
        Public created As String
        ''' <summary>
        ''' Moment the save queued the send; DoWork compares it with the clock to decide whether to
        ''' recheck the stored codes.
        ''' </summary>
        Public TimeForCoding As DateTime

    End Class
    ''' <summary>
    ''' Returns "Error" when input is refused or the norm delete throws, and a text message for days
    ''' before UserCodeTableFromDate. Falling off the end returns Nothing, which is how callers see
    ''' a save that went through. Order matters: the self-edit check, then the norm delete, the date
    ''' cut-off, format checks, the database upsert, and last the background send.
    ''' </summary>
    Public Shared Function SaveCodeToUserCodeDBV2(Plannr As Integer, UserID As Integer, Dat As Integer, Codes As String, Optional Comments As String = Nothing, Optional WishPlan As Boolean = False, Optional DeleteNormOptaelling As Boolean = True, Optional SendtoRuleEngine As Boolean = True, Optional ForcesCodeToSave As Boolean = False)

        ' Declared As Object, so CPRSTR, FromDepLnogle and the other members are resolved late, at
        ' run time.
        Dim One_user As Object = New SingleUser
        All_Users.GetSingelUserFromId1(One_user, UserID)
        ' ForcesCodeToSave skips the self-edit check entirely.
        If Not ForcesCodeToSave Then
            If One_user.CPRSTR <> "" Then
                If One_user.CPRSTR = Logon_user.CPRSTR Then
                    ' Only when the logged-on user is saving their own codes and the user's
                    ' "Inst;AfsCode" pair is in SendToSallaryFromDateHash. Each code is then
                    ' checked case-insensitively against the comma list LaNotAllowSelf, e.g. code
                    ' "x" with list ",X," is refused.
                    If ParameterGrouddata.SendToSallaryFromDateHash.Contains(One_user.Inst & ";" & One_user.AfsCode) Then
                        Dim prevCodes = Codes.Split("|"c)
                        ' Indexes 3, 6, ... are the code parts of the start|end|code triples that
                        ' follow the leading empty part; "|08:00|16:00|C" splits into "", "08:00",
                        ' "16:00", "C".
                        For i1 = 3 To prevCodes.Length - 1 Step 3
                            If InStr(ParameterGrouddata.LaNotAllowSelf.ToLower, "," & Plan_funk.SplitCode1(prevCodes(i1), "Code").ToString.ToLower & ",") > 0 Then
                                MsgBox("Kan ikke gemme kode '" & Plan_funk.SplitCode1(prevCodes(i1), "Code") & "' på brugeren")
                                Return "Error"
                            End If
                        Next
                    End If
                End If
            End If
        End If

        Try
            ' Plan number 0 and Dat as both ends deletes only this day. It runs before the cut-off
            ' check below, so the day's norm and rule rows are removed even when the save then
            ' returns early.
            DeleteNorm(UserID, Dat, Dat, 0, One_user.Tjnr, One_user.AfsCode, DeleteNormOptaelling)
        Catch ex As Exception
            MsgBox("Fejl ved sletning af norm - kan ikke gemme: " & ex.Message)
            Return "Error"
        End Try

        If Dat < ParameterGrouddata.UserCodeTableFromDate Then
            ' Record will not save information before UserCodeTableFromDate
            Return "Dato før UserCodeTableFromDate"
        End If

        ' When the user's employment rule gives 2 for this day and the codes hold an SHF code, the
        ' SHF day search runs before anything is written.
        If Plan_funk.AnsatSDRegel_SH_timerAndMonth(One_user.PlanAnsatSD, Dat) = 2 Then
            If SHFDaysFunction.IsSHFinCode("|" & Codes) Then
                Dim a1 = SHFDaysFunction.FindAll_Best_SHFDaysV2(UserID, Dat, Plannr, True)
            End If
        End If
        Dim ThisDate As Date = datetodato(Dat)
        ' Integer date of the week's Monday; it becomes MondayDate on insert.
        Dim FirstDayOfWeek As Integer = datotodate(FindFirstDateInWeek(ThisDate))
        Dim FirstDayOfWeekDate As Date = FindFirstDateInWeek(ThisDate)
        Dim TopInst As String = ParameterGrouddata.TopInst

        Dim Inst As String = One_user.Inst
        Dim Tjnr As String = One_user.Tjnr

        Dim CPRSTR As String = One_user.CPRSTR
        Dim AfsCode As String = One_user.AfsCode

        ' A user with institution and department but with a blank CPRSTR or that one fixed CPRSTR
        ' value stops the save, unless TopInst is "9T".
        If (Inst <> "" And AfsCode <> "" And CPRSTR = "") Or (Inst <> "" And AfsCode <> "" And CPRSTR = "b3a924cdc16c6859") Then
            If TopInst <> "9T" Then
                MsgBox("Der er sket en fejl - kunne ikke gemme - Luk/åben arbejdsplan!")
                Return "Error"
            End If
        End If


        ' Week and year both come from the week's first day, so every day of a week that spans new
        ' year lands in the same row.
        Dim Week As String = DatoHelper.Date2Weeknumber(FirstDayOfWeekDate)
        Dim Year As String = FindYearOfWeek(FirstDayOfWeekDate, Week)

        Dim comma_place As Integer
        ' DayOfWeek counts Sunday as 0, so Sunday becomes 7; Wednesday gives 3 and writes the Day3
        ' columns.
        comma_place = ThisDate.DayOfWeek
        If comma_place = 0 Then comma_place = 7

        ' Codes must be a leading part plus whole start|end|code triples. "|08:00|16:00|C" has 4
        ' parts, and (4 - 1) / 3 = 1.
        Dim kodeDele() = Codes.Split("|"c)
        Dim antalTripler As Decimal = ((kodeDele.Length - 1) / 3)
        If ((kodeDele.Length - 1) / 3) <> antalTripler Then
            MsgBox("Fejl i Koder: " & Codes & " / " & UserID & " / " & Dat & " Kan ikke gemmes")
            Return "Error"
        Else

            For i1 = 1 To kodeDele.Length - 1 Step 3
                ' Start and end must each have 4 characters once colons are removed, e.g. "08:00"
                ' becomes "0800". A triple with both empty passes.
                If kodeDele(i1).Replace(":", "").Length <> 4 Or kodeDele(i1 + 1).Replace(":", "").Length <> 4 Then
                    If kodeDele(i1).Length <> 0 Or kodeDele(i1 + 1).Length <> 0 Then
                        ' The only other accepted shape is a start of 000, 777 or 888 with an
                        ' empty end.
                        If InStr(",000,777,888,", "," & kodeDele(i1) & ",") > 0 And kodeDele(i1 + 1) = "" Then

                        Else
                            MsgBox("Fejl i koder!! - kan ikke gemme")
                            Return "Error"
                        End If
                    End If

                End If
            Next
            ' Suffix switches every statement to the User_CodesWish table for wish plans; the
            ' other methods use the same rule.
            Dim Suffix As String = ""
            If WishPlan Then
                Suffix = "Wish"
            End If
            ' Users with a real CPRSTR are stored under service number, department and
            ' institution; all others go to the UserID branch below.
            If CPRSTR IsNot Nothing AndAlso CPRSTR.Length <> 0 And CPRSTR <> "b3a924cdc16c6859" Then

                Dim SQLtxt As String = ""
                If WishPlan = False Then
                    ' The update writes codes, comment and a "#<logon Id1>#<date>" marker into
                    ' Day{n}SentToRuleEngine; DoWork later replaces it with a timestamp. The
                    ' insert creates the week row with MondayDate, Del 0 and empty
                    ' Day1Sent..Day7Sent, which the readers show as "Ikke sendt".
                    SQLtxt = "If exists(SELECT * from User_Codes" & Suffix & " where   Tjnr='" & Tjnr & "' and AfdCode = '" & AfsCode & "' and Inst='" & Inst & "' and   Week=" & Week & " and  Year=" & Year & " and CPRSTR='" & CPRSTR & "' and  Del = '0' ) BEGIN     Update User_Codes" & Suffix & " set  Day" & comma_place & "Nornetix='" & SqlLiteral(Codes) & "' , Day" & comma_place & "NornetixComment ='" & SqlLiteral(Comments) & "', Day" & comma_place & "SentToRuleEngine = '#" & Logon_user.Id1 & "#" & datotodate(Date.Now) & "'   where Inst ='" & Inst & "' and AfdCode = '" & AfsCode & "' and Tjnr='" & Tjnr & "' and  Week=" & Week & " and  Year=" & Year & "  and  Del = '0'   " + "    End " + " Else " + "    begin " + "INSERT INTO User_Codes" & Suffix & " (MondayDate, Del, CPRSTR,Inst,AfdCode,Tjnr,Week,Year,Day" & comma_place & "Nornetix,Day" & comma_place & "SentToRuleEngine ,Day" & comma_place & "NornetixComment,Day1Sent,Day2Sent,Day3Sent,Day4Sent,Day5Sent,Day6Sent,Day7Sent) VALUES(" & FirstDayOfWeek & ", 0,'" & CPRSTR & "','" & Inst & "','" & AfsCode & "','" & Tjnr & "'," & Week & "," & Year & ",'" & SqlLiteral(Codes) & "','#" & Logon_user.Id1 & "#" & datotodate(Date.Now) & "','" & SqlLiteral(Comments) & "','','','','','','','')" + "   End "
                Else
                    ' Wish rows are also keyed on the local Lnogle and the plan number. The update
                    ' skips a day whose SentToRuleEngine is 'Transfered', which
                    ' GetUserCodeFromDBFromTjnr shows as no code.
                    SQLtxt = "If exists(SELECT * from User_Codes" & Suffix & " where   Tjnr='" & Tjnr & "' and AfdCode = '" & AfsCode & "' and Inst='" & Inst & "' and   Week=" & Week & " and  Year=" & Year & " and CPRSTR='" & CPRSTR & "' and  Del = '0'  and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan  = '" & Plannr & "'  ) BEGIN     Update User_Codes" & Suffix & " set Day" & comma_place & "Nornetix='" & SqlLiteral(Codes) & "' , Day" & comma_place & "NornetixComment ='" & SqlLiteral(Comments) & "', Day" & comma_place & "SentToRuleEngine = '#" & Logon_user.Id1 & "#" & datotodate(Date.Now) & "'   where Inst ='" & Inst & "' and AfdCode = '" & AfsCode & "' and Tjnr='" & Tjnr & "' and  Week=" & Week & " and  Year=" & Year & "  and  Del = '0' and  Day" & comma_place & "SentToRuleEngine <> 'Transfered'  and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan  = '" & Plannr & "'  " + "    End " + " Else " + "    begin " + "INSERT INTO User_Codes" & Suffix & " (Lnogle,Aplan,Day1SentToRuleEngine,Day2SentToRuleEngine,Day3SentToRuleEngine,Day4SentToRuleEngine,Day5SentToRuleEngine,Day6SentToRuleEngine,Day7SentToRuleEngine,MondayDate, Del, CPRSTR,Inst,AfdCode,Tjnr,Week,Year,Day" & comma_place & "Nornetix,Day" & comma_place & "SentToRuleEngine ,Day" & comma_place & "NornetixComment,Day1Sent,Day2Sent,Day3Sent,Day4Sent,Day5Sent,Day6Sent,Day7Sent) VALUES('" & ParameterGrouddata.Lokalnogle & "'," & Plannr & ",'','','','','',''," & FirstDayOfWeek & ", 0,'" & CPRSTR & "','" & Inst & "','" & AfsCode & "','" & Tjnr & "'," & Week & "," & Year & ",'" & SqlLiteral(Codes) & "','#" & Logon_user.Id1 & "#" & datotodate(Date.Now) & "','" & SqlLiteral(Comments) & "','','','','','','','')" + "   End "

                    ' The insert's column list names all seven DaynSentToRuleEngine columns and
                    ' then Day{n} again. Removing the first "Day{n}SentToRuleEngine," leaves six
                    ' list entries for the six empty values, with the chosen day filled by the
                    ' marker.
                    SQLtxt = SQLtxt.Replace("Day" & comma_place & "SentToRuleEngine,", "")

                End If

                ' Passed as the fourth argument of SQL_command: True for normal plans, False for
                ' wish plans.
                Dim NonStop As Boolean = True
                If WishPlan Then NonStop = False
                Dim num_row As Integer = connect_db.SQL_command(SQLtxt, , , NonStop)
                ' Nothing is sent unless the command reports at least one row.
                If num_row >= 1 Then
                    ' Inside this branch num_row is already at least 1, so the worker starts
                    ' whenever SendtoRuleEngine is True.
                    If SendtoRuleEngine AndAlso (Not WishPlan OrElse (WishPlan AndAlso num_row > 0)) Then
                        Dim ArgumentPass = New ArgumentTypeUserCode
                        ArgumentPass.One_user = One_user
                        ArgumentPass.Dat = Dat
                        ArgumentPass.FirstDayOfWeek = FirstDayOfWeek
                        ArgumentPass.Codes = Codes
                        ArgumentPass.DayInWeek = comma_place
                        ArgumentPass.Week = Week
                        ArgumentPass.Year = Year
                        ArgumentPass.WishPlan = WishPlan
                        ArgumentPass.TimeForCoding = System.DateTime.Now
                        ' DoWork runs on a pool thread and this method returns at once; the send
                        ' succeeds or fails after the caller has moved on.
                        Dim w = New System.ComponentModel.BackgroundWorker
                        AddHandler w.DoWork, AddressOf BackgroundWorker1_DoWork
                        AddHandler w.RunWorkerCompleted, AddressOf BackgroundWorker1_Completed
                        w.RunWorkerAsync(ArgumentPass)
                    End If
                End If
            Else
                ' Without a CPRSTR, only normal plans are stored, keyed by UserID and Lnogle, and
                ' no rule-engine send follows.
                If WishPlan = False Then
                    Dim Lnogle1 As String = ParameterGrouddata.Lokalnogle
                    ' A non-empty FromDepLnogle overrides the local key with its part before the
                    ' first "/", e.g. "AB/x" gives "AB".
                    If One_user.FromDepLnogle.ToString <> "" Then
                        Lnogle1 = One_user.FromDepLnogle.ToString.Split("/")(0)
                    End If
                    connect_db.SQL_command("If exists(SELECT * from User_Codes" & Suffix & " where  UserID = '" & UserID & "'  and  Lnogle = '" & SqlLiteral(Lnogle1) & "' and  Week=" & Week & " and  Year=" & Year & " and  Del = '0'  ) BEGIN     Update User_Codes" & Suffix & " set  Day" & comma_place & "Nornetix='" & SqlLiteral(Codes) & "' , Day" & comma_place & "NornetixComment ='" & SqlLiteral(Comments) & "', Day" & comma_place & "SentToRuleEngine = '#" & Logon_user.Id1 & "#" & datotodate(Date.Now) & "'   where  UserID = '" & UserID & "' and Lnogle = '" & SqlLiteral(Lnogle1) & "' and  Week=" & Week & " and  Year=" & Year & " and  Del = '0' " + "    End " + " Else " + "    begin " + "INSERT INTO User_Codes" & Suffix & " (MondayDate, Del, Lnogle, UserID,  Week,Year,Day" & comma_place & "Nornetix,Day" & comma_place & "SentToRuleEngine ,Day" & comma_place & "NornetixComment,Day1Sent,Day2Sent,Day3Sent,Day4Sent,Day5Sent,Day6Sent,Day7Sent) VALUES(" & FirstDayOfWeek & ", 0, '" & SqlLiteral(Lnogle1) & "'," & UserID & "," & Week & "," & Year & ",'" & SqlLiteral(Codes) & "','#" & Logon_user.Id1 & "#" & datotodate(Date.Now) & "','" & SqlLiteral(Comments) & "','','','','','','','')" + "   End ", , , True)
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Removes stored norm hours (normTimer) and saved work-rule results (workRulesSaved) for a
    ''' user or a plan over a date range, then the stored violations when the new rule engine is on.
    ''' DeleteNormOptaelling False skips both tables but not the violations. deleteOnlyWorkRules
    ''' skips normTimer and deleteOnlyNorm skips workRulesSaved.
    ''' </summary>
    Public Shared Sub DeleteNorm(UserID As Integer, FromDat As Integer, ToDat As Integer, Plannr As Integer, Tjnr As String, AfdCode As String, Optional DeleteNormOptaelling As Boolean = True, Optional deleteOnlyWorkRules As Boolean = False, Optional deleteOnlyNorm As Boolean = False, Optional OnlyWishPlan As Boolean = False)
        If DeleteNormOptaelling Then
            If Not deleteOnlyWorkRules Then
                Dim SQLWhere As String = ""
                If UserID > 0 Then
                    SQLWhere = " UserID = " & UserID
                End If
                ' FromDat and ToDat both 0 removes every normTimer row of the user, whatever the
                ' date or plan.
                If FromDat = 0 And ToDat = 0 Then
                    Dim num_row As Integer = connect_db.SQL_command("Delete FROM normTimer where " & SQLWhere & "  ")

                Else
                    ' A plan number narrows deletion to that plan under the local Lnogle;
                    ' OnlyWishPlan further keeps it to rows whose Result contains "(W)".
                    If Plannr > 0 Then
                        If SQLWhere <> "" Then SQLWhere &= " and "
                        SQLWhere &= " Aplan = " & Plannr & " and  Lnogle =  '" & ParameterGrouddata.Lokalnogle & "' "
                        If OnlyWishPlan Then SQLWhere &= " and Result like '%(W)%' "
                    End If

                    ' For a single day, only periods that contain it are deleted: startPeriode <=
                    ' day <= endPeriode.
                    If FromDat = ToDat Then
                        If Plannr > 0 Then
                            Dim num_row As Integer = connect_db.SQL_command("Delete FROM normTimer where " & SQLWhere & " and startPeriode <= " & FromDat & " and endPeriode >= " & FromDat & " ")
                        Else
                            If Tjnr <> "" Then
                                ' SQL binds AND before OR, so this deletes this user's local rows
                                ' covering the day, plus any row for the same service number and
                                ' department covering the day, whatever its UserID.
                                Dim num_row As Integer = connect_db.SQL_command("Delete FROM normTimer where UserID = " & UserID & " and Lnogle =  '" & ParameterGrouddata.Lokalnogle & "'  and startPeriode <= " & FromDat & " and endPeriode >= " & FromDat & " or   Tjnr = '" & Tjnr & "' and AfdCode = '" & AfdCode & "' and  startPeriode <= " & FromDat & " and endPeriode >= " & FromDat & "")
                            Else
                                Dim num_row As Integer = connect_db.SQL_command("Delete FROM normTimer where UserID = " & UserID & " and Lnogle =  '" & ParameterGrouddata.Lokalnogle & "'  and startPeriode <= " & FromDat & " and endPeriode >= " & FromDat & "")
                            End If
                        End If
                    Else
                        ' Overlap test: range 10..20 deletes periods 15..25 and 5..12 but not
                        ' 21..30.
                        connect_db.SQL_command("Delete FROM normTimer where " & SQLWhere & " and " & FromDat & " <= endPeriode  and " & ToDat & " >= startPeriode ")
                    End If

                End If

            End If
        End If

        If DeleteNormOptaelling Then
            If Not deleteOnlyNorm Then
                Dim SQLWhere As String = ""
                If UserID > 0 Then
                    SQLWhere = " UserID = " & UserID
                End If
                If Plannr > 0 Then
                    If SQLWhere <> "" Then SQLWhere &= " and "
                    SQLWhere &= " Aplan = " & Plannr & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "'"
                End If
                If FromDat = ToDat Then
                    If Plannr > 0 Then
                        ' With FromDat equal to ToDat, the overlap test is the same as containment
                        ' of that day.
                        connect_db.SQL_command("Delete FROM workRulesSaved where " & SQLWhere & " and " & FromDat & " <= endPeriode  and " & ToDat & " >= startPeriode ")
                    Else
                        If Tjnr <> "" Then
                            ' Same AND/OR grouping as the normTimer delete: the user's local rows
                            ' or the service number and department rows covering the day.
                            connect_db.SQL_command("Delete FROM workRulesSaved where UserID = " & UserID & " and Lnogle =  '" & ParameterGrouddata.Lokalnogle & "'  and " & FromDat & " <= endPeriode  and " & FromDat & " >= startPeriode or   Tjnr = '" & Tjnr & "' and AfdCode = '" & AfdCode & "' and  startPeriode <= " & FromDat & " and endPeriode >= " & FromDat & "")
                        Else
                            connect_db.SQL_command("Delete FROM workRulesSaved where UserID = " & UserID & " and Lnogle =  '" & ParameterGrouddata.Lokalnogle & "'  and " & FromDat & " <= endPeriode  and " & FromDat & " >= startPeriode")
                        End If
                    End If
                Else
                    connect_db.SQL_command("Delete FROM workRulesSaved where " & SQLWhere & " and " & FromDat & " <= endPeriode  and " & ToDat & " >= startPeriode ")
                End If
            End If
        End If

        ' Runs whatever the flags above say. A positive UserID clears that user's violations in
        ' the plan; otherwise the whole plan is cleared.
        If ParameterGrouddata.UseNewRuleEngine Then

            If UserID > 0 Then
                WorkRuleViolationRepository.DeleteAllViolationsForUser(ParameterGrouddata.Lokalnogle, Plannr, UserID)
            Else
                WorkRuleViolationRepository.DeleteAllViolationsForPlan(ParameterGrouddata.Lokalnogle, Plannr)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Worker for one saved day. It turns the codes into rule-engine records, drops the send if the
    ''' stored day has changed in the meantime, posts the records, and then stamps
    ''' Day{n}SentToRuleEngine. e.Result is the response text, "Fejl" after an exception, or empty
    ''' when nothing was sent.
    ''' </summary>
    Private Shared Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)

        Dim ErrorString = ""

        Dim ThisArgument As ArgumentTypeUserCode
        ThisArgument = e.Argument
        Dim One_user As SingleUser = ThisArgument.One_user
        Dim Codes As String = ThisArgument.Codes

        Dim WishPlan As Boolean = ThisArgument.WishPlan
        Dim Suffix As String = ""
        If WishPlan Then
            Suffix = "Wish"
        End If


        Dim records As New List(Of HelperClass.Record)

        ' Empty codes become "|||/", which splits into "", "", "", "/": one grid row with no times
        ' and code "/".
        If Codes = "" Then Codes = "|||/"

        ' The grid only feeds MakeRecords; AllowUserToAddRows False keeps the blank new-row entry
        ' out of it.
        Dim RuleDataGridV = New DataGridView
        MakeSDDGV(RuleDataGridV)
        RuleDataGridV.AllowUserToAddRows = False

        Dim kodeDele() = Codes.Split("|"c)
        For i1 = 1 To kodeDele.Length - 1 Step 3
            ' Each row holds 1, then the start, end and code of one triple.
            RuleDataGridV.Rows.Add(1, kodeDele(i1), kodeDele(i1 + 1), kodeDele(i1 + 2))
        Next

        records = SaldiTest.MakeRecords(RuleDataGridV, ThisArgument.Dat, One_user.Inst, One_user.AfsCode, One_user.Tjnr, findBeregningsRegel(ThisArgument.Dat, One_user.PlanAnsatSD), "", ThisArgument.created)

        ' When MakeRecords returns nothing, one record for the day with empty start and end and
        ' salarySort "/" is sent instead.
        If records.Count = 0 Then
            Dim RecordForBeingDeleted = New HelperClass.Record
            RecordForBeingDeleted.encodingDate = Helper.ConvertDatToRuleEngineDat(ThisArgument.Dat)
            ' Dat is a yyyyMMdd integer, cut by position into yyyy-MM-dd.
            RecordForBeingDeleted.shiftStartDate = ThisArgument.Dat.ToString.Substring(0, 4) & "-" & ThisArgument.Dat.ToString.Substring(4, 2) & "-" & ThisArgument.Dat.ToString.Substring(6, 2)
            RecordForBeingDeleted.shiftStart = ""
            RecordForBeingDeleted.shiftEnd = ""
            RecordForBeingDeleted.salarySort = "/"

            records.Add(RecordForBeingDeleted)
        End If

        If records.Count > 0 Then
            Try
                ' With an empty TopInst nothing is sent and the result stays "".
                If ParameterGrouddata.TopInst <> "" Then
                    Dim td As TimeSpan = Date.Now.Subtract(ThisArgument.TimeForCoding)

                    ' After more than 2 seconds, the week row must still hold exactly the codes
                    ' given to the save. Otherwise a later save has changed the day, and the sub
                    ' exits without sending and without setting e.Result. The check uses the
                    ' original codes, not the "|||/" substitute.
                    If td.TotalSeconds > 2 Then
                        Dim rows As Integer = CType(connect_db.SQL_con("Select top 1 Id1 from  User_Codes" & Suffix & "" & "  where Tjnr='" & One_user.Tjnr & "' and AfdCode = '" & One_user.AfsCode & "' and Inst ='" & One_user.Inst & "'   and MondayDate = " & ThisArgument.FirstDayOfWeek & "  and  Del = '0' and Day" & ThisArgument.DayInWeek & "Nornetix ='" & SqlLiteral(ThisArgument.Codes) & "'  ", "Test", "plan_new udfyld henter plan ind 7 dage"), DataSet).Tables("Test").Rows.Count
                        If rows = 0 Then
                            Exit Sub
                        End If
                    End If

                    ' SendRequest returns Nothing for two institution codes; InStr then gives 0,
                    ' so no stamp is written.
                    ErrorString = SendWorkHour(ParameterGrouddata.TopInst, One_user.Inst, One_user.AfsCode, One_user.Tjnr, ThisArgument.Dat, records)
                    ' A response containing "addShiftsRequest" counts as accepted.
                    If InStr(ErrorString, "addShiftsRequest") > 0 Then
                        Dim SendToRuleEngine As Boolean = True
                        If Suffix <> "" Then SendToRuleEngine = False
                        ' Stamps the send time only while the day still holds the sent codes. If
                        ' that touches no row, the fallback writes the "#<logon Id1>#<date>"
                        ' marker into the week row's day without checking the codes. The fourth
                        ' argument is False for the wish table.
                        If connect_db.SQL_command("Update User_Codes" & Suffix & " Set  Day" & ThisArgument.DayInWeek & "SentToRuleEngine ='" & Date.Now & "' where Tjnr='" & One_user.Tjnr & "' and AfdCode = '" & One_user.AfsCode & "' and Inst ='" & One_user.Inst & "'   and MondayDate = " & ThisArgument.FirstDayOfWeek & "  and  Del = '0' and Day" & ThisArgument.DayInWeek & "Nornetix ='" & SqlLiteral(ThisArgument.Codes) & "'  ", , , SendToRuleEngine) = 0 Then
                            connect_db.SQL_command("Update User_Codes" & Suffix & " Set  Day" & ThisArgument.DayInWeek & "SentToRuleEngine ='" & "#" & Logon_user.Id1 & "#" & datotodate(Date.Now.ToShortDateString) & "' where Tjnr='" & One_user.Tjnr & "' and AfdCode = '" & One_user.AfsCode & "' and Inst ='" & One_user.Inst & "'   and MondayDate = " & ThisArgument.FirstDayOfWeek & "  and  Del = '0'  ", , , SendToRuleEngine)
                        End If
                    End If
                End If
            Catch ex As Exception
                ' Any exception, including an HTTP error status raised by GetResponse, ends as
                ' "Fejl".
                ErrorString = "Fejl"
            End Try

        End If
        e.Result = ErrorString

    End Sub
    ''' <summary>
    ''' Makes a value fit inside a quoted SQL literal: "a'b" becomes "a''b", and Nothing becomes an
    ''' empty string.
    ''' </summary>
    Private Shared Function SqlLiteral(value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function
    Private Shared Sub BackgroundWorker1_Completed(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)

    End Sub
    ''' <summary>
    ''' Wraps the records in a CB1 request carrying the top institution, institution, department and
    ''' employee ids, posts it as JSON, and returns the response body from SendRequest.
    ''' </summary>
    Public Shared Function SendWorkHour(TopInst As String, Inst As String, AfdCode As String, employeeid As String, Dat As Integer, Records As List(Of HelperClass.Record))

        Dim serviceUri As Uri = New Uri("https://rulesengine.example/api/rulesengine/v1/shifts/add")

        Dim shiftsRequest = New Helper.CB1
        shiftsRequest.topInstitutionId = TopInst
        shiftsRequest.institutionId = Inst
        shiftsRequest.departmentId = AfdCode
        shiftsRequest.employeeId = employeeid
        shiftsRequest.shifts = Records

        ' Json.NET serializes the request object; the text goes out as UTF-8 bytes.
        Dim jsonData As Object = JsonConvert.SerializeObject(shiftsRequest)
        Dim jsonDataBytes = System.Text.Encoding.UTF8.GetBytes(jsonData)

        Return SendRequest(serviceUri, jsonDataBytes, "application/json", "POST")


    End Function
    ''' <summary>
    ''' Reads one employment's codes for NumberOfDays days from Dat into an array of NumberOfDays
    ''' rows. (d,1) holds the date. (d,2) holds "SentToLoen", "" or, for wish plans, the raw
    ''' SentToRuleEngine value. (d,3) holds the Sent column when it differs from the codes. Days
    ''' without a week row keep "," as their codes.
    ''' </summary>
    Public Shared Function GetUserCodeFromDBFromTjnr(NumberOfDays As Integer, CPRSTR As String, Tjnr As String, Dat As Integer, TopInst As String, Inst As String, AfdCode As String, Optional WishPlan As Boolean = False, Optional PlanAnsatSDSameCPRSTR As String = "") As String(,)
        ' Henter 7 poster, fra Dato - Dato + 6
        ' Array med 4 Dim: Kode, Dato, Sendt
        ' Sendt =1 - Er blevet sendt til Loen, ellers ikke sendt endnu
        Dim FromDate As Date = datetodato(Dat)
        ' ToDate is exclusive: the day after the last requested day.
        Dim ToDate As Date = datetodato(Dat).AddDays(NumberOfDays)

        Dim Week As String = DatoHelper.Date2Weeknumber(FindFirstDateInWeek(FromDate))
        Dim Year As String = FindYearOfWeek(FromDate, Week)


        ' Column 2 starts as "0"; it is overwritten only for days found in a week row.
        Dim returnarray(NumberOfDays - 1, 3) As String


        For i1 = 0 To NumberOfDays - 1
            returnarray(i1, 0) = ","
            returnarray(i1, 2) = 0
            returnarray(i1, 3) = ""

        Next
        Dim SQLtext As String = ""


        ' Loads every week row whose Monday lies from FromDate's Monday up to before ToDate, so a
        ' first partial week is included.
        SQLtext = " Tjnr = '" & Tjnr & "' and AfdCode = '" & AfdCode & "'  " & "and MondayDate >= " & datotodate(DatoHelper.FindFirstDateInWeek(FromDate)) & " and MondayDate < " & datotodate(ToDate) & " and Inst = '" & Inst & "'  and CPRSTR =  '" & CPRSTR & "'  and  Del = '0' "

        Dim Suffix As String = ""
        If WishPlan Then
            Suffix = "Wish"
        End If
        Dim SQLString = "SELECT  * FROM User_Codes" & Suffix & " where " & SQLtext

        Dim ds = New DataSet

        ds = connect_db.SQL_con(SQLString, "User_Codes", "User_Codes henter plan ind 7 dage")

        For i1 = 0 To NumberOfDays - 1
            Dim ReadDat As Date = FromDate.AddDays(i1)
            Dim Week1 As String = DatoHelper.Date2Weeknumber(ReadDat)
            Dim Year1 As String = FindYearOfWeek(ReadDat, Week1)

            ' Filters the loaded rows in memory. Two matches are reported, and then neither fills
            ' codes, since only a single match does.
            Dim row1 = ds.Tables(0).Select("Week = " & Week1 & " and Year = " & Year1 & " and CPRSTR =  '" & CPRSTR & "' and Tjnr = '" & Tjnr & "' and AfdCode = '" & AfdCode & "' and Inst = '" & Inst & "' and Del = '0'")

            If row1.Length > 1 Then
                MsgBox("Fejl - 2 rækker")
            End If

            ' Fills all following days of the same week from one row. Dat on a Thursday with 7
            ' days fills days 0..3; day 4 is a Monday in a new week, so i1 becomes 3, Next raises
            ' it to 4, and days 4..6 are read from the next row.
            For days = i1 To NumberOfDays - 1
                Dim ReadDatInside As Date = FromDate.AddDays(days)
                Dim Week2 As String = DatoHelper.Date2Weeknumber(ReadDatInside)
                Dim Year2 As String = FindYearOfWeek(ReadDatInside, Week1)
                If Week1 = Week2 And Year1 = Year2 Then
                    returnarray(days, 1) = datotodate(ReadDatInside)
                    ' Zero-based with Monday as 0 and Sunday as 6, so the column is Day{DayInWeek
                    ' + 1}.
                    Dim DayInWeek As Integer = ReadDatInside.DayOfWeek - 1
                    If DayInWeek = -1 Then DayInWeek = 6

                    If row1.Length = 1 Then
                        Dim CodeString = row1(0)("Day" & DayInWeek + 1 & "Nornetix").ToString
                        If CodeString <> "" Then
                            returnarray(days, 0) = CodeString
                        End If

                        ' With the new rule engine and an employment list given, a code on a day
                        ' outside this service number's employment is blanked to ",".
                        If ParameterGrouddata.UseNewRuleEngine AndAlso CodeString <> "" AndAlso PlanAnsatSDSameCPRSTR <> "" Then
                            If Not IsEmployedOnDate(PlanAnsatSDSameCPRSTR, Inst, AfdCode, Tjnr, datotodate(ReadDatInside)) Then
                                CodeString = ""
                                returnarray(days, 0) = ","
                            End If
                        End If

                        Dim LoenString As String = ""
                        If WishPlan = False Then
                            ' Any text in DaynLonsystem marks the day as sent to the wage system;
                            ' wish rows are not checked.
                            LoenString = row1(0)("Day" & DayInWeek + 1 & "Lonsystem").ToString
                        End If
                        If LoenString IsNot Nothing AndAlso LoenString <> "" Then
                            returnarray(days, 2) = "SentToLoen"
                        Else
                            returnarray(days, 2) = ""
                        End If
                        If WishPlan Then
                            Dim LoenString1 As String = ""
                            LoenString1 = row1(0)("Day" & DayInWeek + 1 & "SentToRuleEngine").ToString
                            returnarray(days, 2) = LoenString1
                            ' A transferred wish day is returned with no code.
                            If LoenString1 = "Transfered" Then returnarray(days, 0) = ""
                        End If

                        Dim LoenString2 As String = row1(0)("Day" & DayInWeek + 1 & "Sent").ToString
                        ' An empty Sent column is reported as "Ikke sendt", and (d,3) is filled
                        ' only when it differs from the codes.
                        If LoenString2 = "" Then
                            LoenString2 = "Ikke sendt"
                        End If
                        If LoenString2 <> CodeString Then
                            returnarray(days, 3) = LoenString2
                        End If

                    End If

                Else
                    ' Set so that Next resumes the outer loop at the first day of the new week.
                    i1 = days - 1

                    Exit For
                End If

            Next

        Next

        Return returnarray



    End Function


    ''' <summary>
    ''' Same array as GetUserCodeFromDBFromTjnr, but for long spans it also loads earlier weeks that
    ''' hold unsent changes. Days whose week has no single row keep "," for codes, "0" in (d,2), and
    ''' no date in (d,1).
    ''' </summary>
    Public Shared Function GetUserCodeFromDBFromTjnrV2LonGodkend(NumberOfDays As Integer, CPRSTR As String, Tjnr As String, Dat As Integer, TopInst As String, Inst As String, AfdCode As String, Optional WishPlan As Boolean = False) As String(,)
        ' Henter 7 poster, fra Dato - Dato + 6
        ' Array med 4 Dim: Kode, Dato, Sendt
        ' Sendt =1 - Er blevet sendt til Loen, ellers ikke sendt endnu

        ' I denne version masseerlæggers der først alle ugenumre som der er blevet rettet noget i.
        ' Leder maks 28 dage tilbage, men ikke længere end Dat er


        Dim FromDate As Date = datetodato(Dat)
        Dim ToDate As Date = datetodato(Dat).AddDays(NumberOfDays)

        Dim Week As String = DatoHelper.Date2Weeknumber(FindFirstDateInWeek(FromDate))
        Dim Year As String = FindYearOfWeek(FromDate, Week)


        Dim returnarray(NumberOfDays - 1, 3) As String


        For i1 = 0 To NumberOfDays - 1
            returnarray(i1, 0) = ","
            returnarray(i1, 2) = 0
            returnarray(i1, 3) = ""

        Next
        Dim SQLtext As String = ""

        Dim NotSentYet As Boolean = False
        ' FromWhere is the later of 28 days before ToDate and FromDate's Monday. When the Monday
        ' is later, only the normal range is read.
        Dim FromWhere As Integer = datotodate(ToDate.AddDays(-28))
        If datotodate(DatoHelper.FindFirstDateInWeek(FromDate)) > FromWhere Then
            FromWhere = datotodate(DatoHelper.FindFirstDateInWeek(FromDate))
            NotSentYet = True
        End If

        Dim FromWeek As Integer = datotodate(DatoHelper.FindFirstDateInWeek(FromDate))
        Dim ToWeek As Integer = datotodate(DatoHelper.datetodato(FromWhere).AddDays(-1))
        SQLtext = " Tjnr = '" & Tjnr & "' and AfdCode = '" & AfdCode & "'  " & "and MondayDate >= " & FromWhere & " and MondayDate < " & datotodate(ToDate) & " and Inst = '" & Inst & "'  and CPRSTR =  '" & CPRSTR & "'  and  Del = '0' "
        ' Otherwise it adds seven OR clauses, one per weekday, for weeks from FromDate's Monday up
        ' to FromWhere that have any DaynNornetix different from DaynSent. Example: Dat a Monday
        ' with 35 days puts FromWhere at Dat + 7, so the first week is read only if it holds an
        ' unsent change.
        If NotSentYet = False Then
            For i1 = 0 To 6
                SQLtext &= " or  Tjnr = '" & Tjnr & "' and AfdCode = '" & AfdCode & "' and MondayDate >= " & FromWeek & " and MondayDate < " & ToWeek & " and Inst = '" & Inst & "'  and CPRSTR =  '" & CPRSTR & "'  and Del = '0'   and Day" & i1 + 1 & "Nornetix <> Day" & i1 + 1 & "Sent "
            Next
        End If


        Dim Suffix As String = ""
        If WishPlan Then
            Suffix = "Wish"
        End If
        Dim SQLString = "SELECT  * FROM User_Codes" & Suffix & " where " & SQLtext

        Dim ds = New DataSet

        ds = connect_db.SQL_con(SQLString, "User_Codes", "User_Codes henter plan ind 7 dage")

        For i1 = 0 To NumberOfDays - 1
            Dim ReadDat As Date = FromDate.AddDays(i1)
            Dim Week1 As String = DatoHelper.Date2Weeknumber(ReadDat)
            Dim Year1 As String = FindYearOfWeek(ReadDat, Week1)

            Dim row1 = ds.Tables(0).Select("Week = " & Week1 & " and Year = " & Year1 & " and CPRSTR =  '" & CPRSTR & "' and Tjnr = '" & Tjnr & "' and AfdCode = '" & AfdCode & "' and Inst = '" & Inst & "' and Del = '0'")

            If row1.Length > 1 Then
                MsgBox("Fejl - 2 rækker")
            End If
            ' The inner week walk runs only when exactly one row matches; otherwise the outer loop
            ' steps one day at a time.
            If row1.Length = 1 Then
                For days = i1 To NumberOfDays - 1
                    Dim ReadDatInside As Date = FromDate.AddDays(days)
                    Dim Week2 As String = DatoHelper.Date2Weeknumber(ReadDatInside)
                    Dim Year2 As String = FindYearOfWeek(ReadDatInside, Week1)
                    If Week1 = Week2 And Year1 = Year2 Then
                        returnarray(days, 1) = datotodate(ReadDatInside)
                        Dim DayInWeek As Integer = ReadDatInside.DayOfWeek - 1
                        If DayInWeek = -1 Then DayInWeek = 6

                        If row1.Length = 1 Then
                            Dim CodeString = row1(0)("Day" & DayInWeek + 1 & "Nornetix").ToString
                            If CodeString <> "" Then
                                returnarray(days, 0) = CodeString
                            End If

                            Dim LoenString As String = ""
                            If WishPlan = False Then
                                LoenString = row1(0)("Day" & DayInWeek + 1 & "Lonsystem").ToString
                            End If

                            If LoenString IsNot Nothing AndAlso LoenString <> "" Then
                                returnarray(days, 2) = "SentToLoen"
                            Else
                                returnarray(days, 2) = ""
                            End If
                            If WishPlan Then
                                Dim LoenString1 As String = ""
                                LoenString1 = row1(0)("Day" & DayInWeek + 1 & "SentToRuleEngine").ToString
                                returnarray(days, 2) = LoenString1
                                If LoenString1 = "Transfered" Then returnarray(days, 0) = ""
                            End If

                            Dim LoenString2 As String = row1(0)("Day" & DayInWeek + 1 & "Sent").ToString
                            If LoenString2 = "" Then
                                LoenString2 = "Ikke sendt"

                            End If
                            If LoenString2 <> CodeString Then
                                returnarray(days, 3) = LoenString2
                            End If

                        End If

                    Else
                        ' Set so that Next resumes the outer loop at the first day of the new
                        ' week.
                        i1 = days - 1

                        Exit For
                    End If

                Next
            End If
        Next



        Return returnarray



    End Function

    ''' <summary>
    ''' The codes of the users in Id1s for NumberOfDays days from Dat. Per day, (d, 0) holds one
    ''' "[Id1]|codes," entry for each user with codes after a leading comma, as Ugeplan.Koder_I_Nornetix
    ''' does, (d, 1) the date and (d, 2) "[Id1]" for each user whose codes are sent to the wage system.
    ''' An item of Id1s may hold one id or several, as "12", "[12]" or "[12][34]".
    ''' </summary>
    Public Shared Function GetUserCodeFromDB(NumberOfDays As Integer, Id1s() As String, Dat As Integer, Optional ReadFromClosedTable As Boolean = False, Optional WishPlan As Boolean = False) As String(,)
        Return GetUserCodeFromDBV2(NumberOfDays, Id1s, Dat, ReadFromClosedTable, WishPlan, False)
    End Function

    ''' <summary>
    ''' As GetUserCodeFromDB. With OnlyEmployed, a code on a day outside the user's employment under
    ''' that service number is left out (new rule engine).
    ''' </summary>
    Public Shared Function GetUserCodeFromDBV2(NumberOfDays As Integer, Id1s() As String, Dat As Integer, ReadFromClosedTable As Boolean, WishPlan As Boolean, OnlyEmployed As Boolean) As String(,)
        ' Every day starts as "," with its date and an empty sent list; users are appended after
        ' the leading comma.
        Dim returnarray(NumberOfDays - 1, 2) As String
        For i1 = 0 To NumberOfDays - 1
            returnarray(i1, 0) = ","
            returnarray(i1, 1) = datotodate(datetodato(Dat).AddDays(i1))
            returnarray(i1, 2) = ""
        Next
        Dim Suffix As String = If(WishPlan, "Wish", "")
        ' Ids are split out of the joined items and kept once each: {"[12][34]", "12"} becomes
        ' "[12][34]-12", giving ids 12 and 34.
        For Each Id1 In String.Join("-", Id1s).Split({"["c, "]"c, "-"c, "|"c, ","c}, StringSplitOptions.RemoveEmptyEntries).Distinct().Where(Function(x) IsNumeric(x))
            Dim One_user As New SingleUser
            All_Users.GetSingelUserFromId1(One_user, Id1)
            Dim Codes(NumberOfDays - 1, 2) As String
            ' Users with a real CPRSTR are read through GetUserCodeFromDBFromTjnr, with the
            ' employment filter only when OnlyEmployed is set.
            If One_user.CPRSTR <> "" AndAlso One_user.CPRSTR <> "b3a924cdc16c6859" Then
                Codes = GetUserCodeFromDBFromTjnr(NumberOfDays, One_user.CPRSTR, One_user.Tjnr, Dat, ParameterGrouddata.TopInst, One_user.Inst, One_user.AfsCode, WishPlan, If(OnlyEmployed, One_user.PlanAnsatSDSameCPRSTR, ""))
            Else
                ' Without CPRSTR the codes are kept under UserID and Lnogle, as SaveCodeToUserCodeDBV2 writes
                ' them, and are not sent to the wage system.
                Dim Lnogle1 As String = ParameterGrouddata.Lokalnogle
                If One_user.FromDepLnogle <> "" Then Lnogle1 = One_user.FromDepLnogle.Split("/")(0)
                ' Parameterized read of weeks whose Monday lies from Dat's Monday up to before the
                ' day after the range.
                Dim ds As DataSet = connect_db.SQL_con("SELECT * FROM User_Codes" & Suffix & " where UserID = @UserID and Lnogle = @Lnogle and MondayDate >= @Fra and MondayDate < @Til and Del = '0'", "User_Codes", "GetUserCodeFromDB",
                    {New SqlClient.SqlParameter("@UserID", CInt(Id1)), New SqlClient.SqlParameter("@Lnogle", Lnogle1), New SqlClient.SqlParameter("@Fra", CInt(datotodate(FindFirstDateInWeek(datetodato(Dat))))), New SqlClient.SqlParameter("@Til", CInt(datotodate(datetodato(Dat).AddDays(NumberOfDays))))})
                For i1 = 0 To NumberOfDays - 1
                    Dim ReadDat As Date = datetodato(Dat).AddDays(i1)
                    ' Monday is 1 and Sunday is 7, matching the Day{n} columns used by
                    ' SaveCodeToUserCodeDBV2.
                    Dim DayInWeek As Integer = If(ReadDat.DayOfWeek = DayOfWeek.Sunday, 7, ReadDat.DayOfWeek)
                    ' When several rows share that Monday, the last one read sets the day's codes.
                    For Each row1 As DataRow In ds.Tables(0).Select("MondayDate = " & datotodate(FindFirstDateInWeek(ReadDat)))
                        Codes(i1, 0) = row1("Day" & DayInWeek & "Nornetix").ToString
                    Next
                Next
            End If
            For i1 = 0 To NumberOfDays - 1
                ' A user with codes "|0800|1600|C" turns a day of "," into ",[12]||0800|1600|C,".
                If Codes(i1, 0) <> "" AndAlso Codes(i1, 0) <> "," Then returnarray(i1, 0) &= "[" & Id1 & "]|" & Codes(i1, 0) & ","
                ' Only the CPRSTR path produces "SentToLoen", so UserID-keyed users never appear
                ' in (d,2).
                If Codes(i1, 2) = "SentToLoen" Then returnarray(i1, 2) &= "[" & Id1 & "]"
            Next
        Next
        Return returnarray
    End Function

    ''' <summary>
    ''' Posts the bytes with Basic authentication and returns the response body as text. For two
    ''' institution codes, nothing is written and the function returns Nothing.
    ''' </summary>
    Private Shared Function SendRequest(uri As Uri, jsonDataBytes As Byte(), contentType As String, method As String) As String

        ' Sets TLS 1.2 for every later connection in the process, not only this request.
        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12

        ' Create the request object.
        Dim request = WebRequest.Create(uri)


        ' Set the ContentType property of the WebRequest.
        request.ContentLength = jsonDataBytes.Length

        request.ContentType = contentType
        ' Set the method of the request to POST.
        request.Method = method

        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
        Dim username As String = "<rules-engine-user>"
        Dim password As String = "<rules-engine-password>"

        ' Create the encoded string to send to the server 
        Dim encoded As String = Convert.ToBase64String(System.Text.ASCIIEncoding.ASCII.GetBytes((username & ":" + password + "")))


        ' The header value is "Basic " followed by base64 of "username:password".
        request.Headers.Add("Authorization", "Basic " & encoded)


        If ParameterGrouddata.Inst <> "ØØ" AndAlso ParameterGrouddata.Inst <> "Y1" Then
            ' Write the request body.
            Using requestStream As Stream = request.GetRequestStream()
                requestStream.Write(jsonDataBytes, 0, jsonDataBytes.Length)
                ' The body must be fully written and the stream closed before GetResponse sends
                ' the request.
                requestStream.Close()

                ' Get the response.
                Using responseStream As Stream = request.GetResponse.GetResponseStream()
                    Using responseStreamReader = New StreamReader(responseStream)
                        Return responseStreamReader.ReadToEnd
                    End Using
                End Using

            End Using
        End If

    End Function
    ''' <summary>
    ''' Returns the two-digit year that a week belongs to, taken from its first day. A week numbered
    ''' 1 whose Monday falls in December of a year ending in 24 gives 25.
    ''' </summary>
    Public Shared Function FindYearOfWeek(Dat As Date, Week As Integer)
        Dim FirstDateOfWeek As Date = DatoHelper.FindFirstDateInWeek(Dat)
        ' Characters 3 and 4 of the four-digit year, turned into a number, so a year ending in 09
        ' gives 9.
        Dim Year As Integer = FirstDateOfWeek.Year.ToString.Substring(2, 2)
        If Week = 1 AndAlso FirstDateOfWeek.Month = 12 Then
            Year += 1
        End If
        FindYearOfWeek = Year
    End Function

    ''' <summary>
    ''' Returns True when dateInt falls inside a matching employment, or when no employment list is
    ''' given. Entries are comma-separated, each "from|to|inst|department|service number" with at
    ''' least five fields. Matching on inst, department and service number is required, and both
    ''' date bounds are inclusive. No matching entry gives False.
    ''' </summary>
    Private Shared Function IsEmployedOnDate(planAnsatSDSameCPRSTR As String, ByVal inst As String, ByVal afdCode As String, ByVal tjnr As String, dateInt As Integer) As Boolean

        If String.IsNullOrEmpty(planAnsatSDSameCPRSTR) Then Return True
        ' A trailing comma is trimmed, and empty entries are skipped below.
        Dim emplacementArr = planAnsatSDSameCPRSTR.TrimEnd(","c).Split(","c)

        For Each item In emplacementArr
            If item <> "" Then
                Dim temp = item.Split("|"c)
                If temp.Length >= 5 AndAlso temp(2) = inst AndAlso temp(3) = afdCode AndAlso temp(4) = tjnr Then
                    Dim dateFrom As Integer = 0
                    Dim dateTo As Integer = 99999999
                    ' An unparsable start leaves dateFrom at 0, because TryParse sets its output
                    ' to 0 on failure.
                    Integer.TryParse(temp(0), dateFrom)
                    ' An unparsable end, e.g. "100||I|D|T", makes the employment open-ended: any
                    ' day from 100 on matches.
                    If Not Integer.TryParse(temp(1), dateTo) Then
                        dateTo = 99999999
                    End If
                    If dateInt >= dateFrom AndAlso dateInt <= dateTo Then
                        Return True
                    End If
                End If
            End If
        Next

        Return False
    End Function

End Class
