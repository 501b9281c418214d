' Helpers for a weekly plan that read rows of the Ugeplan and [Plan] tables and rewrite plan cell
' text, where each user appears as a bracketed id followed by free text. TjekForInsertTimeValues
' is the main path: for each id in a cell it gets the user's code for the day, looks for it in a
' user code table or another active plan when needed, strips time groups from the free text with
' RemoveTimeInText, and writes code, text and an optional phone number back after the id. Plan
' lists travel as dash-wrapped strings such as "-3-7-", so InStr on "-n-" cannot match part of a
' longer number. Alle_Users and Logon_user are module-level state that the cell rewriting reads,
' and every query is filtered by Lokalnogle.
Imports System.Data.SqlClient

Partial Module Plan_funk
    Public Alle_Users As All_Users
    Public Logon_user As SingleUser

    Private Plan_rest_alle(6) As String
    Private Har_til_brug_over_bmp(6) As System.Drawing.Bitmap
    Private Har_til_brug_over(6) As String
    Private Ugedagnavn(14) As String
    Private Accepteret_fejl_ugen(6) As String
    Private koder_dato As Integer = 0
    Public Koder_(50) As String

#Region "Til ugeplan"


    ''' <summary>
    ''' Scans every Ugeplan row for the given date and plan; for each match it takes the function
    ''' text and/or the user's codes from that row's Koder_I_Nornetix column. The function text is
    ''' assigned rather than appended, so it replaces what an earlier matching row produced.
    ''' </summary>
    Function AllFunctionWorkhourThisDay(Id1 As Integer, Dat As Integer,
                                        Aplan As Integer, Ugeplan As DataSet, AllPlanAdmin As DataSet, GetFunction As Boolean, GetCoding As Boolean)
        Dim retur = ""
        For a = 0 To Ugeplan.Tables("Ugeplan").Rows.Count - 1
            If Ugeplan.Tables("Ugeplan").Rows(a)("Dato").ToString = Dat AndAlso Ugeplan.Tables("Ugeplan").Rows(a)("Aplan").ToString = Aplan Then
                If GetFunction Then retur = MTTliste_New.paa_planen_denne_dag(Dat, Id1, AllPlanAdmin, Ugeplan, False)
                If GetCoding Then
                    ' The line break goes in only when function text already stands before the
                    ' codes.
                    If retur <> "" Then retur += vbCrLf
                    retur += Hent_Brugers_koder_i_dag(Id1, Ugeplan.Tables("Ugeplan").Rows(a)("Koder_I_Nornetix").ToString)
                End If
            End If
        Next
        ' The prefix is added only to a non-empty result, so callers can still test the result
        ' against "".
        If retur <> "" Then retur = "Er i funktion: " & retur

        Return retur
    End Function


    ''' <summary>
    ''' Returns text such as "True|A,B,": whether any code's explanation contains "ferie" or "orlov"
    ''' (in any case), then each distinct category followed by a comma. Only elements 3, 6, 9 and so
    ''' on of the converted array are read.
    ''' </summary>
    Function IsCodeFerieOrlov(KoderEnkelt As String)
        Dim ret As Boolean = False
        Dim SpliCodes = KoderEnkelt.Split("|")
        Dim SplitCode1 As String() = ConvertCodes777(SpliCodes, 2)
        Dim koderKat = ""
        For a = 3 To SplitCode1.Length - 1 Step 3
            If SplitCode1(a) <> "" Then
                Dim Kategori As String = MTTKode2Kat(SplitCode1(a))
                ' Wrapping the list in commas keeps categories distinct: with koderKat "A," the
                ' search for ",A," in ",A,," succeeds, so "A" is not added again.
                If InStr("," & koderKat & ",", "," & Kategori & ",") = 0 Then koderKat += Kategori & ","
                If InStr(MTTKode2Forklaring(SplitCode1(a), Nothing).ToString.ToLower, "ferie") > 0 OrElse InStr(MTTKode2Forklaring(SplitCode1(a), Nothing).ToString.ToLower, "orlov") > 0 Then
                    ret = True
                End If
            End If
        Next
        Return ret & "|" & koderKat
    End Function

    ''' <summary>
    ''' Returns the last day of dat's month as a yyyymmdd integer; for month 4 of year Y the digits
    ''' are Y followed by 0430.
    ''' </summary>
    Function GetLastDateInMonth(dat As Date)
        Dim month As String = dat.Month
        ' Only the month needs padding, since DaysInMonth always returns 28 to 31.
        If month.Length = 1 Then month = "0" & month

        Return CInt(dat.Year & month & Date.DaysInMonth(dat.Year, dat.Month))
    End Function

    Function ConvertToNewCode(Codes As String)
        Return CStr(SplitCode1(Codes, "Code"))
    End Function

    ''' <summary>
    ''' Splits on "\" and returns one field, chosen by name (case-insensitive) or by 1-based
    ''' position text; "Tj.kode" and "Afd" are upper-cased, positional picks are not. For "ab\x\y",
    ''' "Afd" gives "Y" and "3" gives "y"; a missing field or an unknown selector gives "".
    ''' </summary>
    Public Function SplitCode1(ByVal Code As String, ByVal ReturnString As String)
        Dim Arr() As String

        Arr = Code.Split("\")
        If ReturnString.ToLower = "Code".ToLower Then Return Arr(0)
        If ReturnString.ToLower = "Kode".ToLower Then Return Arr(0)
        If ReturnString.ToLower = "Tj.kode".ToLower AndAlso Arr.Length >= 2 Then Return Arr(1).ToUpper
        If ReturnString.ToLower = "Afd".ToLower AndAlso Arr.Length >= 3 Then Return Arr(2).ToUpper
        If ReturnString.ToLower = "TransCode".ToLower AndAlso Arr.Length >= 4 Then Return Arr(3)

        If ReturnString = "1" Then Return Arr(0)
        If ReturnString = "2" AndAlso Arr.Length >= 2 Then Return Arr(1)
        If ReturnString = "3" AndAlso Arr.Length >= 3 Then Return Arr(2)
        If ReturnString = "4" AndAlso Arr.Length >= 4 Then Return Arr(3)
        If ReturnString = "5" AndAlso Arr.Length >= 5 Then Return Arr(4)
        If InStr("CodeKodeTj.kodeAfdTransCode12345", ReturnString) Then
            ' Findes ikk
        End If
        Return ""
    End Function

    ''' <summary>
    ''' When the dash list has exactly seven entries, returns the entry for one weekday, otherwise
    ''' the input unchanged. dat is either a weekday index 0 to 6 or a yyyymmdd value above 190000.
    ''' </summary>
    Function EjFjernDay(EjFjern As String, dat As Integer)
        Dim retur As String = EjFjern
        Dim EjFjernArr = EjFjern.Trim("-").Split("-")
        If EjFjernArr.Length = 7 Then
            Dim a = dat
            If dat > 190000 Then
                ' DayOfWeek counts Sunday as 0, so subtracting 1 and mapping -1 to 6 gives Monday
                ' 0 through Sunday 6; for a Sunday, "1-0-1-1-1-0-0" yields "0".
                a = datetodato(dat, "").DayOfWeek - 1
                If a = -1 Then a = 6
            End If
            retur = EjFjernArr(a)
        End If
        Return retur
    End Function

    ''' <summary>
    ''' A 14-entry list covers two weeks, and the parity of the week number picks one half; any
    ''' other length repeats Nr for all seven days.
    ''' </summary>
    Function GetKompForThisWeek(Nr As String, Komp As String, Dat As Date) As String
        Dim arr = Komp.Trim("-").Split("-")
        Dim retur As String
        If arr.Length() = 14 Then
            ' The test holds for even weeks: week 10 gives 5 = 5, so the first half; week 11 gives
            ' 5.5 against 5, so the second half.
            If Int(DatoHelper.Date2Weeknumber(Dat)) / 2 = Int(DatoHelper.Date2Weeknumber(Dat) / 2) Then
                retur = arr(0) & "-" & arr(1) & "-" & arr(2) & "-" & arr(3) & "-" & arr(4) & "-" & arr(5) & "-" & arr(6)
            Else
                retur = arr(7) & "-" & arr(8) & "-" & arr(9) & "-" & arr(10) & "-" & arr(11) & "-" & arr(12) & "-" & arr(13)
            End If
        Else
            retur = Nr & "-" & Nr & "-" & Nr & "-" & Nr & "-" & Nr & "-" & Nr & "-" & Nr
        End If
        Return retur
    End Function

    ''' <summary>
    ''' LoenSystem holds ";"-separated entries "name,from,to". The first entry whose inclusive range
    ''' contains Dat wins and "SD" is the default: "A,1,5;B,6,9" with Dat 7 gives "B".
    ''' </summary>
    Function FindPayrolesystem(Dat As Integer)

        Dim sys = "SD"
        Dim sd = ParameterGrouddata.LoenSystem.Split(";")

        For a = 0 To sd.Length - 1
            Dim l = sd(a).Split(",")
            If Dat >= l(1) AndAlso Dat <= l(2) Then
                sys = l(0)
                Exit For
            End If
        Next
        Return sys
    End Function

    ''' <summary>
    ''' Changes the cell only when a time is to be inserted, phones are wanted or Fremmode_kategori
    ''' is "1"; in every other case the cell comes back unchanged.
    ''' </summary>
    Function TjekForInsertTimeValues(Id1 As Integer, Cell As String, InsertTime As Integer, NorneTix_MTTkoder As String, Dat As Date, diffmodetid As String, startint As String, slutint As String, plannr As String, Fremmode_kategori As String, InsertPhone As Boolean, ShowCodeAndPay As Boolean)
        Dim s = InStr(Cell, "[7689]")
        If InsertTime <> 0 OrElse InsertPhone OrElse Fremmode_kategori = "1" Then

            ' A cell without "[" holds no user ids, so there is nothing to rewrite.
            If InStr(Cell, "[") > 0 Then
                Dim Ids As String() = Alle_Users.GetAllId1_fromCell(Cell)
                For i = 0 To Ids.Count - 1
                    Dim Nornetix_denne_bruger_kode As String = Hent_Brugers_koder_i_dag("[" & Ids(i) & "]", NorneTix_MTTkoder)
                    ' "[id]||||" is treated as "no code for this user", which triggers the search
                    ' for the user's code elsewhere.
                    If Nornetix_denne_bruger_kode = "[" & Ids(i) & "]||||" Then
                        Dim User As Object = New SingleUser
                        Alle_Users.GetSingelUserFromId1(User, Ids(i))
                        ' The search runs only for users who are not fixed staff on this plan that
                        ' day.
                        If Ansat_denne_dag_som_Fast(plannr, User.PlanAnsat, datotodate(Dat)) <> "Ja" Then ' Er ikke på denne plan, kan være at han er på flere planer
                            ' Er måske en flexansat og skal i tilfælde blive fleksliste
                            If ParameterGrouddata.UserCodeTableFromDate <= datotodate(Dat) Then
                                'Der bruges det nye skift tabel
                                Dim DayOfWeek = Dat.DayOfWeek - 1
                                ' From the UserCodeTableFromDate parameter onward, the code comes
                                ' from the user code table and only its first element is used.
                                Dim KO = CodeToFromDB.GetUserCodeFromDB(1, Ids(i).Split("-"), datotodate(Dat), False, False)
                                Nornetix_denne_bruger_kode = Hent_Brugers_koder_i_dag("[" & Ids(i) & "]", KO(0, 0))
                            Else
                                Dim Fundet = ""
                                Dim ActivePlans As String = FindActivePlans()
                                ' Tries plan numbers 0 to 100, skipping the current plan and
                                ' requiring that the user is employed on the plan and that the
                                ' plan appears in the "-id-" list of active plans. The first plan
                                ' that yields a non-empty code ends the loop.
                                For pl = 0 To 100
                                    If pl <> plannr AndAlso Ansat_denne_dag(pl, User.PlanAnsat, datotodate(Dat), "") = "Ja" AndAlso InStr(ActivePlans, "-" & pl & "-") > 0 Then
                                        ' Andensted og han er ansat på denne plan, visinfor kan blive sat til nej og ikke giver mening når der er andensted...
                                        ' Første plan der findes aktiv gælder - ikke plan nr. 5 hvis der vises data fra plan 4
                                        Dim Ugeplan_ekstra As DataSet = SQL_con("SELECT Top 1 Koder_I_Nornetix FROM Ugeplan where dato = " & datotodate(Dat) & " and Lnogle = '" & Lokalnogle.Replace("'", "''") & "' and Aplan = " & pl, "AndenPlan", "Plan_new andenplan", Nothing, False, True, "", "")
                                        If Ugeplan_ekstra.Tables("AndenPlan").Rows.Count = 1 Then Nornetix_denne_bruger_kode = Hent_Brugers_koder_i_dag(Ids(i), Ugeplan_ekstra.Tables("AndenPlan").Rows(0)("Koder_I_Nornetix").ToString)
                                        If Nornetix_denne_bruger_kode <> "[" & Ids(i) & "]||||" Then Exit For
                                    End If
                                Next
                            End If
                        End If
                    End If

                    ' This is the text after the user's id, which is replaced as a whole further
                    ' down.
                    Dim CelleTextdenne As String = DatoHelper.Get_text_after_userId1(Cell, Ids(i), False)
                    Dim FritekstUden_kommmentar As String = RemoveTimeInText(CelleTextdenne, ShowCodeAndPay).trim
                    ' A single leading space separates the free text from the inserted code.
                    If FritekstUden_kommmentar <> "" Then FritekstUden_kommmentar = " " & FritekstUden_kommmentar.Trim
                    If InsertPhone Then
                        Dim Usr As Object = New SingleUser
                        Alle_Users.GetSingelUserFromId1(Usr, Ids(i))
                        ' When nobody is logged on, placeholder text is shown instead of the
                        ' numbers.
                        If Logon_user Is Nothing Then
                            Usr.Tlfmob = "(login for at se tlf)"
                            Usr.Tlf = "(login for at se tlf)"
                        End If
                        ' The non-breaking space ChrW(160) is trimmed too, so a number made only
                        ' of such spaces counts as empty and shows "Mangler".
                        If Usr.Tlfmob.ToString.Trim(ChrW(160)).Trim = "" Then Usr.Tlfmob = "Mangler"
                        If Usr.tlf.ToString.Trim(ChrW(160)).Trim = "" Then Usr.Tlf = "Mangler"

                        If Usr.TlfForetrukne = "M" Then
                            FritekstUden_kommmentar += " Mobiltlf: " & Usr.Tlfmob
                        Else
                            FritekstUden_kommmentar += " Tlf: " & Usr.Tlf
                        End If
                    End If

                    Dim Kode_til_indsat As String = FindUserCodeForFunction(InsertTime, Nornetix_denne_bruger_kode, Dat, diffmodetid, startint, slutint, Fremmode_kategori, ShowCodeAndPay)

                    ' Both branches require Fremmode_kategori "1" and a "#" in the free text, and
                    ' they differ only on whether the code has a "#", so the test reduces to those
                    ' two conditions.
                    If (Fremmode_kategori = "1" AndAlso InStr(Kode_til_indsat, "#") > 0 AndAlso InStr(FritekstUden_kommmentar, "#") > 0) OrElse (Fremmode_kategori = "1" AndAlso InStr(Kode_til_indsat, "#") = 0 AndAlso InStr(FritekstUden_kommmentar, "#") > 0) Then
                        ' Hvis der står møde # et eller andet tæt på et klokkeslæt eller over et klokkeslæt, så fjerner vi kommentaren efter # .. - kun hvis der i planen findes et klokkeslæt!
                        FritekstUden_kommmentar = FritekstUden_kommmentar.Replace("Møde #", "#")
                        ' Collects the run that starts at the first "#" and contains only digits,
                        ' "-", ".", ",", ":", "+", "d" and "#". For " #08:30 ekstra" the run is
                        ' "#08:30"; the space ends it, and every occurrence of the run is then
                        ' removed.
                        Dim Indx = FritekstUden_kommmentar.IndexOf("#")
                        Dim Kommentar = ""
                        For a = Indx To FritekstUden_kommmentar.Length - 1
                            If InStr("1234567890-.,#:+d", FritekstUden_kommmentar.Substring(a, 1)) > 0 Then
                                Kommentar = Kommentar & FritekstUden_kommmentar.Substring(a, 1)
                            Else
                                Exit For
                            End If
                        Next
                        If Kommentar <> "" Then FritekstUden_kommmentar = FritekstUden_kommmentar.Replace(Kommentar, "")
                    End If

                    ' Replace swaps every identical "[id]"+old-text occurrence for the id followed
                    ' by the trimmed code and the free text.
                    Cell = Cell.Replace("[" & Ids(i) & "]" & CelleTextdenne, "[" & Ids(i) & "]" & Kode_til_indsat.TrimEnd & FritekstUden_kommmentar)

                Next
            End If
        End If
        Return Cell
    End Function

    ''' <summary>
    ''' Removes parenthesised groups that look like times: at least four characters, containing ":",
    ''' made only of allowed characters, and, above five characters, containing "-" or " : ".
    ''' "(08:00-16:00)" goes, "(ring 08:00)" stays. Empty "()" is also removed, because the
    ''' character loop never runs.
    ''' </summary>
    Function RemoveTimeInText(Tekst As String, ShowCodeAndPay As Boolean)
        Try
            Dim ikke_tom_person = False
            For a = 0 To Tekst.Length - 1
                ' Tekst shrinks inside the loop while the For limit is fixed at entry, so this
                ' guard stops reads past the end.
                If a > Tekst.Length - 1 Then Exit For
                Dim I1 = Tekst.IndexOf("(", a)
                Dim I2 = -1
                If I1 > -1 Then
                    I2 = Tekst.IndexOf(")", I1)
                End If
                If I1 > -1 AndAlso I2 > -1 Then
                    a = I2
                    Dim TekstInParran = Tekst.Substring(I1 + 1, I2 - I1 - 1).ToLower
                    Dim tek = "1234567890 :-+d"
                    ' With ShowCodeAndPay, letters and "¤" are allowed too; the "¤" marks are
                    ' stripped from the result further down.
                    If ShowCodeAndPay Then tek += "abcdefghijklmanopqrstuvxyzæøå¤"
                    Dim kun_tiderog_komma = True
                    For i = 0 To TekstInParran.Length - 1
                        If InStr(tek, TekstInParran.Substring(i, 1)) = 0 OrElse TekstInParran.Length < 4 OrElse InStr(TekstInParran, ":") = 0 OrElse (TekstInParran.Length > 5 AndAlso InStr(TekstInParran, "-") = 0 AndAlso InStr(TekstInParran, " : ") = 0) Then
                            kun_tiderog_komma = False
                            Exit For
                        End If
                    Next
                    If kun_tiderog_komma Then
                        ' Every identical copy of the group is removed. Stepping a back by the
                        ' group's length puts a at I1 - 1, so the next pass resumes at I1, where
                        ' the following text now begins.
                        Tekst = Tekst.Replace(Tekst.Substring(I1, I2 - I1 + 1), "")
                        a -= ("(" & TekstInParran & ")").Length
                        ikke_tom_person = True
                    End If
                End If
            Next
            ' The text is trimmed only when a group was removed; any exception simply ends
            ' processing, and the text is returned as far as it got.
            If ikke_tom_person Then Tekst = Tekst.Trim
        Catch ex As Exception
        End Try
        If ShowCodeAndPay Then Tekst = Tekst.Replace("¤", "")
        Return Tekst.TrimEnd
    End Function

    ''' <summary>
    ''' Returns the ids of front plans ('ja') as "-id-id-"; with no plans the result is "-".
    ''' </summary>
    Function FindActivePlans()
        Dim PL_dataset As New DataSet
        Dim AP = "-"
        PL_dataset = SQL_con("SELECT id from [Plan]  where Lnogle = '" & Lokalnogle.Replace("'", "''") & "' and Front = 'ja'  ", "Planer", "Load_plan_data", Nothing, False, True, "", "")
        For a = 0 To PL_dataset.Tables("Planer").Rows.Count - 1
            AP += PL_dataset.Tables("Planer").Rows(a)("id").ToString & "-"
        Next
        Return AP
    End Function
    ''' <summary>
    ''' Adds a front plan's id when EmplPlans (in "-n-" form) contains any id from that plan's
    ''' AllowAnotherPlanMemberToSee list, unless the employee is already on that plan or it is
    ''' already listed. The result has no leading dash, so the duplicate check prefixes one.
    ''' </summary>
    Function FindPlansAllowToSee(EmplPlans As String)
        Dim PL_dataset As New DataSet
        Dim AP = ""
        PL_dataset = SQL_con("SELECT id,AllowAnotherPlanMemberToSee from [Plan]  where Lnogle = '" & Lokalnogle.Replace("'", "''") & "' and Front = 'ja'  ", "Planer", "Load_plan_data", Nothing, False, True, "", "")
        For a = 0 To PL_dataset.Tables("Planer").Rows.Count - 1
            Dim ap_arr = PL_dataset.Tables("Planer").Rows(a)("AllowAnotherPlanMemberToSee").ToString.Trim("-").Split("-")
            For i = 0 To ap_arr.Length - 1
                If InStr(EmplPlans, "-" & ap_arr(i) & "-") > 0 Then
                    If InStr(EmplPlans, "-" & PL_dataset.Tables("Planer").Rows(a)("id").ToString & "-") <> 0 OrElse InStr("-" & AP, "-" & PL_dataset.Tables("Planer").Rows(a)("id").ToString & "-") <> 0 Then Exit For
                    AP += PL_dataset.Tables("Planer").Rows(a)("id").ToString & "-"
                    Exit For
                End If
            Next
        Next
        Return AP
    End Function

    ''' <summary>
    ''' Loads at most one comment row for date, user and plan, along with the adapter used to save
    ''' it. An existing row is changed only when the text or highlight differs; AddText puts the new
    ''' text above the old one, and Rettet is cleared. A new row is made only for non-blank text or
    ''' a set highlight.
    ''' </summary>
    Public Sub GemKommentarTIlKoder(dagupdate As Integer, Id1 As String, TextBox_andringer As String, HighlightMTT As Boolean, Plannr As Integer, Optional AddText As Boolean = False)
        Dim Tekst_ds As New DataSet
        ' The brackets are stripped and Val is used, so a non-numeric id gives 0.
        Dim objects1 As Object() = SQL_con("select TOP 1 * from Ugeplan_MTT_andringer_Tekst where Dato = " & dagupdate & " and Id11 = " & CLng(Val(Id1.Replace("[", "").Replace("]", ""))) & " and Lnogle = '" & Lokalnogle.Replace("'", "''") & "' and Aplan = " & Plannr, "Tekst", "GemKoder_Click", Nothing, True, True, "", "")

        Tekst_ds = objects1(0)
        Dim SQLDaTe = CType(objects1(1), SqlDataAdapter)
        If Tekst_ds.Tables("Tekst").Rows.Count > 0 Then
            If Tekst_ds.Tables("Tekst").Rows(0)("Tekst") <> TextBox_andringer OrElse Tekst_ds.Tables("Tekst").Rows(0)("Highlight") <> HighlightMTT Then
                If AddText = False Then Tekst_ds.Tables("Tekst").Rows(0)("Tekst") = TextBox_andringer Else Tekst_ds.Tables("Tekst").Rows(0)("Tekst") = TextBox_andringer & vbCrLf & Tekst_ds.Tables("Tekst").Rows(0)("Tekst")
                Tekst_ds.Tables("Tekst").Rows(0)("Rettet") = ""
                Tekst_ds.Tables("Tekst").Rows(0)("Highlight") = HighlightMTT
            End If
        Else
            If TextBox_andringer.Trim <> "" OrElse HighlightMTT Then
                Dim NewReportRow1 As DataRow = Tekst_ds.Tables("Tekst").NewRow()
                NewReportRow1("Lnogle") = Lokalnogle
                NewReportRow1("Aplan") = Plannr
                NewReportRow1("Id11") = Id1.Replace("[", "").Replace("]", "")
                NewReportRow1("Dato") = dagupdate
                NewReportRow1("Tekst") = TextBox_andringer
                NewReportRow1("Rettet") = ""
                NewReportRow1("Highlight") = HighlightMTT
                Tekst_ds.Tables("Tekst").Rows.Add(NewReportRow1)
            End If
        End If
        ' Saving through the same adapter writes the update or insert back; the dataset is cleared
        ' afterwards.
        SQL_SaveDataset(Tekst_ds, SQLDaTe, "Tekst", "GemKoder_Click", Nothing, True, "", "", "")
        Tekst_ds.Clear()
    End Sub

#End Region

End Module
