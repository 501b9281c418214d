''' <summary>
''' Loader shift-grunddata fra den aktuelle vagtplan.
''' Kræver en WorkTimeCodeClassifier til at berige shifts
''' med klassifikation (BF, FEA, aktiv tjeneste).
''' </summary>
Friend Class ShiftDataLoader

    ''' <summary>
    ''' Indlæser alle registreringer for medarbejderen
    ''' fra ds_nornetix (Tabel Plan) og konverterer dem til ShiftInfo-objekter.
    ''' Hvert rådata-element kan indeholde flere shifts pr. dag (ArbejdsTid fra/til),
    ''' så vi parser hver enkelt.
    ''' </summary>
    Friend Shared Function LoadShifts(config As WorkTimeRuleConfiguration, classifier As WorkTimeCodeClassifier) As List(Of ShiftInfo)
        ' Returns shifts for config.Id1 only, ordered by date then start; a missing Plan table
        ' gives an empty list.
        Dim shifts As New List(Of ShiftInfo)

        ' --- Brug raw plan data fra config (ingen database hits) ---
        If config.DsNorneTix Is Nothing OrElse Not config.DsNorneTix.Tables.Contains("Plan") Then
            Return shifts
        End If

        For Each row As DataRow In config.DsNorneTix.Tables("Plan").Rows
            Dim dateValue As Integer = CType(row("Dato"), Integer)
            ' Column 2 holds comma-separated employee entries; outer commas are trimmed so Split
            ' yields no empty first or last entry.
            Dim mdata As String = row(2).ToString.Trim(","c)
            If String.IsNullOrEmpty(mdata) Then Continue For

            Dim plan() As String = mdata.Split(","c)

            ' Parse hvert row for alle mulige shifts
            For y As Integer = 0 To plan.Length - 1
                ' Find rækker for denne medarbejder
                If InStr(plan(y), "[" + config.Id1.ToString + "]") > 0 Then
                    Dim planp() As String = plan(y).Split("|"c)
                    If planp.Length <= 2 Then Continue For
                    ' Fields from index 2 come in start|end|code triples; an incomplete trailing
                    ' triple is skipped, e.g. 8 fields read x = 2 and 5.
                    For x As Integer = 2 To planp.Length - 3 Step 3
                        Dim si As New ShiftInfo()
                        si.DateValue = dateValue
                        ' Non-numeric times become 0 and the shift is still added.
                        si.StartTime = If(IsNumeric(planp(x)), CType(planp(x), Integer), 0)
                        si.EndTime = If(IsNumeric(planp(x + 1)), CType(planp(x + 1), Integer), 0)
                        si.Code = SplitCode1(planp(x + 2), "Code")

                        ' Beregn timer (håndterer nattevagt: 22:00→06:00 = 8 timer)
                        si.Hours = CalculateHours(si.StartTime, si.EndTime)

                        ' Klassificer via shared classifier
                        si.IsActive = classifier.IsActivePresence(si.Code)
                        si.IsBF = classifier.IsBF(si.Code)
                        si.IsPureBF = classifier.IsPureBF(si.Code)
                        si.IsFEA = classifier.IsFEA(si.Code)

                        shifts.Add(si)
                    Next
                End If
            Next
        Next

        ' Sortér efter dato + start
        shifts.Sort(Function(a, b)
                        Dim d = a.DateValue.CompareTo(b.DateValue)
                        If d <> 0 Then Return d
                        Return a.StartTime.CompareTo(b.StartTime)
                    End Function)

        Return shifts
    End Function

    ''' <summary>
    ''' Grupperer shifts pr. dag og beregner totaler.
    ''' </summary>
    Friend Shared Function GroupByDay(shifts As List(Of ShiftInfo)) As List(Of WorkDayInfo)
        Dim days As New List(Of WorkDayInfo)
        If shifts Is Nothing OrElse shifts.Count = 0 Then Return days

        ' Dates with no shifts get no entry rather than a zero-hour day.
        For Each grp In shifts.GroupBy(Function(s) s.DateValue).OrderBy(Function(g) g.Key)
            Dim day As New WorkDayInfo()
            day.DateValue = grp.Key
            day.Shifts = grp.ToList()

            ' Total timer for FEA og aktiv tjeneste
            day.TotalHours = grp.Where(Function(s) s.IsActive OrElse s.IsFEA).Sum(Function(s) s.Hours)

            ' Er der aktiv tjeneste denne dag?
            day.HasActiveShift = grp.Any(Function(s) s.IsActive)

            day.HasBFShift = grp.Any(Function(s) s.IsBF)

            days.Add(day)
        Next

        Return days
    End Function

    ''' <summary>
    ''' Beregner timer mellem start og slut tid (0400 = 04:00).
    ''' Håndterer nattevagt: 22:00 → 06:00 = 8 timer.
    ''' Håndterer midnat krydsning: 20:00 → 02:00 = 6 timer.
    ''' </summary>
    Private Shared Function CalculateHours(startTime As Integer, endTime As Integer) As Decimal
        ' Times are HHMM integers: 730 means 07:30.
        Dim sH As Integer = startTime \ 100
        Dim sM As Integer = startTime Mod 100
        Dim eH As Integer = endTime \ 100
        Dim eM As Integer = endTime Mod 100

        Dim diffMinutes As Integer = (eH * 60 + eM) - (sH * 60 + sM)
        ' Equal start and end count as a full 24-hour shift.
        If diffMinutes = 0 Then
            diffMinutes = 1440 ' 24 timer
        ElseIf diffMinutes < 0 Then
            ' Crossing midnight: 2200 to 0600 gives 360 - 1320 = -960, plus 1440 = 480 minutes = 8
            ' hours.
            diffMinutes += 1440
        End If

        ' For valid HHMM times the result is above 0 and at most 24, e.g. 0730 to 1600 = 510
        ' minutes = 8.5.
        Return CDec(diffMinutes) / 60D
    End Function

End Class
