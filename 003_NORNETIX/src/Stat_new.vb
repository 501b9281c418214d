''' <summary>
''' Computes a per-room ratio for each user: name hits in the plan's room columns, divided by the
''' number of days the user holds a qualifying competence code. It keeps only users that have an id
''' and for whom Ansat_I_Fremtid answers "Ja". For each such user it visits the room given in rum,
''' or every room in the user's dash-separated room list when rum is -1. Each room gets a date
''' window, then two passes over the Plan rows: one counts hits and finds the first hit date, the
''' other counts qualifying days from that date. Results are written into shared Planfordel_new
''' arrays, and the text is returned only when dat selects one user.
''' </summary>
Module Stat_new
    Dim constring As String
    ''' <summary>
    ''' dat is a user index into Planfordel_new.idnavn, or -1 for all users; it is compared
    ''' numerically even though it is passed as a string. The function returns an empty string when
    ''' dat is -1.
    ''' </summary>
    Public Function statmake_new(ByVal dat As String, ByVal rum As String, Optional Save_stat As Boolean = True, Optional Regel As Boolean = False)
        Dim antal As Integer
        Dim mandagtemp As Integer
        Dim antaltempmandag As Integer
        Dim navn_index_rum As Integer = 0

        Dim willemax As Decimal

        Dim navn_index As Integer
        Dim Kompetence As String

        Dim Navn As String

        Plan_new.progressbar1.Visible = True
        Dim maxListeStat As Integer
        Dim statdatstr As String = ""

        navn_index = 0


        ' By default every row of idnavn up to Maxbruger is processed. A dat of 3 narrows the loop
        ' to index 3 alone, because the upper bound becomes 4.
        maxListeStat = Planfordel_new.Maxbruger
        If dat > -1 Then
            navn_index = dat
            maxListeStat = dat + 1
        End If


        While navn_index < maxListeStat

            If Planfordel_new.idnavn(navn_index, 10) <> Nothing Then
                If Ansat_I_Fremtid(Plan_new.plannr, Planfordel_new.idnavn(navn_index, 10), "", 0) = "Ja" Then

                    Dim Navnrutetaltemp As Integer = 0
                    Dim stat_søgning As String = "/"
                    Dim stat_søgning2 As String = "/"

                    ' Counts the dashes in the room list and subtracts one, with a floor of 1. For
                    ' example, "-4-7-9-" has four dashes and gives 3.
                    Navnrutetaltemp = Planfordel_new.idnavn(navn_index, 2).Length - Planfordel_new.idnavn(navn_index, 2).Replace("-", "").Length - 1
                    If Navnrutetaltemp < 2 Then
                        Navnrutetaltemp = 1
                    End If
                    ' The bracketed id is the token searched for in the room columns and in
                    ' Koder_I_Nornetix, so "[12]" cannot match inside "[123]".
                    Navn = "[" & Planfordel_new.idnavn(navn_index, 0) & "]"

                    While navn_index_rum < Planfordel_new.Max

                        ' And binds tighter than Or, so a room qualifies in three cases. It
                        ' qualifies if it equals rum and is in the user's list, or if it equals
                        ' rum and Regel is True, or if rum is -1 and the room is in the user's
                        ' list.
                        If rum = Planfordel_new.rumnr(navn_index_rum) And InStr(Planfordel_new.idnavn(navn_index, 2), "-" & Planfordel_new.rumnr(navn_index_rum) & "-") > 0 Or rum = Planfordel_new.rumnr(navn_index_rum) And Regel = True Or rum = -1 And InStr(Planfordel_new.idnavn(navn_index, 2), "-" & Planfordel_new.rumnr(navn_index_rum) & "-") > 0 Then
                            Dim mandag As Integer

                            ' The window defaults are wide enough to include any plan date, and
                            ' the divisor of 100 means a factor of 1. Both are used unless
                            ' KompetenceModule returns three numeric parts.
                            Dim LodretPlejeperiodeFra As Integer = 19000000
                            Dim LodretPlejeperiodeTil As Integer = 30000000
                            Dim LodretPlejeperiodeMed As Integer = 100

                            Dim Kursusbruger As String = Planfordel_new.idnavn(navn_index, 11)
                            Dim Kursusplan As String = Plan_new.plannr
                            Dim Kursusrum As String = Planfordel_new.rumnr(navn_index_rum)
                            Dim Startdate As Integer = datotodate(Plan_new.Datestart.Value)
                            Dim enddate As Integer = datotodate(Plan_new.Datestart.Value.AddDays(6))
                            Dim src = KompetenceModule.GetUserKompProcentAndDates(Kursusbruger, Kursusplan, Kursusrum, Startdate, enddate).ToString

                            Dim srcparts = src.Split("|")
                            If srcparts.Length = 3 Then
                                If IsNumeric(srcparts(0)) = True AndAlso IsNumeric(srcparts(1)) = True AndAlso IsNumeric(srcparts(2)) = True Then
                                    LodretPlejeperiodeFra = CInt(srcparts(0))
                                    LodretPlejeperiodeTil = CInt(srcparts(1))
                                    LodretPlejeperiodeMed = CInt(srcparts(2))
                                    ' A percentage of 1000 ends up as 100, and 1050 ends up as 50.
                                    ' A value of 2000 or more stays at 1000 or above, so the block
                                    ' below is skipped and that room adds nothing to the result
                                    ' strings.
                                    If LodretPlejeperiodeMed = 1000 Then LodretPlejeperiodeMed = 1100
                                    If LodretPlejeperiodeMed > 1000 Then LodretPlejeperiodeMed = LodretPlejeperiodeMed - 1000
                                End If
                            End If


                            If LodretPlejeperiodeMed < 1000 Then

                                ' The room's day offsets can only narrow the window. The start
                                ' cannot fall earlier than N days before Datestart, and the end
                                ' cannot fall later than M days after the week's last day.
                                If Planfordel_new.rum_StatRegnFraAntalDageInden(navn_index_rum).ToString <> "" Then
                                    Dim datotemp As Date = Plan_new.Datestart.Value
                                    datotemp = datotemp.Date

                                    Dim tempdatofra_sql As Integer = datotodate(datotemp.AddDays(-CInt(Planfordel_new.rum_StatRegnFraAntalDageInden(navn_index_rum))))

                                    If LodretPlejeperiodeFra < tempdatofra_sql Then LodretPlejeperiodeFra = tempdatofra_sql

                                End If
                                If Planfordel_new.rum_StatRegnTilAntalDageEfter(navn_index_rum).ToString <> "" Then
                                    Dim datotemp As Date = Plan_new.Datestart.Value
                                    datotemp = datotemp.Date
                                    Dim tempdatotil_sql As Integer = datotodate(datotemp.AddDays(6 + CInt(Planfordel_new.rum_StatRegnTilAntalDageEfter(navn_index_rum))))
                                    If LodretPlejeperiodeTil > tempdatotil_sql Then LodretPlejeperiodeTil = tempdatotil_sql
                                End If

                                mandag = 0

                                While mandag < Planfordel_new.dsplan2.Tables("Plan").Rows.Count

                                    If Planfordel_new.dsplan2.Tables("Plan").Rows(mandag)("Dato") <= Plan_new.Ugedato2 Then

                                        ' Records in shared state the row index whose date matches
                                        ' Planfordel_new.dato; other code may read datomandag.
                                        If Planfordel_new.dsplan2.Tables("Plan").Rows(mandag)("Dato") = datotodate(Planfordel_new.dato) Then
                                            Planfordel_new.datomandag = mandag
                                        End If

                                        If Planfordel_new.dsplan2.Tables("Plan").Rows(mandag)("Dato") >= LodretPlejeperiodeFra AndAlso Planfordel_new.dsplan2.Tables("Plan").Rows(mandag)("Dato") <= LodretPlejeperiodeTil Then   ' Splitpoint 2021-03-14

                                            Dim tempAntal As Integer = 0
                                            ' Room columns are named "r" plus the room number, and
                                            ' one hit per row adds 1.
                                            If InStr(Planfordel_new.dsplan2.Tables("Plan").Rows(mandag)("r" & Planfordel_new.rumnr(navn_index_rum)).ToString, Navn) > 0 Then
                                                tempAntal += 1
                                            End If

                                            'Lavet 28/1 2022 ændrede Plan ændret 28/1 2022
                                            If Lokalnogle.ToLower.Trim = "slbit_033" AndAlso (Plan_new.plannr = 1) Then
                                                ' Applies to one specific Lokalnogle value in plan 1
                                                ' only. For listed rooms, each listed room column
                                                ' holding the name adds 900 if the row lies from 28
                                                ' days before Datestart through its sixth day, and 1
                                                ' otherwise. The current room's column is therefore
                                                ' counted both here and above.
                                                Dim Ferie As Integer = 28 'Ferie
                                                Dim FerieFra As Integer
                                                Dim temperdatofra As Date = Plan_new.Datestart.Value
                                                temperdatofra = temperdatofra.Date
                                                FerieFra = datotodate(temperdatofra.AddDays(-Ferie))
                                                Dim FerieTil As Integer
                                                Dim Ferietilextra As Integer = 0
                                                Dim temperdatotil As Date = Plan_new.Datestart.Value
                                                temperdatotil = temperdatotil.Date

                                                FerieTil = datotodate(temperdatotil.AddDays(6 + Ferietilextra))
                                                Dim TempRumListe As String = "-28-29-30-10-13-"
                                                If InStr(TempRumListe, "-" & Planfordel_new.rumnr(navn_index_rum) & "-") > 0 Then

                                                    Dim arrayRum() As String = TempRumListe.Trim(New Char() {"-"}).Split("-")
                                                    For i As Integer = 0 To arrayRum.Length - 1
                                                        Dim IndSatsTemp As String = Planfordel_new.dsplan2.Tables("Plan").Rows(mandag)("r" & arrayRum(i)).ToString
                                                        If InStr(IndSatsTemp, Navn) > 0 Then
                                                            If Planfordel_new.dsplan2.Tables("Plan").Rows(mandag)("Dato") >= FerieFra AndAlso Planfordel_new.dsplan2.Tables("Plan").Rows(mandag)("Dato") <= FerieTil Then
                                                                tempAntal += 900
                                                            Else
                                                                tempAntal += 1
                                                            End If

                                                        End If
                                                    Next
                                                End If
                                            End If


                                            ' Slut ændret 28/1 2022
                                            If tempAntal > 0 Then

                                                ' The first row with hits after a reset fixes
                                                ' mandagtemp. The second pass starts counting from
                                                ' that date.
                                                If antaltempmandag = 0 Then
                                                    mandagtemp = Planfordel_new.dsplan2.Tables("Plan").Rows(mandag)("Dato")
                                                End If
                                                antaltempmandag += tempAntal
                                            End If

                                        End If
                                    End If
                                    mandag += 1

                                End While

                                mandag = 0

                                ' If nothing was counted, the second pass starts at the window
                                ' start, but never earlier than today.
                                If mandagtemp = 0 Then
                                    mandagtemp = LodretPlejeperiodeFra
                                    If LodretPlejeperiodeFra < datotodate(Now.Date) Then
                                        mandagtemp = datotodate(Now.Date)
                                    End If
                                End If

                                mandag = 0
                                antal = 0

                                While mandag < Planfordel_new.dsplan2.Tables("Plan").Rows.Count
                                    If Planfordel_new.dsplan2.Tables("Plan").Rows(mandag)("Dato") >= mandagtemp AndAlso Planfordel_new.dsplan2.Tables("Plan").Rows(mandag)("Dato") <= Plan_new.Ugedato2 Then

                                        ' Converts InStr's 1-based result to a 0-based index, so
                                        ' -1 means the name is absent from that row's codes.
                                        Dim positionprogramstatretur As Integer = InStr(Planfordel_new.dsplan2.Tables("Plan").Rows(mandag)("Koder_I_Nornetix").ToString, Navn) - 1

                                        ' When the room distributes evenly, every row in range
                                        ' counts as a day without looking at codes.
                                        If Planfordel_new.FordelLigeligtDage(navn_index_rum).ToString <> "True" Then
                                            If positionprogramstatretur > -1 Then
                                                ' startpo is the 1-based position of the comma after
                                                ' the name, so the substring stops just before it.
                                                ' For "[5]AB,..." starting at index 0, the comma is
                                                ' at position 6 and the length is 5, giving "[5]AB".
                                                Dim startpo As Integer = InStr(positionprogramstatretur + 1, Planfordel_new.dsplan2.Tables("Plan").Rows(mandag)("Koder_I_Nornetix").ToString, ",")
                                                Kompetence = Planfordel_new.dsplan2.Tables("Plan").Rows(mandag)("Koder_I_Nornetix").ToString.Substring(positionprogramstatretur, (startpo - positionprogramstatretur) - 1)
                                                Dim splittet() As String = Differencer_Koder(Kompetence, Plan_new.plannr, Planfordel_new.dsplan2.Tables("Plan").Rows(mandag)("Dato")).ToString.Split("|")
                                                ' Differencer_Koder's result is read in groups of
                                                ' three, and the value checked sits two places after
                                                ' t. A row counts at most once, and only when one of
                                                ' those values is 100, 110, 200 or 300.
                                                For t = 2 To splittet.Count - 1 Step 3

                                                    If InStr(",100,110,200,300,", "," & splittet(t + 2) & ",") > 0 Then
                                                        antal += 1
                                                        Exit For
                                                    End If

                                                Next
                                            End If
                                        Else
                                            antal += 1
                                        End If


                                    End If

                                    mandag += 1
                                End While

                                If antal > 0 Then

                                    ' A zero room factor or user factor is replaced by 1 so the
                                    ' division below cannot divide by zero; the user factor is
                                    ' written back into idnavn column 12.
                                    Dim samboflagtemp As Integer = Planfordel_new.rumstat(navn_index_rum)
                                    If samboflagtemp = 0 Then
                                        samboflagtemp = 1
                                    End If

                                    If Planfordel_new.idnavn(navn_index, 12) = 0 Then
                                        Planfordel_new.idnavn(navn_index, 12) = 1
                                    End If

                                    If Planfordel_new.rum_DoNotCountNumbersOfKompetencesInStat(navn_index_rum).ToString <> "True" Then
                                        ' Example: 6 hits at a percentage of 50 give 6/0.5 = 12.
                                        ' Over 4 days that is 3, and with a room factor of 2 and a
                                        ' user factor of 1 it becomes 3/(2/1) = 1.5.
                                        willemax = CDec((((antaltempmandag) / (LodretPlejeperiodeMed / 100)) / antal) / (samboflagtemp / Planfordel_new.idnavn(navn_index, 12)))

                                    Else
                                        willemax = CDec((((antaltempmandag) / (LodretPlejeperiodeMed / 100)) / antal))

                                    End If
                                Else

                                    willemax = 0

                                End If
                                ' Each processed room appends "room=value/", so a user's string
                                ' grows to the form "/4=1.5/7=0/". Rooms that were skipped leave
                                ' no entry.
                                stat_søgning = stat_søgning & Planfordel_new.rumnr(navn_index_rum) & "=" & willemax & "/"
                                stat_søgning2 = stat_søgning2 & Planfordel_new.rumnr(navn_index_rum) & "=" & willemax & "/"

                                ' These counters are declared for the whole function, so they must
                                ' be cleared before the next room. Otherwise hits and the first
                                ' hit date would carry over.
                                antal = 0
                                willemax = 0
                                antaltempmandag = 0
                                mandagtemp = 0

                            End If
                        End If
                        navn_index_rum = navn_index_rum + 1

                    End While
                    ' The room index is also function-wide and must restart at 0 for the next
                    ' user.
                    navn_index_rum = 0



                    ' The stored strings get an extra leading slash, giving "//4=1.5/". Column 7
                    ' keeps the room count computed earlier.
                    If Save_stat = True Then
                        Planfordel_new.idnavn(navn_index, 1) = "/" & stat_søgning
                        Planfordel_new.idnavn(navn_index, 6) = antal
                        Planfordel_new.idnavn(navn_index, 7) = Navnrutetaltemp
                        Planfordel_new.idnavn(navn_index, 13) = "/" & stat_søgning2

                    End If


                    ' Only a single-user call returns its string; an all-users call leaves
                    ' statdatstr empty.
                    If dat > -1 Then
                        statdatstr = "/" & stat_søgning

                    End If


                    stat_søgning = ""

                End If
            End If
            navn_index += 1
        End While
        Return statdatstr
    End Function
End Module
