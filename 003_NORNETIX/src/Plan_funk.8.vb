' Builds, for each of the seven days starting at Plan_new.copy_datestart, a line of text listing
' day-shift staff who are not placed in any grid row, plus a small bitmap that colors the space
' behind each listed name. Data flows from Plan_new's name table, the day's MTT code string and
' the grid rows (Plan_new.DGV1ST) into comma-delimited working strings. Those strings are pruned
' as people are found placed, and placed people are then checked for leftover time through
' Plan_Funk_Funk. Results go to Plan_rest_alle, Har_til_brug_over_bmp, Har_til_brug_over,
' Plan_new.Tilbage_I_dagvagt_som_ikke_er_fordelt and Plan_new.Id1_med_resttimer_text, each indexed
' by day 0 (Monday) to 6. Plan_new's arrays and grid must be filled before the call, since every
' step indexes them directly.
Imports System.Security.Cryptography
Imports System.Text
Imports System.Web
Imports Independentsoft.Exchange
Imports System.IO.Compression
Imports Microsoft.VisualBasic.FileIO
Imports System.Net.Mail

Partial Module Plan_funk

    ''' <summary>
    ''' Within each day the order matters: the shift list is built first, then people are moved to
    ''' the unplaced list by their codes and the category 4 rows, then ordinary rows prune both
    ''' lists, then placed people are checked for leftover time, and only then are the text and the
    ''' bitmap rendered.
    ''' </summary>
    Sub Se_efter_Personale_der_ikke_er_fordelt_new()

        ' The four brushes are shared by all seven bitmaps and are disposed in the Finally block,
        ' which also runs when an Exit Sub leaves early.
        Dim br_brush1 As New SolidBrush(Color.LightBlue)
        Dim br_brush2 As New SolidBrush(Color.Transparent)
        Dim br_brush3 As New SolidBrush(Color.Yellow)
        Dim br_brush4 As New SolidBrush(Color.PaleGreen)
        Try

            ' Collects the indexes of rows whose Fremmode_kategori is 4 into a dash-separated
            ' list, so rows 3 and 7 give "3-7"; these rows are handled apart from ordinary rows
            ' below.
            Dim sb As New StringBuilder()
            Dim i As Integer
            For i = 0 To Plan_new.MaxRowsDGV - 1
                If Plan_new.DGV1ST(i).Fremmode_kategori.ToString = "4" Then
                    sb.Append(i).Append("-")
                End If
            Next
            ' Drops the trailing dash; with no category 4 rows the list is empty and the branches
            ' that split it are skipped.
            Dim strip_rows As String = If(sb.Length > 0, sb.ToString(0, sb.Length - 1), "")
            ' Per-day totals: rest_tid sums the Aben values of counted rows, and
            ' rest_tid_kaldt_ind counts bracketed entries; both appear in the header text written
            ' after the day loop.
            Dim rest_tid As Integer() = {0, 0, 0, 0, 0, 0, 0}
            Dim rest_tid_kaldt_ind As Integer() = {0, 0, 0, 0, 0, 0, 0}

            Dim d_dage() As String = {"Mandag", "Tirsdag", "Onsdag", "Torsdag", "Fredag", "Lørdag", "Søndag"}
            Dim aktiv_I_agvagt_ikke_kommet As String = ""
            Dim rest_tid_bruger_der_ikke_helt_er_disponeret As String = ""
            Dim dagnr As Integer = 0
            ' Working lists take the form ",a,b," so that Replace of ",x," removes exactly one
            ' whole entry and InStr of ",x," tests membership without matching part of a longer
            ' id.
            Dim personer As String = ","
            Dim aktiv_I_agvagt As String = ""

            For dagnr = 0 To 6 'Mon-San
                Try
                    'Retter MTT koder der er 1 cifret til, til 2 cifret.
                    If Plan_new.Nornetix_MTTKoder(dagnr).Length < 2 Then
                        ' Two spaces make the later Substring(1, Length - 2) yield an empty string
                        ' instead of throwing; a Nothing code string lands in the Catch and ends
                        ' the whole method.
                        Plan_new.Nornetix_MTTKoder(dagnr) = "  "
                    End If
                Catch ex As Exception
                    Exit Sub
                End Try

                ' Each day uses two grid columns starting at 2, so Monday reads column 2 and
                ' Wednesday (dagnr 2) reads column 6; Koding at that column and index 0 holds the
                ' day's plan text.
                Dim personer_kolonne As Integer = 2 + (2 * dagnr)
                ' The day's date as an integer, compared below with fixed integer cutoffs to
                ' choose which rules apply.
                Dim idag As Integer = DatoHelper.datotodate(CStr(Plan_new.copy_datestart.Value.AddDays(dagnr).Date))
                'liste over alle vagter I brug.
                Dim antal_I_dagvagt As Integer = 0
                Dim dagvagter As String = ","
                Dim alle_I_dagvagt As String = ""
                ' Adds to dagvagter each person whose name-table entry for this day has flag 0 set
                ' to 1 and flag 1 set to 0.
                While antal_I_dagvagt < Plan_new.Maxnavnid1

                    If Plan_new.navn(antal_I_dagvagt, 2 + dagnr, 0) = 1 AndAlso Plan_new.navn(antal_I_dagvagt, 2 + dagnr, 1) = 0 Then
                        dagvagter = dagvagter & Plan_new.navn(antal_I_dagvagt, 0, 0) & ","
                    End If
                    If Plan_new.navn(antal_I_dagvagt, 2 + dagnr, 0) = 1 AndAlso Plan_new.navn(antal_I_dagvagt, 2 + dagnr, 1) = 0 Then
                        alle_I_dagvagt = alle_I_dagvagt & Plan_new.navn(antal_I_dagvagt, 0, 0) & ","
                    End If
                    antal_I_dagvagt += 1
                End While
                'fjerner der der har kode der viser at de ikek er i arbejde.
                Dim I_vagtplan As String = ""
                ' Strips the first and last characters of the day's code string and splits it on
                ' commas, giving one entry per person; each entry is itself "|"-separated.
                Dim id1kode() As String = Plan_new.Nornetix_MTTKoder(dagnr).Substring(1, Plan_new.Nornetix_MTTKoder(dagnr).Length - 2).Split(",")
                For id1kode_nr = 0 To id1kode.Count - 1
                    'HVad med at finde kolonnen med ID1 hvis den rykker? nej er nok en dum ide..

                    Dim er_bruger_i_dagvagt() As String = Er_brugeren_i_dagvagt(id1kode(id1kode_nr), idag, Plan_new.plannr).ToString.Split(",")
                    ' A person counts as employed and on shift when Er_brugeren_i_dagvagt returns
                    ' a non-empty id found in the day's employed list; from the first cutoff
                    ' onward, the second field must also be "Ja".
                    If (er_bruger_i_dagvagt(0) <> "" AndAlso InStr(Plan_new.Hvem_er_ansat_denne_dag(dagnr), er_bruger_i_dagvagt(0)) > 0 AndAlso idag < 20190204) OrElse
                    (InStr(Plan_new.Hvem_er_ansat_denne_dag(dagnr), er_bruger_i_dagvagt(0)) > 0 AndAlso idag >= 20190204 AndAlso er_bruger_i_dagvagt(0) <> "" AndAlso er_bruger_i_dagvagt(1) = "Ja") Then

                        ' Only a three-field answer feeds I_vagtplan, stored as display id, "|"
                        ' and the third field; that field is later split on "|" into the values 1,
                        ' 2 and 3 that pick the bitmap colors.
                        If er_bruger_i_dagvagt.Count = 3 Then
                            I_vagtplan += DatoHelper.Id1toID(er_bruger_i_dagvagt(0), "") & "|" & er_bruger_i_dagvagt(2) & ","
                        End If

                        ' When category 4 rows exist, a person becomes unplaced only if missing
                        ' from at least one such row's text for this day; the InStr check on
                        ' personer stops them from being added once per row.
                        If strip_rows <> "" Then
                            'finder hvor mange dage der er fjernet.
                            Dim dgv_rows() As String = strip_rows.Split("-")
                            For sr = 0 To dgv_rows.Count - 1
                                Dim alle_planer As String = Plan_new.DGV1ST(dgv_rows(sr)).Koding(personer_kolonne, 0).ToString
                                If er_bruger_i_dagvagt(0).Length > 2 AndAlso er_bruger_i_dagvagt(1) = "Ja" AndAlso InStr(alle_planer, er_bruger_i_dagvagt(0)) = 0 Then
                                    If InStr(personer, er_bruger_i_dagvagt(0)) = 0 Then
                                        personer = personer & er_bruger_i_dagvagt(0) & ","
                                        ' Brackets are removed because dagvagter holds bare ids,
                                        ' while the answer may carry them in brackets.
                                        dagvagter = dagvagter.Replace("," & er_bruger_i_dagvagt(0).Replace("[", "").Replace("]", "") & ",", ",")
                                    End If
                                End If
                            Next
                        Else
                            ' Without category 4 rows, every employed person with an id longer
                            ' than two characters and a "Ja" flag goes straight onto the unplaced
                            ' list, with no duplicate check.
                            If er_bruger_i_dagvagt(0).Length > 2 AndAlso er_bruger_i_dagvagt(1) = "Ja" Then
                                personer = personer & er_bruger_i_dagvagt(0) & ","
                                dagvagter = dagvagter.Replace("," & er_bruger_i_dagvagt(0).Replace("[", "").Replace("]", "") & ",", ",")
                            End If
                        End If
                    ElseIf er_bruger_i_dagvagt(1) = "Ja" AndAlso er_bruger_i_dagvagt(0).ToString <> "" AndAlso InStr(Plan_new.Hvem_er_vikar_denne_dag(dagnr), er_bruger_i_dagvagt(0)) > 0 AndAlso idag >= 20200127 Then
                        ' From the second cutoff onward, substitutes on the day's substitute list
                        ' are added as unplaced even though they are not in the employed list.
                        personer = personer & er_bruger_i_dagvagt(0) & ","
                    End If
                    ' While the person is still on the shift list, each code from field 4 onward,
                    ' every third field (4, 7, 10 ...), is converted and looked up in the MTT code
                    ' table; the first match whose column 4 is positive takes the person off the
                    ' shift list and ends the search.
                    If InStr(dagvagter, "," & er_bruger_i_dagvagt(0).Replace("[", "").Replace("]", "") & ",") > 0 Then
                        Dim id1info_split() As String = id1kode(id1kode_nr).Split("|")
                        If id1info_split.Length >= 5 Then
                            Dim sidste_slut As Boolean = False
                            For n = 4 To id1info_split.Count - 1 Step 3
                                For s = 0 To ParameterMttKoder_Helligdage.maxMTTKoder - 1
                                    If ParameterMttKoder_Helligdage.MTTKoder(s, 1) = ConvertToNewCode(id1info_split(n)) AndAlso CInt(ParameterMttKoder_Helligdage.MTTKoder(s, 4)) > 0 Then
                                        dagvagter = dagvagter.Replace("," & er_bruger_i_dagvagt(0).Replace("[", "").Replace("]", "") & ",", ",")
                                        sidste_slut = True
                                        Exit For
                                    End If
                                Next
                                If sidste_slut = True Then Exit For
                            Next
                        End If
                    End If
                Next

                ' Category 4 rows are scanned for bracketed tokens such as "[12]"; a token becomes
                ' unplaced when it is on the day's substitute list, is not yet in personer and its
                ' own codes for today return "Ja".
                If strip_rows <> "" Then
                    Dim sr() As String = strip_rows.Split("-")
                    For k = 0 To sr.Count - 1
                        Dim alle_planer As String = ""
                        If Plan_new.DGV1ST(sr(k)).Koding IsNot Nothing Then
                            alle_planer = Plan_new.DGV1ST(sr(k)).Koding(personer_kolonne, 0).ToString
                        End If
                        While InStr(alle_planer, "[") > 0
                            Dim s1 As Integer = InStr(alle_planer, "[")
                            Dim s2 As Integer = InStr(alle_planer, "]")
                            Dim vikar As String = alle_planer.Substring(s1 - 1, s2 - s1 + 1)
                            If InStr(Plan_new.Hvem_er_vikar_denne_dag(dagnr), vikar) > 0 AndAlso InStr("," & personer & ",", "," & vikar & ",") = 0 AndAlso Er_brugeren_i_dagvagt(Hent_Brugers_koder_i_dag(vikar, Plan_new.Nornetix_MTTKoder(dagnr)), idag, Plan_new.plannr).ToString.Split(",")(1) = "Ja" Then
                                personer = personer & vikar & ","
                            End If
                            ' Cuts the text just after the current closing bracket so the next
                            ' InStr finds the following token; the loop ends once no "[" remains.
                            alle_planer = alle_planer.Substring(s2, alle_planer.Length - s2)
                        End While
                    Next
                End If


                ' Guards the trim below: ",a,b," becomes "a,b" and splits into two names, while a
                ' bare "," becomes a single empty entry.
                If personer.Length < 2 Then personer = "  "
                ' persArr is fixed here and keeps everyone, including people later removed from
                ' personer, which is how the leftover-time step finds people who turned out to be
                ' placed.
                Dim persArr() As String = personer.Substring(1, personer.Length - 2).Split(",")
                'Fjerner der der er helt eller delvist er fordelt.
                i = 0
                ' Second pass over every row: shift people found as "[id]" leave dagvagter,
                ' counted rows add to the day's totals, and unplaced people found in rows of
                ' category 0, -2 or 1 leave both lists.
                While i < Plan_new.MaxRowsDGV
                    Dim r As Plan_new.Datagridview1Structure = Plan_new.DGV1ST(i)
                    Dim alle_planer As String = r.Koding(personer_kolonne, 0).ToString
                    Dim fremmode_kategori As String = r.Fremmode_kategori.ToString
                    ' EjFjernDay picks this day's exclusion flag from the row's EjFjern value; "1"
                    ' keeps the row from pruning either list or adding to the totals.
                    Dim ejfjern As String = EjFjernDay(r.EjFjern.ToString, dagnr)
                    Dim abenArr() As String = r.Aben.ToString.Split("-")

                    If ejfjern <> "1" Then
                        Dim vagterArr() As String = dagvagter.Split(",")
                        For m As Integer = 0 To vagterArr.Count - 1
                            ' The shift list holds bare ids, so a placed person is matched as
                            ' "[id]"; category 4 rows never prune it.
                            If InStr(alle_planer, "[" & vagterArr(m) & "]") > 0 AndAlso fremmode_kategori <> "4" Then
                                dagvagter = dagvagter.Replace("," & vagterArr(m) & ",", ",")
                            End If
                        Next
                    End If
                    If Plan_new.MaxRowsDGV = 0 Then Exit Sub

                    ' Only rows whose BeregnBemanding is "1" add to the totals; Aben holds
                    ' per-column values split on "-", and on a full holiday ("Hel") index 6 is
                    ' used instead of the day's own.
                    If r.BeregnBemanding.ToString = "1" AndAlso ejfjern <> "1" Then
                        ' When the column's header tag is in TaelSomAndenDag ("tag;column" entries
                        ' separated by "-"), that Aben column is added instead of the day's own.
                        If InStr(Plan_new.TaelSomAndenDag, Plan_new.copy_dgv.Columns(personer_kolonne).HeaderCell.Tag) > 0 Then
                            Dim Array1() As String = Plan_new.TaelSomAndenDag.Split("-")
                            For k = 0 To Array1.Length - 1
                                Dim Array2() As String = Array1(k).Split(";")
                                If Array2(0) = Plan_new.copy_dgv.Columns(personer_kolonne).HeaderCell.Tag Then
                                    rest_tid(dagnr) += abenArr(Array2(1))
                                End If
                            Next
                        Else
                            If Plan_new.Helligdage(dagnr, 1) = "Hel" Then
                                rest_tid(dagnr) += abenArr(6)
                            Else
                                rest_tid(dagnr) += abenArr(dagnr)
                            End If
                        End If
                        ' Counts the "[" characters in the day's text as bracketed entries, so
                        ' "[12][34]" adds 2.
                        rest_tid_kaldt_ind(dagnr) += (alle_planer.Length - alle_planer.Replace("[", "").Length)
                        ' A "%%" marker subtracts abenArr(dagnr), which cancels the addition above
                        ' only when that same column was added; a single "%" instead adds
                        ' AntalEkstra_I_Funktion of the text.
                        If InStr(alle_planer, "%") > 0 Then
                            If InStr(alle_planer, "%%") > 0 Then
                                rest_tid(dagnr) -= abenArr(dagnr)
                            Else
                                Dim ekstra As Integer = Plan_Funk_Funk.AntalEkstra_I_Funktion(alle_planer)
                                If InStr(Plan_new.TaelSomAndenDag, Plan_new.copy_dgv.Columns(personer_kolonne).HeaderCell.Tag) > 0 Then
                                    Dim Array1() As String = Plan_new.TaelSomAndenDag.Split("-")
                                    For k = 0 To Array1.Length - 1
                                        Dim Array2() As String = Array1(k).Split(";")
                                        If Array2(0) = Plan_new.copy_dgv.Columns(personer_kolonne).HeaderCell.Tag Then
                                            Dim s As Integer = abenArr(Array2(1))
                                        End If
                                    Next
                                Else
                                    Dim s As Integer = If(Plan_new.Helligdage(dagnr, 1) = "Hel", abenArr(6), abenArr(dagnr))
                                End If
                                rest_tid(dagnr) += ekstra
                            End If
                        End If
                    End If

                    Dim p5 As Integer = 0

                    ' Removal requires row category 0, -2 or 1, so a person who appears only in
                    ' rows of other categories stays listed as unplaced.
                    While p5 < persArr.Count
                        If Plan_new.MaxRowsDGV = 0 Then Exit Sub
                        If InStr(alle_planer, persArr(p5)) > 0 Then
                            If fremmode_kategori = "0" OrElse fremmode_kategori = "-2" OrElse fremmode_kategori = "1" Then
                                If ejfjern <> "1" Then
                                    personer = personer.Replace("," & persArr(p5) & ",", ",")
                                    dagvagter = dagvagter.Replace("," & persArr(p5).Replace("[", "").Replace("]", "") & ",", ",")
                                End If
                            End If
                        End If
                        p5 += 1
                    End While
                    i += 1
                End While

                Try
                    aktiv_I_agvagt = ""
                    rest_tid_bruger_der_ikke_helt_er_disponeret = ""
                    Plan_new.Id1_med_resttimer_text(dagnr) = ""
                    ' Leftover time is checked only when the minute threshold is positive;
                    ' otherwise aktiv_I_agvagt stays empty and the day shows no light blue marks.
                    If Plan_new.Rest_tid__registrere_over_antal_minutter > 0 Then
                        For aktiv_I_agvagt_der_er_ikke_disponeret_helt = 0 To persArr.Count - 1
                            ' Checks only people from persArr who were removed from personer, that
                            ' is, people found placed in some row.
                            If persArr(aktiv_I_agvagt_der_er_ikke_disponeret_helt) <> "" AndAlso InStr(personer, "," & persArr(aktiv_I_agvagt_der_er_ikke_disponeret_helt) & ",") = 0 Then
                                Dim si_arr As String = ""
                                Try
                                    ' For each row of category 0 or 1 that contains the person and
                                    ' has EjFjernDay "0", adds room, start and end, each followed
                                    ' by Chr(255); an error while reading rows ends the loop and
                                    ' keeps whatever was built so far.
                                    For j = 0 To Plan_new.MaxRowsDGV - 1
                                        Dim row As Plan_new.Datagridview1Structure = Plan_new.DGV1ST(j)
                                        Dim alle_planer As String = row.Koding(personer_kolonne, 0).ToString
                                        Dim fremmode_kategori As String = row.Fremmode_kategori.ToString
                                        Dim ejfjern As String = EjFjernDay(row.EjFjern.ToString, dagnr)
                                        If InStr(alle_planer, persArr(aktiv_I_agvagt_der_er_ikke_disponeret_helt)) > 0 Then
                                            If fremmode_kategori = "0" OrElse fremmode_kategori = "1" Then
                                                If ejfjern = "0" Then
                                                    Dim avanceret_modetid1 As String = "" '00.00-23.59
                                                    Dim avanceret_modetid2 As String = "" '00.00-23.59
                                                    ' Avanceret_modetider holds one Chr(255)-separated
                                                    ' slot per column, each split on Chr(254) into two
                                                    ' times; the slot is chosen the same way as the Aben
                                                    ' column above.
                                                    Dim avanceret_modetiderArr() As String = row.Avanceret_modetider.ToString.Split(Chr(255))
                                                    Dim kolonne_nr As Integer = dagnr
                                                    If InStr(Plan_new.TaelSomAndenDag, Plan_new.copy_dgv.Columns(personer_kolonne).HeaderCell.Tag) > 0 Then
                                                        Dim Array1() As String = Plan_new.TaelSomAndenDag.Split("-")
                                                        For k = 0 To Array1.Length - 1
                                                            Dim Array2() As String = Array1(k).Split(";")
                                                            If Array2(0) = Plan_new.copy_dgv.Columns(personer_kolonne).HeaderCell.Tag Then
                                                                kolonne_nr = Array2(1)
                                                            End If
                                                        Next
                                                    Else
                                                        kolonne_nr = If(Plan_new.Helligdage(dagnr, 1) = "Hel", 6, dagnr)
                                                    End If

                                                    Dim avanceret_modetiderArr_splittet() As String = avanceret_modetiderArr(kolonne_nr).Split(Chr(254))
                                                    avanceret_modetid1 = avanceret_modetiderArr_splittet(0)
                                                    avanceret_modetid2 = avanceret_modetiderArr_splittet(1)

                                                    ' Rows of category 1 use a fixed 0700 for both
                                                    ' times.
                                                    If fremmode_kategori = "1" Then
                                                        avanceret_modetid1 = "0700" '00.00-23.59
                                                        avanceret_modetid2 = "0700" '00.00-23.59
                                                    End If

                                                    'Hvis der er indskudt # skal retid hentes herfra.
                                                    If InStr(alle_planer, "#") > 0 Then
                                                        ' GetInsertTimeForId1 answers "a|b"; both halves
                                                        ' must be numeric to replace the times.
                                                        Dim id_nr As String() = Plan_Funk_Funk.GetInsertTimeForId1(alle_planer, persArr(aktiv_I_agvagt_der_er_ikke_disponeret_helt)).ToString.Split("|")
                                                        If IsNumeric(id_nr(0)) AndAlso IsNumeric(id_nr(1)) Then
                                                            avanceret_modetid1 = id_nr(0)
                                                            avanceret_modetid2 = id_nr(1)
                                                        End If
                                                    End If
                                                    si_arr &= row.Rum.ToString & Chr(255) & avanceret_modetid1 & Chr(255) & avanceret_modetid2 & Chr(255)
                                                End If
                                            End If
                                        End If
                                    Next
                                Catch

                                End Try
                                ' Drops the final Chr(255), leaving room, time, time triplets
                                ' joined by that separator.
                                If si_arr.Length > 0 Then si_arr = si_arr.Substring(0, si_arr.Length - 1)
                                Dim brugerK As String = Hent_Brugers_koder_i_dag(persArr(aktiv_I_agvagt_der_er_ikke_disponeret_helt), Plan_new.Nornetix_MTTKoder(dagnr))
                                Dim rest_tid_og_info As String = ""
                                Try
                                    rest_tid_og_info = Plan_Funk_Funk.Tjek_for_ubrugt_rest_tid_paa_dagen(brugerK, si_arr)
                                Catch

                                End Try

                                ' Any answer other than "Nej" marks leftover time, unless the same
                                ' person, Chr(255), answer and Chr(254) already sits in
                                ' Rest_tid_accepteret for the day, in which case it is skipped.
                                If rest_tid_og_info <> "Nej" Then
                                    If InStr(Plan_new.Rest_tid_accepteret(dagnr), persArr(aktiv_I_agvagt_der_er_ikke_disponeret_helt) & Chr(255) & rest_tid_og_info & Chr(254)) = 0 Then
                                        aktiv_I_agvagt &= persArr(aktiv_I_agvagt_der_er_ikke_disponeret_helt) & ","
                                        Try
                                            ' Appends a record ending in Chr(254) that holds
                                            ' person, answer and the room/time string, with fields
                                            ' separated by Chr(255).
                                            Plan_new.Id1_med_resttimer_text(dagnr) &= persArr(aktiv_I_agvagt_der_er_ikke_disponeret_helt) & Chr(255) & rest_tid_og_info & Chr(255) & si_arr & Chr(254)
                                        Catch
                                        End Try
                                    End If
                                End If
                            End If
                        Next
                        Try
                            If aktiv_I_agvagt.Length > 0 Then
                                ' Reshapes "a,b," into ",a,b" so it can go directly in front of
                                ' personer, whose own leading comma then separates the two lists.
                                aktiv_I_agvagt = "," & aktiv_I_agvagt.Substring(0, aktiv_I_agvagt.Length - 1)
                            End If
                        Catch

                        End Try

                    End If
                Catch

                End Try
                ' For example ",a,b" and ",c," give ",a,b,c,"; with no leftover time, personer is
                ' unchanged.
                personer = aktiv_I_agvagt & personer
                Dim tlv_nr As Integer = 1
                ' A lone comma becomes empty, so Split returns one element and the name loop is
                ' skipped.
                If personer = "," Then personer = ""
                Dim navneArr() As String = personer.Split(",")
                If navneArr.Count > 1 Then
                    ' Index 0 and the last index are the empty pieces from the outer commas, so
                    ' names run from 1 to Count - 2; ",a,b,c," gives five pieces and three names,
                    ' and tlv_nr ends at 4.
                    While tlv_nr < navneArr.Count - 1
                        aktiv_I_agvagt_ikke_kommet += DatoHelper.Id1toID(navneArr(tlv_nr).Replace("[", "").Replace("]", ""), "") & ","
                        ' Names that came from the leftover-time check are also collected in their
                        ' own list, which feeds the sort call and the light blue marks.
                        If InStr("," & aktiv_I_agvagt & ",", "," & navneArr(tlv_nr) & ",") > 0 Then
                            rest_tid_bruger_der_ikke_helt_er_disponeret += DatoHelper.Id1toID(navneArr(tlv_nr).Replace("[", "").Replace("]", ""), "") & ","
                        End If
                        tlv_nr += 1
                    End While

                    If aktiv_I_agvagt_ikke_kommet.Length > 1 Then
                        aktiv_I_agvagt_ikke_kommet = aktiv_I_agvagt_ikke_kommet.Substring(0, aktiv_I_agvagt_ikke_kommet.Length - 1)
                    End If
                End If
                ' The display names are passed to Sorter_alfabetisk_arbejdstid together with
                ' I_vagtplan and the leftover-time list, and its result replaces them.
                aktiv_I_agvagt_ikke_kommet = Plan_Funk_Funk.Sorter_alfabetisk_arbejdstid(aktiv_I_agvagt_ikke_kommet, I_vagtplan, rest_tid_bruger_der_ikke_helt_er_disponeret)
                Dim tlv_lbnr As Integer = 0
                ' Shift people still left are shown in parentheses: ",12,34," becomes ",(A),(B),"
                ' with each id turned into its display id, and tlv_lbnr ends as their count.
                If dagvagter.Length > 2 Then
                    Dim navneArr11() As String = dagvagter.Substring(1, dagvagter.Length - 2).Split(",")
                    While tlv_lbnr < navneArr11.Count
                        dagvagter = dagvagter.Replace("," & navneArr11(tlv_lbnr) & ",", ",(" & DatoHelper.Id1toID(navneArr11(tlv_lbnr), "") & "),")
                        tlv_lbnr += 1
                    End While
                    ' Keeps the leading comma when names come first, so the two lists join as
                    ' "a,b,(A),(B)"; otherwise both outer commas are removed.
                    If aktiv_I_agvagt_ikke_kommet.Length > 0 Then
                        dagvagter = dagvagter.Substring(0, dagvagter.Length - 1)
                    Else
                        dagvagter = dagvagter.Substring(1, dagvagter.Length - 2)
                    End If
                Else
                    dagvagter = ""
                End If
                ' tlv_nr - 1 is the number of unplaced names, 0 when there are none since tlv_nr
                ' stays 1; if shift people remain, the count reads, for example, "3/2".
                Dim totalKor As String = CStr(tlv_nr - 1)
                If tlv_lbnr > 0 Then
                    totalKor = totalKor & "/" & CStr(tlv_lbnr)
                End If

                ' For example "Mandag (3/2) a,b,c,(A),(B)".
                Plan_rest_alle(dagnr) = d_dage(dagnr) & " (" & totalKor & ") " & aktiv_I_agvagt_ikke_kommet & dagvagter

                Dim bmp_font = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular)
                Dim bmp_size As SizeF = TextRenderer.MeasureText(Plan_rest_alle(dagnr), bmp_font)
                ' The bitmap is as wide as the measured text and 20 pixels high; it is kept per
                ' day below, so it is not disposed here.
                Dim bmp As New Bitmap(CInt(bmp_size.Width), 20)
                Using graph_tool As Graphics = Graphics.FromImage(bmp)
                    If I_vagtplan.Length > 0 Then
                        I_vagtplan = I_vagtplan.Substring(0, I_vagtplan.Length - 1) 'Vi skal ikke bruge kommaet lige nu!
                    End If
                    Dim cc As String() = I_vagtplan.Split(",")
                    Dim vagter_arr() As String = (aktiv_I_agvagt_ikke_kommet & dagvagter).Split(",")
                    For Each vagter In vagter_arr
                        ' Locates where each name starts: the index of the comma before it plus 1,
                        ' with a comma appended so the last name matches too; the first name
                        ' follows a space instead, so a miss (-1 + 1 = 0) retries with a space.
                        Dim start_pos As Integer = CInt((Plan_rest_alle(dagnr) & ",").ToString.IndexOf("," & vagter & ",")) + 1
                        If start_pos = 0 Then
                            start_pos = CInt((Plan_rest_alle(dagnr) & ",").ToString.IndexOf(" " & vagter & ",")) + 1
                        End If
                        ' The width of the text before the name gives the box's x, moved 6 pixels
                        ' left, and the name's width less 7 gives the box width.
                        Dim cur_size As SizeF = TextRenderer.MeasureText(Plan_rest_alle(dagnr).Substring(0, start_pos), bmp_font)
                        Dim txt_size As SizeF = TextRenderer.MeasureText(vagter, bmp_font)
                        ' Names that start beyond the screen width minus 664 pixels get no color.
                        If cur_size.Width < Screen.PrimaryScreen.Bounds.Width - 664 Then
                            For n As Integer = 0 To cc.Count - 1
                                Dim aktiv_split As String() = cc(n).Split("|")
                                Dim cc_tider As String = ""
                                ' Values 1 to Count - 2 of the matching entry are read in order: a
                                ' 2 after a 1 fills only the right half in yellow, and a 3 fills
                                ' green over the whole box, the right half after one earlier kind,
                                ' or the right quarter after both.
                                If aktiv_split(0) = vagter Then
                                    For k = 1 To aktiv_split.Count - 2
                                        If aktiv_split(k) = 1 Then
                                            graph_tool.FillRectangle(br_brush2, cur_size.Width - 6, 0, CInt(txt_size.Width) - 7, 20)
                                            cc_tider &= "1|"
                                        End If
                                        If aktiv_split(k) = 2 Then
                                            If InStr(cc_tider, "1|") = 0 Then
                                                graph_tool.FillRectangle(br_brush3, cur_size.Width - 6, 0, CInt(txt_size.Width) - 7, 20)
                                            Else
                                                Dim sw As Integer = (CInt(txt_size.Width) - 7) / 2
                                                Dim sm As Integer = cur_size.Width - 6 + (CInt(txt_size.Width) - 7) / 2
                                                graph_tool.FillRectangle(br_brush3, sm, 0, sw, 20)
                                            End If
                                            cc_tider &= "2|"
                                        End If
                                        If aktiv_split(k) = 3 Then
                                            If InStr(cc_tider, "1|") = 0 AndAlso InStr(cc_tider, "2|") = 0 Then
                                                graph_tool.FillRectangle(br_brush4, cur_size.Width - 6, 0, CInt(txt_size.Width) - 7, 20)
                                            Else

                                                If (InStr(cc_tider, "1|") > 0 Xor InStr(cc_tider, "2|") > 0) Then
                                                    Dim sw As Integer = (CInt(txt_size.Width) - 7) / 2
                                                    Dim sm As Integer = cur_size.Width - 6 + (CInt(txt_size.Width) - 7) / 2
                                                    graph_tool.FillRectangle(br_brush4, sm, 0, sw, 20)
                                                End If

                                                If InStr(cc_tider, "1|") > 0 AndAlso InStr(cc_tider, "2|") > 0 Then
                                                    ' With a name 47 pixels wide, the box is 40 pixels,
                                                    ' and 40 / 4 gives a 10 pixel strip starting 30
                                                    ' pixels right of x, which is the box's last
                                                    ' quarter.
                                                    Dim sw As Integer = (CInt(txt_size.Width) - 7) / 4
                                                    Dim sm As Integer = cur_size.Width - 6 + (CInt(txt_size.Width) - 7) - sw
                                                    graph_tool.FillRectangle(br_brush4, sm, 0, sw, 20)
                                                End If
                                            End If
                                        End If
                                    Next
                                    ' Only the first entry with this display name is used.
                                    Exit For
                                End If
                            Next
                            ' Names with leftover time get light blue over the whole box, drawn
                            ' last so it covers the shift colors.
                            If InStr("," & rest_tid_bruger_der_ikke_helt_er_disponeret & ",", "," & vagter & ",") > 0 Then
                                graph_tool.FillRectangle(br_brush1, cur_size.Width - 6, 0, CInt(txt_size.Width) - 7, 20)
                            End If
                        End If
                    Next
                End Using
                bmp_font.Dispose()
                Har_til_brug_over_bmp(dagnr) = bmp
                aktiv_I_agvagt_ikke_kommet = ""

                ' The unplaced list stored for the day keeps the form ",a,b,", with leftover-time
                ' people in front.
                Plan_new.Tilbage_I_dagvagt_som_ikke_er_fordelt(dagnr) = personer

                ' Bracketed ids in personer, such as substitutes like "[12]", also count toward
                ' the day's called-in total.
                rest_tid_kaldt_ind(dagnr) += (personer.Length - personer.Replace("[", "").Length)

                ' Resets the working list for the next day; dagvagter and I_vagtplan are declared
                ' inside the loop and start fresh anyway.
                personer = ","
            Next

            For dagnr = 0 To 6
                ' Header text: holiday prefix, day name, called-in count over the summed Aben
                ' value, then a line break and the date, for example "Mandag (2/15)" above the
                ' date.
                Har_til_brug_over(dagnr) = Plan_new.Helligdage(dagnr, 0) & d_dage(dagnr) & " (" & CStr(rest_tid_kaldt_ind(dagnr)) & "/" & CStr(rest_tid(dagnr)) & ")" & vbCrLf & CStr(Plan_new.copy_datestart.Value.AddDays(dagnr).Date)
            Next
        Catch ex As Exception

            ' Any exception, even on a late day, overwrites every day's text with "XXX", including
            ' days that had already finished.
            For dagnr = 0 To 6
                Plan_rest_alle(dagnr) = "XXX"
            Next
        Finally
            br_brush1.Dispose()
            br_brush2.Dispose()
            br_brush3.Dispose()
            br_brush4.Dispose()
        End Try
    End Sub
End Module
