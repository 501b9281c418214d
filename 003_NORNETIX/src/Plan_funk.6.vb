' Places users into the weekly plan's function columns according to the codes they hold on each
' date in a range, then saves the changed plan rows. The Ugeplanadmin function rows decide which
' "r<Nr>" columns of Ugeplan are loaded, and Ugeplan_Koder supplies the text shown after a code.
' For each date, Differencer_Koder breaks up each user's code entry, and each code is classed
' through the MTTKoder table. The class decides whether the user goes to work columns, to the
' column of category 1, 2 or 3, or to the substitute column. Every cell change is logged, and the
' open Plan_new grid can be refreshed for the same plan.
Imports NORNETIX.Plan_log
Imports System.Data.SqlClient
Imports Independentsoft.Exchange
Imports System.Data.OleDb
Imports System.Web
Imports System.Security.Cryptography
Imports Microsoft.VisualBasic.FileIO
Imports System.Math
Imports System.Data
Imports System.Globalization.CultureInfo
Imports System.Reflection
Partial Module Plan_funk
    ''' <summary>
    ''' Nr = 0 loads every function active in the date range; any other Nr loads only that function
    ''' row. Id1 = "" processes no date at all, "0" takes everyone employed on each weekday, and any
    ''' other value is matched by substring against each user token. FromRulleplan, Overwrite,
    ''' KeepFunk, KeepAbsence and KeepPersonDate control clearing of a user's existing entries
    ''' before placement. OnlyFravar skips work-code placement, and Log = "Import" enables removal
    ''' of stale absence entries.
    ''' </summary>
    Public Sub Fordel_efter_koder(Plannr_ As String, Start_dato As Integer, Slut_dato As Integer, Nr As Integer, Id1 As String, Log As String, Optional Update_datagridview As Boolean = False, Optional FromRulleplan As Boolean = False, Optional Overwrite As Boolean = False, Optional KeepFunk As Boolean = False, Optional KeepAbsence As Boolean = False, Optional KeepPersonDate As String = "", Optional InsertTextAfter As String = "", Optional OnlyFravar As Boolean = False)

        Dim dt1 As New DataSet
        Dim da1 As SqlDataAdapter
        Dim ds As New DataSet
        Dim Sog4 As String
        ' Nr of the substitute column (category 4 with AndreListe 0), or empty when there is none;
        ' with several such rows the last one wins.
        Dim Vikar_nr As String = ""
        ' -1 means no absence column; otherwise it holds the Nr of the last category 2 row, and
        ' every absence step below checks that it is above 0.
        Dim Nr_absence As Integer = -1
        Dim u As Integer = 0
        If Nr = 0 Then
            ' AND binds tighter than OR in SQL, so each of the four OR branches repeats the Aplan
            ' and Lnogle filter. The branches select functions whose
            ' Funktions_Start..Funktions_Slut overlaps the range, rows inserted at import without
            ' a start, and category 4 rows that either overlap or have no start. Dates are
            ' integers compared numerically.
            Sog4 = "SELECT * FROM Ugeplanadmin where Aplan = " & Plannr_ & " and Lnogle = '" & Lokalnogle & "' " &
                                     " and Funktions_Slut >= " & Start_dato & " and Funktions_Start <= " & Slut_dato & " or " &
                                     "Aplan = " & Plannr_ & " and Lnogle = '" & Lokalnogle & "' and Indsat_Ved_Indlasning = 1 and Funktions_Start is null or " &
                                     "Aplan = " & Plannr_ & " and Lnogle = '" & Lokalnogle & "' and Fremmode_kategori = 4 and Funktions_Slut >= " & Start_dato & " and Funktions_Start <= " & Slut_dato & " or " &
                                     "Aplan = " & Plannr_ & " and Lnogle = '" & Lokalnogle & "' and Fremmode_kategori = 4 and Funktions_Start is null"

        Else
            ' Single-function mode, which takes at most one row even if Nr repeats.
            Sog4 = "SELECT TOP 1 * FROM Ugeplanadmin where Aplan = " & Plannr_ & " and Lnogle = '" & Lokalnogle & "' and Nr = " & Nr
        End If
        ' The table name passed in is the name the rows are read back under, ds.Tables("Admin").
        ds = SQL_con(Sog4, "Admin", "Fordel_efter_koder", Nothing, False, True, "", "")
        ' Only codes with a DateTo are loaded, sorted by name; they serve solely to look up the
        ' Tekst appended after a user placed in a function column.
        Sog4 = "SELECT * FROM Ugeplan_Koder where Lnogle = '" & Lokalnogle & "' and Aplan = " & Plannr_ & " and DateTo is not null order by KoderNavn"
        Dim dw As New DataSet
        dw = SQL_con(Sog4, "Koder", "Vagtkoder_Load", Nothing, False, True, "", "")
        ' One pass over the function rows finds the substitute and absence columns before any date
        ' is processed, because placements below depend on them.
        Do Until u > ds.Tables("Admin").Rows.Count - 1
            If ds.Tables("Admin").Rows(u).Item("Fremmode_kategori").ToString = "4" Then
                If ds.Tables("Admin").Rows(u).Item("AndreListe").ToString = "0" Then
                    Vikar_nr = ds.Tables("Admin").Rows(u).Item("Nr").ToString
                End If

            End If
            ' The string Nr is converted implicitly to Integer here.
            If ds.Tables("Admin").Rows(u).Item("Fremmode_kategori").ToString = "2" Then
                Nr_absence = ds.Tables("Admin").Rows(u).Item("Nr").ToString
            End If
            u = u + 1
        Loop
        u = 0
        ' The column list mirrors the function rows: for Nr values 5 and 12 it becomes
        ' "Id1,Dato,Koder_I_Nornetix  ,r5,r12". Every "r" & Nr lookup below must therefore refer
        ' to a loaded function row.
        Dim sg As String = "Id1,Dato,Koder_I_Nornetix  "

        For v = 0 To ds.Tables("Admin").Rows.Count - 1
            sg = sg + "," & "r" & ds.Tables("Admin").Rows(v).Item("Nr")
        Next
        ' Rows come back in date order, one row per date of this plan and site key.
        Sog4 = "SELECT " & sg & " FROM Ugeplan where Dato >= " & Start_dato & " and Dato <= " & Slut_dato & " and Lnogle = '" & Lokalnogle & "' and Aplan = " & Plannr_ & " order by Dato"

        'FRA UGEPLAN

        Dim vv = CType(SQL_con(Sog4, "Plan", "Plan_funk", Nothing, True, True, "", ""), Object())
        dt1 = CType(vv(0), DataSet)
        da1 = CType(vv(1), SqlDataAdapter)

        Dim List_koder As String
        Dim f As Integer
        ' List_koder gathers every function's Tilhorende_koder into one comma-delimited string,
        ' each list added twice: once with spaces and hyphens removed, once as written. For "A
        ' 1-B" the pair is ",A1B,A 1-B,". Line breaks become separators in both forms.
        List_koder = ","
        Do Until f > ds.Tables("Admin").Rows.Count - 1
            List_koder = List_koder & ds.Tables("Admin").Rows(f).Item("Tilhorende_koder").ToString.Trim.Replace(" ", "").Replace("-", "").Replace(vbCrLf, ",") & "," & ds.Tables("Admin").Rows(f).Item("Tilhorende_koder").ToString.Replace(vbCrLf, ",").Trim & ","
            f = f + 1
        Loop
        f = 0
        Dim Campare_date = datetodato(Start_dato.ToString, "")
        ' Outer loop: one Ugeplan row, that is one date, per pass.
        Do Until f > dt1.Tables("Plan").Rows.Count - 1
            If Id1 <> "" Then
                Dim Compare = dt1.Tables("Plan").Rows(f).Item("Dato").ToString
                Dim Brug_id1_send As String = ""
                ' From UserCodeTableFromDate onward the user codes come from GetUserCodeFromDB.
                ' Earlier dates use the stored Koder_I_Nornetix text with its first and last
                ' characters cut, so ",a,b," becomes "a,b". A stored value of two characters or
                ' fewer yields no users.
                If UserCodeTableFromDate <= dt1.Tables("Plan").Rows(f).Item("Dato").ToString Then
                    Dim Id1_a = Id1.Split("|")
                    ' "0" widens the request to everyone employed on this date's weekday.
                    If Id1 = "0" Then
                        Id1_a = Plan_new.Hvem_er_ansat_denne_dag(DagNrIugen(dt1.Tables("Plan").Rows(f).Item("Dato").ToString)).Split("|")
                    End If
                    ' Only cell (0,0) of the returned table is used: a comma-separated string of
                    ' user entries.
                    Brug_id1_send = GetUserCodeFromDB(1, Id1_a, dt1.Tables("Plan").Rows(f).Item("Dato").ToString, False, False)(0, 0)
                Else
                    If dt1.Tables("Plan").Rows(f).Item("Koder_I_Nornetix").ToString.Length > 2 Then
                        Brug_id1_send = dt1.Tables("Plan").Rows(f).Item("Koder_I_Nornetix").ToString.Substring(1, dt1.Tables("Plan").Rows(f).Item("Koder_I_Nornetix").ToString.Length - 2)
                    End If
                End If

                ' Each comma-separated piece is one user's entry, itself "|"-separated with the
                ' user token first.
                Dim userId1 As String() = Brug_id1_send.Trim(",").Split(",")
                Dim p As Integer = 0
                ' Inner loop: one user entry per pass. Addd is reset for each user, so the absence
                ' check at the end sees only that user's categories.
                Do Until p >= userId1.Count
                    Dim Addd As String = ""
                    Dim v11 As String() = userId1(p).Split("|")
                    If Id1 <> "" Then
                        ' Entries whose first field is one character or shorter are skipped.
                        ' Otherwise a user is taken when Id1 is "0" or when the token occurs
                        ' anywhere inside Id1, so Id1 "[12]|[34]" accepts both "[12]" and "[34]".
                        If v11.Count > 0 AndAlso v11(0).Length > 1 AndAlso (Id1 = "0" OrElse InStr(Id1, v11(0)) > 0) Then
                            Dim Fuld_nr As String = ""
                            ' The result is read as follows: z(0) is the user token and z(1) holds
                            ' the user's codes joined by "@". From index 2 come repeated triples
                            ' of start time, end time and code.
                            Dim z As String() = Differencer_Koder(userId1(p), Plannr_, dt1.Tables("Plan").Rows(f).Item("Dato").ToString).ToString.Split("|")
                            If FromRulleplan Then
                                If Overwrite Then
                                    If Not KeepFunk Then
                                        ' Clearing happens only when the token without brackets,
                                        ' plus "|", plus the date is absent from KeepPersonDate.
                                        ' The search wraps the pair in "#", so every listed pair
                                        ' must be followed by "#", the last one included. With
                                        ' KeepPersonDate "7|D#", user [7] keeps the entries on
                                        ' date D.
                                        If InStr("#" & KeepPersonDate, "#" & z(0).Replace("[", "").Replace("]", "") & "|" & dt1.Tables("Plan").Rows(f).Item("Dato").ToString & "#") = 0 Then
                                            Dim q As Integer = 0
                                            Do Until q >= ds.Tables("Admin").Rows.Count
                                                ' The user's entry is removed from every function
                                                ' column except category -1 rows, and except absence
                                                ' (category 2) rows when KeepAbsence is set.
                                                If ds.Tables("Admin").Rows(q).Item("Fremmode_kategori").ToString <> "-1" AndAlso Not (KeepAbsence AndAlso ds.Tables("Admin").Rows(q).Item("Fremmode_kategori").ToString = "2") Then
                                                    Dim Koderne As String = ds.Tables("Admin").Rows(q).Item("Navn").ToString
                                                    Dim Uge_Field As String = dt1.Tables("Plan").Rows(f).Item("r" & ds.Tables("Admin").Rows(q).Item("Nr").ToString).ToString
                                                    If InStr(dt1.Tables("Plan").Rows(f).Item("r" & ds.Tables("Admin").Rows(q).Item("Nr").ToString).ToString, z(0)) > 0 Then
                                                        ' Get_text_after_userId1 supplies whatever follows
                                                        ' the token in that entry, so the token and its text
                                                        ' are removed together and leftover edge commas are
                                                        ' trimmed.
                                                        Dim Brug_hele_teksten As String = Get_text_after_userId1(dt1.Tables("Plan").Rows(f).Item("r" & ds.Tables("Admin").Rows(q).Item("Nr").ToString).ToString, z(0), False)
                                                        Dim Vagt As String = dt1.Tables("Plan").Rows(f).Item("r" & ds.Tables("Admin").Rows(q).Item("Nr").ToString).ToString
                                                        dt1.Tables("Plan").Rows(f).Item("r" & ds.Tables("Admin").Rows(q).Item("Nr").ToString) = dt1.Tables("Plan").Rows(f).Item("r" & ds.Tables("Admin").Rows(q).Item("Nr").ToString).ToString.Replace(z(0) & Brug_hele_teksten, "").Trim(",")
                                                        Dim Vagt2 As String = dt1.Tables("Plan").Rows(f).Item("r" & ds.Tables("Admin").Rows(q).Item("Nr").ToString).ToString

                                                        ' One log line is written per column the user was
                                                        ' removed from.
                                                        Ugeplan_log_Function(z(0), Log & " - (overskriv)", ds.Tables("Admin").Rows(q).Item("Nr").ToString, dt1.Tables("Plan").Rows(f).Item("Dato").ToString, Plannr_, Logon_user.Id1, "", "Ugeplan", "")
                                                    End If
                                                End If
                                                q = q + 1
                                            Loop
                                        End If
                                    End If
                                End If
                            End If

                            ' e indexes the start time of the current triple; it starts at 2 and
                            ' advances by 3.
                            Dim e As Integer = 2
                            Dim absencekode As Boolean = False
                            If Vikar_nr <> "" Then
                                ' Vikar decides once per user and date whether the user belongs in
                                ' the substitute column. When it returns True, absence codes are
                                ' not placed and other codes are also written to the substitute
                                ' column.
                                absencekode = Vikar(f, z(0))
                            End If
                            Do Until e >= z.Count
                                ' The code of the current triple, two places after its start time.
                                Dim Vagtkode As String = z(e + 2).ToString
                                Dim h As Integer = 0
                                Dim art As Integer = 0
                                ' The code is looked up case-insensitively in MTTKoder column 1
                                ' after ConvertToNewCode, and column 4 gives its category art. An
                                ' unknown code keeps art 0 and is handled like a work code. Addd
                                ' records the categories found, for example "0-2-", for the
                                ' absence check after the loop.
                                Do Until h >= ParameterMttKoder_Helligdage.maxMTTKoder
                                    If MTTKoder(h, 1).ToLower = ConvertToNewCode(Vagtkode).ToLower Then
                                        art = MTTKoder(h, 4)
                                        Addd = Addd & art & "-"
                                        Exit Do
                                    End If
                                    h = h + 1
                                Loop
                                ' f1 and f2 are the start and end time of this triple.
                                Dim f1 As String = z(e + 2 - 2).ToString
                                Dim f2 As String = z(e + 2 - 1).ToString
                                ' Category 0 codes are work shifts placed into function columns;
                                ' OnlyFravar suppresses this whole step.
                                If Not OnlyFravar AndAlso art = 0 Then
                                    ' A code without times is treated as the full span 0700 to
                                    ' 0659.
                                    If f1 = "" AndAlso f2 = "" Then
                                        f1 = "0700"
                                        f2 = "0659"
                                    End If
                                    h = 0
                                    Dim Antal_timer As Integer = 0
                                    Dim Max_tim As Integer = 0
                                    Dim Antal_timer_rest As Integer = 0
                                    Dim Max_tim_rest As Integer = 10000
                                    ' Init_ collects the Nr of every chosen function column, each
                                    ' followed by "|", for example "5|12|".
                                    Dim Init_ As String = ""
                                    ' Every function row is examined for this code, and the
                                    ' in-memory Tilhorende_koder cleanup happens in the same pass.
                                    Do Until h >= ds.Tables("Admin").Rows.Count
                                        ' Line breaks in Tilhorende_koder become commas in memory,
                                        ' so the comma-based matching and the Split(",") further
                                        ' down see one list form. ds is not saved by this method.
                                        ds.Tables("Admin").Rows(h).Item("Tilhorende_koder") = ds.Tables("Admin").Rows(h).Item("Tilhorende_koder").ToString.Replace(vbCrLf, ",")
                                        ' Spaces, hyphens and question marks are stripped from the
                                        ' code list before it is split on "@".
                                        Dim List As String() = z(1).Replace(" ", "").Replace("-", "").Replace("?", "").Split("@")
                                        ' A "{R<Nr>}" code picks function column Nr directly.
                                        ' "@{R12}@" adds "12|" once, because of the "|"-delimited
                                        ' check, and sets Fuld_nr to that row's ProductNumber;
                                        ' with several such codes the last matching row in table
                                        ' order wins.
                                        If InStr(z(1), "{R") > 0 Then

                                            Dim k As Integer = 0
                                            Do Until k >= List.Count
                                                If List(k) = "{R" & ds.Tables("Admin").Rows(h).Item("Nr").ToString & "}" Then
                                                    If InStr("|" & Init_, "|" & ds.Tables("Admin").Rows(h).Item("Nr").ToString & "|") = 0 Then
                                                        Init_ = Init_ & ds.Tables("Admin").Rows(h).Item("Nr").ToString & "|"
                                                        Fuld_nr = ds.Tables("Admin").Rows(h).Item("ProductNumber").ToString
                                                    End If
                                                End If
                                                k = k + 1
                                            Loop
                                        End If

                                        ' For functions inserted at import, each of the user's
                                        ' codes is matched as a whole comma-delimited item in
                                        ' Tilhorende_koder, once the Instr_true_false test against
                                        ' List_koder passes. No duplicate check is made here, so a
                                        ' Nr can enter Init_ more than once; the containment test
                                        ' before writing keeps the cell from holding the user
                                        ' twice.
                                        If ds.Tables("Admin").Rows(h).Item("Indsat_Ved_Indlasning").ToString = "1" AndAlso Instr_true_false(List_koder, z(1).Replace(" ", "").Replace("-", "").Replace("?", "")) Then
                                            Dim k As Integer = 0
                                            Do Until k >= List.Count
                                                List(k) = List(k).Replace(" ", "").Replace("-", "").Replace("?", "")

                                                If (InStr("," & ds.Tables("Admin").Rows(h).Item("Tilhorende_koder").ToString.Replace(" ", "").Replace("-", "").Replace("?", "") & ",", "," & List(k).Replace(" ", "").Replace("-", "").Replace("?", "") & ",") <> 0 AndAlso z(1) <> "") OrElse (InStr("," & ds.Tables("Admin").Rows(h).Item("Tilhorende_koder").ToString.Replace(" ", "").Replace("-", "").Replace("?", "") & ",", "," & List(k).Replace(" ", "").Replace("-", "").Replace("?", "").Replace("@", "") & ",") <> 0 AndAlso z(1) <> "") OrElse (z(1) <> "" AndAlso Instr_true_false("," & ds.Tables("Admin").Rows(h).Item("Tilhorende_koder").ToString.Replace(" ", "").Replace("-", "").Replace("?", "") & ",", "," & List(k).Replace(" ", "").Replace("-", "").Replace("?", "") & ",")) Then

                                                    Init_ = Init_ & ds.Tables("Admin").Rows(h).Item("Nr").ToString & "|"
                                                End If

                                                k = k + 1
                                            Loop
                                        Else
                                            ' Remaining rows take part only when their category
                                            ' equals art, which is 0 in this block, and they were
                                            ' inserted at import.
                                            If IsNumeric(ds.Tables("Admin").Rows(h).Item("Fremmode_kategori").ToString) Then

                                                If art = ds.Tables("Admin").Rows(h).Item("Fremmode_kategori") AndAlso ds.Tables("Admin").Rows(h).Item("Indsat_Ved_Indlasning").ToString = "1" Then
                                                    ' Such a row also claims the user when three
                                                    ' conditions hold: one of its codes equals this
                                                    ' code, Er_brugeren_i_dagvagt answers with "Ja" for
                                                    ' the user and date, and its category is 0.
                                                    If InStr("," & ds.Tables("Admin").Rows(h).Item("Tilhorende_koder").Replace(" ", "").Replace("-", "").Replace("?", "") & ",", "," & Vagtkode & ",") > 0 AndAlso InStr(Er_brugeren_i_dagvagt(userId1(p), dt1.Tables("Plan").Rows(f).Item("Dato").ToString, Plannr_), "Ja") > 0 AndAlso ds.Tables("Admin").Rows(h).Item("Fremmode_kategori") = 0 Then

                                                        Init_ = Init_ & ds.Tables("Admin").Rows(h).Item("Nr").ToString & "|"
                                                    End If
                                                    ' Start and Slut are copied into locals and written
                                                    ' back after each helper call, so any change a
                                                    ' helper makes to its arguments is stored in the
                                                    ' row. The second call passes the same Start, Slut
                                                    ' order under swapped variable names.
                                                    Dim F22 As String = ds.Tables("Admin").Rows(h).Item("Start")
                                                    Dim F23 As String = ds.Tables("Admin").Rows(h).Item("Slut")

                                                    Antal_timer = Beregn_antal_timer(F22, F23, f1, f2)
                                                    ds.Tables("Admin").Rows(h).Item("Slut") = F23
                                                    ds.Tables("Admin").Rows(h).Item("Start") = F22

                                                    F23 = ds.Tables("Admin").Rows(h).Item("Start")
                                                    F22 = ds.Tables("Admin").Rows(h).Item("Slut")
                                                    Antal_timer_rest = Beregn_rest_timer(F23, F22, f1, f2)
                                                    ds.Tables("Admin").Rows(h).Item("Slut") = F22
                                                    ds.Tables("Admin").Rows(h).Item("Start") = F23

                                                    Dim bemandingtypen As String = ""
                                                    ' Even week numbers read Bemanding1 and odd ones
                                                    ' Bemanding2: week 14 gives "1", week 15 gives "2".
                                                    If Date2Weeknumber(datetodato(dt1.Tables("Plan").Rows(f).Item("Dato").ToString, "")) / 2 = Int(Date2Weeknumber(datetodato(dt1.Tables("Plan").Rows(f).Item("Dato").ToString, "")) / 2) Then
                                                        bemandingtypen = "1"
                                                    Else
                                                        bemandingtypen = "2"
                                                    End If
                                                    ' The staffing string is split on "-" and indexed by
                                                    ' weekday 1 to 7, with Monday as 1 and Sunday moved
                                                    ' from 0 to 7. Element 0 is never read, and the
                                                    ' string needs eight parts.
                                                    Dim TT As String() = ds.Tables("Admin").Rows(h).Item("Bemanding" & bemandingtypen).ToString.Split("-")
                                                    Dim wd As Integer = datetodato(dt1.Tables("Plan").Rows(f).Item("Dato").ToString, "").DayOfWeek
                                                    If wd = 0 Then
                                                        wd = 7
                                                    End If
                                                    ' Only generic functions (empty Tilhorende_koder)
                                                    ' staffed on this weekday compete on hours. A
                                                    ' strictly larger figure is always added and becomes
                                                    ' the new best; an equal figure is added only with a
                                                    ' smaller rest figure. Earlier entries stay, so rows
                                                    ' 3 (8 h, rest 2), 4 (6 h) and 9 (8 h, rest 1), seen
                                                    ' in that order, give Init_ "3|9|".
                                                    If TT(wd) > 0 AndAlso ds.Tables("Admin").Rows(h).Item("Tilhorende_koder").ToString.Replace(" ", "").Replace("-", "").Replace("?", "") = "" AndAlso Antal_timer >= Max_tim AndAlso Antal_timer > 0 Then

                                                        If Antal_timer > Max_tim Then
                                                            Max_tim = Antal_timer
                                                            Init_ = Init_ & ds.Tables("Admin").Rows(h).Item("Nr").ToString & "|"
                                                            Max_tim_rest = Antal_timer_rest
                                                        Else
                                                            If Antal_timer_rest < Max_tim_rest Then
                                                                Init_ = Init_ & ds.Tables("Admin").Rows(h).Item("Nr").ToString & "|"
                                                                Max_tim_rest = Antal_timer_rest
                                                            End If
                                                        End If

                                                    End If
                                                End If


                                            End If
                                        End If
                                        h = h + 1
                                    Loop
                                    'FIND INIT
                                    If Init_ <> "" Then
                                        Dim i As Integer = 0
                                        ' The trailing "|" is cut before splitting into column
                                        ' numbers.
                                        Dim Emner As String() = Init_.Substring(0, Init_.Length - 1).Split("|")
                                        Dim Fritekst As String = ""

                                        Dim List As String() = z(1).Replace(" ", "").Replace("-", "").Replace("-", "").Split("@")
                                        Dim k As Integer = 0
                                        Do Until k >= List.Count
                                            Dim kkfind As Boolean = False
                                            Dim uu As Integer = 0
                                            Do Until uu >= ds.Tables("Admin").Rows.Count
                                                If (InStr("," & ds.Tables("Admin").Rows(uu).Item("Tilhorende_koder").ToString.Replace(" ", "").Replace("----", "").Replace("?", "") & ",", "," & List(k) & ",") <> 0) Then
                                                    kkfind = True
                                                    Exit Do
                                                End If
                                                uu = uu + 1
                                            Loop
                                            If kkfind = False Then
                                                Fritekst = Fritekst & List(k) & ","
                                            End If

                                            k = k + 1
                                        Loop
                                        Do Until i >= Emner.Count
                                            If InStr(dt1.Tables("Plan").Rows(f).Item("r" & Emner(i)).ToString, z(0), CompareMethod.Binary) = 0 Then
                                                Dim Kodetekst_fritekst As String = ""
                                                ' The Do ... Loop Until 1 + 1 = 2 block runs exactly
                                                ' once. It builds Kodetekst_fritekst from the Tekst
                                                ' of the user's codes that belong to this column.
                                                Do
                                                    Dim List2 As String() = z(1).Trim("@").Trim.Split("@")
                                                    For Each ele1 As String In List2

                                                        Dim u1 As Integer = 0
                                                        Do Until u1 > dw.Tables("Koder").Rows.Count - 1
                                                            ' A code contributes its Tekst only if Ugeplan_Koder
                                                            ' holds it with non-empty text and the target column
                                                            ' lists it. The listing may be exact after stripping
                                                            ' spaces, hyphens and question marks, or an entry
                                                            ' ending in "*" that the code name starts with:
                                                            ' "AB*" accepts "ABC".
                                                            If ele1.Trim = dw.Tables("Koder").Rows(u1).Item("KoderNavn").ToString.Trim AndAlso dw.Tables("Koder").Rows(u1).Item("Tekst").ToString.Trim <> "" Then
                                                                For u5 As Integer = 0 To ds.Tables("Admin").Rows.Count - 1

                                                                    Dim findctt As Boolean = False
                                                                    If InStr(ds.Tables("Admin").Rows(u5).Item("Tilhorende_koder").ToString, "*") > 0 Then
                                                                        If Emner(i) = ds.Tables("Admin").Rows(u5).Item("Nr").ToString Then
                                                                            Dim KoderCollect() As String = ds.Tables("Admin").Rows(u5).Item("Tilhorende_koder").ToString.Split(",")


                                                                            For u4 As Integer = 0 To KoderCollect.Length - 1
                                                                                If InStr(KoderCollect(u4), "*") > 0 Then
                                                                                    'Slut med *
                                                                                    KoderCollect(u4) = KoderCollect(u4).Trim
                                                                                    If KoderCollect(u4).Substring(KoderCollect(u4).Length - 1, 1) = "*" Then
                                                                                        Dim x1cr0 As String = dw.Tables("Koder").Rows(u1).Item("KoderNavn").ToString.Trim
                                                                                        Dim x2cr0 As String = KoderCollect(u4).Substring(0, KoderCollect(u4).Length - 1)
                                                                                        Dim x3cr0 As Integer = dw.Tables("Koder").Rows(u1).Item("KoderNavn").ToString.Trim.IndexOf(KoderCollect(u4).Substring(0, KoderCollect(u4).Length - 1))
                                                                                        If dw.Tables("Koder").Rows(u1).Item("KoderNavn").ToString.Trim.IndexOf(KoderCollect(u4).Substring(0, KoderCollect(u4).Length - 1)) = 0 Then
                                                                                            findctt = True
                                                                                        End If
                                                                                    End If
                                                                                ElseIf KoderCollect(u4).Replace(" ", "").Replace("-", "").Replace("?", "").Trim = dw.Tables("Koder").Rows(u1).Item("KoderNavn").ToString.Replace(" ", "").Replace("-", "").Replace("?", "").Trim Then
                                                                                    findctt = True
                                                                                End If
                                                                            Next
                                                                        End If
                                                                    End If

                                                                    If findctt = True OrElse (Emner(i) = ds.Tables("Admin").Rows(u5).Item("Nr").ToString AndAlso InStr("," & ds.Tables("Admin").Rows(u5).Item("Tilhorende_koder").ToString.Replace(" ", "").Replace("-", "").Replace("?", "").Trim & ",", "," & dw.Tables("Koder").Rows(u1).Item("KoderNavn").Replace(" ", "").Replace("-", "").Replace("?", "").trim & ",") > 0) Then
                                                                        ' Texts are joined with " / " and each carries a
                                                                        ' leading space, so two texts give " T1 /  T2" right
                                                                        ' after the token. Exit For stops the scan over
                                                                        ' function rows at the first match.
                                                                        If Kodetekst_fritekst <> "" Then
                                                                            Kodetekst_fritekst = Kodetekst_fritekst & " / "
                                                                        End If
                                                                        Kodetekst_fritekst = Kodetekst_fritekst & " " & dw.Tables("Koder").Rows(u1).Item("Tekst").ToString
                                                                        Exit For
                                                                    End If

                                                                Next

                                                            End If
                                                            u1 = u1 + 1
                                                        Loop
                                                    Next
                                                Loop Until 1 + 1 = 2

                                                ' The entry is the token plus the code text,
                                                ' appended with a comma when the cell already holds
                                                ' others.
                                                If dt1.Tables("Plan").Rows(f).Item("r" & Emner(i)).ToString = "" Then

                                                    dt1.Tables("Plan").Rows(f).Item("r" & Emner(i)) = z(0) & Kodetekst_fritekst
                                                Else

                                                    dt1.Tables("Plan").Rows(f).Item("r" & Emner(i)) = dt1.Tables("Plan").Rows(f).Item("r" & Emner(i)) & "," & z(0) & Kodetekst_fritekst
                                                End If
                                                ' This step runs for one specific site key, when a
                                                ' "{R<Nr>}" code set Fuld_nr. Fields 4, 7, 10 and
                                                ' onward of the user's entry are backslash-separated
                                                ' values that receive Fuld_nr as their third part.
                                                ' With Fuld_nr "77", "X" becomes "X\\77", "X\Y"
                                                ' becomes "X\Y\77", and "X\Y\Z" stays as it is.
                                                If Fuld_nr <> "" AndAlso lokalnogle = "TelbetoF_067" Then

                                                    Dim Ks As String = userId1(p)
                                                    Dim T As String() = userId1(p).Split("|")
                                                    ' T(0) is the user token; the loop steps from index
                                                    ' 4 in threes.
                                                    For ni = 4 To T.Length - 1 Step 3

                                                        Dim Sp = T(ni).Trim("\").Split("\")
                                                        If Sp.Length = 1 Then
                                                            T(ni) += "\"
                                                            T(ni) += "\" & Fuld_nr
                                                        End If
                                                        If Sp.Length = 2 Then
                                                            T(ni) += "\" & Fuld_nr
                                                        End If
                                                        If Sp.Length = 3 Then
                                                            If Sp(2) = "" Then
                                                                T(ni) += Fuld_nr
                                                            End If
                                                        End If
                                                    Next
                                                    Dim Fo As String = ""
                                                    For ni = 0 To T.Length - 1
                                                        Fo = Fo & T(ni) & "|"
                                                    Next
                                                    Fo = Fo.Trim("|")
                                                    ' When the entry changed, the new form replaces the
                                                    ' old one inside this date's Koder_I_Nornetix and
                                                    ' the change is logged.
                                                    If Ks <> Fo Then
                                                        dt1.Tables("Plan").Rows(f).Item("Koder_I_Nornetix") = dt1.Tables("Plan").Rows(f).Item("Koder_I_Nornetix").ToString.Replace(Ks, Fo)
                                                        Ugeplan_log(T(0).Replace("[", "").Replace("]", ""), dt1.Tables("Plan").Rows(f).Item("Dato").ToString, "Rulleplan (Indsat nummer) " & Fo, "", Logon_user.Id1, Plannr_, "NorneTix", Nothing)
                                                    End If
                                                End If
                                                ' The column logged is Emner(i), derived again from
                                                ' Init_.
                                                Ugeplan_log_Function(z(0), Log & " + (k)", Init_.Substring(0, Init_.Length - 1).Split("|")(i), dt1.Tables("Plan").Rows(f).Item("Dato").ToString, Plannr_, Logon_user.Id1, "", "Ugeplan", "")
                                            End If
                                            i = i + 1
                                        Loop
                                    End If


                                End If

                                ' Categories 1, 2 and 3 each go to the first function row whose
                                ' Fremmode_kategori equals the category. An absence code for a
                                ' user Vikar flagged leaves Nr_type at 0, so nothing is placed.
                                If art = 1 OrElse art = 2 OrElse art = 3 Then
                                    Dim r As Integer = 0
                                    Dim Nr_type As Integer = 0
                                    If Not (absencekode = True AndAlso art = 2) Then
                                        Do Until r >= ds.Tables("Admin").Rows.Count
                                            If IsNumeric(ds.Tables("Admin").Rows(r).Item("Fremmode_kategori")) Then

                                                If art = ds.Tables("Admin").Rows(r).Item("Fremmode_kategori") Then
                                                    Nr_type = ds.Tables("Admin").Rows(r).Item("Nr")
                                                    Exit Do
                                                End If
                                            End If
                                            r = r + 1
                                        Loop
                                    End If

                                    If Nr_type > 0 Then
                                        Dim type As String = ""

                                        ' For categories 1 and 2 the suffix starts with the code's
                                        ' lower-case label from MTTKoder column 3. For the codes
                                        ' and labels listed in the condition the times are added:
                                        ' HHMM times with zero minutes shrink to the hour, others
                                        ' go through FormaterTid. 0800 to 1600 adds " #08-16" for
                                        ' category 1 and " 08 - 16" for category 2; missing times
                                        ' leave only the label.
                                        If (art = 2 OrElse art = 1) Then
                                            Dim MttIndex As Integer = 0
                                            Do Until MttIndex >= maxMTTKoder
                                                If MTTKoder(MttIndex, 1).ToLower = ConvertToNewCode(z(e + 2)).ToLower Then
                                                    type = " " & MTTKoder(MttIndex, 3).ToLower
                                                    If MTTKoder(MttIndex, 1) = "950" OrElse MTTKoder(MttIndex, 1) = "680" OrElse MTTKoder(MttIndex, 3).ToLower = "afsp" OrElse MTTKoder(MttIndex, 3) = "Ferie 6.uge" OrElse InStr(MTTKoder(MttIndex, 3), "Tj.frihed") > 0 OrElse MTTKoder(MttIndex, 3).ToLower = "kursus m/løn" Then
                                                        Dim Starttid As String = z(e + 2 - 2)
                                                        Dim Sluttid As String = z(e + 2 - 1)

                                                        If Starttid = "" OrElse Sluttid = "" Then
                                                            Exit Do
                                                        End If
                                                        If Starttid.Substring(2, 2) = "00" Then
                                                            Starttid = Starttid.Substring(0, 2)
                                                        Else
                                                            Starttid = FormaterTid(Starttid)
                                                        End If
                                                        If Sluttid.Substring(2, 2) = "00" Then
                                                            Sluttid = Sluttid.Substring(0, 2)
                                                        Else
                                                            Sluttid = FormaterTid(Sluttid)
                                                        End If

                                                        If art = 1 Then
                                                            type = type & " #" & Starttid & "-" & Sluttid
                                                        End If
                                                        If art = 2 Then
                                                            type = type & " " & Starttid & " - " & Sluttid
                                                        End If
                                                        Exit Do
                                                    End If
                                                End If
                                                MttIndex = MttIndex + 1

                                            Loop
                                        End If

                                        ' A user not yet in the column is appended with the
                                        ' suffix. One already present has the entry replaced when
                                        ' the category is 1 or 2 and the text differs; category 3
                                        ' entries are left as they are.
                                        If InStr(dt1.Tables("Plan").Rows(f).Item("r" & Nr_type).ToString, z(0), CompareMethod.Binary) = 0 Then

                                            If dt1.Tables("Plan").Rows(f).Item("r" & Nr_type).ToString = "" Then

                                                dt1.Tables("Plan").Rows(f).Item("r" & Nr_type) = z(0) & type
                                                Dim Uge_Field As String = dt1.Tables("Plan").Rows(f).Item("r" & Nr_type).ToString
                                            Else
                                                dt1.Tables("Plan").Rows(f).Item("r" & Nr_type) = dt1.Tables("Plan").Rows(f).Item("r" & Nr_type) & "," & z(0) & type
                                            End If
                                            Ugeplan_log_Function(z(0), "+ (k)", Nr_type, dt1.Tables("Plan").Rows(f).Item("Dato").ToString, Plannr_, Logon_user.Id1, type, "Ugeplan", "")
                                        Else
                                            If art = 2 Then

                                                ' The old entry runs from the token to the next
                                                ' comma, to an earlier "[" of another token, or to
                                                ' the end. In "[5] ferie,[7] syg" with token "[5]",
                                                ' indx is 0, the comma at 1-based 10 becomes end 9,
                                                ' and TTT is "[5] ferie". Searching from indx + 2
                                                ' skips the token's own "[".
                                                Dim indx As Integer
                                                Dim Hele_tete As String = dt1.Tables("Plan").Rows(f).Item("r" & Nr_type).ToString
                                                indx = InStr(dt1.Tables("Plan").Rows(f).Item("r" & Nr_type).ToString, z(0), CompareMethod.Binary)
                                                If indx > 0 Then
                                                    indx = indx - 1
                                                End If

                                                Dim indx2 As Integer = InStr(indx + 2, dt1.Tables("Plan").Rows(f).Item("r" & Nr_type).ToString, ",", CompareMethod.Binary)
                                                '04-01-2024 INSERT AF NY TEXT -------------------
                                                Dim indxKlamme As Integer = InStr(indx + 2, dt1.Tables("Plan").Rows(f).Item("r" & Nr_type).ToString, "[", CompareMethod.Binary)
                                                If indxKlamme > 0 AndAlso indxKlamme < indx2 Then
                                                    indx2 = indxKlamme
                                                End If
                                                ' Without a following comma or "[", indx2 is set one
                                                ' past the length, and the decrement below turns it
                                                ' into a 0-based exclusive end.
                                                If indx2 = 0 Then
                                                    indx2 = dt1.Tables("Plan").Rows(f).Item("r" & Nr_type).ToString.Length + 1
                                                End If
                                                If indx2 > 0 Then

                                                    indx2 = indx2 - 1
                                                End If

                                                Dim TTT As String = dt1.Tables("Plan").Rows(f).Item("r" & Nr_type).ToString.Substring(indx, indx2 - indx)

                                                If InStr(dt1.Tables("Plan").Rows(f).Item("r" & Nr_type).ToString, TTT, CompareMethod.Binary) > 0 AndAlso TTT <> z(0) & type Then

                                                    ' Replace changes every occurrence of the old entry
                                                    ' text in the cell.
                                                    dt1.Tables("Plan").Rows(f).Item("r" & Nr_type) = dt1.Tables("Plan").Rows(f).Item("r" & Nr_type).ToString.Replace(TTT, z(0) & type)
                                                    Ugeplan_log_Function(z(0), "+ (k)", Nr_type, dt1.Tables("Plan").Rows(f).Item("Dato").ToString, Plannr_, Logon_user.Id1, type, "Ugeplan", "")
                                                End If
                                            End If
                                            ' Same entry replacement as for absence, applied to
                                            ' category 1.
                                            If art = 1 Then

                                                Dim indx As Integer
                                                Dim Hele_tete As String = dt1.Tables("Plan").Rows(f).Item("r" & Nr_type).ToString
                                                indx = InStr(dt1.Tables("Plan").Rows(f).Item("r" & Nr_type).ToString, z(0), CompareMethod.Binary)

                                                If indx > 0 Then
                                                    indx = indx - 1
                                                End If

                                                Dim indx2 As Integer = InStr(indx + 2, dt1.Tables("Plan").Rows(f).Item("r" & Nr_type).ToString, ",", CompareMethod.Binary)
                                                Dim indxKlamme As Integer = InStr(indx + 2, dt1.Tables("Plan").Rows(f).Item("r" & Nr_type).ToString, "[", CompareMethod.Binary)
                                                If indxKlamme > 0 AndAlso indxKlamme < indx2 Then
                                                    indx2 = indxKlamme
                                                End If
                                                If indx2 = 0 Then
                                                    indx2 = dt1.Tables("Plan").Rows(f).Item("r" & Nr_type).ToString.Length + 1
                                                End If
                                                If indx2 > 0 Then
                                                    indx2 = indx2 - 1
                                                End If
                                                Dim TTT As String = dt1.Tables("Plan").Rows(f).Item("r" & Nr_type).ToString.Substring(indx, indx2 - indx)

                                                If InStr(dt1.Tables("Plan").Rows(f).Item("r" & Nr_type).ToString, TTT, CompareMethod.Binary) > 0 AndAlso TTT <> z(0) & type Then

                                                    dt1.Tables("Plan").Rows(f).Item("r" & Nr_type) = dt1.Tables("Plan").Rows(f).Item("r" & Nr_type).ToString.Replace(TTT, z(0) & type)
                                                    Ugeplan_log_Function(z(0), "+ (k)", Nr_type, dt1.Tables("Plan").Rows(f).Item("Dato").ToString, Plannr_, Logon_user.Id1, type, "Ugeplan", "")
                                                End If
                                            End If
                                        End If


                                        ' wd runs from Monday 0 to Sunday 6, and the day's grid
                                        ' cells sit in columns wd*2+1 and wd*2+2, so Wednesday
                                        ' uses 5 and 6. The column header Tag must hold this Dato.
                                        Dim Uge_d As Date = datetodato(dt1.Tables("Plan").Rows(f).Item("Dato"), "")
                                        Dim wd As Integer = Uge_d.DayOfWeek - 1
                                        If wd = -1 Then
                                            wd = 6
                                        End If



                                        ' The grid is touched only when four conditions hold: it
                                        ' shows this plan, it has rows, Update_datagridview is
                                        ' set, and the column's date matches.
                                        If Plannr_ = Plan_new.plannr AndAlso Plan_new.DataGridView1.Rows.Count > 0 Then
                                            If Update_datagridview AndAlso Plan_new.DataGridView1.Columns(wd * 2 + 2).HeaderCell.Tag = dt1.Tables("Plan").Rows(f).Item("Dato") Then
                                                ' Aendrefelt_gem_ej is True only while these cells
                                                ' are written. It is reset to False right after,
                                                ' whether or not the grid was updated.
                                                Plan_new.Aendrefelt_gem_ej = True
                                                Dim txw2 As String = dt1.Tables("Plan").Rows(f).Item("r" & Nr_type).ToString
                                                txw2 = txw2.Replace(",,", ",")
                                                Dim v3 As Integer = 0

                                                ' The grid row is the one whose DGV1ST entry has
                                                ' Nr_type as Nr; without a match v3 stays 0 and row
                                                ' 0 is written.
                                                For u3 = 0 To Plan_new.DataGridView1.RowCount - 1
                                                    If Plan_new.DGV1ST(u3).Nr = Nr_type.ToString Then


                                                        v3 = u3


                                                        Dim test As String = Plan_new.DGV1ST(u3).Nr
                                                        Exit For
                                                    End If
                                                Next
                                                Dim SALG2 As String = "Nej"
                                                ' A "SALG" marker already in the cell is kept by
                                                ' appending it on a new line to both rebuilt cells.
                                                If InStr(Plan_new.DataGridView1.Rows(v3).Cells(wd * 2 + 2).Value.ToString, "SALG") > 0 Then
                                                    SALG2 = "Ja"
                                                End If

                                                If SALG2 = "Nej" Then

                                                    Plan_new.DataGridView1.Rows(v3).Cells(wd * 2 + 2).Value = Plan_new.nr2(txw2, wd)
                                                    Plan_new.DataGridView1.Rows(v3).Cells(wd * 2 + 1).Value = Plan_new.nr2bruger(txw2, wd, "0", False)
                                                Else
                                                    Plan_new.DataGridView1.Rows(v3).Cells(wd * 2 + 2).Value = Plan_new.nr2(txw2, wd) & Chr(13) & Chr(10) & "SALG"
                                                    Plan_new.DataGridView1.Rows(v3).Cells(wd * 2 + 1).Value = Plan_new.nr2bruger(txw2, wd, "0", False) & Chr(13) & Chr(10) & "SALG"
                                                End If

                                            End If
                                        End If


                                        Plan_new.Aendrefelt_gem_ej = False

                                        ' Plan_new_OversigtLon is updated only when Id1 without
                                        ' brackets is numeric. "[12]" gives "12" and passes, a
                                        ' "|"-joined list does not pass, and "0" does pass.
                                        Dim Returnere_ As String = Id1.Replace("[", "").Replace("]", "")
                                        If IsNumeric(Returnere_) Then
                                            Plan_new_OversigtLon.AddUpdateRemoveDataInFunction(Plannr_, Returnere_, dt1.Tables("Plan").Rows(f).Item("Dato"), Nr_type, Get_text_after_userId1(dt1.Tables("Plan").Rows(f).Item("r" & Nr_type).ToString, Id1, False), art, -1, -1, -1, False, False)
                                        End If
                                    End If
                                End If
                                ' Non-absence codes of a user Vikar flagged are also added,
                                ' without suffix, to the substitute column if the user is missing
                                ' there.
                                If Vikar_nr <> "" AndAlso art <> 2 Then
                                    If absencekode = True Then
                                        If InStr(dt1.Tables("Plan").Rows(f).Item("r" & Vikar_nr).ToString, z(0), CompareMethod.Binary) = 0 Then

                                            If dt1.Tables("Plan").Rows(f).Item("r" & Vikar_nr).ToString = "" Then

                                                dt1.Tables("Plan").Rows(f).Item("r" & Vikar_nr) = z(0)
                                            Else

                                                dt1.Tables("Plan").Rows(f).Item("r" & Vikar_nr) = dt1.Tables("Plan").Rows(f).Item("r" & Vikar_nr) & "," & z(0)
                                            End If

                                            Ugeplan_log_Function(z(0), "+ (k)", Vikar_nr, dt1.Tables("Plan").Rows(f).Item("Dato").ToString, Plannr_, Logon_user.Id1, "", "Ugeplan", "")

                                        End If
                                    End If

                                End If

                                ' Moves on to the next start, end and code triple.
                                e = e + 3
                            Loop

                            'ABSENCE START
                            If Nr_absence > 0 AndAlso IsNumeric(v11(0).Replace("[", "").Replace("]", "")) AndAlso Log = "Import" AndAlso InStr("-" & Addd & "-", "-2-") = 0 AndAlso InStr(dt1.Tables("Plan").Rows(f).Item("r" & Nr_absence).ToString, v11(0)) > 0 Then
                                Dim Brug_hele_teksten As String = Get_text_after_userId1(dt1.Tables("Plan").Rows(f).Item("r" & Nr_absence).ToString, v11(0), False)
                                dt1.Tables("Plan").Rows(f).Item("r" & Nr_absence) = dt1.Tables("Plan").Rows(f).Item("r" & Nr_absence).ToString.replace(v11(0) & Brug_hele_teksten, "").ToString.Replace(",,", ",").Trim(",")

                                Ugeplan_log_Function(v11(0), "-", Nr_absence, dt1.Tables("Plan").Rows(f).Item("Dato"), Plannr_, Logon_user.Id1, "", "Ugeplan", "")
                            End If
                            'ABSENCE END
                        End If
                    End If
                    p = p + 1
                Loop

            End If
            f = f + 1
        Loop
        ' All edited Plan rows are written back through the adapter kept from the load, and Reset
        ' then empties both datasets.
        SQL_SaveDataset(dt1, da1, "Plan", "Fordel_efter_koder", Nothing, True, "", "", "")
        dt1.Reset()
        ds.Reset()
    End Sub

End Module
