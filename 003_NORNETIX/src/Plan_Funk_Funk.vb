' Module-level helpers for a planning grid. They parse HHMM time ranges out of cell text, compute
' overlaps and uncovered minutes, read extra-percentage markers, sort id lists, and build a
' per-employee day description from the grid, in-memory comments and two database tables.
' Pipe-separated "day code" strings hold fields in groups of three from index 2, which the checks
' read as start, end and code. ConvertCodes777 rewrites those groups before
' Tjek_for_ubrugt_rest_tid_paa_dagen and Tjek_for_udfyldese_af_funktion count minutes. Every query
' filters on ParameterGrouddata.Lokalnogle and Plan_new.plannr. Accepter_Id1_resttimer reads an
' Ugeplan row by index, so that row must already exist; OpenUgeplan1Year creates such rows in
' advance.
Imports System.Reflection
Imports System.Drawing

Module Plan_Funk_Funk

    ''' <summary>
    ''' Returns "start|slut" as two four-digit HHMM strings read from the text that follows Id11 in
    ''' Cell. If either time cannot be read, it returns just "|". Example: the text after the id is
    ''' "#8-16.30 x". The characters collected are "8-16.30", which give start "0800" and slut
    ''' "1630", so the result is "0800|1630".
    ''' </summary>
    Public Function GetInsertTimeForId1(ByVal Cell As String, ByVal Id11 As String)

        Dim stringEfterId1 As String = DatoHelper.Get_text_after_userId1(Cell, Id11, False)
        Dim newStart As String = ""
        Dim newSlut As String = ""
        ' The test covers the whole text, so the "-" may come before the "#". In that case the
        ' collected time text has no dash, and the check further down rejects it.
        If InStr(stringEfterId1, "#") > 0 And InStr(stringEfterId1, "-") > 0 Then
            Dim tid As String = stringEfterId1.Substring(stringEfterId1.IndexOf("#"), stringEfterId1.Length - stringEfterId1.IndexOf("#"))
            Dim tidstxt As String = ""
            ' Starts at index 1 to skip the "#" itself. It keeps digits, ':', '-' and '.' and
            ' stops at the first other character, so any trailing words are cut off.
            For h As Integer = 1 To tid.Length - 1
                If InStr("1234567890:-.", tid.Substring(h, 1)) > 0 Then
                    tidstxt = tidstxt & tid.Substring(h, 1)
                Else
                    Exit For
                End If
            Next
            If InStr(tidstxt, "-") > 0 Then
                ' Only the first two dash parts are used. Colons and dots are removed, so "8:30"
                ' and "8.30" both become "830".
                Dim tiderr As String() = tidstxt.Split("-")
                Dim start As String = tiderr(0).Replace(":", "").Replace(".", "")
                Dim slut As String = tiderr(1).Replace(":", "").Replace(".", "")
                ' Padding rules: one digit is an hour ("8" becomes "0800"), two digits are an hour
                ' ("14" becomes "1400"), three digits get a leading zero ("830" becomes "0830").
                ' The checks run in order, so a value padded by one rule is already four
                ' characters long when the next rule is tested.
                If start.Length = 1 Then
                    start = "0" & start & "00"
                End If
                If start.Length = 2 Then
                    start = start & "00"
                End If
                If start.Length = 3 Then
                    start = "0" & start
                End If
                If slut.Length = 1 Then
                    slut = "0" & slut & "00"
                End If
                If slut.Length = 2 Then
                    slut = slut & "00"
                End If
                If slut.Length = 3 Then
                    slut = "0" & slut
                End If
                ' Values longer than four characters, or empty ones, fail this test. Both outputs
                ' then stay empty.
                If slut.Length = 4 And start.Length = 4 Then
                    newStart = start
                    newSlut = slut
                End If
            End If
        End If
        Return (newStart & "|" & newSlut)
    End Function

    ''' <summary>
    ''' Returns the minutes in which the function interval Funk_timer_start–Funk_timer_slut overlaps
    ''' the shift interval start–slut. All four values must be four-digit HHMM strings. Because the
    ''' parameters are ByRef, a "2400" end is rewritten to "0000" in the caller's variables too.
    ''' Example: function 0800–1600 and shift 1200–2400. The shift end becomes 0000 on the next day,
    ''' the overlap runs from 1200 to 1600, and the result is 240.
    ''' </summary>
    Public Function Beregn_antal_timer(ByRef Funk_timer_start As String, ByRef Funk_timer_slut As String, ByRef start As String, ByRef slut As String)
        Dim Total_minuter As Integer = 0

        ' If any of the four values is empty, the function returns 0 without parsing anything.
        If Funk_timer_start <> "" And Funk_timer_slut <> "" And start <> "" And slut <> "" Then
            Dim Start_funktion As Date
            Dim Slut_funktion As Date
            Dim Startvagt As Date
            Dim Slutvagt As Date
            Dim StartOverlap As Date
            Dim SlutOverlap As Date

            ' When start is less than end, both times fall on the same day. A "2400" end becomes
            ' "0000" and is then moved to the next day. Otherwise (start equal to or after end)
            ' the end is placed on the next day, so equal times give a full 24 hours.
            If Int(Funk_timer_start) < Int(Funk_timer_slut) Then
                If Funk_timer_slut = "2400" Then
                    Funk_timer_slut = "0000"
                End If
                Start_funktion = CDate(Format(CDate(Date.Now.ToShortDateString & " " & Funk_timer_start.Substring(0, 2) & ":" & Funk_timer_start.Substring(2, 2) & ":00"), ""))
                Slut_funktion = CDate(Format(CDate(Date.Now.ToShortDateString & " " & Funk_timer_slut.Substring(0, 2) & ":" & Funk_timer_slut.Substring(2, 2) & ":00"), ""))
                If Funk_timer_slut = "0000" Then
                    Slut_funktion = Slut_funktion.AddDays(1)
                End If
            Else
                If Funk_timer_slut = "2400" Then
                    Funk_timer_slut = "0000"
                End If
                Start_funktion = CDate(Format(CDate(Date.Now.ToShortDateString & " " & Funk_timer_start.Substring(0, 2) & ":" & Funk_timer_start.Substring(2, 2) & ":00"), ""))
                Slut_funktion = CDate(Format(CDate(Date.Now.AddDays(1).ToShortDateString & " " & Funk_timer_slut.Substring(0, 2) & ":" & Funk_timer_slut.Substring(2, 2) & ":00"), ""))
            End If

            ' The shift interval is anchored to today's date by the same rules as the function
            ' interval above.
            If Int(start) < Int(slut) Then
                If slut = "2400" Then
                    slut = "0000"
                End If
                Startvagt = CDate(Format(CDate(Date.Now.ToShortDateString & " " & start.Substring(0, 2) & ":" & start.Substring(2, 2) & ":00"), ""))
                Slutvagt = CDate(Format(CDate(Date.Now.ToShortDateString & " " & slut.Substring(0, 2) & ":" & slut.Substring(2, 2) & ":00"), ""))
                If slut = "0000" Then
                    Slutvagt = Slutvagt.AddDays(1)
                End If
            Else
                If slut = "2400" Then
                    slut = "0000"
                End If
                Startvagt = CDate(Format(CDate(Date.Now.ToShortDateString & " " & start.Substring(0, 2) & ":" & start.Substring(2, 2) & ":00"), ""))
                Slutvagt = CDate(Format(CDate(Date.Now.AddDays(1).ToShortDateString & " " & slut.Substring(0, 2) & ":" & slut.Substring(2, 2) & ":00"), ""))
            End If

            ' The overlap runs from the later of the two starts to the earlier of the two ends. If
            ' the intervals do not meet, this span is negative, and so is the returned count.
            If Startvagt > Start_funktion Then
                StartOverlap = Startvagt
            Else
                StartOverlap = Start_funktion
            End If

            If Slutvagt > Slut_funktion Then
                SlutOverlap = Slut_funktion
            Else
                SlutOverlap = Slutvagt
            End If
            Dim Timer_funktion_tid As TimeSpan = SlutOverlap.Subtract(StartOverlap)
            ' Days, Hours and Minutes are converted to one minute total, so a 24-hour overlap
            ' gives 1440.
            Total_minuter = Timer_funktion_tid.Days * 1440 + Timer_funktion_tid.Hours * 60 + Timer_funktion_tid.Minutes
        End If

        Return Total_minuter
    End Function

    ''' <summary>
    ''' Returns an integer made from percent markers in Funktion. Each "%" directly after a comma, a
    ''' line feed or a space counts minus one. Each "+%" counts plus one. The first "+q%" found,
    ''' scanning q upward from 1 to 99, adds q. Example: "A,+15%" gives 15, and "X %,Y %" gives -2.
    ''' </summary>
    Function AntalEkstra_I_Funktion(Funktion As String) As Integer
        ' The leading space lets a "%" at the very start match " %". Carriage returns become
        ' commas and non-breaking spaces (160) become spaces, so those separators are counted the
        ' same way.
        Funktion = " " & Funktion.Replace(Chr(13), ",").Replace(Chr(160), " ")
        For f As Integer = 0 To Funktion.Length - 1
            Dim s As Integer = Asc(Funktion.Chars(f))
        Next

        Dim AntalAfEkstraMinutter As String
        AntalAfEkstraMinutter = CStr(0)

        ' Each replace turns a two-character match into one character, so the length difference
        ' equals the number of matches. The repeated " %" replaces also catch runs such as " %%",
        ' where a new " %" is only formed after the first replace.
        Dim tal As String = Funktion.Replace(",%", " ").Replace(Chr("10") & "%", " ").Replace(" %", " ").Replace(" %", " ").Replace(" %", " ")
        AntalAfEkstraMinutter = AntalAfEkstraMinutter - (Funktion.Length - tal.Length)

        AntalAfEkstraMinutter = AntalAfEkstraMinutter + (Funktion.Length - Funktion.Replace("+%", " ").Length)

        If InStr(Funktion, "+") > 0 Then
            Dim start As Integer = -1
            Dim slut As Integer = -1
            ' The search goes by number, not by position. If "+5%" and "+10%" are both present, 5
            ' is taken. "+1%" does not match inside "+15%", because the digit after "+1" is not
            ' "%".
            For q As Integer = 1 To 99
                If InStr(Funktion, "+" & q & "%") > 0 Then
                    start = Funktion.IndexOf("+" & q & "%")
                    slut = start + q.ToString.Length + 1
                    Exit For
                End If
            Next
            If start > -1 And slut > -1 Then
                If slut > start + 1 Then
                    ' The substring is the "+" sign plus the digits, for example "+15". IsNumeric
                    ' accepts the sign, so the value added is 15.
                    Dim extra As String = Funktion.Substring(start, slut - start)
                    If IsNumeric(extra) Then
                        AntalAfEkstraMinutter = AntalAfEkstraMinutter + CType(extra, Integer)
                    End If
                End If
            End If
        End If
        Return AntalAfEkstraMinutter
    End Function

#Region "SortSoeg"

    ''' <summary>
    ''' Returns a new array of the same length. Entries that contain a category marker come first,
    ''' grouped in the order of Kategori and keeping their original order inside each group; all
    ''' other non-empty entries follow. The caller's array is changed too: every entry that was
    ''' moved to a category is cleared to "".
    ''' </summary>
    Function SortSoeg(ByVal Streng As String())

        Dim Sorteret(Streng.Length - 1) As String
        Dim Antaltegn As Integer = 0

        'Sorter1 
        Dim Kategori() As String = {"þFerieþ", "þFejlþ", "þObs!! arbejdstidþ", "þVikar_ikke_på_planþ", "þDobbeltþ", "þUkendt_IDþ", "þIkke_korrekt_indsatþ", "þExchangeþ", "þNoKompetenceþ", "þSymbol|", "þKommetar|",
             "þSøger0þ", "þSøger1þ", "þSøger2þ", "þSøger3þ", "þSøger4þ", "þSøger5þ", "þSøger6þ", "þSøger7þ", "þSøger8þ", "þSøger9þ"}

        For m As Integer = 0 To Kategori.Length - 1
            For s As Integer = 0 To Streng.Length - 1

                ' Appending "þ" lets a marker at the very end of an entry match even without its
                ' closing character. An entry that matches several categories is placed under the
                ' first one and then cleared, so it is never copied twice.
                If InStr(Streng(s) & "þ", Kategori(m)) > 0 Then
                    Sorteret(Antaltegn) = Streng(s)
                    Antaltegn = Antaltegn + 1
                    Streng(s) = ""
                End If
            Next
        Next

        'Resten
        For s As Integer = 0 To Streng.Length - 1
            ' Entries that were empty on input, or were cleared above, are skipped. The result
            ' array can therefore end with unset slots.
            If Streng(s) <> "" Then
                Sorteret(Antaltegn) = Streng(s)
                Antaltegn = Antaltegn + 1
            End If
        Next

        Return Sorteret
    End Function

#End Region

    ''' <summary>
    ''' Checks whether any "@"-separated part of array appears in streng as a whole entry between
    ''' commas, so streng needs leading and trailing commas. If that fails, entries in streng that
    ''' end in "*" are tried as prefixes. Example: streng ",ER_*," and part "ER_BE_". The prefix
    ''' "ER_" (q=3) finds ",ER_*," and the result is True.
    ''' </summary>
    Function Instr_true_false(streng As String, array As String) As Boolean
        ' Ex: streng = "ER_BE_2@"  array ="ER_BE_@" Return = true
        Dim antstr() As String = array.Split("@")
        For j As Integer = 0 To antstr.Count - 1
            ' An empty part, for example from a trailing "@", matches only if streng contains
            ' ",,".
            If InStr(streng, "," & antstr(j) & ",") > 0 Or InStr(streng, "," & antstr(j).Replace("@", "") & ",") > 0 Then
                Return True
            ElseIf InStr(streng, "*,") > 0 And InStr(streng, ",*,") = 0 Then
                ' Prefixes are shorter than the part itself (q stops at Length-1), so "ER_BE_*" in
                ' streng does not match the part "ER_BE_".
                For q As Integer = 1 To antstr(j).Length - 1
                    If InStr(streng, "," & antstr(j).Substring(0, q).Replace(",", "") & "*,") > 0 Then
                        Return True
                    End If
                Next
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Reorders the comma-separated ID list and returns it, also writing it back to the ByRef ID.
    ''' Order: ids in ID_med_rest_modetid first, then ids with no category, then category "1", then
    ''' "2", then "3". Example: ID "b,a,c", Modekat "a|2,b|1,c|" and an empty rest list give
    ''' "c,b,a".
    ''' </summary>
    Function Sorter_alfabetisk_arbejdstid(ByRef ID As String, Modekat As String, ID_med_rest_modetid As String) As String
        ' Sorterer modekat.. først Led, så Arb og til sidst Alm | Men først skal ID sorteres alfabetisk
        Dim sortID() As String = ID.Split(",")
        ' This is an ordinal string sort, so "10" comes before "9".
        Array.Sort(sortID)
        Dim Sortmodekat() As String = Modekat.Split(",")

        Dim newID_Led As String = ""
        Dim newID_Arb As String = ""
        Dim newID_Alm As String = ""
        Dim newID_Del As String = ""
        For e As Integer = 0 To sortID.Count - 1
            'Er id inde i liste over id med rest_tid så sortere de ikke. 
            If InStr("," & ID_med_rest_modetid & ",", "," & sortID(e) & ",") = 0 Then
                ' The leading comma lets the first Modekat entry match ",id|". An id with no "id|"
                ' entry anywhere goes straight to the no-category list.
                If InStr("," & Modekat & "|", "," & sortID(e) & "|") = 0 Then
                    newID_Del = newID_Del & sortID(e) & ","
                End If
                For r As Integer = 0 To Sortmodekat.Count - 1
                    'Splitter nuværende mode til flere
                    Dim Modekatsplit() As String = Sortmodekat(r).Split("|")
                    ' An entry with a single "|", such as "5|2", becomes "5|2|" and splits into
                    ' three parts. The category loop reads parts 1 through Count-2, so the part
                    ' after the last "|" is never read as a category.
                    If Modekatsplit.Count = 2 Then
                        Sortmodekat(r) &= "|"
                        Modekatsplit = Sortmodekat(r).Split("|")
                    End If
                    'Hvis IDet 1 svarer til det i arrayet så søg efter 2 eller 3
                    If Modekatsplit(0) = sortID(e) Then
                        'Her checkes der for flere modekat 
                        For n As Integer = 1 To Modekatsplit.Count - 2
                            ' Each id lands in only the highest list it qualifies for. Later lists
                            ' check the earlier ones before appending.
                            If Modekatsplit(n) = "1" Then
                                newID_Led = newID_Led & Modekatsplit(0) & ","
                            End If
                            If Modekatsplit(n) = "2" Then
                                ' An id already in an earlier list is left out of later ones. The
                                ' test matches whole comma-separated entries.
                                If InStr("," & newID_Led, "," & Modekatsplit(0) & ",") = 0 Then
                                    newID_Arb = newID_Arb & Modekatsplit(0) & ","
                                End If
                            End If
                            If Modekatsplit(n) = "3" Then
                                If InStr("," & newID_Led, "," & Modekatsplit(0) & ",") = 0 And InStr("," & newID_Arb, "," & Modekatsplit(0) & ",") = 0 Then
                                    newID_Alm = newID_Alm & Modekatsplit(0) & ","
                                End If
                            End If
                            If Modekatsplit(n) = "" Then
                                If InStr("," & newID_Led, "," & Modekatsplit(0) & ",") = 0 And InStr("," & newID_Arb, "," & Modekatsplit(0) & ",") = 0 And InStr("," & newID_Alm, "," & Modekatsplit(0) & ",") = 0 Then
                                    newID_Del = newID_Del & Modekatsplit(0) & ","
                                End If
                            End If
                        Next
                        ' Only the first Modekat entry for an id is used.
                        Exit For
                    End If
                Next
            End If
        Next

        ' ID_med_rest_modetid is copied in as given. The Substring below drops one last character,
        ' which is the comma each list puts after its ids.
        ID = ID_med_rest_modetid & newID_Del & newID_Led & newID_Arb & newID_Alm
        If ID.Length > 0 Then
            ID = ID.Substring(0, ID.Length - 1)
        End If
        Return ID
    End Function

#Region "Strip_dags_kode"

    ''' <summary>
    ''' Builds the multi-line text shown for employee Id1 on day Dato. The parts are: the name, the
    ''' code fields from koder, any rest-time entry in rum, the grid rooms that contain the
    ''' employee, imported rows, in-memory comments, and the first row from two text tables. DGV1ST
    ''' is indexed with the same row index as DGV, so it needs at least as many entries as the grid
    ''' has rows.
    ''' </summary>
    Function Strip_dags_kode(Id1 As Integer, koder As String, DGV As DataGridView, Columnnr As Integer, DGV1ST As Plan_new.Datagridview1Structure(), Dato As Integer, Optional ByRef rum As String = "") As String

        Dim Vagtkoder() As String = koder.Split("|")

        Dim Tekst As String
        Tekst = DatoHelper.Id1toNavn(Id1) & Chr(13) & Chr(10)

        ' koder field 0 is the id token that is searched for in cells and comments. Field 1 is
        ' printed as its own line.
        If Vagtkoder.Length >= 2 Then
            Tekst = Tekst & Vagtkoder(1) & vbNewLine
        End If

        ' From index 2 the fields are printed in groups of three as "a b - code", with the code
        ' passed through Plan_funk.ConvertToNewCode. The field count after the first two must be a
        ' multiple of three for the i+2 index to exist.
        For i As Integer = 2 To Vagtkoder.Count - 1 Step 3
            Tekst = Tekst & Vagtkoder(i) & " " & Vagtkoder(i + 1) & " - " & Plan_funk.ConvertToNewCode(Vagtkoder(i + 2)) & Chr(13) & Chr(10)
        Next
        If rum <> "" Then
            ' rum holds Chr(254)-separated entries. Each entry is Chr(255)-separated: id token,
            ' rest time, then groups of three. Only the first entry whose token equals koder field
            ' 0 is shown.
            Dim tid_i_funktion() As String = rum.Split(Chr(254))
            For q As Integer = 0 To tid_i_funktion.Count - 1
                If tid_i_funktion(q) <> "" Then
                    Dim funk() As String = tid_i_funktion(q).Split(Chr(255))
                    If funk(0) = Vagtkoder(0) Then
                        Tekst = Tekst & vbNewLine & "Rest tid: " & funk(1) & vbNewLine
                        For e As Integer = 2 To funk.Count - 1 Step 3
                            Tekst = Tekst & funk(e) & " " & funk(e + 1) & " - " & funk(e + 2) & vbNewLine
                        Next
                        Exit For
                    End If
                End If
            Next
        End If

        ' Her findes det rum der har denne medarbejder i funktion
        Dim rum_i_funk As String = ""
        Dim antal_rum_i_funk As Integer = 0
        ' Rooms whose row category is not "4" are gathered with the text that follows the id in
        ' the next column. The list is shown only when the employee appears in more than one room.
        For h As Integer = 0 To DGV.Rows.Count - 1
            If DGV1ST(h).Fremmode_kategori <> "4" Then
                If InStr(DGV.Rows(h).Cells(Columnnr + 1).Value.ToString, Vagtkoder(0)) > 0 Then
                    rum_i_funk = rum_i_funk + DGV1ST(h).Rum & " " & DatoHelper.Get_text_after_userId1(DGV.Rows(h).Cells(Columnnr + 1).Value.ToString, Vagtkoder(0), False) & " " & Chr(13) & Chr(10)
                    antal_rum_i_funk = antal_rum_i_funk + 1
                End If
            End If
        Next
        If antal_rum_i_funk > 1 Then
            Tekst = Tekst & vbNewLine & "Er i følgende funktioner:" & vbNewLine
            Tekst = Tekst & rum_i_funk & vbNewLine
        End If

        For h As Integer = 0 To DGV.Rows.Count - 1
            ' Each category-"4" row that contains the id adds its text plus "Import fra:" and its
            ' room name with "*" removed.
            If DGV1ST(h).Fremmode_kategori = "4" Then
                If InStr(DGV.Rows(h).Cells(Columnnr + 1).Value.ToString, Vagtkoder(0)) > 0 Then
                    Tekst = Tekst & vbNewLine & DatoHelper.Get_text_after_userId1(DGV.Rows(h).Cells(Columnnr + 1).Value.ToString, Vagtkoder(0), False) & Chr(13) & Chr(10) & "Import fra: " & DGV1ST(h).Rum.Replace("*", "").Trim
                End If
            End If
        Next

        'Her findes kommentar besked til denne medarbejder
        Dim Kommentar As List(Of String()) = Plan_new.CommentParameter.FindAll(Function(entry As String()) entry(0).StartsWith(("|" & Vagtkoder(0).Replace("[", "").Replace("]", "").ToString() & "|" & Dato.ToString)))
        ' Comments come from Plan_new.CommentParameter. Their first field must start with
        ' "|id|Dato", where id is the token without its square brackets. The author is shown from
        ' field 5 and the text from field 3. The heading is added only once, before the first
        ' comment.
        For s As Integer = 0 To Kommentar.Count - 1
            If s = 0 Then
                Tekst = Tekst & vbNewLine & "Kommentar:" & vbNewLine
            End If
            Dim KommentarP As String() = Kommentar(s)
            Tekst = Tekst & DatoHelper.Id1toID(KommentarP(5), "") & ": " & KommentarP(3) & Chr(13) & Chr(10)
        Next

        ' The local key has its single quotes doubled before it is put into the SQL text. Top 1
        ' means the row count checked below is 0 or 1.
        Dim log As String = "SELECT Top 1 * FROM WishPlanTekst where   Dato = " & Dato & " and Id11 = " & Id1 & " and Tekst <> '' and Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' and Aplan = " & Plan_new.plannr
        Dim TekstDS As New DataSet
        TekstDS = connect_db.SQL_con(log, "PlanWishTekst", CType(MethodBase.GetCurrentMethod().DeclaringType, System.Reflection.MemberInfo).Name & " " & MethodBase.GetCurrentMethod().Name, Nothing, False, True, "", "")

        If TekstDS.Tables("PlanWishTekst").Rows.Count = 1 Then
            Tekst = Tekst & vbNewLine & "Tekst fra ØnskePlan:" & vbNewLine & TekstDS.Tables("PlanWishTekst").Rows(0).Item("Tekst").ToString
        End If
        TekstDS.Clear()
        ' The DataSet variable is reused for the second lookup, whose table name is "Tekst". Its
        ' text is added after the wish-plan text.
        TekstDS = connect_db.SQL_con("select Top 1 * from Ugeplan_MTT_andringer_Tekst where Dato = " & Dato & " and Id11 = " & Id1 & " and Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' and Aplan = " & Plan_new.plannr, "Tekst", CType(MethodBase.GetCurrentMethod().DeclaringType, System.Reflection.MemberInfo).Name & " " & MethodBase.GetCurrentMethod().Name, Nothing, False, True, "", "")

        If TekstDS.Tables("Tekst").Rows.Count = 1 Then
            Tekst = Tekst & vbNewLine & "Kommentar til kodning:" & vbNewLine & TekstDS.Tables("Tekst").Rows(0).Item("Tekst").ToString
        End If
        Return Tekst
    End Function

#End Region


    ''' <summary>
    ''' Records resttid as the accepted rest time for Id1 on day dag, where dag is an offset from
    ''' Plan_new.Datestart. The Rest_tid_accepteret column holds entries "[id]" Chr(255) value
    ''' Chr(254).
    ''' </summary>
    Sub Accepter_Id1_resttimer(dag As Integer, Id1 As String, resttid As String)
        Dim dat As Date = Plan_new.Datestart.Value.AddDays(dag)
        Dim dato As Date = dat.Date
        Dim tabel1an As New DataSet
        Dim SDA As SqlClient.SqlDataAdapter
        ' The True argument makes SQL_con return an array holding both the DataSet and its
        ' adapter, so the changed row can be saved back through SDA.
        Dim param() As Object = connect_db.SQL_con("select TOP 1 Id1, Rest_tid_accepteret from Ugeplan where Dato =" & DatoHelper.datotodate(dato) & " and Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' and Aplan = " & Plan_new.plannr & "", "Plan", "Accepter_Id1_resttimer", Nothing, True, True, "", "")
        tabel1an = param(0)
        SDA = param(1)
        ' Rows(0) requires an Ugeplan row for that date and plan. If the id has no entry yet, a
        ' new one is appended.
        If InStr(tabel1an.Tables("Plan").Rows(0).Item("Rest_tid_accepteret").ToString, "[" & Id1 & "]") = 0 Then
            tabel1an.Tables("Plan").Rows(0).Item("Rest_tid_accepteret") = tabel1an.Tables("Plan").Rows(0).Item("Rest_tid_accepteret") & "[" & Id1 & "]" & Chr(255) & resttid & Chr(254)
        Else
            Dim tidstr As String = ""
            ' To update an existing entry, its old value is read and then the whole "[id]"
            ' Chr(255) old Chr(254) text is replaced. Only the first entry for the id is used to
            ' find the old value.
            Dim tid() As String = tabel1an.Tables("Plan").Rows(0).Item("Rest_tid_accepteret").ToString.Split(Chr(254))
            For h As Integer = 0 To tid.Count - 1
                If tid(h) <> "" Then
                    Dim tidsplit() As String = tid(h).Split(Chr(255))
                    If tidsplit(0) = "[" & Id1 & "]" Then
                        tidstr = tidsplit(1)
                        tabel1an.Tables("Plan").Rows(0).Item("Rest_tid_accepteret") = tabel1an.Tables("Plan").Rows(0).Item("Rest_tid_accepteret").ToString.Replace("[" & Id1 & "]" & Chr(255) & tidstr & Chr(254), "[" & Id1 & "]" & Chr(255) & resttid & Chr(254))
                        Exit For
                    End If
                End If
            Next
        End If
        ' The in-memory copy for that day is updated before saving, and the grid check runs only
        ' after the save, so it sees the new value.
        Plan_new.Rest_tid_accepteret(dag) = tabel1an.Tables("Plan").Rows(0).Item("Rest_tid_accepteret").ToString
        connect_db.SQL_SaveDataset(tabel1an, SDA, "Plan", "Accepter_Id1_resttimer", Nothing, True, "", "", "")
        Plan_new.Tjek_DGV_med_traad(-1, -1)
    End Sub

#Region "Tjek_for_ubrugt_rest_tid_paa_dagen" 'Tjekker resttid på der ikke er brugt og for udynding af funktion.

    ''' <summary>
    ''' Returns "Nej" when rumtider is empty or when the unused minutes fall below
    ''' Plan_new.Rest_tid__registrere_over_antal_minutter. Otherwise it returns the total as "H:MM".
    ''' It first marks the room intervals in an hour-by-minute grid. It then counts the minutes of
    ''' category-0 shift groups in dagenskode that no room interval covers.
    ''' </summary>
    Function Tjek_for_ubrugt_rest_tid_paa_dagen(ByVal dagenskode As String, rumtider As String) As String
        ';',kode 1284,773,N02,773,N02,000,424,1214,20-10,1234,c do,777,888,888,888,888 '
        ' rumtider: 'kursus|Works|Trappe|1|100-0-2000|1500-9-1700|%2|return|0830-3-1500'  eller intet
        Dim error_tekst As String = "Nej"
        If rumtider = "" Then
            Return error_tekst
        End If
        ' Rows are hours, 0 to 50, so times past midnight fit as hour+24. Columns 0–59 are single
        ' minutes. Column 60 marks a whole hour and column 61 a partly filled hour. An empty cell
        ' compares equal to 0, and marks "1" (room) or "2" (counted) are nonzero.
        Dim matrix As Object(,) = New Object(50, 61) {} 'Array til vurering om der er brugt tid.

        Dim intervaller() As String = rumtider.Split(Chr(254))
        For w As Integer = 0 To intervaller.Count - 1
            Dim tider() As String = intervaller(w).Split(Chr(255))
            ' Each Chr(255) interval is read in groups of three. Fields p+1 and p+2 are four-digit
            ' start and end times; field p is not read here.
            For p As Integer = 0 To tider.Count - 1 Step 3
                If tider(p + 1).Length = 4 AndAlso tider(p + 2).Length = 4 Then
                    Dim Start1 As Integer = CType(tider(p + 1).Substring(0, 2), Integer)
                    Dim Start2 As Integer = CType(tider(p + 1).Substring(2, 2), Integer)
                    Dim slut1 As Integer = CType(tider(p + 2).Substring(0, 2), Integer)
                    Dim slut2 As Integer = CType(tider(p + 2).Substring(2, 2), Integer)
                    ' These are string comparisons of four-digit times. An end at or before the
                    ' start is moved to the next day by adding 24 to its hour, so equal times
                    ' cover 24 hours.
                    If tider(p + 1) >= tider(p + 2) Then
                        slut1 = slut1 + 24
                    End If
                    ' Example: 0830–1015. Hour 8 gets column 61 and minutes 30–59, and hour 9 gets
                    ' column 60. When t reaches 11, the end hour 10 gets column 61 and minutes
                    ' 0–15.
                    For t As Integer = 0 To 40
                        If t >= Start1 AndAlso t < slut1 Then
                            If t = Start1 Then
                                If Start2 = 0 Then
                                    matrix(t, 60) = "1"
                                Else
                                    matrix(t, 61) = "1"
                                    For m As Integer = 59 To 0 Step -1
                                        If m >= Start2 Then
                                            matrix(t, m) = "1"
                                        End If
                                    Next
                                End If
                            Else
                                matrix(t, 60) = "1"
                            End If
                        End If
                        ' The end hour is never inside the half-open loop above. Its minutes are
                        ' filled in only if it is not already a whole hour and the end minute is
                        ' not 00.
                        If t > slut1 Then
                            If matrix(t - 1, 60) = "1" Or slut2 = 0 Then
                                Exit For
                            Else
                                matrix(t - 1, 61) = "1"
                                For m As Integer = 0 To 59
                                    If m <= slut2 Then
                                        matrix(t - 1, m) = "1"
                                    End If
                                Next
                                Exit For
                            End If
                        End If
                    Next
                End If
            Next
        Next
        '1808,c-Spar,777,775
        Dim Originalefunk() As String = dagenskode.Split("|")
        ' The groups are normalised first, so the start, end and code triples read below come from
        ' the rewritten array.
        Originalefunk = ConvertCodes777(Originalefunk, 3)
        Dim foregaaende_minutter As Integer = 0
        Dim Anstalt_minutter As Integer = 0
        ' Groups start at index 2: field i is the start, i+1 the end, and i+2 the code. Only codes
        ' that DatoHelper.MTTKode2Kat maps to a numeric 0 are counted.
        For i As Integer = 2 To Originalefunk.Count - 1 Step 3

            Dim kat As String = DatoHelper.MTTKode2Kat(Originalefunk(i + 2))
            If kat <> "" AndAlso IsNumeric(kat) AndAlso CType(kat, Double) = 0 Then
                If Originalefunk(i).Length = 4 AndAlso Originalefunk(i + 1).Length = 4 Then
                    Dim Start1 As Integer = CType(Originalefunk(i).Substring(0, 2), Integer)
                    Dim Start2 As Integer = CType(Originalefunk(i).Substring(2, 2), Integer)
                    Dim slut1 As Integer = CType(Originalefunk(i + 1).Substring(0, 2), Integer)
                    Dim slut2 As Integer = CType(Originalefunk(i + 1).Substring(2, 2), Integer)

                    ' foregaaende_minutter holds the end hour of the previous counted group, not
                    ' minutes. A start later than the end wraps the end past midnight only while
                    ' that previous end is before 24.
                    If Start1 > slut1 AndAlso foregaaende_minutter < 24 Then
                        slut1 = slut1 + 24
                    End If
                    ' A group that starts before the previous end hour and ends before 12 is taken
                    ' as after midnight, so both hours move up by 24.
                    If Start1 < foregaaende_minutter AndAlso slut1 < 12 Then
                        Start1 = Start1 + 24
                        slut1 = slut1 + 24
                    End If
                    foregaaende_minutter = slut1

                    For t As Integer = Start1 To slut1
                        ' In the start hour, minutes from Start2 to 59 that no room marked are
                        ' counted and then marked "2". Because they are marked, overlapping groups
                        ' are not counted twice.
                        If t = Start1 AndAlso Start2 > 0 AndAlso matrix(t, 60) = 0 Then
                            For m As Integer = Start2 To 59
                                If matrix(t, m) = 0 Then Anstalt_minutter = Anstalt_minutter + 1
                                If matrix(t, m) = 0 Then matrix(t, m) = "2"

                            Next
                        Else

                            ' A full middle hour that is wholly unmarked adds 60. A partly marked
                            ' hour adds its unmarked minutes from 1 to 59, and minute 0 is not
                            ' checked.
                            If t < slut1 Then
                                If matrix(t, 60) = 0 AndAlso matrix(t, 61) = 0 Then
                                    Anstalt_minutter = Anstalt_minutter + 60
                                    matrix(t, 60) = 2
                                End If
                                If matrix(t, 60) = 0 AndAlso matrix(t, 61) = 1 Then
                                    For m As Integer = 1 To 59
                                        If matrix(t, m) = 0 Then Anstalt_minutter = Anstalt_minutter + 1
                                        If matrix(t, m) = 0 Then matrix(t, m) = "2"
                                    Next
                                End If
                            End If
                        End If


                        ' In the end hour, unmarked minutes 1 through slut2 are counted, but only
                        ' when slut2 is above zero.
                        If t = slut1 AndAlso slut2 > 0 AndAlso matrix(t, 60) = 0 Then
                            For m As Integer = 1 To slut2
                                If matrix(t, m) = 0 Then Anstalt_minutter = Anstalt_minutter + 1
                                If matrix(t, m) = 0 Then matrix(t, m) = "2"
                            Next
                        End If
                    Next

                End If
            End If
        Next

        ' Rest_tid__registrere_over_antal_minutter= Høj alarm
        If Anstalt_minutter >= Plan_new.Rest_tid__registrere_over_antal_minutter Then
            ' Example: 135 minutes gives Timer 2 and minutter "15", so the result is "2:15". 65
            ' minutes gives "1:05".
            Dim Timer As Integer = Int(Anstalt_minutter / 60)
            Dim minutter As String = Anstalt_minutter - Timer * 60
            If minutter.Length = 1 Then
                minutter = "0" & minutter
            End If
            error_tekst = Timer & ":" & minutter
        End If
        Return error_tekst
    End Function

#End Region

    ''' <summary>
    ''' Returns "0", "1" or an uncovered-time value written as hours followed by two-digit minutes
    ''' with no colon (90 minutes gives "130"). dagenskode holds "|"-separated "start,end" shift
    ''' pieces. rumtider holds "start-offset|end-offset" for the room.
    ''' </summary>
    Function Tjek_for_udfyldese_af_funktion(ByVal dagenskode As String, rumtider As String) As String

        'Denne funktion skal tjekke om der er rum tid på dagen der ikke er brugt i funktionen Nej = Ja = der er mere rest tid

        If dagenskode = "" Then
            ' An empty day code returns "0" before rumtider is read.
            Return "0"
        End If

        Dim funk() As String = dagenskode.Split("|")

        ' Single-piece case: the offsets are added to, or subtracted from, the HHMM numbers as
        ' plain integers. Example: room "0800-30|1600-0" and shift "0800,1600" give a window of
        ' 830 to 1600. The shift covers that window, so the result is "0". Any window the shift
        ' does not cover returns "1".
        If funk.Count = 1 Then 'There is samletid in plan
            Dim funk_vagt() As String = funk(0).Split(",")
            Dim rum_tid() As String = rumtider.Split("|")
            Dim rum_tid_start() As String = rum_tid(0).Split("-")
            Dim rum_tid_slut() As String = rum_tid(1).Split("-")

            ' Ends before their starts are moved past midnight by adding 2400 to the HHMM number.
            ' A shift end equal to its start counts as next day too.
            If CType(rum_tid_start(0), Integer) > CType(rum_tid_slut(0), Integer) Then
                rum_tid_slut(0) = CType(rum_tid_slut(0), Integer) + 2400
            End If

            If CType(funk_vagt(1), Integer) <= CType(funk_vagt(0), Integer) Then
                funk_vagt(1) = CType(funk_vagt(1), Integer) + 2400
            End If
            Dim rum_start As String = CType(rum_tid_start(0), Integer) + CType(rum_tid_start(1), Integer)
            Dim rum_slut As String = CType(rum_tid_slut(0), Integer) - CType(rum_tid_slut(1), Integer)
            If CType(funk_vagt(0), Integer) <= CType(rum_start, Integer) AndAlso CType(funk_vagt(1), Integer) >= CType(rum_slut, Integer) Then
                Return "0"
            Else
                Return "1"
            End If
        End If

        ' end element length =1
        Dim matrix As Object(,) = New Object(60, 61) {}
        ' The multi-piece case marks the shift pieces as covered ("1") in an hour-by-minute grid.
        ' It then counts the room window's minutes that are left unmarked, using the same column
        ' layout as Tjek_for_ubrugt_rest_tid_paa_dagen.
        Dim intial As String = "0"


        For z As Integer = 0 To funk.Count - 1
            Dim tid As String() = funk(z).Split(",")

            If tid(0).Length = 4 AndAlso tid(1).Length = 4 Then

                Dim Start1 As Integer = CType(tid(0).Substring(0, 2), Integer)
                Dim Start2 As Integer = CType(tid(0).Substring(2, 2), Integer)
                Dim slut1 As Integer = CType(tid(1).Substring(0, 2), Integer)
                Dim slut2 As Integer = CType(tid(1).Substring(2, 2), Integer)

                ' A piece whose end hour is not after its start hour has its end moved to the next
                ' day.
                If Start1 >= slut1 Then
                    slut1 = slut1 + 24
                End If

                If Start1 = 0 AndAlso z > 0 AndAlso InStr(funk(z - 1), ",2400") > 0 OrElse Start1 = 0 AndAlso z > 0 AndAlso InStr(funk(z - 1), ",0000") > 0 Then
                    slut1 = slut1 + 24
                End If

                ' Marking works as in Tjek_for_ubrugt_rest_tid_paa_dagen: the start hour is marked
                ' from Start2, full hours get column 60, and the end hour is filled only after the
                ' loop passes it.
                For t As Integer = 0 To 40
                    If t >= Start1 AndAlso t < slut1 Then
                        If t = Start1 Then
                            If Start2 = 0 Then
                                matrix(t, 60) = "1"
                            Else
                                matrix(t, 61) = "1"
                                For m As Integer = 59 To 0 Step -1
                                    If m >= Start2 Then
                                        matrix(t, m) = "1"
                                    End If
                                Next
                            End If
                        Else
                            matrix(t, 60) = "1"
                        End If
                    End If
                    If t > slut1 Then
                        If matrix(t - 1, 60) = "1" Or slut2 = 0 Then
                            Exit For
                        Else
                            matrix(t - 1, 61) = "1"
                            For m As Integer = 0 To 59
                                If m <= slut2 Then
                                    matrix(t - 1, m) = "1"
                                End If
                            Next
                            Exit For
                        End If
                    End If
                Next
            End If
        Next
        Dim Funktionskode() As String = rumtider.Split("|")
        ' With fewer than eight fields the ConvertCodes777 loop does not run, so a plain two-part
        ' room string comes back unchanged.
        Funktionskode = ConvertCodes777(Funktionskode, 3)

        Dim foregaaende_minutter As Integer = 0
        Dim RumFunkstart() As String = Funktionskode(0).Split("-")
        Dim RumFunkslut() As String = Funktionskode(1).Split("-")

        ' As in the single-piece case, the room end is moved past midnight with +2400 when it is
        ' below the start.
        If CType(RumFunkstart(0), Integer) > CType(RumFunkslut(0), Integer) Then
            RumFunkslut(0) = CType(RumFunkslut(0), Integer) + 2400
        End If

        'Insert first check if start and slut can be swaped:
        Dim tid_start As String = CType(RumFunkstart(0), Integer) + CType(RumFunkstart(1), Integer)
        Dim tid_slut As String = CType(RumFunkslut(0), Integer) - CType(RumFunkslut(1), Integer)
        Dim swaped As Boolean = False
        Dim tid_formindske As String = ""

        ' The offset window is built by adding the start offset and subtracting the end offset. If
        ' the window comes out reversed, its ends are swapped and swaped is set, and the result is
        ' checked against the window length further down.
        If CType(RumFunkstart(0), Integer) + CType(RumFunkstart(1), Integer) > CType(RumFunkslut(0), Integer) - CType(RumFunkslut(1), Integer) Then
            RumFunkstart(0) = tid_slut
            RumFunkslut(0) = tid_start
            swaped = True
        Else
            RumFunkstart(0) = tid_start
            RumFunkslut(0) = tid_slut
        End If

        ' The sums are integers, so a time like 830 loses its leading zero. Padding restores four
        ' digits for the hour and minute substrings.
        If RumFunkstart(0).ToString.Length = 3 Then
            RumFunkstart(0) = "0" & RumFunkstart(0)
        End If
        If RumFunkslut(0).ToString.Length = 3 Then
            RumFunkslut(0) = "0" & RumFunkslut(0)
        End If

        If RumFunkstart(0).Length = 4 AndAlso RumFunkslut(0).Length = 4 Then
            Dim Start1 As Integer = CType(RumFunkstart(0).Substring(0, 2), Integer)
            If Start1 < 0 Then Start1 = 0
            Dim Start2 As Integer = CType(RumFunkstart(0).Substring(2, 2), Integer)
            Dim slut1 As Integer = CType(RumFunkslut(0).Substring(0, 2), Integer)
            Dim slut2 As Integer = CType(RumFunkslut(0).Substring(2, 2), Integer)

            If Start1 > slut1 Then
                slut1 = slut1 + 24
            End If

            ' The window length is kept as hours followed by two-digit minutes. Example: a window
            ' of 1 hour 5 minutes gives "105".
            Dim dateTimeStart As New TimeSpan(0, Start1, Start2, 0, 0)

            Dim dateTimeSlut As New TimeSpan(0, slut1, slut2, 0, 0)

            Dim Forskel = dateTimeSlut.Subtract(dateTimeStart)
            Dim minutes As String = Forskel.Minutes
            If minutes.Length = 1 Then
                minutes = "0" & minutes
            End If
            tid_formindske = Forskel.Hours & minutes

            ' Unmarked minutes inside the window are counted and marked "2", using the same
            ' start-hour, middle-hour and end-hour rules as the rest-time check. The start hour is
            ' scanned from 59 down to Start2.
            For t As Integer = Start1 To slut1
                If t = Start1 AndAlso Start2 > 0 AndAlso matrix(t, 60) = 0 Then
                    For m As Integer = 59 To Start2 Step -1
                        If matrix(t, m) = 0 Then
                            foregaaende_minutter = foregaaende_minutter + 1
                            matrix(t, m) = "2"
                        End If
                    Next
                Else
                    If t < slut1 Then
                        If matrix(t, 60) = 0 And matrix(t, 61) = 0 Then
                            foregaaende_minutter = foregaaende_minutter + 60
                            matrix(t, 60) = 2
                        End If
                        If matrix(t, 60) = 0 AndAlso matrix(t, 61) = 1 Then
                            For m As Integer = 1 To 59
                                If matrix(t, m) = 0 Then
                                    foregaaende_minutter = foregaaende_minutter + 1
                                    matrix(t, m) = "2"
                                End If
                            Next
                        End If
                    End If
                End If

                If t = slut1 AndAlso slut2 > 0 AndAlso matrix(t, 60) = 0 Then
                    For m As Integer = 1 To slut2
                        If matrix(t, m) = 0 Then
                            foregaaende_minutter = foregaaende_minutter + 1
                            matrix(t, m) = "2"
                        End If
                    Next
                End If
            Next
        End If


        ' Rest_tid__registrere_over_antal_minutter = Høj alarm
        If foregaaende_minutter >= Plan_new.Rest_tid__registrere_over_antal_minutter Then
            ' Example: 90 minutes gives Timer 1 and minutter "30", so intial becomes "130". Below
            ' the threshold, intial stays "0".
            Dim Timer As Integer = Int(foregaaende_minutter / 60)
            Dim minutter As String = foregaaende_minutter - Timer * 60
            If minutter.Length = 1 Then
                minutter = "0" & minutter
            End If
            intial = Timer & minutter
        End If

        ' For a swapped window, a count is kept only if it equals the whole window length. Any
        ' other count gives "0".
        If swaped AndAlso tid_formindske <> intial Then
            intial = "0"
        End If

        Return intial
    End Function

    ''' <summary>
    ''' Rewrites a day-code array in groups of three in place and returns it. Unlike
    ''' ConvertCodes777, the backward scan after a 777 group only replaces codes that SplitCode1
    ''' reads as 853; other earlier codes are left unchanged. Because arrays are passed by
    ''' reference, the caller's array is changed too.
    ''' </summary>
    Function ConvertCodes777v2(ByVal Difkoder() As String, Optional ByVal CountFrom As Integer = 3)

        ' With CountFrom 3, i walks the code fields 7, 10, 13 and so on. So i-3 is the previous
        ' group's code, and i-2, i-1 are the first two fields of the current group.
        For i As Integer = 4 + CountFrom To Difkoder.Count - 1 Step 3
            If Difkoder(i - 2) = "777" Then
                Dim cod As String
                cod = Difkoder(i)
                ' For a group whose first field is "777", its code moves into the previous group's
                ' code field and the group is cleared. Example: fields …,A,777,x,B become
                ' …,B,"","","".
                Difkoder(i - 3) = Difkoder(i) ' row with kode 777 is replaced with row below
                Difkoder(i - 2) = ""
                Difkoder(i - 1) = ""
                Difkoder(i) = ""
                ' Every code field whose SplitCode1 code is 853 takes the moved code.
                For w As Integer = 4 To Difkoder.Count - 1 Step 3
                    If Plan_funk.SplitCode1(Difkoder(w), "Code") = "853" Then
                        Difkoder(w) = cod
                    End If
                Next
                ' Find 853 - start adding in codes before
                For t As Integer = i - 6 To 2 Step -3
                    ' The backward scan stops at a 100 code or at a group whose first field is
                    ' 777, 000 or 888.
                    If Plan_funk.SplitCode1(Difkoder(t), "Code") = "853" Then
                        Difkoder(t) = cod
                    End If
                    If Plan_funk.SplitCode1(Difkoder(t), "Code") = "100" OrElse Difkoder(t - 2) = "777" OrElse Difkoder(t - 2) = "000" OrElse Difkoder(t - 2) = "888" Then
                        Exit For
                    End If

                Next
            End If
            ' A 869 code that follows a 000 code replaces that 000 and is removed from its own
            ' field.
            If Plan_funk.SplitCode1(Difkoder(i), "Code") = "869" Then
                If Plan_funk.SplitCode1(Difkoder(i - 3), "Code") = "000" Then
                    Difkoder(i - 3) = "869"
                    Difkoder(i) = ""
                End If
            End If
            ' A group whose first field reads as code 000, or equals "888" below, is folded into
            ' the previous group in the same way as a 777 group. Earlier rewrites blank that first
            ' field, so at most one fold happens per step.
            If Plan_funk.SplitCode1(Difkoder(i - 2), "Code") = "000" Then
                Difkoder(i - 3) = Difkoder(i) ' update 000 with vagt time
                Difkoder(i - 2) = ""
                Difkoder(i - 1) = ""
                Difkoder(i) = ""
                For w As Integer = 4 To Difkoder.Count - 1 Step 3
                    If Plan_funk.SplitCode1(Difkoder(w), "Code") = "853" Then
                        Difkoder(w) = Difkoder(i - 3)
                    End If
                Next

            End If
            If Difkoder(i - 2) = "888" Then
                Difkoder(i - 3) = Difkoder(i) ' '888' row with kode 777 is replaced with row below
                Difkoder(i - 2) = ""
                Difkoder(i - 1) = ""
                Difkoder(i) = ""
                For w As Integer = 4 To Difkoder.Count - 1 Step 3
                    If Plan_funk.SplitCode1(Difkoder(w), "Code") = "853" Then
                        Difkoder(w) = Difkoder(i - 3)
                    End If
                Next
            End If
        Next
        Return Difkoder
    End Function
    ''' <summary>
    ''' Same group rewriting as ConvertCodes777v2, with one difference after a 777 group. Here every
    ''' earlier code field up to the first stop group takes the moved code, not just those that read
    ''' as 853. The caller's array is changed in place and also returned.
    ''' </summary>
    Function ConvertCodes777(ByVal Difkoder() As String, Optional ByVal CountFrom As Integer = 3)
        'countfrom = 3 de rigtige kode, der hvor der ligger et timetal
        For i As Integer = 4 + CountFrom To Difkoder.Count - 1 Step 3
            ' The "777" test compares the whole first field, while the 000 test below goes through
            ' Plan_funk.SplitCode1.
            If Difkoder(i - 2) = "777" Then
                Dim cod As String
                cod = Difkoder(i)
                Difkoder(i - 3) = Difkoder(i) ' row with kode 777 is replaced with row below
                Difkoder(i - 2) = ""
                Difkoder(i - 1) = ""
                Difkoder(i) = ""
                For w As Integer = 4 To Difkoder.Count - 1 Step 3
                    If Plan_funk.SplitCode1(Difkoder(w), "Code") = "853" Then
                        Difkoder(w) = cod
                    End If
                Next
                ' Find 853 - start adding in codes before
                For t As Integer = i - 6 To 2 Step -3
                    ' Scanning backward from the group before the previous one, a 853 code takes
                    ' the moved code.
                    If Plan_funk.SplitCode1(Difkoder(t), "Code") = "853" Then
                        Difkoder(t) = cod
                    End If
                    If Plan_funk.SplitCode1(Difkoder(t), "Code") = "100" OrElse Difkoder(t - 2) = "777" OrElse Difkoder(t - 2) = "000" OrElse Difkoder(t - 2) = "888" Then
                        Exit For
                    Else
                        ' Any earlier code before the stop takes the moved code as well.
                        Difkoder(t) = cod
                    End If
                Next
            End If
            ' A 869 code directly after a 000 code takes over that previous code field.
            If Plan_funk.SplitCode1(Difkoder(i), "Code") = "869" Then
                If Plan_funk.SplitCode1(Difkoder(i - 3), "Code") = "000" Then
                    Difkoder(i - 3) = "869"
                    Difkoder(i) = ""
                End If
            End If
            ' Once this group is folded into the previous one, its fields are blank, so the 888
            ' test below cannot match the same group.
            If Plan_funk.SplitCode1(Difkoder(i - 2), "Code") = "000" Then
                Difkoder(i - 3) = Difkoder(i) ' update 000 with vagt time
                Difkoder(i - 2) = ""
                Difkoder(i - 1) = ""
                Difkoder(i) = ""

                For w As Integer = 4 To Difkoder.Count - 1 Step 3
                    If Plan_funk.SplitCode1(Difkoder(w), "Code") = "853" Then
                        Difkoder(w) = Difkoder(i - 3)
                    End If
                Next

            End If
            If Difkoder(i - 2) = "888" Then
                Difkoder(i - 3) = Difkoder(i) ' '888' row with kode 777 is replaced with row below
                Difkoder(i - 2) = ""
                Difkoder(i - 1) = ""
                Difkoder(i) = ""
                For w As Integer = 4 To Difkoder.Count - 1 Step 3
                    If Plan_funk.SplitCode1(Difkoder(w), "Code") = "853" Then
                        Difkoder(w) = Difkoder(i - 3)
                    End If
                Next
            End If
        Next
        Return Difkoder
    End Function

    ''' <summary>
    ''' Makes sure an Ugeplan row exists for each front plan of the local key. Rows are created for
    ''' 560 days (80 weeks) starting from Monday of the current week. Each day is a separate
    ''' conditional insert, so existing rows are left as they are.
    ''' </summary>
    Sub OpenUgeplan1Year()
        ' Users whose lowercased name starts with "adminssss" skip the run. Any exception while
        ' reading the logged-on user is ignored, and the run continues.
        Try
            If Plan_funk.Logon_user IsNot Nothing AndAlso Plan_funk.Logon_user.Navn.ToString.ToLower.IndexOf("adminssss") = 0 Then
                Exit Sub
            End If
        Catch ex As Exception

        End Try

        ' Only plans marked Front 'ja' whose name does not contain NyPlan are included.
        Dim sql As String = "select Front,id,Lnogle from [Plan] where Front = 'ja' and Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' and Navn not like '%NyPlan%'"
        Dim Test As New DataSet
        Test = connect_db.SQL_con(sql, "Plan", "OpenUgeplan1Year", Nothing, False, True, "", "")
        ' DayOfWeek counts Sunday as 0, so subtracting 1 gives Monday 0 and Sunday -1. Sunday is
        ' then mapped to 6. Example: on a Wednesday the value is 2, so MondayDate is two days
        ' back.
        Dim DayOfWeekNumber As Integer = CType(Date.Now.DayOfWeek, Integer) - 1

        If DayOfWeekNumber = -1 Then
            DayOfWeekNumber = 6
        End If
        Dim MondayDate As Date = Date.Now.AddDays(-DayOfWeekNumber)

        For r As Integer = 0 To Test.Tables("Plan").Rows.Count - 1
            For i As Integer = 0 To 559
                ' The insert sets only date, local key and plan, leaving the other columns empty
                ' or 0. The "if not exists" guard makes repeated runs add no duplicate day rows.
                connect_db.SQL_command("if not exists (select * from Ugeplan where Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' and Aplan = " & Test.Tables("Plan").Rows(r).Item("id").ToString & " and Dato = " & DatoHelper.datotodate(MondayDate.AddDays(i)) & ")" &
" INSERT INTO Ugeplan (Dato,Lnogle,Aplan,Bruger,Bruger_navn,Bruger_Logtid,Log_Function,Log,CheckIn)" &
                                        " VALUES(" & DatoHelper.datotodate(MondayDate.AddDays(i)) & ",'" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "'," & Test.Tables("Plan").Rows(r).Item("id").ToString & ",'','',0,'','','')" & "   ", "", Nothing, False, "")


            Next
        Next
    End Sub

    ''' <summary>
    ''' Joins two "a|b" pairs into "a|b|c|d". If either input does not have exactly two parts, the
    ''' defaults are used instead. Startinterval is ByRef but is not changed.
    ''' </summary>
    Function interval(ByRef Startinterval As String, Slutinterval As String)

        Dim spl() As String = Startinterval.Split("|")
        Dim spl2() As String = Slutinterval.Split("|")
        Dim start(2) As String
        Dim Slut(2) As String
        If spl.Count = 2 And spl2.Count = 2 Then
            start(0) = spl(0)
            start(1) = spl(1)
            Slut(0) = spl2(0)
            Slut(1) = spl2(1)
        Else
            ' Ferie is an Integer, so the literal 0300 is stored as 300 and turns into the string
            ' "300". The default result is therefore "0500|300|300|0500".
            Dim Ferie As Integer = 0300
            start(0) = "0500"
            start(1) = Ferie
            Slut(0) = Ferie
            Slut(1) = "0500"
        End If

        Return start(0) & "|" & start(1) & "|" & Slut(0) & "|" & Slut(1)
    End Function

End Module
