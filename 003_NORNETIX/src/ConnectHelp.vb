''' <summary>
''' Sends shifts that were never sent to the rule engine for one plan, then marks those days as
''' sent. It reads the plan's departments and institution, finds every User_Codes week row from the
''' last 90 days with an unsent day, and turns each unsent day's Nornetix string into records
''' through a throwaway grid and SaldiTest.MakeRecords. All of a row's records go out in one
''' SendWorkHour call. Only when the reply contains "addShiftsRequest" are that row's
''' DayNSentToRuleEngine columns stamped with the current time.
''' </summary>
Public Class ConnectHelp
    Public Shared Sub Send0ToRuleEngine(Plannr As String)
        Dim strAfdDgv As String = ""
        Dim AfdCode() As String
        Dim ds As New DataSet
        ' The plan is looked up by both the shared Lokalnogle and the plan id; Afdcode holds a
        ' comma-separated list, so outer commas are trimmed before splitting.
        ds = connect_db.SQL_con("SELECT Inst,Afdcode FROM [plan] where Lnogle = '" & Lokalnogle.Replace("'", "''") & "' and id = '" & Plannr.Replace("'", "''") & "'", "Plan")
        AfdCode = ds.Tables("Plan").Rows(0)("AfdCode").ToString.Trim(",").Split(",")
        'STATINST
        Dim statInst As String = ds.Tables("Plan").Rows(0)("Inst").ToString
        ' An empty plan institution falls back to the shared Inst.
        If statInst = "" Then
            statInst = Inst
        End If
        ' Builds one OR term per department and weekday, so two departments give 14 terms, each
        ' requiring that day's flag to be '0'.
        For ii = 0 To AfdCode.Length - 1
            For iii = 1 To 7
                If strAfdDgv <> "" Then
                    strAfdDgv &= " or " 'hvis det ikke er første
                End If
                strAfdDgv += "Day" & iii & "SentToRuleEngine = '0' and MondayDate >= " & datotodate(Date.Now.AddDays(-90)) & " and  AfdCode = '" & AfdCode(ii).Replace("'", "''") & "' and Inst = '" & statInst.Replace("'", "''") & "' and Del = '0'"
            Next
        Next

        Dim sql As String = "SELECT  * FROM User_Codes where " & strAfdDgv

        Dim all_usercode As New DataSet
        all_usercode = connect_db.SQL_con(sql, "User_Codes", "User_Codes henter plan ind 7 dage")
        ' A row matches if any of its seven days is unsent, so each day is checked again below.
        For ii = 0 To all_usercode.Tables("User_Codes").Rows.Count - 1
            'hvis der findes en ny plan der ikke er sendt så skal der sendes en ny!
            Dim allSvar As New List(Of HelperClass.Record)

            Dim userData As Object = New SingleUser
            All_Users.GetSingelUserFromTjnrAfcode(userData, all_usercode.Tables("User_Codes").Rows(ii)("Tjnr").ToString, all_usercode.Tables("User_Codes").Rows(ii)("AfdCode").ToString)

            For iii = 1 To 7
                If all_usercode.Tables("User_Codes").Rows(ii)("Day" & iii & "SentToRuleEngine").ToString = "0" Then
                    Dim nornetix As String = all_usercode.Tables("User_Codes").Rows(ii)("Day" & iii & "Nornetix").ToString

                    ' Day N of a week is MondayDate plus N-1 days, so Day3 of a week starting on a
                    ' Monday is that Wednesday.
                    Dim dagensDato As Integer = datotodate(datetodato(all_usercode.Tables("User_Codes").Rows(ii)("MondayDate"), "").AddDays(iii - 1))
                    Dim nornetixLengthChecks As String = all_usercode.Tables("User_Codes").Rows(ii)("Day" & iii & "Nornetix").ToString

                    Dim Svar As New List(Of HelperClass.Record)

                    Dim xx_sd_Plan_DGV As New DataGridView
                    Call DGVFunk.MakeSDDGV(xx_sd_Plan_DGV)

                    xx_sd_Plan_DGV.AllowUserToAddRows = False
                    Dim arr() As String
                    arr = nornetixLengthChecks.Split("|")
                    ' Index 0 is skipped and the values are read in triples. "x|a|b|c" gives one
                    ' grid row (1, a, b, c). An empty string splits to one element and adds no
                    ' rows.
                    For nn = 1 To arr.Length - 1 Step 3
                        ' ID, dato, pausetid, StartTid, Slut
                        xx_sd_Plan_DGV.Rows.Add(1, arr(nn), arr(nn + 1), arr(nn + 2))
                    Next
                    Dim created As String = ""

                    ' Only days already past get an explicit creation time taken from that day's
                    ' date; today and future days pass an empty string.
                    If dagensDato < datotodate(Date.Now) Then
                        ' Klokken brugt dengang
                        created = datetodato(dagensDato, "").ToString("yyyy-MM-ddTHH:mm:ss.fffZ") ' 2017-06-17T22:29:00.000Z
                    End If

                    ' The calculation rule is chosen for the specific day from the user's
                    ' PlanAnsatSD.
                    Svar = SaldiTest.MakeRecords(xx_sd_Plan_DGV, dagensDato, userData.Inst, userData.AfsCode, userData.Tjnr, Plan_funk.findBeregningsRegel(dagensDato, userData.PlanAnsatSD), "", created)
                    For ak = 0 To Svar.Count - 1
                        allSvar.Add(Svar(ak))
                    Next
                End If
            Next
            If allSvar.Count > 0 Then
                ' Index 0 is unused; indexes 1-7 mirror the DayN columns. A day that is unsent but
                ' produced no records stays '0' and is picked up on a later run.
                Dim DaysOk(7) As String

                For bg = 0 To allSvar.Count - 1
                    Dim weekDay As Integer
                    weekDay = DatoHelper.DagNrIugen(allSvar(bg).encodingDate.Replace("-", ""))

                    ' The weekday number is shifted by one to address the matching DayN slot.
                    DaysOk(weekDay + 1) = 1
                Next
                Dim UpdateStr As String = ""

                For ii7 = 1 To 7
                    If DaysOk(ii7) = 1 Then
                        If UpdateStr <> "" Then
                            UpdateStr &= " , "
                        End If
                        UpdateStr &= "Day" & ii7 & "SentToRuleEngine ='" & Date.Now & "' "
                    End If
                Next

                Try

                    ' The substring check on the reply is the only success test; any exception
                    ' skips the update, so the days remain unsent.
                    If InStr(CodeToFromDB.SendWorkHour(TopInst, userData.Inst, userData.AfsCode, userData.Tjnr, 0, allSvar), "addShiftsRequest") > 0 Then
                        ' The update targets the row by institution, Tjnr, department, week and
                        ' year, not by its own id.
                        connect_db.SQL_command("Update User_Codes Set " & UpdateStr.Trim(",") & " where Inst ='" & CStr(userData.Inst).Replace("'", "''") & "' and Tjnr='" & CStr(userData.Tjnr).Replace("'", "''") & "' and  AfdCode = @AfdCode and  Week=" & all_usercode.Tables("User_Codes").Rows(ii)("Week").ToString & " and  Year=" & all_usercode.Tables("User_Codes").Rows(ii)("Year").ToString & " and Del = '0'", "", {New SqlClient.SqlParameter("@AfdCode", all_usercode.Tables("User_Codes").Rows(ii)("AfdCode").ToString)})
                    End If
                Catch ex As Exception
                End Try
            End If
        Next

    End Sub
End Class
