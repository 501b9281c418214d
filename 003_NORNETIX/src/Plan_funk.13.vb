' Builds lookup lists and per-day code strings for the plan screens. Most functions read rows
' through connect_db.SQL_con, filtered by ParameterGrouddata.Lokalnogle, and return ArrayLists of
' GroupItem pairs (display text, value) whose first rows come from a "|"-separated Valg argument.
' Id lists arrive as comma-separated "[id]" tokens and are deduplicated by searching for the
' bracketed form, so id 1 never matches inside "[12]". Hvem_er_i_dagvagt_som_kan_redigere_Planen
' keeps a per-date cache in Koder_ and koder_dato that later calls reuse. Hent_vikar_koder writes
' into Plan_new.Nornetix_MTTKoder and Plan_new.Vikar_koder for one day and keeps them
' comma-wrapped, the shape RemoveVIKAR_KODE relies on.
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.IO.MemoryStream
Imports System.Security.Cryptography
Imports System.Reflection
Imports System.Web
Imports System.Net.Http
Partial Module Plan_funk


    ''' <summary>
    ''' Returns the display names of users tied to Plan whose Differencer_Koder result on Dato has a
    ''' category "0" entry starting before 830, one per CRLF-separated line. Users whose code string
    ''' contains "||||" are also listed, with the name in parentheses.
    ''' </summary>
    Public Function Hvem_er_i_dagvagt_som_kan_redigere_Planen(Plan As String, Dato As Integer, Dagenskoder As String)
        Dim returnValue As String = ""

        Try


            ' Koder_ and koder_dato are module state shared across calls. The code table is
            ' reloaded only when the date changes, so repeated calls for the same Dato reuse the
            ' strings cached by the first call.
            If Dato <> koder_dato Then

                Dim DS_temp As New DataSet

                Dim i As Integer = 0
                ' Loads the code string of every plan for this date, one row per Aplan, into
                ' Koder_ keyed by the plan number as text.
                DS_temp = connect_db.SQL_con("SELECT Aplan, Koder_I_Nornetix FROM Ugeplan where Dato = " & Dato & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' order by Aplan ", "Ugeplan", "hente_koder_for_alle_planer", Nothing, False, True, "", "")

                For i = 0 To DS_temp.Tables("Ugeplan").Rows.Count - 1
                    Koder_(DS_temp.Tables("Ugeplan").Rows(i)("Aplan").ToString()) = DS_temp.Tables("Ugeplan").Rows(i)("Koder_I_Nornetix").ToString
                Next
                DS_temp.Reset()
                ' The cache date is stored only after all rows are copied. If the query throws,
                ' the next call retries the load.
                koder_dato = Dato
            End If


            Dim ii As Integer = 0
            ' The upper bound is maxnavne itself, not maxnavne - 1, so the row at index maxnavne
            ' is included.
            For ii = 0 To ParameterGrouddata.maxnavne
                ' Column 11 holds dash-wrapped plan numbers, so "-3-" matches plan 3 and not plan
                ' 13. Column 7 holds comma-separated entries of the form plan|from|to|..., and
                ' users with an empty column are skipped.
                If InStr(ParameterGrouddata.navne(ii, 11), "-" & Plan & "-") > 0 AndAlso ParameterGrouddata.navne(ii, 7).ToString <> "" Then
                    Dim List() As String = ParameterGrouddata.navne(ii, 7).Split(",")
                    Dim iii As Integer = 0
                    For iii = 0 To List.Count - 1
                        Dim ListRow() As String = List(iii).Split("|")
                        ' Entries with fewer than four "|" fields are ignored, so a malformed
                        ' entry cannot index past the array.
                        If ListRow.Count > 3 Then
                            ' The entry must cover Dato, both ends inclusive. With from=20240101
                            ' and to=20241231, every date in that range passes.
                            If ListRow(1) <= Dato And ListRow(2) >= Dato Then
                                ' The codes are looked up in the cached string of the entry's own
                                ' plan (ListRow(0)), which need not be the Plan being asked about.
                                Dim Kvinden_i_dagvagt As String = Hent_Brugers_koder_i_dag(ParameterGrouddata.navne(ii, 0), Koder_(ListRow(0)))
                                Dim Koder As String() = CStr(Er_brugeren_i_dagvagt(Kvinden_i_dagvagt, Dato, CInt(Plan))).Split(",")
                                ' Koder(0) is the bracketed user id and Koder(1) is the "Ja"/"Nej"
                                ' answer. The "||||" form also gets through, so users with that
                                ' code string are considered even when the answer is not "Ja".
                                If Koder(1) = "Ja" OrElse InStr(Kvinden_i_dagvagt, "||||") > 0 Then

                                    Dim Can_Plan_be_edited = "Nej"
                                    Dim Kodeliste As String() = Differencer_Koder(Kvinden_i_dagvagt, CInt(Plan), Dato).split("|")
                                    ' After two leading fields, the list repeats start|end|code
                                    ' triples. r starts at 2 and steps by 3; for example,
                                    ' "x|y|700|1500|A|900|1600|B" visits r=2 and r=5.
                                    For r As Integer = 2 To Kodeliste.Count - 2 Step 3
                                        Dim Starttid As String = Kodeliste(r)
                                        Dim Sluttid As String = Kodeliste(r + 1)
                                        ' Only category "0" codes that have both times count. A
                                        ' Starttid of 700 sets the flag, while 830 or 900 does
                                        ' not.
                                        If DatoHelper.MTTKode2Kat(Kodeliste(r + 2)) = "0" AndAlso Starttid <> "" AndAlso Sluttid <> "" AndAlso CInt(Starttid) < 830 Then
                                            Can_Plan_be_edited = "Ja"
                                        End If
                                    Next

                                    If InStr(Kvinden_i_dagvagt, "||||") > 0 Then
                                        ' The bracket-stripped id is turned into a display name,
                                        ' and the name is added in parentheses only once.
                                        If InStr(returnValue, "(" & DatoHelper.Id1toNavn(Koder(0).Replace("[", "").Replace("]", "")) & ")") = 0 Then
                                            returnValue += "(" & DatoHelper.Id1toNavn(Koder(0).Replace("[", "").Replace("]", "")) & ")" & vbCr & vbLf
                                        End If
                                    End If

                                    If Can_Plan_be_edited = "Ja" Then
                                        ' The duplicate check searches for the bare name, so a
                                        ' name already added in parentheses also stops the plain
                                        ' form from being added.
                                        If InStr(returnValue, DatoHelper.Id1toNavn(Koder(0).Replace("[", "").Replace("]", ""))) = 0 Then
                                            returnValue += DatoHelper.Id1toNavn(Koder(0).Replace("[", "").Replace("]", "")) & vbCr & vbLf
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            Next
            ' Drops the final CR LF pair. An empty result (length 0) is returned unchanged.
            If returnValue.Length > 2 Then returnValue = returnValue.Substring(0, returnValue.Length - 2)
        Catch ex As Exception
            ' Rethrows the same exception and keeps its original stack trace.
            Throw
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Builds the list of groups for a picker. Each group's value is "-Id1-" followed by the member
    ''' string that Grupper.findInGroup returns for StartDate..SlutDate. With GetOnlyGroupID the
    ''' value is just Id1. When GetCompetenseFromPlan is set, competence-based pseudo-groups are
    ''' appended after the groups.
    ''' </summary>
    Public Function Get_grupper_as_ArrayList(Optional ByVal Valg As String = "Vælg", Optional ByVal AlleNavne As String = "", Optional GetOnlyGroupID As Boolean = False, Optional GetCompetenseFromPlan As Integer = 0, Optional StartDate As Integer = 0, Optional SlutDate As Integer = 30000101) As ArrayList
        Dim DS_Temp As New DataSet
        ' Groups with an empty Medlemmer are excluded in SQL, and the rest come back in Gruppenavn
        ' order.
        DS_Temp = connect_db.SQL_con("select * from Grupper where Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Medlemmer <> '' order by Gruppenavn", "Grupper", "Get_grupper_as_ArrayList", Nothing, False, True, "", "")
        Dim AL As New ArrayList

        Dim String_Array As String()
        String_Array = Valg.Split("|")

        ' Each "|"-separated piece of Valg becomes a header row with an empty value. The default
        ' "Vælg" gives a single header.
        For i = 0 To String_Array.Length - 1
            AL.Add(New GroupItem(String_Array(i), ""))
        Next

        Dim i2 As Integer = 0
        For i2 = 0 To DS_Temp.Tables("Grupper").Rows.Count - 1

            If GetOnlyGroupID = False Then
                If AlleNavne = "" Then
                    Dim IGroup As String = Grupper.findInGroup(CStr(DS_Temp.Tables("Grupper").Rows(i2)("Medlemmer")), StartDate, SlutDate)
                    ' Groups with no members in the date range are left out.
                    If IGroup <> "" Then
                        AL.Add(New GroupItem(DS_Temp.Tables("Grupper").Rows(i2)("Gruppenavn").ToString, "-" & DS_Temp.Tables("Grupper").Rows(i2)("Id1").ToString & "-" & IGroup))
                    End If
                Else
                    Dim StringArray_Navne As String()
                    ' When AlleNavne is given, a group is listed only if at least one of those ids
                    ' appears as "[id]" in its filtered member string. Exit For stops it from
                    ' being added more than once.
                    StringArray_Navne = AlleNavne.Trim(",").Split(",")
                    Dim sti As String = Grupper.findInGroup(CStr(DS_Temp.Tables("Grupper").Rows(i2)("Medlemmer")), StartDate, SlutDate)
                    For i = 0 To StringArray_Navne.Count - 1
                        If InStr(sti, "[" & StringArray_Navne(i).ToString & "]") > 0 Then
                            AL.Add(New GroupItem(DS_Temp.Tables("Grupper").Rows(i2)("Gruppenavn").ToString, "-" & DS_Temp.Tables("Grupper").Rows(i2)("Id1").ToString & "-" & sti))
                            Exit For
                        End If
                    Next
                End If
            Else
                AL.Add(New GroupItem(DS_Temp.Tables("Grupper").Rows(i2)("Gruppenavn").ToString, CStr(DS_Temp.Tables("Grupper").Rows(i2)("Id1"))))
            End If
        Next

        DS_Temp.Clear()

        If GetCompetenseFromPlan > 0 Then
            ' Plan functions flagged ShowAsGroup whose Funktions_Start..Funktions_Slut overlaps
            ' StartDate..SlutDate become "Kompe:" entries.
            DS_Temp = connect_db.SQL_con("SELECT * FROM Ugeplanadmin where Aplan = " & GetCompetenseFromPlan & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Overskrift = '0' and ShowAsGroup = 'True' and Funktions_Start <= " & SlutDate & "  and Funktions_Slut >= " & StartDate & "  order by Gruppenr", "admin", "Get_funktion_as_ArrayList", Nothing, False, True, "", "")
            For i2 = 0 To DS_Temp.Tables("admin").Rows.Count - 1
                Dim StringArray As String()
                StringArray = AlleNavne.Trim(",").Split(",")
                ' The value always starts with "0," and holds plain ids, unlike the bracketed ids
                ' in the special competence block below. Non-numeric tokens are skipped, so an
                ' empty AlleNavne yields just "0,".
                Dim IDs As String = "0,"
                For i5 = 0 To StringArray.Length - 1
                    If IsNumeric(StringArray(i5)) = True Then
                        Dim MyUser As Object = New SingleUser
                        All_Users.GetSingelUserFromId1(MyUser, StringArray(i5))
                        ' Each candidate is loaded as a SingleUser, and its Kompetence_alle string
                        ' is checked against the function number for this plan and date range.
                        If KompetenceModule.HasUserKomp(CStr(MyUser.Kompetence_alle), CStr(GetCompetenseFromPlan), DS_Temp.Tables("admin").Rows(i2)("Nr").ToString, StartDate, SlutDate) = True Then
                            IDs += StringArray(i5) & ","
                        End If
                    End If
                Next
                ' Added even when no user matched, in which case its value is only "0,".
                AL.Add(New GroupItem("Kompe: " & DS_Temp.Tables("admin").Rows(i2)("Navn").ToString, IDs))
            Next
            DS_Temp.Clear()
        End If

        If GetCompetenseFromPlan > 0 Then
            ' Competences whose PaaPlan contains "-plan-" and that are flagged AsGroup, with
            ' DateStart..DateEnd overlapping the range, become "Spc Kompe:" entries.
            DS_Temp = connect_db.SQL_con("SELECT * FROM Kompetence where PaaPlan  like '%-" & GetCompetenseFromPlan & "-%' and Lnogle = '" & ParameterGrouddata.Lokalnogle & "'  and AsGroup = 'True' and DateStart <= " & SlutDate & "  and DateEnd >= " & StartDate & "  order by KompNavn", "admin", "Get_funktion_as_ArrayList", Nothing, False, True, "", "")
            For i2 = 0 To DS_Temp.Tables("admin").Rows.Count - 1
                Dim StringArray As String()
                StringArray = AlleNavne.Trim(",").Split(",")
                Dim IDs As String = "0,"
                For i5 = 0 To StringArray.Length - 1
                    If IsNumeric(StringArray(i5)) = True Then
                        Dim MyUser As Object = New SingleUser
                        All_Users.GetSingelUserFromId1(MyUser, StringArray(i5))
                        ' Competence keys in this table are passed with a "K" prefix, and matching
                        ' ids are stored as "[id]," tokens.
                        If KompetenceModule.HasUserKomp(CStr(MyUser.Kompetence_alle), CStr(GetCompetenseFromPlan), "K" & DS_Temp.Tables("admin").Rows(i2)("Nr").ToString, StartDate, SlutDate) = True Then
                            IDs += "[" & StringArray(i5) & "],"
                        End If
                    End If
                Next
                ' Unlike the block above, an entry is added only if at least one user matched.
                If IDs <> "0," Then
                    AL.Add(New GroupItem("Spc Kompe: " & DS_Temp.Tables("admin").Rows(i2)("KompNavn").ToString, IDs))
                End If
            Next
        End If

        Return AL
    End Function

    ''' <summary>
    ''' Fixed weekday choices whose values are dash-wrapped day indexes, 0 = Monday to 6 = Sunday. A
    ''' value can be tested for a day with InStr(value, "-3-").
    ''' </summary>
    Public Function Get_Ugedage_as_ArrayList() As ArrayList
        Dim Al As New ArrayList

        Al.Add(New GroupItem("Man-Søn", "-0-1-2-3-4-5-6-"))
        Al.Add(New GroupItem("Man-Tors", "-0-1-2-3-"))
        Al.Add(New GroupItem("Man-Fre", "-0-1-2-3-4-"))
        Al.Add(New GroupItem("Fre-Søn", "-4-5-6-"))
        Al.Add(New GroupItem("Lør-Søn", "-5-6-"))
        Al.Add(New GroupItem("Mandag", "-0-"))
        Al.Add(New GroupItem("Tirsdag", "-1-"))
        Al.Add(New GroupItem("Onsdag", "-2-"))
        Al.Add(New GroupItem("Torsdag", "-3-"))
        Al.Add(New GroupItem("Fredag", "-4-"))
        Al.Add(New GroupItem("Lørdag", "-5-"))
        Al.Add(New GroupItem("Søndag", "-6-"))
        Return Al
    End Function

    ''' <summary>
    ''' Turns a comma list of ids, with or without brackets, into header rows plus one row per
    ''' distinct id, showing its name and holding "[id]" as the value. For example, "[3],[5],[3],"
    ''' gives the header, then 3, then 5.
    ''' </summary>
    Public Function Get_Id1_as_ArrayListDelete(ByVal AlleNavne As String, Optional ByVal Valg As String = "Vælg") As ArrayList
        Dim StringArray_Navne As String()
        ' Brackets are stripped and outer commas trimmed before splitting. An empty AlleNavne
        ' still produces one empty token, and that token becomes a row.
        StringArray_Navne = AlleNavne.Replace("[", "").Replace("]", "").Trim(",").Split(",")

        Dim Gemt As String
        Dim AL As New ArrayList

        Dim String_Array As String()
        String_Array = Valg.Split("|")


        For i = 0 To String_Array.Length - 1
            AL.Add(New GroupItem(String_Array(i), ""))
        Next

        ' Gemt collects each "[id]" already added, so later duplicates are skipped and the first
        ' occurrence keeps its position.
        Gemt = ","
        For i = 0 To StringArray_Navne.Count - 1
            If InStr(Gemt, "[" & StringArray_Navne(i) & "]") = 0 Then
                AL.Add(New GroupItem(DatoHelper.Id1toNavn(StringArray_Navne(i)), "[" & StringArray_Navne(i) & "]"))
                Gemt += "[" & StringArray_Navne(i) & "]"
            End If
        Next
        Return AL
    End Function

    ''' <summary>
    ''' Like Get_Id1_as_ArrayListDelete, but the display text comes from Id1toID and the value is
    ''' the bare id, or "[id]" when WithClamps is set. Header rows are added only when Valg is
    ''' non-empty, and the id rows can be sorted by display text.
    ''' </summary>
    Public Function Get_Id12ID_as_ArrayList(ByVal AlleNavne As String, Optional ByVal Valg As String = "", Optional ByVal WithClamps As Boolean = False, Optional ByVal SortByName As Boolean = False) As ArrayList
        Dim StringArray_Navne As String()
        StringArray_Navne = AlleNavne.Replace("[", "").Replace("]", "").Trim(",").Split(",")

        Dim Gemt As String
        Dim AL As New ArrayList

        If Valg <> "" Then
            Dim String_Array As String()
            String_Array = Valg.Split("|")
            For i = 0 To String_Array.Length - 1
                AL.Add(New GroupItem(String_Array(i), ""))
            Next
        End If

        Gemt = ","

        Dim ClampsFirst As String = ""
        Dim ClampsLast As String = ""
        If WithClamps = True Then
            ClampsFirst = "["
            ClampsLast = "]"
        End If
        For i = 0 To StringArray_Navne.Count - 1
            If InStr(Gemt, "[" & StringArray_Navne(i) & "]") = 0 Then
                AL.Add(New GroupItem(DatoHelper.Id1toID(StringArray_Navne(i), ""), ClampsFirst & StringArray_Navne(i) & ClampsLast))
                Gemt += "[" & StringArray_Navne(i) & "]"
            End If
        Next

        If SortByName Then

            ' The header count must match the rows added from Valg above. For example, Valg "A|B"
            ' gives 2, so sorting starts at index 2.
            Dim LenghtOfWrappedHeader As Integer = 0
            If Valg <> "" Then
                LenghtOfWrappedHeader = Valg.Split("|").Length
            End If

            Dim SortList As New ArrayList
            For A = LenghtOfWrappedHeader To AL.Count - 1 'So we skip the header rows
                SortList.Add(AL(A))
            Next
            'http://stackoverflow.com/questions/2868499/sorting-objects-inside-array-list-vb-net
            SortList.Sort(New GroupItemNameComparer())

            ' The headers are set aside and put back ahead of the sorted rows, so they stay at the
            ' top.
            Dim FirstPart As New ArrayList
            For i = 0 To LenghtOfWrappedHeader - 1
                FirstPart.Add(AL(i))
            Next

            AL.Clear()
            AL.AddRange(FirstPart)
            AL.AddRange(SortList)
        End If

        Return AL
    End Function


    ''' <summary>
    ''' Lists the plan's functions that have not ended before Dato, in Gruppenr order, after a
    ''' single Valg header. The values are function numbers.
    ''' </summary>
    Public Function Get_Funktioner_as_ArrayList(ByVal Aplan As String, ByVal Dato As String, Optional ByVal Valg As String = "Vælg") As ArrayList
        Dim DS_Temp As New DataSet

        ' Aplan and Dato are placed into the SQL as numbers, so they must be numeric text.
        DS_Temp = connect_db.SQL_con("SELECT * FROM Ugeplanadmin where Aplan = " & Aplan & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Funktions_Slut >= " & Dato & " order by Gruppenr", "Plan", "Get_Funktioner_as_ArrayList", Nothing, False, True, "", "")
        Dim AL As New ArrayList
        AL.Add(New GroupItem(Valg, ""))
        For i = 0 To DS_Temp.Tables("Plan").Rows.Count - 1
            AL.Add(New GroupItem(CStr(DS_Temp.Tables("Plan").Rows(i)("Navn")), CStr(DS_Temp.Tables("Plan").Rows(i)("Nr"))))
        Next

        Return AL
    End Function

    ''' <summary>
    ''' Removes every entry containing "VIKAR_KODE" from a comma list of codes. It then removes the
    ''' entries of people in Plan_new.allenavn that Importeret_denne_dag marks "Ja" for the current
    ''' plan on Dat.
    ''' </summary>
    Public Function RemoveVIKAR_KODE(ByVal Nornetix_kodes As String, ByVal Dat As Integer)
        Dim txt2 As String = Nornetix_kodes

        If InStr(Nornetix_kodes, "VIKAR_KODE") > 0 Then
            Dim linje() As String = Nornetix_kodes.Trim(",").Split(",")
            For x = 0 To linje.Count - 1
                If InStr(linje(x), "VIKAR_KODE") > 0 Then
                    ' Removal replaces ",entry," with ",", so it relies on the list being wrapped
                    ' in leading and trailing commas. An entry without a comma on both sides is
                    ' left in place.
                    txt2 = txt2.Replace("," & linje(x) & ",", ",")
                End If
            Next
        End If

        ' The second pass splits the already reduced text, so entries dropped above are not
        ' checked again.
        Dim linje2() As String = txt2.Trim(",").Split(",")
        For x = 0 To linje2.Count - 1
            For xx = 0 To Plan_new.Allemaxnavnid1 - 1
                If InStr(linje2(x), "[" & Plan_new.allenavn(xx, 0, 0) & "]") > 0 Then
                    If Importeret_denne_dag(CStr(Plan_new.plannr), Plan_new.allenavn(xx, 10, 0), Dat) = "Ja" Then
                        txt2 = txt2.Replace("," & linje2(x) & ",", ",")
                    End If
                End If
            Next
        Next
        Return txt2
    End Function


    ''' <summary>
    ''' For each person whose "[id]" appears in cell, works out that person's current codes and
    ''' rewrites them as a substitute entry. The entry is then merged into
    ''' Plan_new.Nornetix_MTTKoder(dag) and Plan_new.Vikar_koder(dag).
    ''' </summary>
    Public Sub Hent_vikar_koder(ByVal cell As String, ByVal koder As String, ByVal dag As Integer, ByVal Dat As Integer, ByVal Modetid_avanceret As String, ByVal Plannr As String, ByVal ConvertImportCode As Boolean)
        Dim Detdato As Date = DatoHelper.datetodato(CStr(Dat), "")

        For i = 0 To Plan_new.Allemaxnavnid1 - 1
            If InStr(cell, "[" & Plan_new.allenavn(i, 0, 0) & "]") > 0 Then
                ' Each found id is replaced in cell by the value in column 1, which lets the loop
                ' stop early once no "[" remains.
                cell = cell.Replace("[" & Plan_new.allenavn(i, 0, 0) & "]", Plan_new.allenavn(i, 1, 0))
                Dim ThisVikarsCurrentPlannedCodeInNORNETIX As String = ""
                ' From UserCodeTableFromDate onward, codes are read per user from the database.
                ' For earlier dates they are extracted from the passed-in koder string.
                If ParameterGrouddata.UserCodeTableFromDate <= Dat Then
                    Dim iDay As Integer = DatoHelper.datetodato(CStr(Dat), "").DayOfWeek - 1
                    Dim Today As String(,)
                    Today = CodeToFromDB.GetUserCodeFromDB(1, Plan_new.allenavn(i, 0, 0).Split("-"), Dat, False, False)
                    ThisVikarsCurrentPlannedCodeInNORNETIX = Hent_Brugers_koder_i_dag(Plan_new.allenavn(i, 0, 0), Today(0, 0))
                Else
                    ThisVikarsCurrentPlannedCodeInNORNETIX = Hent_Brugers_koder_i_dag(Plan_new.allenavn(i, 0, 0), koder)
                    ' The code treats "[id]||||" as "no entry in this plan". It then searches
                    ' plans 0 to 100, other than the current one, where the person is employed
                    ' that day and the plan is in FindActivePlans, and takes the first one that
                    ' yields codes.
                    If ThisVikarsCurrentPlannedCodeInNORNETIX = "[" & Plan_new.allenavn(i, 0, 0) & "]||||" Then
                        'So we did not find the info in the Nornetix_Koder. But this might be alright if the person is working elsewhere and need replacement.
                        Dim TempList As String = FindActivePlans()
                        For plan As Integer = 0 To 100
                            If plan <> Plan_new.plannr Then
                                If Ansat_denne_dag(CStr(plan), Plan_new.allenavn(i, 10, 0), Dat, "") = "Ja" Then
                                    If InStr(TempList, "-" & plan & "-") > 0 Then
                                        Dim DS_Andenplan As DataSet = connect_db.SQL_con("SELECT Top 1 * FROM Ugeplan where dato = " & Dat & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & plan, "AndenPlan", "Plan_new andenplan", Nothing, False, True, "", "")
                                        If DS_Andenplan.Tables("AndenPlan").Rows.Count = 1 Then
                                            ThisVikarsCurrentPlannedCodeInNORNETIX = Hent_Brugers_koder_i_dag(Plan_new.allenavn(i, 0, 0), DS_Andenplan.Tables("AndenPlan").Rows(0)("Koder_I_Nornetix").ToString)
                                        End If
                                        If ThisVikarsCurrentPlannedCodeInNORNETIX <> "[" & Plan_new.allenavn(i, 0, 0) & "]||||" Then
                                            Exit For
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If

                'Finde ud af om personen er på vagt denne dag hvis den nu importere vikarer koden (Normalt udfyldes lige efter 8-13 )
                Dim Vikar_start As String = "-1"
                Dim Vikar_slut As String = "-1"
                If ConvertImportCode Then
                    ' Modetid_avanceret holds Chr(255)-separated day entries, each "start Chr(254)
                    ' end".
                    Dim Modetid_avanceret2 As String() = Modetid_avanceret.Split(Chr(255))
                    Dim _DayOfweek As Integer = Detdato.DayOfWeek - 1
                    ' DayOfWeek counts Sunday as 0, so subtracting 1 gives Monday = 0, and Sunday
                    ' is mapped from -1 to 6.
                    If _DayOfweek = -1 Then _DayOfweek = 6
                    ' Odd weeks use the second set of seven entries. For week 5, Int(5)/2 = 2.5
                    ' differs from Int(5/2) = 2, so 7 is added. For week 4, both sides are 2.
                    If Int(DatoHelper.Date2Weeknumber(Detdato)) / 2 <> Int(DatoHelper.Date2Weeknumber(Detdato) / 2) Then
                        If Modetid_avanceret2.Count > _DayOfweek + 7 Then
                            _DayOfweek += 7
                        End If
                    End If
                    ' Times are taken only when there are exactly 14 entries. Otherwise both stay
                    ' "-1" and the on-duty branch below is skipped.
                    If Modetid_avanceret2.Length = 14 Then
                        Dim InfoSplit As String() = Modetid_avanceret2(_DayOfweek).Split(Chr(254))
                        Vikar_start = InfoSplit(0)
                        Vikar_slut = InfoSplit(1)
                    End If
                End If

                'Lave koden og sikre at den ikke har en VIKAR_KODE i sig hvis det virkelige ejer har sin egen kode i alvovia
                Dim Startpos As Integer = ThisVikarsCurrentPlannedCodeInNORNETIX.IndexOf("|") + 1
                ' This is everything after the first "|", meaning the codes without the leading
                ' "[id]".
                Dim Vikar_Kode As String = ThisVikarsCurrentPlannedCodeInNORNETIX.Substring(Startpos, ThisVikarsCurrentPlannedCodeInNORNETIX.Length - Startpos)

                'Now we check if the person is on Vagt - And only import Vikar koder in the time of V_TID_START and V_TID_SLUT
                If ConvertImportCode AndAlso Vikar_start <> "-1" AndAlso Vikar_slut <> "-1" AndAlso Er_brugeren_i_Paa_Vagt_i_tidsrum(CInt(Plannr), Dat, ThisVikarsCurrentPlannedCodeInNORNETIX, Vikar_start, Vikar_slut, "2400|000", "000|2400", True) = "Ja" Then
                    'It is - We want to import it
                    If ConvertImportCode AndAlso InStr(Plan_new.Vikar_koder(dag), "[" & Plan_new.allenavn(i, 0, 0) & "]") > 0 Then
                        ' If the person already has a substitute entry for this day, the duty
                        ' window is appended as a start|end|100 triple and the result is sorted
                        ' with SorterCodes.
                        ThisVikarsCurrentPlannedCodeInNORNETIX = SorterCodes(Hent_Brugers_koder_i_dag(Plan_new.allenavn(i, 0, 0), Plan_new.Vikar_koder(dag)) & "|" & Vikar_start & "|" & Vikar_slut & "|100")
                    Else
                        ' The current codes are stored inside one token with "|" turned into "-",
                        ' followed by the window triple. For example, "[7]|700|1500|3" with window
                        ' 800-1600 becomes "[7]|VIKAR_KODE@700-1500-3|800|1600|100".
                        ThisVikarsCurrentPlannedCodeInNORNETIX = "[" & Plan_new.allenavn(i, 0, 0) & "]" & "|" & "VIKAR_KODE@" & ThisVikarsCurrentPlannedCodeInNORNETIX.Substring(Startpos, ThisVikarsCurrentPlannedCodeInNORNETIX.Length - Startpos).Replace("|", "-") & "|" & Vikar_start & "|" & Vikar_slut & "|100"
                    End If
                Else
                    ' Outside the duty window, the codes are kept after the VIKAR_KODE@ marker
                    ' with their "|" separators unchanged, and no window triple is added.
                    ThisVikarsCurrentPlannedCodeInNORNETIX = "[" & Plan_new.allenavn(i, 0, 0) & "]" & "|" & "VIKAR_KODE@" & ThisVikarsCurrentPlannedCodeInNORNETIX.Substring(Startpos, ThisVikarsCurrentPlannedCodeInNORNETIX.Length - Startpos)
                End If

                If InStr(Plan_new.Nornetix_MTTKoder(dag), "[" & Plan_new.allenavn(i, 0, 0) & "]") > 0 Then
                    ' The person's existing entry in the day's code string is replaced with the
                    ' new one.
                    Plan_new.Nornetix_MTTKoder(dag) = Plan_new.Nornetix_MTTKoder(dag).Replace(Hent_Brugers_koder_i_dag(Plan_new.allenavn(i, 0, 0), Plan_new.Nornetix_MTTKoder(dag)), ThisVikarsCurrentPlannedCodeInNORNETIX)
                    If InStr(Plan_new.Nornetix_MTTKoder(dag), "[" & Plan_new.allenavn(i, 0, 0) & "]") > 0 Then
                        Plan_new.Vikar_koder(dag) = Plan_new.Vikar_koder(dag).Replace(Hent_Brugers_koder_i_dag(Plan_new.allenavn(i, 0, 0), Plan_new.Vikar_koder(dag)), ThisVikarsCurrentPlannedCodeInNORNETIX)
                    Else
                        ' An empty list is started as "," so that appended entries stay
                        ' comma-wrapped, as RemoveVIKAR_KODE expects.
                        If Plan_new.Vikar_koder(dag).ToString = "" Then Plan_new.Vikar_koder(dag) = ","
                        Plan_new.Vikar_koder(dag) += ThisVikarsCurrentPlannedCodeInNORNETIX & ","
                    End If
                Else
                    ' A person not yet in the day's codes is appended to both strings, so the two
                    ' strings gain the same entry.
                    If Plan_new.Nornetix_MTTKoder(dag).ToString = "" Then Plan_new.Nornetix_MTTKoder(dag) = ","
                    Plan_new.Nornetix_MTTKoder(dag) += ThisVikarsCurrentPlannedCodeInNORNETIX & ","
                    If Plan_new.Vikar_koder(dag).ToString = "" Then Plan_new.Vikar_koder(dag) = ","
                    Plan_new.Vikar_koder(dag) += ThisVikarsCurrentPlannedCodeInNORNETIX & ","
                End If
            End If
            If InStr(cell, "[") = 0 Then Exit For 'der er ikke flere navne i denne celle!
        Next
    End Sub


End Module
