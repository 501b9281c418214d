''' <summary>
''' Service-klasse der analyserer historiske planlæggingsdata og beregner
''' intelligente ferie-planer. Bruges af FerieGeneratorDialog til at
''' auto-udfylde ferieperioder baseret på mønstre i eksisterende data.
''' </summary>
Public Class FerieMonsterBeregner

    ''' <summary>
    ''' Only shifts whose code is in this set are taken into the history; every other code is
    ''' skipped during parsing.
    ''' </summary>
    Private Shared ReadOnly RelevantKoder As String() = {"100", "730", "790"}

    ''' <summary>
    ''' Parser historiske data fra eksisterende koder-dictionary.
    ''' Filtrerer kun til relevante koder (100, 730, 790).
    ''' </summary>
    Public Function ParseHistorik(eksisterendeKoder As Dictionary(Of String, String),
                                  empId As Integer,
                                  dage As List(Of Date)) As List(Of VagtInfo)
        Dim resultat As New List(Of VagtInfo)
        For Each dato In dage
            ' Looks up entries by employee id, an underscore, and the date as an eight-digit
            ' yyyyMMdd number. For employee 42 the key is "42_" followed by those eight digits.
            ' Dates with no entry or a blank value add nothing.
            Dim datoInt As Integer = CInt(dato.ToString("yyyyMMdd"))
            Dim antalLinjerKey As String = empId.ToString & "_" & datoInt.ToString
            If eksisterendeKoder.ContainsKey(antalLinjerKey) Then
                Dim vagtTekst = eksisterendeKoder(antalLinjerKey)
                If Not String.IsNullOrWhiteSpace(vagtTekst) Then
                    ' Leading pipes are trimmed before splitting, so the value must read
                    ' start|end|codes. Values with fewer than three parts are ignored.
                    Dim dele = vagtTekst.TrimStart("|"c).Split("|"c)
                    If dele.Length >= 3 Then
                        Dim startTid As String = dele(0).Trim
                        Dim slutTid As String = dele(1).Trim
                        ' The code comes from the third part via Plan_funk.SplitCode1. It is kept
                        ' only when, read as a string, it is not blank and is one of
                        ' RelevantKoder.
                        Dim koder1 = Plan_funk.SplitCode1(dele(2).Trim, "Code")
                        If Not String.IsNullOrWhiteSpace(CStr(koder1)) AndAlso RelevantKoder.Contains(CStr(koder1)) Then
                            Dim vagt As New VagtInfo
                            vagt.Dato = dato
                            vagt.UgeDag = dato.DayOfWeek
                            vagt.StartTid = startTid
                            vagt.SlutTid = slutTid
                            vagt.Kode = CStr(koder1)
                            ' Duration comes from BeregnTimer. For example, "0700" and "1500" give
                            ' 8, and a blank or malformed time makes ParseTidTilMinutter return 0
                            ' for that side.
                            vagt.TimerDecimal = BeregnTimer(startTid, slutTid)
                            resultat.Add(vagt)
                        End If
                    End If
                End If
            End If
        Next
        Return resultat
    End Function

    ''' <summary>
    ''' Beregner den mest hyppige vagttid per ugedag fra historiske data.
    ''' </summary>
    Public Function BeregnModeTider(historik As List(Of VagtInfo)) As Dictionary(Of DayOfWeek, VagtInfo)
        Dim resultat As New Dictionary(Of DayOfWeek, VagtInfo)
        ' Each of the seven weekdays is checked, but only weekdays that have history get a key.
        ' Callers must therefore test ContainsKey, as GenererFeriePlan does.
        For Each dag As DayOfWeek In [Enum].GetValues(GetType(DayOfWeek))
            Dim vagterForDag = historik.Where(Function(v) v.UgeDag = dag).ToList
            If vagterForDag.Count > 0 Then
                ' Shifts are grouped by their exact start|end pair and the largest group wins.
                ' OrderByDescending is stable, so on a tie the group met first in the history
                ' wins. The inner First takes that group's first shift as the representative,
                ' including its Kode and TimerDecimal.
                Dim mest = vagterForDag.GroupBy(Function(v) v.StartTid & "|" & v.SlutTid).
                    OrderByDescending(Function(g) g.Count).First.First
                resultat(dag) = mest
            End If
        Next
        Return resultat
    End Function

    ''' <summary>
    ''' Beregner den længste vagt (flest timer) per ugedag.
    ''' </summary>
    Public Function BeregnLaengsteVagt(historik As List(Of VagtInfo)) As Dictionary(Of DayOfWeek, VagtInfo)
        Dim resultat As New Dictionary(Of DayOfWeek, VagtInfo)
        For Each dag As DayOfWeek In [Enum].GetValues(GetType(DayOfWeek))
            Dim vagterForDag = historik.Where(Function(v) v.UgeDag = dag).ToList
            If vagterForDag.Count > 0 Then
                ' Because the sort is stable, when two shifts have the same hours the one earlier
                ' in the history is chosen.
                Dim laengste = vagterForDag.OrderByDescending(Function(v) v.TimerDecimal).First
                resultat(dag) = laengste
            End If
        Next
        Return resultat
    End Function

    ''' <summary>
    ''' Detekterer weekend-rotations-mønster med varierende cyklus.
    ''' Prøver cycle-lengths 2-6 og finder den der bedst matcher arbejds-weekender.
    ''' Kræver minimum 3 weekender i historikken og confidence >= 70%.
    ''' </summary>
    Public Function DetekterWeekendRotation(historik As List(Of VagtInfo), periodStart As Date) As RotationInfo
        Dim resultat As New RotationInfo

        ' Only Saturday and Sunday shifts mark a weekend as worked. Without any, the default
        ' RotationInfo is returned unchanged.
        Dim weekendVagter = historik.Where(Function(v) v.UgeDag = DayOfWeek.Saturday OrElse
                                                        v.UgeDag = DayOfWeek.Sunday).ToList
        If weekendVagter.Count = 0 Then Return resultat

        ' Alle weekend-uger i historikken, og de uger hvor der var weekendvagt
        Dim alleWeekIndekser As New SortedSet(Of Integer)
        Dim arbejdsWeekender As New HashSet(Of Integer)

        ' Find mandag for periodStart (referencepunkt for week-index)
        Dim firstMondayBeforePeriodStart As Date = periodStart
        Do While firstMondayBeforePeriodStart.DayOfWeek <> DayOfWeek.Monday
            firstMondayBeforePeriodStart = firstMondayBeforePeriodStart.AddDays(-1)
        Loop

        Dim historikDatoer = historik.Select(Function(v) v.Dato).Distinct().OrderBy(Function(d) d).ToList
        If historikDatoer.Count = 0 Then Return resultat

        ' Week-index = (dato - referencemandag) / 7
        Dim foersteDato = historikDatoer.First
        Dim sidsteDato = historikDatoer.Last
        Dim dag As Date = foersteDato
        ' Every calendar day between the first and last history date is visited, not just days
        ' with a shift. This way weekends that had no shift still count as free weeks. Saturday
        ' and Sunday of one week share an index because weeks are counted from a Monday.
        Do While dag <= sidsteDato
            If dag.DayOfWeek = DayOfWeek.Saturday OrElse dag.DayOfWeek = DayOfWeek.Sunday Then
                Dim diff = dag.Subtract(firstMondayBeforePeriodStart)
                ' History before the reference Monday gives negative indices. A Saturday 9 days
                ' before it gives Floor(-9/7) = -2, and the Sunday 1 day before gives -1.
                Dim weekIndex = CInt(Math.Floor(diff.TotalDays / 7))
                alleWeekIndekser.Add(weekIndex)
            End If
            dag = dag.AddDays(1)
        Loop

        For Each vagt In weekendVagter
            Dim diff = vagt.Dato.Subtract(firstMondayBeforePeriodStart)
            Dim weekIndex = CInt(Math.Floor(diff.TotalDays / 7))
            arbejdsWeekender.Add(weekIndex)
        Next

        ' At least three distinct weekend weeks are needed before any cycle is scored.
        If alleWeekIndekser.Count < 3 Then Return resultat

        ' For hver cyklus-længde c og fase: en uge w er arbejds-weekend hvis (w mod c) = fase.
        ' Confidence = andel af historikkens weekend-uger hvor mønstret stemmer.
        Dim bedsteConf As Decimal = 0
        Dim bedsteCycle = 0, bedsteFase = 0
        For c As Integer = 2 To 6
            For fase As Integer = 0 To c - 1
                Dim matchCount As Integer = 0, historySize As Integer = 0
                For Each wIdx In alleWeekIndekser
                    historySize += 1
                    ' VB's Mod keeps the sign of the dividend, so the result is shifted back into
                    ' 0..c-1. For w = -3 and c = 2: -3 Mod 2 = -1, then (-1 + 2) Mod 2 = 1.
                    Dim passesPhase As Boolean = ((((wIdx Mod c) + c) Mod c) = fase)
                    Dim iArbejds As Boolean = arbejdsWeekender.Contains(wIdx)
                    ' A week counts as a match both when it is in phase and worked, and when it is
                    ' out of phase and free.
                    If passesPhase = iArbejds Then matchCount += 1
                Next
                If historySize > 0 Then
                    Dim confidence = CDec(matchCount) / CDec(historySize)
                    ' The strict comparison keeps the first best result on a tie, which is the
                    ' smallest cycle and then the smallest phase. Example: weeks -4..-1 with work
                    ' on -4 and -2 score 4/4 for c=2, fase 0. For c=4, fase 0 they score 3/4
                    ' because week -2 is worked but out of phase.
                    If confidence > bedsteConf Then
                        bedsteConf = confidence
                        bedsteCycle = c
                        bedsteFase = fase
                    End If
                End If
            Next
        Next

        resultat.CyklusLaengde = bedsteCycle
        resultat.ArbejdsWeekendFase = bedsteFase
        resultat.Confidence = bedsteConf
        ' bedsteCycle stays 0 only if no candidate scored above zero. Otherwise a rotation is
        ' reported once at least 70% of weekend weeks match.
        resultat.HarRotation = bedsteConf >= 0.7D AndAlso bedsteCycle > 0
        Return resultat
    End Function

    ''' <summary>
    ''' Genererer ferie-plan for den angivne periode.
    ''' Kaldes med alle data: historik, periode-datoer, normtid og options.
    ''' </summary>
    Public Function GenererFeriePlan(historik As List(Of VagtInfo),
                                     fraDato As Date,
                                     tilDato As Date,
                                     normTimerPrUge As Decimal,
                                     options As FerieOptions) As Dictionary(Of Date, VagtInfo)
        Dim resultat As New Dictionary(Of Date, VagtInfo)

        ' --- Forberedelse: Beregn mode-tider og rotation ---
        Dim modeTider = BeregnModeTider(historik)
        Dim laengstevagter = BeregnLaengsteVagt(historik)

        ' Rotation is detected only when the weekend option is on, and relative to fraDato's
        ' Monday.
        Dim rotationInfo As RotationInfo = If(options.WeekendMoenster, DetekterWeekendRotation(historik, fraDato), New RotationInfo)

        ' --- Beregn karakteristika per ugedag ---
        Dim arbejdsFrekvens As New Dictionary(Of System.DayOfWeek, Decimal)
        Dim arbejdsDage As New Dictionary(Of System.DayOfWeek, Integer)
        Dim totalUgeDage As New Dictionary(Of System.DayOfWeek, Integer)

        For Each dw As System.DayOfWeek In System.Enum.GetValues(GetType(System.DayOfWeek))
            arbejdsDage(dw) = 0
            totalUgeDage(dw) = 0
        Next

        ' Distinct history dates are counted per weekday, so several shifts on one date count
        ' once.
        Dim uDatoer = historik.Select(Function(v) v.Dato).Distinct().ToList()
        For Each dato In uDatoer
            Dim datoDw = dato.DayOfWeek
            totalUgeDage(datoDw) = (totalUgeDage(datoDw) + 1)
        Next
        Dim antalUger As Decimal
        If uDatoer.Count > 0 Then
            Dim maxDato = uDatoer.Max
            Dim spann = maxDato.Subtract(uDatoer.Min)
            ' The history span in weeks is rounded up. For example, a first-to-last distance of 28
            ' days gives Ceiling(29/7) = 5. A weekday seen on 4 dates then has frequency 0.8,
            ' which is compared with 0.3 further down.
            antalUger = CDec(Math.Ceiling((spann.TotalDays + 1) / 7))
        Else
            antalUger = 1
        End If
        If antalUger < 1 Then antalUger = 1

        For Each dw As System.DayOfWeek In System.Enum.GetValues(GetType(System.DayOfWeek))
            arbejdsFrekvens(dw) = CDec(totalUgeDage(dw)) / antalUger
        Next

        ' --- Bestem startmandag for rotation-beregning ---
        Dim startMandag As Date = fraDato
        Do While startMandag.DayOfWeek <> DayOfWeek.Monday
            startMandag = startMandag.AddDays(-1)
        Loop

        ' --- Gennemløb periodens dage ---
        Dim aktuelDato As Date = fraDato
        Dim samletTimer As Decimal = 0

        Dim spanDage = tilDato.Subtract(fraDato)
        ' Period length in weeks is rounded up. A fraDato-to-tilDato distance of 13 days gives 2
        ' weeks, so the target is twice normTimerPrUge.
        Dim antalUgerIPeriode = Math.Ceiling((spanDage.TotalDays + 1) / 7)
        Dim targetTimer = normTimerPrUge * CDec(antalUgerIPeriode)

        Do While aktuelDato <= tilDato
            Dim erWeekend = (aktuelDato.DayOfWeek = DayOfWeek.Saturday OrElse
                              aktuelDato.DayOfWeek = DayOfWeek.Sunday)

            ' --- WeekendMønster: Følg rotations-mønster ---
            If erWeekend AndAlso options.WeekendMoenster AndAlso rotationInfo.HarRotation Then
                ' Rotation er relativ til startMandag (den mandag vi bruger som reference)
                ' Week-index = (aktuelDato - startMandag) / 7
                Dim spanDaysFromStart = aktuelDato.Subtract(startMandag)
                ' Since aktuelDato is never before startMandag, wIndex is at least 0 and plain Mod
                ' is enough to compare against the detected phase.
                Dim wIndex = CInt(Math.Floor(spanDaysFromStart.TotalDays / 7))
                ' Out-of-phase weekend days become code 700 with zero hours and skip all later
                ' checks. In-phase weekend days fall through and are still subject to the
                ' frequency rule and time selection.
                If (wIndex Mod rotationInfo.CyklusLaengde) <> rotationInfo.ArbejdsWeekendFase Then
                    ' Fri weekend jf. rotation
                    Dim friVagt As New VagtInfo
                    friVagt.Dato = aktuelDato
                    friVagt.UgeDag = aktuelDato.DayOfWeek
                    friVagt.StartTid = ""
                    friVagt.SlutTid = ""
                    friVagt.Kode = "700"
                    friVagt.TimerDecimal = 0
                    resultat(aktuelDato) = friVagt
                    aktuelDato = aktuelDato.AddDays(1)
                    Continue Do
                End If
            End If

            ' --- SammeMønster: Dag med lav frekvens springes over ---
            If options.SammeMoenster AndAlso
               arbejdsFrekvens(aktuelDato.DayOfWeek) < 0.3D Then
                ' A weekday the history shows on under 30% of its weeks is made free, on weekdays
                ' as well as weekends.
                Dim friVagt As New VagtInfo
                friVagt.Dato = aktuelDato
                friVagt.UgeDag = aktuelDato.DayOfWeek
                friVagt.StartTid = ""
                friVagt.SlutTid = ""
                friVagt.Kode = "700"
                friVagt.TimerDecimal = 0
                resultat(aktuelDato) = friVagt
                aktuelDato = aktuelDato.AddDays(1)
            Else
                ' --- Vælg tider: FuldeVagter eller Mode-tider ---
                Dim tidKilde = If(options.FuldeVagter, laengstevagter, modeTider)

                ' Vælg en vagt til denne dag
                Dim startTid As String = "0700"
                Dim slutTid As String = "1500"
                Dim timer As Decimal = 7.4D

                If tidKilde.ContainsKey(aktuelDato.DayOfWeek) Then
                    Dim fundet = tidKilde(aktuelDato.DayOfWeek)
                    startTid = fundet.StartTid
                    slutTid = fundet.SlutTid
                    timer = fundet.TimerDecimal
                ElseIf Not erWeekend Then
                    ' Vi er på en hverdag men ugedagen mangler mode/laengste
                    For Each e In tidKilde
                        If e.Key <> DayOfWeek.Saturday AndAlso
                           e.Key <> DayOfWeek.Sunday Then
                            startTid = e.Value.StartTid
                            slutTid = e.Value.SlutTid
                            timer = e.Value.TimerDecimal
                            Exit For
                        End If
                    Next
                End If

                Dim arbejdsVagt As New VagtInfo
                arbejdsVagt.Dato = aktuelDato
                arbejdsVagt.UgeDag = aktuelDato.DayOfWeek
                arbejdsVagt.StartTid = startTid
                arbejdsVagt.SlutTid = slutTid
                ' Every generated working day gets code 730 and adds its hours to the running
                ' total, which JusterTimerTilNorm compares against targetTimer.
                arbejdsVagt.Kode = "730"
                arbejdsVagt.TimerDecimal = timer
                resultat(aktuelDato) = arbejdsVagt

                samletTimer = (samletTimer + timer)
                aktuelDato = aktuelDato.AddDays(1)
            End If
        Loop

        ' --- Justér så total ≈ normTimerPrUge × antal uger ---
        JusterTimerTilNorm(resultat, targetTimer, samletTimer, options.FuldeVagter)

        Return resultat
    End Function

    ''' <summary>
    ''' Justerer timer-totalen i en plan så den tilnærmer sig target.
    ''' Ved fulde vagter fjernes dage fra slutten; ellers justeres dagenes længde.
    ''' </summary>
    Private Sub JusterTimerTilNorm(plan As Dictionary(Of Date, VagtInfo),
                                   targetTimer As Decimal,
                                   aktuelleTimer As Decimal,
                                   fuldeVagter As Boolean)
        ' A plan with no working hours, or a zero target, is left as it is.
        If aktuelleTimer = 0 OrElse targetTimer = 0 Then Return

        ' A positive difference means the plan is short of the target, and a negative one means it
        ' is over.
        Dim forskel As Decimal = targetTimer - aktuelleTimer
        ' Hvis inden for 0.5 time — ingen justering nødvendig
        If Math.Abs(forskel) < 0.5D Then Return

        ' Find arbejdsdage (kode 730)
        Dim arbejdsDage = plan.Where(Function(kvp) kvp.Value.TimerDecimal > 0 AndAlso
                                                   kvp.Value.Kode = "730").
                                   OrderBy(Function(kvp) kvp.Key).ToList(): If arbejdsDage.Count = 0 Then Return

        ' Whole shifts are kept intact here, so hours are reduced only by freeing days, and only
        ' when the plan is over target.
        If fuldeVagter Then
            If forskel <= 0 Then
                ' For mange timer > fjern hele dage fra slutten
                Dim overskud = Math.Abs(forskel)
                ' Days are freed from the latest date backward until the excess is used up. The
                ' last freed day can push the total below target. For example, an excess of 3 with
                ' an 8-hour last day ends 5 under.
                For i = arbejdsDage.Count - 1 To 0 Step -1
                    If overskud <= 0 Then Exit For
                    Dim kvp = arbejdsDage(i)
                    overskud = overskud - kvp.Value.TimerDecimal
                    kvp.Value.Kode = "700"
                    kvp.Value.StartTid = ""
                    kvp.Value.SlutTid = ""
                    kvp.Value.TimerDecimal = 0
                Next
            End If
        Else
            ' Fordel forskellen ligeligt på arbejdsdagene
            Dim ekstraPerDag As Decimal = forskel / CDec(arbejdsDage.Count)
            For Each kvp In arbejdsDage
                Dim vagt = kvp.Value
                Dim nyTimer As Decimal = vagt.TimerDecimal + ekstraPerDag
                ' Each adjusted day is kept between 1 and 24 hours regardless of how large the
                ' share is.
                If nyTimer < 1 Then nyTimer = 1
                If nyTimer > 24 Then nyTimer = 24
                ' An end past midnight wraps to the next day (MinutterTilTid), as a night shift's
                ' does, so the end time always matches nyTimer.
                Dim slutMinutter = ParseTidTilMinutter(vagt.StartTid) + CInt(nyTimer * 60)

                vagt.SlutTid = MinutterTilTid(slutMinutter)
                vagt.TimerDecimal = nyTimer
            Next
        End If
    End Sub

    ''' <summary>
    ''' Beregner timer fra start- og sluttid.
    ''' </summary>
    Private Function BeregnTimer(startTid As String, slutTid As String) As Decimal
        Try
            Dim s = ParseTidTilMinutter(startTid)
            Dim e = ParseTidTilMinutter(slutTid)
            ' An end at or before the start is read as ending the next day. For example, 2200 to
            ' 0600 gives 1320 to 1800 minutes, which is 8 hours, and equal times give 24 hours.
            If e <= s Then e = e + 1440
            Return CDec(e - s) / 60D
        Catch
            Return 0
        End Try
    End Function

    Private Function ParseTidTilMinutter(tid As String) As Integer
        ' Only the first four characters are read, as HHmm. For example, "0730" gives 450. Blank,
        ' short or non-numeric input yields 0 instead of an error.
        If String.IsNullOrWhiteSpace(tid) OrElse tid.Length < 4 Then Return 0
        Try
            Dim timer = CInt(tid.Substring(0, 2))
            Dim min = CInt(tid.Substring(2, 2))
            Return timer * 60 + min
        Catch
            Return 0
        End Try
    End Function

    Private Function MinutterTilTid(minutter As Integer) As String
        ' Hours wrap at 24. For example, 1530 minutes gives 25 Mod 24 = 1 and 30 minutes, so
        ' "0130".
        Dim t = (minutter \ 60) Mod 24
        Dim m = minutter Mod 60
        Return t.ToString("00") & m.ToString("00")
    End Function

End Class
