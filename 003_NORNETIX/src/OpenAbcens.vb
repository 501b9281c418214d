' Manages open-ended absences per plan and user, stored as rows in Plan_OpenAbsence. The effective
' end of each row is the earlier of today plus DaysForward and the stored ToDate. InsertAbcens
' turns one day into absence: it converts the user's shift code, moves the user's entries out of
' the Ugeplan function columns and backs both up in Plan_OpenAbsence_Removed. WithdrawShift
' reverses that step from the newest backup. LookForAbcens drives InsertAbcens over ranges of
' days, and SaveAbsence and LookForAbcensAndConvert reconcile days after an edit or copy. Every
' method first requires a logged-on user whose Super string lists the plan, and every query is
' filtered on Lokalnogle.
Imports System.Deployment.Internal.CodeSigning
Imports System.Security.Cryptography
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports NORNETIX.Plan_new_OversigtLon

Public Class OpenAbcens
    ''' <summary>
    ''' Walks every day from FromDate to ToDate inclusive. It returns True when no open absence
    ''' touches the range, or when the user answers Yes and each affected day is re-applied through
    ''' LookForAbcens. On No, each affected day is only marked with the "A†" code through
    ''' MarkAsAbcens, skipped when CopyUp already carries that marker, and the method returns False.
    ''' </summary>
    Public Shared Function LookForAbcensAndConvert(sender As Object, Plannr As Integer, UserID As Integer, FromDate As Integer, ToDate As Integer, CopyUp As String) As Boolean
        If Logon_user Is Nothing Then Return False
        ' Access rule repeated in every method: the plan number must appear in Super as "-<plan>-"
        ' or "-<plan>(". For plan 12, a Super of "-5-12(x)-" passes through the second pattern.
        If Not Logon_user Is Nothing AndAlso InStr(Logon_user.Super, "-" & Plannr & "-") = 0 AndAlso Not Logon_user Is Nothing AndAlso InStr(Logon_user.Super, "-" & Plannr & "(") = 0 Then Return False

        ' The difference is a TimeSpan, so a one-day range gives TotalDays 1 and the loops below
        ' visit two days, both ends included.
        Dim Newdate = DatoHelper.datetodato(ToDate, "").Subtract(DatoHelper.datetodato(FromDate, ""))
        Dim Found = False
        ' This first pass only decides whether to ask the user and stops at the first open day;
        ' the second pass below re-checks each day on its own.
        For count As Double = 0 To Newdate.TotalDays
            If IsOpenAbsence(Plannr, UserID, DatoHelper.datotodate(DatoHelper.datetodato(FromDate, "").AddDays(count))) Then
                Found = True
                Exit For
            End If
        Next
        Dim DoWork = True
        If Found Then
            Dim sText = "Der er åbenstående fravær. Vil du ændre til fravær?"
            Dim sCaption = "Åbenstående fravær?"
            If MessageBox.Show(sender, sText, sCaption, MessageBoxButtons.YesNo) = DialogResult.Yes Then
                DoWork = True
            Else
                DoWork = False
            End If
            ' Loaded once so the per-day calls below share the same function list instead of
            ' reloading it each day.
            Dim DsUgeplanAdmin As DataSet = Plan_new_OversigtLon.HentFunktioner(Plannr)
            For count As Double = 0 To Newdate.TotalDays
                If IsOpenAbsence(Plannr, UserID, DatoHelper.datotodate(DatoHelper.datetodato(FromDate, "").AddDays(count))) Then
                    If DoWork Then
                        LookForAbcens(DsUgeplanAdmin, Plannr, UserID, DatoHelper.datotodate(DatoHelper.datetodato(FromDate, "").AddDays(count)))
                    Else
                        ' "A†" in the copied code means the source already holds absence, so
                        ' marking the day again is skipped.
                        If InStr(CopyUp, "A†") = 0 Then
                            MarkAsAbcens(Plannr, UserID, DatoHelper.datotodate(DatoHelper.datetodato(FromDate, "").AddDays(count)))
                        End If
                    End If
                End If
            Next
        End If
        If DoWork Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Returns False when any other row of this user and plan, excluding the row Id1 itself, shares
    ''' at least one day with FromDate..ToDate. Example: new 10..15 against stored 15..20 overlaps,
    ''' because 10 &lt;= 20 and 15 &gt;= 15.
    ''' </summary>
    Private Shared Function CheckNotOverlap(Aplan As Integer, UserID As Integer, FromDate As Integer, ToDate As Integer, Id1 As Integer)
        If Logon_user Is Nothing Then Return False
        If Not Logon_user Is Nothing AndAlso InStr(Logon_user.Super, "-" & Aplan & "-") = 0 AndAlso Not Logon_user Is Nothing AndAlso InStr(Logon_user.Super, "-" & Aplan & "(") = 0 Then Return False
        Dim ds2 As DataSet = SQL_con("SELECT * FROM Plan_OpenAbsence where Aplan = " & Aplan & " and Lnogle = '" & Lokalnogle & "' and UserID = " & UserID & " and Id1 <> " & Id1, "Abcens", "Abcensd")

        For i As Integer = 0 To ds2.Tables(0).Rows.Count - 1

            ' Standard closed-interval test; two ranges that touch on a single day count as
            ' overlapping.
            If FromDate <= ds2.Tables(0).Rows(i)("ToDate") AndAlso
        ToDate >= ds2.Tables(0).Rows(i)("FromDate") Then
                Return False
            End If
        Next

        Return True
    End Function
    ''' <summary>
    ''' Creates (Id1 = -1), updates or deletes (Code "slet") one open absence, then walks the union
    ''' of the old and new day windows so each day is added, withdrawn or left alone to match the
    ''' new definition.
    ''' </summary>
    Public Shared Function SaveAbsence(Aplan As String, Id1 As Integer, UserID As Integer, FromDate As Integer, DaysForward As Integer, ToDate As Integer, Code As String, ShowCodeAndPay As Boolean)
        If Logon_user Is Nothing Then Return False
        If Not Logon_user Is Nothing AndAlso InStr(Logon_user.Super, "-" & Aplan & "-") = 0 AndAlso Not Logon_user Is Nothing AndAlso InStr(Logon_user.Super, "-" & Aplan & "(") = 0 Then Return False
        Dim ResultID = "False"
        Dim Removed = False
        ' Deletion skips the overlap check, because a row being removed cannot collide with
        ' anything.
        If Code.ToLower() <> "slet" AndAlso CheckNotOverlap(Aplan, UserID, FromDate, ToDate, Id1) = False Then
            MsgBox("Der er overlap af en anden åbenstående fravær!")
            Return "False"
        End If
        ' For a new row the generated Id1 is read back by matching every inserted column. Exactly
        ' one match is required, so two identical absences for the same user make the save stop
        ' with an error message.
        If Id1 = -1 Then
            SQL_command("INSERT INTO Plan_OpenAbsence (Lnogle,Aplan,UserID,CreatetDat,CreatetUserID,FromDate,DaysForward,ToDate,Code,Active) VALUES('" & Lokalnogle & "'," & Aplan & "," & UserID & "," & DatoHelper.datotodate(DateTime.Now) & "," & Logon_user.Id1 & "," & FromDate & "," & DaysForward & "," & ToDate & ",'" & Code.Replace("'", "''") & "','True')")
            Dim ds As DataSet = SQL_con("SELECT * FROM Plan_OpenAbsence where Lnogle = '" & Lokalnogle & "' and Aplan = " & Aplan & " and UserID = " & UserID & " and FromDate = " & FromDate & " and DaysForward = " & DaysForward & " and ToDate = " & ToDate & " and Code = '" & Code.Replace("'", "''") & "'", "Abcens", "Abcensd")
            If ds.Tables(0).Rows.Count = 1 Then
                Id1 = ds.Tables(0).Rows(0)("Id1")
                ' Removed marks a freshly inserted row; the loop below then applies every day in
                ' its window.
                Removed = True
            Else
                MsgBox("Fejl i oprettelse af fravær")
                Exit Function
            End If
        End If
        If Id1 <= 0 Then Return ResultID
        ' Read before the Update/Delete below, so ds1 still holds the old FromDate, DaysForward,
        ' ToDate and Code that the day loop compares against.
        Dim ds1 As DataSet = SQL_con("SELECT * FROM Plan_OpenAbsence where Lnogle = '" & Lokalnogle & "' and  Id1 = " & Id1 & " and UserID = " & UserID & "", "Abcens", "Abcensd")
        ' OldFrom becomes the earlier of the new and the stored start, so days dropped from the
        ' front are visited too.
        Dim OldFrom = DatoHelper.datetodato(FromDate, "")
        Dim OldFromInt As Integer = ds1.Tables("Abcens").Rows(0)("FromDate")
        If OldFromInt < FromDate Then
            OldFrom = DatoHelper.datetodato(OldFromInt, "")
        End If
        ' OldToInt is the old effective end: today plus the old DaysForward, capped by the old
        ' ToDate. For example, DaysForward 7 with a ToDate 30 days ahead gives today + 7.
        Dim OldToInt As Integer = DatoHelper.datotodate(DateTime.Now.AddDays(ds1.Tables("Abcens").Rows(0)("DaysForward").ToString()))
        If ds1.Tables("Abcens").Rows(0)("ToDate").ToString() < OldToInt Then
            OldToInt = ds1.Tables("Abcens").Rows(0)("ToDate").ToString()
        End If
        Dim OldTo = DatoHelper.datetodato(OldToInt, "")

        ' NewTo is the same effective end computed from the new values.
        Dim NewTo As Integer = DatoHelper.datotodate(DateTime.Now.AddDays(DaysForward))
        If ToDate < NewTo Then
            NewTo = ToDate
        End If
        ' OldTo becomes the later of the old and new effective ends, so the loop covers days that
        ' are leaving the window as well as days that are joining it.
        If NewTo > OldToInt Then
            OldTo = DatoHelper.datetodato(NewTo, "")
        End If
        If Code.ToLower() <> "slet" Then
            SQL_command("Update Plan_OpenAbsence Set FromDate = " & FromDate & ",DaysForward = " & DaysForward & ",ToDate = " & ToDate & ",Code = '" & Code.Replace("'", "''") & "' FROM Plan_OpenAbsence where Lnogle = '" & Lokalnogle & "' and  Id1 = " & Id1 & " and UserID = " & UserID & "")
        Else
            SQL_command("Delete Plan_OpenAbsence  FROM Plan_OpenAbsence where Lnogle = '" & Lokalnogle & "' and  Id1 = " & Id1 & " and UserID = " & UserID & "")
        End If


        ' Per-day decision over OldFrom..OldTo. Each day is either left alone, newly applied
        ' through LookForAbcens, withdrawn, or re-applied with Force when the code changed.
        Dim DsUgeplanAdmin As DataSet = Plan_new_OversigtLon.HentFunktioner(Aplan)
        Dim Newdate = OldTo.Subtract(OldFrom)
        For count As Double = 0 To Newdate.TotalDays
            Dim NewDateInt As Integer = DatoHelper.datotodate(OldFrom.AddDays(count))
            If Code.ToLower() <> "slet" Then
                ' The day lies in both the old and new windows with an unchanged code on an
                ' existing row, so the absence already present is kept as is.
                If NewDateInt >= OldFromInt AndAlso NewDateInt <= OldToInt AndAlso NewDateInt >= FromDate AndAlso NewDateInt <= NewTo AndAlso Code = ds1.Tables("Abcens").Rows(0)("Code").ToString() AndAlso Not Removed Then
                    'do nothing
                ElseIf NewDateInt < OldFromInt AndAlso Code = ds1.Tables("Abcens").Rows(0)("Code").ToString() OrElse NewDateInt > OldToInt OrElse Removed Then
                    ' Passing UserID as the Id1 argument, with a non-zero date, sends
                    ' LookForAbcens down its single-day path.
                    LookForAbcens(DsUgeplanAdmin, Aplan, UserID, NewDateInt)
                ElseIf Not (NewDateInt > FromDate AndAlso NewDateInt < NewTo AndAlso Code = ds1.Tables("Abcens").Rows(0)("Code").ToString()) Then
                    ' Withdrawn when the code is unchanged (a boundary day of the shrunk window)
                    ' or the day falls outside the new window. Otherwise the code changed inside
                    ' the window, and the day is re-inserted with Force so an existing "A†" code
                    ' is overwritten.
                    If Code = ds1.Tables("Abcens").Rows(0)("Code").ToString() OrElse NewDateInt < FromDate OrElse NewDateInt > NewTo Then
                        WithdrawShift(DsUgeplanAdmin, Aplan, UserID, NewDateInt, ShowCodeAndPay)
                    Else
                        LookForAbcens(DsUgeplanAdmin, Aplan, UserID, NewDateInt, True)
                    End If
                Else
                    'do nothing
                End If
            Else
                ' For a deletion every day of the old window is restored from its backup.
                WithdrawShift(DsUgeplanAdmin, Aplan, UserID, NewDateInt, ShowCodeAndPay)
            End If


        Next

        Return ResultID
    End Function
    ''' <summary>
    ''' Builds one row per active open absence: UserID, FromDate, effective end, stored ToDate, Code
    ''' and DaysForward. Rows whose stored ToDate has already been reached are purged first. A
    ''' refused access check yields a single row of Nothing entries.
    ''' </summary>
    Public Shared Function GetOpenAbsence(Aplan As String) As String(,)
        If Logon_user Is Nothing Then Return New String(0, 5) {}
        If Not Logon_user Is Nothing AndAlso InStr(Logon_user.Super, "-" & Aplan & "-") = 0 AndAlso Not Logon_user Is Nothing AndAlso InStr(Logon_user.Super, "-" & Aplan & "(") = 0 Then Return New String(0, 5) {}

        Dim ds As DataSet = SQL_con("SELECT * FROM Plan_OpenAbsence where Lnogle = '" & Lokalnogle & "' and  Aplan = " & Aplan & " and Active = 'True'", "Abcens", "Abcensd")
        Dim changeMade As Boolean = False
        For count As Integer = 0 To ds.Tables("Abcens").Rows.Count - 1
            Dim ToDate As Integer = DatoHelper.datotodate(DateTime.Now.AddDays(ds.Tables("Abcens").Rows(count)("DaysForward").ToString()))
            ' When the stored ToDate is on or before today plus DaysForward, the absence is fully
            ' in the past window and is no longer open.
            If ds.Tables("Abcens").Rows(count)("ToDate").ToString() <= ToDate Then
                ' The day backups for the whole span are deleted first, then the absence row, so
                ' nothing is left that WithdrawShift could restore later.
                SQL_command("Delete FROM Plan_OpenAbsence_Removed where Dat >= " & ds.Tables("Abcens").Rows(count)("FromDate").ToString() & " and Dat <= " & ds.Tables("Abcens").Rows(count)("ToDate").ToString() & " and Userid = " & ds.Tables("Abcens").Rows(count)("UserID").ToString() & " and Lnogle = '" & Lokalnogle & "' and  Aplan = " & Aplan)
                SQL_command("Delete FROM Plan_OpenAbsence where Id1 = " & ds.Tables("Abcens").Rows(count)("Id1").ToString() & " and Lnogle = '" & Lokalnogle & "' and  Aplan = " & Aplan)
                changeMade = True
            End If
        Next
        ' Re-querying gives the output array exactly the surviving rows.
        If changeMade Then
            ds.Clear()
            ds = SQL_con("SELECT * FROM Plan_OpenAbsence where Lnogle = '" & Lokalnogle & "' and  Aplan = " & Aplan & " and Active = 'True'", "Abcens", "Abcensd")
        End If


        ' With no rows the upper bound is -1, which creates an array with zero rows.
        Dim vshow(ds.Tables("Abcens").Rows.Count - 1, 5) As String
        For count As Integer = 0 To ds.Tables("Abcens").Rows.Count - 1
            vshow(count, 0) = ds.Tables("Abcens").Rows(count)("UserID").ToString()
            vshow(count, 1) = ds.Tables("Abcens").Rows(count)("FromDate").ToString()
            ' Column 2 holds the effective end, today plus DaysForward capped by ToDate; column 3
            ' keeps the uncapped ToDate.
            Dim ToDate As Integer = DatoHelper.datotodate(DateTime.Now.AddDays(ds.Tables("Abcens").Rows(count)("DaysForward").ToString()))
            If ds.Tables("Abcens").Rows(count)("ToDate").ToString() < ToDate Then
                ToDate = ds.Tables("Abcens").Rows(count)("ToDate").ToString()
            End If

            vshow(count, 2) = ToDate
            vshow(count, 3) = ds.Tables("Abcens").Rows(count)("ToDate").ToString()
            vshow(count, 4) = ds.Tables("Abcens").Rows(count)("Code").ToString()
            vshow(count, 5) = ds.Tables("Abcens").Rows(count)("DaysForward").ToString()
        Next
        Return vshow
    End Function
    ''' <summary>
    ''' Rewrites the user's code for one day so that the fourth part of every code element becomes
    ''' "A†", keeping each element's time fields. Days already carrying "A†|" are left untouched.
    ''' </summary>
    Public Shared Sub MarkAsAbcens(Aplan As Integer, UserID As Integer, Dat As Integer) 'new function who lookyalike withdraw shift but not the same 
        If Logon_user Is Nothing Then Exit Sub
        If Not Logon_user Is Nothing AndAlso InStr(Logon_user.Super, "-" & Aplan & "-") = 0 AndAlso Not Logon_user Is Nothing AndAlso InStr(Logon_user.Super, "-" & Aplan & "(") = 0 Then Exit Sub
        Dim alist1 As String(,)
        Dim newString = ""
        alist1 = CodeToFromDB.GetUserCodeFromDB(1, UserID.ToString().Split("|"), Dat, False, False)
        If InStr(alist1(0, 0), "A†|") = 0 Then
            Dim alist2 As String() = alist1(0, 0).Trim(",").Split("|")
            Dim OldCodeAktivitet As String = ""
            Dim a1 As String
            Dim a2 As String
            Dim a3 As String
            Dim lock1 As String = ""
            ' The split code is read as triples of time, time and code element starting at index
            ' 2. Only those triples are written back, so fields before index 2 are dropped from
            ' the saved string.
            For spf As Integer = 4 To alist2.Count - 1 Step 3 'spf = splitfunction
                OldCodeAktivitet = ConvertToNewCode(alist2(spf))
                a1 = SplitCode1(alist2(spf), "1")
                a2 = SplitCode1(alist2(spf), "2")
                a3 = SplitCode1(alist2(spf), "3")
                lock1 = SplitCode1(alist2(spf), "4")
                If InStr(alist1(0, 0), "A†|") = 0 Then
                    ' Parts 1 to 3 of the element are kept and the fourth part is replaced by the
                    ' absence marker.
                    alist2(spf) = a1 & "\" & a2 & "\" & a3 & "\" & "A†"
                End If

                If newString <> "" Then
                    newString = newString & "|"
                End If
                newString = newString & alist2(spf - 2) & "|" & alist2(spf - 1) & "|" & alist2(spf)
            Next
            ' The leading "|" restores the empty first field that this triple-based string layout
            ' expects.
            CodeToFromDB.SaveCodeToUserCodeDBV2(Aplan, UserID, Dat, "|" & newString, Nothing, False, True, True, True)
        End If
    End Sub
    ''' <summary>
    ''' Tests whether Dat lies in an active open absence of the user. The row query only bounds
    ''' FromDate, so the end is checked here per row. The method decides on the first matching row.
    ''' With GetData it returns "Id1|UserID|FromDate|DaysForward|effective end|ToDate|Code" instead
    ''' of True.
    ''' </summary>
    Public Shared Function IsOpenAbsence(Aplan As Integer, UserID As Integer, Dat As Integer, Optional GetData As Boolean = False)
        If Logon_user Is Nothing Then Return False
        If Not Logon_user Is Nothing AndAlso InStr(Logon_user.Super, "-" & Aplan & "-") = 0 AndAlso Not Logon_user Is Nothing AndAlso InStr(Logon_user.Super, "-" & Aplan & "(") = 0 Then Return False

        Dim ds As DataSet = SQL_con("SELECT * FROM Plan_OpenAbsence where FromDate <= " & Dat & " and Userid = " & UserID & " and Lnogle = '" & Lokalnogle & "' and  Aplan = " & Aplan & " and Active = 'True'", "Abcens", "Abcensd")

        If ds.Tables(0).Rows.Count > 0 Then
            For count As Integer = 0 To ds.Tables(0).Rows.Count - 1
                ' Effective end: today plus DaysForward, replaced by the stored ToDate when that
                ' comes earlier.
                Dim ToDate = DateTime.Now.AddDays(ds.Tables("Abcens").Rows(count)("DaysForward"))
                If ds.Tables("Abcens").Rows(count)("ToDate").ToString() < DatoHelper.datotodate(ToDate) Then
                    ToDate = DatoHelper.datetodato(ds.Tables("Abcens").Rows(count)("ToDate").ToString(), "")
                End If
                ' The start day itself always matches, even when the effective end already lies
                ' before it.
                If Dat <= DatoHelper.datotodate(ToDate) OrElse Dat = ds.Tables("Abcens").Rows(count)("FromDate") Then
                    If Not GetData Then
                        ' True only while the stored ToDate is still beyond the DaysForward
                        ' horizon. Once the cap reaches ToDate, the absence counts as fully placed
                        ' rather than open.
                        If ToDate = DatoHelper.datetodato(ds.Tables("Abcens").Rows(count)("ToDate").ToString(), "") Then
                            Return False
                        Else
                            Return True
                        End If
                    Else
                        For x As Integer = 0 To ds.Tables(0).Rows.Count - 1
                            Dim UserID1 = ds.Tables("Abcens").Rows(x)("UserID").ToString()
                            Dim FromDate = ds.Tables("Abcens").Rows(count)("FromDate").ToString()
                            Dim DaysForward As Integer = ds.Tables("Abcens").Rows(count)("DaysForward").ToString()
                            Dim ToDate1 As Integer = DatoHelper.datotodate(DateTime.Now.AddDays(ds.Tables("Abcens").Rows(count)("DaysForward").ToString()))
                            If ds.Tables("Abcens").Rows(count)("ToDate").ToString() < ToDate1 Then
                                ToDate1 = ds.Tables("Abcens").Rows(count)("ToDate").ToString()
                            End If
                            Dim CopyToDate = ToDate1
                            Dim CopyToDate1 As Integer = ds.Tables("Abcens").Rows(count)("ToDate").ToString()

                            Dim Code1 As String = ds.Tables("Abcens").Rows(count)("Code").ToString()
                            If (Dat >= FromDate AndAlso Dat <= ToDate1) OrElse Dat = ds.Tables("Abcens").Rows(count)("FromDate") Then

                                Return ds.Tables("Abcens").Rows(count)("Id1").ToString() & "|" & UserID1 & "|" & FromDate & "|" & DaysForward & "|" & CopyToDate & "|" & CopyToDate1 & "|" & Code1
                            End If
                        Next
                        Return False
                    End If

                End If

            Next

        Else
            Return False
        End If
        Return False

    End Function

    ''' <summary>
    ''' Restores one day from the newest backup without "A†": it puts the old code back, re-adds the
    ''' user to the saved function columns and logs both. It then drops the user from the constant
    ''' replacement functions, refreshes the open view, redistributes and deletes the day's backups.
    ''' </summary>
    Public Shared Sub WithdrawShift(DsUgeplanAdmin As DataSet, Aplan As Integer, UserID As Integer, Dat As Integer, ShowCodeAndPay As Boolean) 'new function who lookyalike withdraw shift but not the same 
        If Logon_user Is Nothing Then Exit Sub
        If Not Logon_user Is Nothing AndAlso InStr(Logon_user.Super, "-" & Aplan & "-") = 0 AndAlso Not Logon_user Is Nothing AndAlso InStr(Logon_user.Super, "-" & Aplan & "(") = 0 Then Exit Sub
        Dim SingelUser1 As New SingleUser
        All_Users.GetSingelUserFromId1(SingelUser1, UserID)
        ' Sorted by Id1 descending, so the most recently saved backup for the day wins.
        Dim ds1 As DataSet = SQL_con("SELECT * FROM Plan_OpenAbsence_Removed where Userid = " & UserID & " and Dat = " & Dat & " and Lnogle = '" & Lokalnogle & "' and  Aplan = " & Aplan & " order by Id1 desc", "Plan", "Abcensd")

        Dim OldCodeAktivitet As String = ""
        Dim SavedDepartment As String = ""
        For count As Integer = 0 To ds1.Tables("Plan").Rows.Count - 1
            ' Backups whose code already holds "A†" are skipped, because restoring them would
            ' leave the day as absence.
            If InStr(ds1.Tables("Plan").Rows(count)("RemovedCode"), "A†") = 0 Then
                OldCodeAktivitet = ds1.Tables("Plan").Rows(count)("RemovedCode").ToString()
                SavedDepartment = ds1.Tables("Plan").Rows(count)("RemovedAktivitet").ToString()
                Exit For
            End If
        Next

        ' "|||" is an empty code of the expected shape, so a day with no usable backup is cleared.
        If OldCodeAktivitet = "" Then
            OldCodeAktivitet = "|||"
        End If

        CodeToFromDB.SaveCodeToUserCodeDBV2(Aplan, UserID, Dat, OldCodeAktivitet, Nothing, False, True, True, False)
        Dim newString = ""
        Dim stringArray = OldCodeAktivitet.Split("|")
        ' Builds the log text from triples starting at index 1 (time, time, code element), with
        ' field 0 used as the prefix below.
        For i As Integer = 3 To stringArray.Length - 1 Step 3
            newString = newString + " " & DatoHelper.FormaterTid(stringArray(i - 2)) & " " & DatoHelper.FormaterTid(stringArray(i - 1)) & " " & (SplitCode1(stringArray(i), "Code") & "\" & SplitCode1(stringArray(i), "Tj.kode") & "\" & SplitCode1(stringArray(i), "Afd")).Trim("\") & " |"
        Next
        If OldCodeAktivitet.Length > 0 Then
            newString = stringArray(0) & newString.Trim("|")
        End If
        Ugeplan_log(UserID.ToString(), Dat, newString & Chr(254) & " (Åbent fravær trukket tilbage) ", "", Logon_user.Id1, Aplan, "Ugeplan", Nothing)
        ' RemovedAktivitet has the form function number, Chr(254), saved text, with entries
        ' separated by Chr(255), as written by InsertAbcens.
        Dim FunktionList = SavedDepartment.Split(Chr(255))
        For i As Integer = 0 To FunktionList.Count - 1
            Dim FunctionsInfo = FunktionList(i).Split(Chr(254))
            If IsNumeric(FunctionsInfo(0)) Then
                ' Appends ",[UserID]text" back into column r<nr> for the day and stamps andret
                ' with the current time.
                SQL_command("Update Ugeplan Set r" & FunctionsInfo(0) & " =  r" & FunctionsInfo(0).ToString() & " + ',[" & UserID & "]" & FunctionsInfo(1).Replace("'", "''") & "', andret = '" & DateTime.Now.ToString().Replace("/", "-").Replace(".", ":") & "' where   Dato = " & Dat & " and  Lnogle = '" & Lokalnogle & "' and  Aplan = " & Aplan)
                'do log also
                Ugeplan_log_Function(UserID, "(Åbent fravær trukket tilbage)", FunctionsInfo(0), Dat, Aplan, Logon_user.Id1, FunctionsInfo(1), "Ugeplan", "")
            End If
        Next

        Dim ConstReplacementKode As Integer = 0
        Dim ConstReplacementFunk As Integer = 0
        ' Removes the user from functions of category "2" and "3" that are valid on Dat. The loop
        ' stops early once one of each has been handled.
        For count As Integer = 0 To DsUgeplanAdmin.Tables(0).Rows.Count - 1
            If DsUgeplanAdmin.Tables(0).Rows(count)("Fremmode_kategori").ToString() = "2" Then
                If DsUgeplanAdmin.Tables("Plan1").Rows(count)("Funktions_Start").ToString() <= Dat AndAlso DsUgeplanAdmin.Tables("Plan1").Rows(count)("Funktions_Slut").ToString() >= Dat Then
                    ConstReplacementKode = DsUgeplanAdmin.Tables("Plan1").Rows(count)("Nr").ToString()
                    RemoveFromFunction(Aplan, UserID, Dat, ConstReplacementKode, ShowCodeAndPay, False, False, False)
                End If
            End If
            If DsUgeplanAdmin.Tables(0).Rows(count)("Fremmode_kategori").ToString() = "3" Then
                If DsUgeplanAdmin.Tables("Plan1").Rows(count)("Funktions_Start").ToString() <= Dat AndAlso DsUgeplanAdmin.Tables("Plan1").Rows(count)("Funktions_Slut").ToString() >= Dat Then
                    ConstReplacementFunk = DsUgeplanAdmin.Tables("Plan1").Rows(count)("Nr").ToString()
                    RemoveFromFunction(Aplan, UserID, Dat, ConstReplacementFunk, ShowCodeAndPay, False, False, False)
                End If
            End If
            If ConstReplacementKode > 0 AndAlso ConstReplacementFunk > 0 Then
                Exit For
            End If
        Next
        ' The shared array and view are refreshed only when this plan is the one currently shown.
        If Plan_new_OversigtLon.Plannr = Aplan Then
            OpenAbcenseArray = GetOpenAbsence(Aplan)
            Plan_new_OversigtLon.UpdateKontrolForces = True
            Plan_new_OversigtLon.UpdateDataFromUgeplan(" Dato = " & Dat & " and Lnogle = '" & Lokalnogle & "' and Aplan = " & Aplan)
        End If
        Fordel_efter_koder(Aplan, Dat, Dat, 0, "[" & UserID & "]", "", False, False, False, False, False, "", "", False)
        ' Backups for the day are removed last, after the restore has used them, so a later
        ' withdraw has nothing left to reapply.
        SQL_command("Delete FROM Plan_OpenAbsence_Removed where Dat = " & Dat & " and Userid = " & UserID & " and Lnogle = '" & Lokalnogle & "' and  Aplan = " & Aplan)
    End Sub

    ''' <summary>
    ''' Two modes. With Dat = 0 it places every active open absence of the plan from the last check
    ''' date up to each effective end. With Dat set it places only that day for the user passed in
    ''' Id1. In both modes days are placed only where the user is employed.
    ''' </summary>
    Public Shared Sub LookForAbcens(DsUgeplanAdmin As DataSet, Aplan As Integer, Optional Id1 As Integer = 0, Optional Dat As Integer = 0, Optional Force As Boolean = False, Optional NewLastUpdate As Integer = 0) 'new function who lookyalike withdraw shift but not the same 
        If Logon_user Is Nothing Then Exit Sub
        If Not Logon_user Is Nothing AndAlso InStr(Logon_user.Super, "-" & Aplan & "-") = 0 AndAlso Not Logon_user Is Nothing AndAlso InStr(Logon_user.Super, "-" & Aplan & "(") = 0 Then Exit Sub

        ' Dates in WishPlan within the next 100 days that lack the "-1000-" lock. InsertAbcens
        ' leaves these days unchanged.
        Dim sqlStr As String = "SELECT Dato  FROM WishPlan where Dato >= " & DatoHelper.datotodate(DateTime.Now) & " and Dato <= " & DatoHelper.datotodate(DateTime.Now.AddDays(100)) & " and Lnogle = '" & Lokalnogle & "' and Aplan = " & Aplan & " and Lock not like '%-1000-%' order by Dato"
        Dim DsWish As New DataSet

        DsWish = SQL_con(sqlStr, "WishPlan", "Plan_new_oversigt")
        Dim dsMain As DataSet = SQL_con("SELECT * FROM [Plan] where Lnogle = '" & Lokalnogle & "' and  id = " & Aplan, "Plan", "Abcensd")
        Dim LastCheck As Integer = 20240101
        If dsMain.Tables("Plan").Rows(0)("LastCheckDateOpenAbcens").ToString <> "" Then
            LastCheck = dsMain.Tables("Plan").Rows(0)("LastCheckDateOpenAbcens")
        End If
        If NewLastUpdate > 0 AndAlso LastCheck <= LastCheck Then LastCheck = NewLastUpdate
        ' The full scan runs at most once per day through LastCheckDateOpenAbcens, unless a user
        ' is given or Force is set.
        If LastCheck < DatoHelper.datotodate(DateTime.Now) OrElse Id1 > 0 OrElse Force Then
            If Dat = 0 Then
                Dim ds1 As DataSet = SQL_con("SELECT * FROM Plan_OpenAbsence where Lnogle = '" & Lokalnogle & "' and  Aplan = " & Aplan & " and Active = 'True'", "Abcens", "Abcensd")
                If ds1.Tables("Abcens").Rows.Count > 0 Then
                    For count As Integer = 0 To ds1.Tables("Abcens").Rows.Count - 1
                        Dim SingelUser1 As New SingleUser
                        All_Users.GetSingelUserFromId1(SingelUser1, ds1.Tables("Abcens").Rows(count)("UserID"))
                        ' Scanning starts at the later of the last check and the absence start.
                        ' Example: last check two days ago with an older FromDate and DaysForward
                        ' 7 gives ten days, from two days ago to today + 7.
                        Dim FromTmpDate = DatoHelper.datetodato(LastCheck, "")
                        If ds1.Tables("Abcens").Rows(count)("FromDate") > LastCheck Then
                            FromTmpDate = DatoHelper.datetodato(ds1.Tables("Abcens").Rows(count)("FromDate"), "")
                        End If
                        ' For a specific user the scan always starts at FromDate, so the whole
                        ' window is rebuilt.
                        If Id1 <> 0 Then
                            FromTmpDate = DatoHelper.datetodato(ds1.Tables("Abcens").Rows(count)("FromDate"), "")
                        End If

                        Dim ToDate = DateTime.Now.AddDays(ds1.Tables("Abcens").Rows(count)("DaysForward"))
                        If DatoHelper.datotodate(ToDate) > ds1.Tables("Abcens").Rows(count)("ToDate") Then
                            ToDate = DatoHelper.datetodato(ds1.Tables("Abcens").Rows(count)("ToDate"), "")
                        End If
                        Dim Newdate = ToDate.Subtract(FromTmpDate)
                        For count1 As Double = 0 To Newdate.TotalDays
                            If Ansat_Denne_Dag_Som_Fast_eller_Vikar(Aplan, SingelUser1.PlanAnsat, DatoHelper.datotodate(FromTmpDate.AddDays(count1)), "") Then
                                InsertAbcens(Aplan, DsWish, SingelUser1.Id1, DatoHelper.datotodate(FromTmpDate.AddDays(count1)), ds1.Tables("Abcens").Rows(count)("Code"), DsUgeplanAdmin, Force)
                            End If
                        Next

                    Next

                End If
                ' The daily stamp is written only by a plan-wide scan, so single-user runs don't
                ' suppress the next full scan.
                If Id1 = 0 Then
                    SQL_command("Update [Plan] Set LastCheckDateOpenAbcens = " & DatoHelper.datotodate(DateTime.Now) & " where  Lnogle = '" & Lokalnogle & "' and  id = " & Aplan)
                End If

            Else
                ' Id1 is used as the UserID in this branch.
                Dim ds1 As DataSet = SQL_con("SELECT * FROM Plan_OpenAbsence where FromDate <= " & Dat & " and Userid = " & Id1 & " and Lnogle = '" & Lokalnogle & "' and  Aplan = " & Aplan & " and Active = 'True'", "Abcens", "Abcensd")
                If ds1.Tables(0).Rows.Count >= 1 Then


                    For count As Integer = 0 To ds1.Tables(0).Rows.Count - 1
                        Dim ToDate = DateTime.Now.AddDays(ds1.Tables("Abcens").Rows(count)("DaysForward"))
                        If DatoHelper.datotodate(ToDate) > ds1.Tables("Abcens").Rows(count)("ToDate") Then
                            ToDate = DatoHelper.datetodato(ds1.Tables("Abcens").Rows(count)("ToDate"), "")
                        End If

                        ' Each active row whose effective end reaches Dat applies its own Code to
                        ' that day.
                        If Dat <= DatoHelper.datotodate(ToDate) Then
                            Dim SingelUser1 As New SingleUser
                            All_Users.GetSingelUserFromId1(SingelUser1, Id1)
                            Dim FromTmpDate = DatoHelper.datetodato(LastCheck, "")

                            If Ansat_Denne_Dag_Som_Fast_eller_Vikar(Aplan, SingelUser1.PlanAnsat, Dat, "") Then
                                InsertAbcens(Aplan, DsWish, SingelUser1.Id1, Dat, ds1.Tables("Abcens").Rows(count)("Code"), DsUgeplanAdmin, True)
                                If IsNumeric(Plan_new_OversigtLon.Plannr) AndAlso Plan_new_OversigtLon.Plannr = Aplan Then
                                    OpenAbcenseArray = GetOpenAbsence(Aplan)
                                    ' A failing view refresh is swallowed, leaving only the force
                                    ' flag set for the next update.
                                    Try
                                        Plan_new_OversigtLon.UpdateKontrolForces = True
                                        Plan_new_OversigtLon.UpdateDataFromUgeplan(" Dato = " & Dat & " and Lnogle = '" & Lokalnogle & "' and Aplan = " & Aplan)
                                    Catch ex As Exception
                                        Plan_new_OversigtLon.UpdateKontrolForces = True
                                    End Try

                                End If
                            End If
                        End If
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Converts one day of a user into absence with Code. It backs up the old code and the user's
    ''' function entries, clears those entries from Ugeplan, saves the converted code, logs, touches
    ''' andret and redistributes.
    ''' </summary>
    Private Shared Sub InsertAbcens(Aplan As Integer, ds1Wish As DataSet, UserID As Integer, Dat As Integer, Code As String, DsUgeplanAdmin As DataSet, Optional Forces As Boolean = False) 'new function who lookyalike withdraw shift but not the same 
        If Logon_user Is Nothing Then Exit Sub
        If Not Logon_user Is Nothing AndAlso InStr(Logon_user.Super, "-" & Aplan & "-") = 0 AndAlso Not Logon_user Is Nothing AndAlso InStr(Logon_user.Super, "-" & Aplan & "(") = 0 Then Exit Sub
        ' Days present in the wish-plan set are left unchanged.
        For i As Integer = 0 To ds1Wish.Tables("WishPlan").Rows.Count - 1
            If ds1Wish.Tables("WishPlan").Rows(i)("Dato") = Dat Then
                Exit Sub
            End If
        Next

        ' Field 0 of the split code is left out of both copies. OldCodeAktivitet keeps fields from
        ' 1 for the backup, and newString keeps fields from 2 for conversion.
        Dim alist2 As String() = CodeToFromDB.GetUserCodeFromDB(1, UserID.ToString().Split("|"), Dat, False, False)(0, 0).Trim(",").Split("|")
        Dim OldCodeAktivitet As String = ""
        For i As Integer = 1 To alist2.Length - 1
            OldCodeAktivitet = OldCodeAktivitet & alist2(i) & "|"
        Next
        If OldCodeAktivitet = "" Then
            OldCodeAktivitet = "|||"
        End If
        Dim newString = ""
        For i As Integer = 2 To alist2.Length - 1
            newString = newString & alist2(i) & "|"
        Next
        If newString = "" Then
            newString = "||"
        End If
        ' A day already holding "A†|" is converted again only when Forces is set, as happens on a
        ' code change from SaveAbsence.
        If InStr(newString, "A†|") = 0 OrElse Forces Then
            Dim newcode = Norm.ConvertToCode(newString.TrimEnd("|"), Code, True)
            Dim FunktionAsString = "-"
            ' Collects, as "-a-b-", the numbers of functions valid on Dat; they name the Ugeplan
            ' columns r<nr> to search.
            For count As Integer = 0 To DsUgeplanAdmin.Tables(0).Rows.Count - 1
                If DsUgeplanAdmin.Tables(0).Rows(count)("Funktions_Start") <= Dat AndAlso DsUgeplanAdmin.Tables(0).Rows(count)("Funktions_Slut") >= Dat Then
                    FunktionAsString = FunktionAsString & DsUgeplanAdmin.Tables(0).Rows(count)("nr").ToString() & "-"
                End If
            Next

            Dim FunktionArray = FunktionAsString.Trim("-").Split("-")
            ' Only the first Ugeplan row for the day is read, and it must exist, because Rows(0)
            ' is accessed below.
            Dim DsUgeplanUserid As DataSet = SQL_con("SELECT Top 1 * FROM Ugeplan where  Dato = " & Dat & " and Lnogle = '" & Lokalnogle & "' and  Aplan = " & Aplan, "Ugeplan", "Abcensd")
            Dim FoundDepParth = ""
            For i As Integer = 0 To FunktionArray.Length - 1
                If IsNumeric(FunktionArray(i)) AndAlso InStr(DsUgeplanUserid.Tables(0).Rows(0)("r" & FunktionArray(i)).ToString(), "[" & UserID & "]") <> 0 Then
                    Dim SavedDepartment As String = DatoHelper.Get_text_after_userId1(DsUgeplanUserid.Tables(0).Rows(0)("r" & FunktionArray(i)).ToString(), UserID, False)
                    ' Removes exactly "[UserID]" plus the text that follows it for this user, so
                    ' other users in the same column are kept.
                    SQL_command("Update Ugeplan Set r" & FunktionArray(i).ToString() & " = REPLACE(r" & FunktionArray(i).ToString() & ", '[" & UserID & "]" & SavedDepartment.Replace("'", "''") & "', '') where   Dato = " & Dat & " and  Lnogle = '" & Lokalnogle & "' and  Aplan = " & Aplan)
                    ' The Chr(254) and Chr(255) separators are stripped from the parts first, so
                    ' WithdrawShift can split the stored value back reliably.
                    FoundDepParth = FoundDepParth & FunktionArray(i).Replace(Chr(254), "").Replace(Chr(255), "") & Chr(254) & SavedDepartment.Replace(Chr(254), "").Replace(Chr(255), "") & Chr(255)
                End If
            Next

            If FoundDepParth <> "" OrElse OldCodeAktivitet <> "" Then

                ' The backup is written before the code is overwritten, so WithdrawShift can
                ' restore the day.
                SQL_command("INSERT INTO Plan_OpenAbsence_Removed (Lnogle,Aplan,Dat,UserID,RemovedAktivitet,RemovedCode) VALUES('" & Lokalnogle & "','" & Aplan & "'," & Dat & "," & UserID & ",'" & FoundDepParth.Trim(Chr(255)).Replace("'", "''") & "','" & OldCodeAktivitet.TrimEnd("|").Replace("'", "''") & "')")

            End If
            CodeToFromDB.SaveCodeToUserCodeDBV2(Aplan, UserID, Dat, "|" & newcode, Nothing, False, True, True, False)
            Dim newString1 = ""
            Dim stringArray = newcode.Split("|")
            ' Log text comes from triples starting at index 0 of the converted code.
            For i As Integer = 2 To stringArray.Length - 1 Step 3
                newString1 = newString1 + " " & DatoHelper.FormaterTid(stringArray(i - 2)) & " " & DatoHelper.FormaterTid(stringArray(i - 1)) & " " & (SplitCode1(stringArray(i), "Code") & "\" & SplitCode1(stringArray(i), "Tj.kode") & "\" & SplitCode1(stringArray(i), "Afd")).Trim("\") & " |"
            Next
            Ugeplan_log(UserID.ToString(), Dat, newString1 & Chr(254) & " (Åbent fravær Indsat) ", "", Logon_user.Id1, Aplan, "Ugeplan", Nothing)
            SQL_command("Update Ugeplan Set andret = '" & DateTime.Now.ToString().Replace("/", "-").Replace(".", ":") & "' where   Dato = " & Dat & " and  Lnogle = '" & Lokalnogle & "' and  Aplan = " & Aplan)

            ' Redistribution runs for this user and this day only.
            Fordel_efter_koder(Aplan, Dat, Dat, 0, "[" & UserID & "]", "", False, False, False, False, False, "", "", False)
        End If
    End Sub
End Class
