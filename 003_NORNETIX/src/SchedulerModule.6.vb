Imports System.Linq

Partial Module SchedulerModule

    Partial Public Class EmployeeInfo
        ' --- Grunddata og per-vagt state ---
        Public Property ID As String
        Public Property TargetHoursPerWeek As Integer
        Public Property CompetencyPercent As Dictionary(Of String, Integer)
        Public Property TotalAssignedHours As Integer
        Public Property WeeklyAssignedHours As Integer()
        Public Property WeeklyBFCount As Integer()
        ''' <summary>
        ''' 1D array, der spejler en Excel-række: [Uge][Dag]
        ''' day = 0..6 (Man..Søn), week = 0-baseret (0=Uge1, 1=Uge2, ...)
        ''' index = week * 7 + day
        ''' </summary>
        Public Property Schedule As String()      ' nu 1D
        ' timetal i perioden (uge 1–2)
        Public Property TargetHoursTotal As Integer

        Public Property MaxWeeklyHoursHard As Integer
        Public Property HourSlackPerWeek As Integer
        Public Property HourSlackTotal As Integer
        Public Property MaxBFPerWeek As Integer


        Public Property FunctionQuota As Dictionary(Of String, Integer)
    End Class

    ' === Let-håndterbar genimplementering i frivagten ===================

    ' Helhjælpere
    Public Function DayIndexFromWeekDow(week As Integer, dow As Integer) As Integer
        ' week er 1-baseret her; dow = 0..6 (Man..Søn).
        Return (week - 1) * 7 + dow
    End Function

    ' Udbredende (gentagende) blokke – “LINES”
    ' Eksempler:
    ' BlockEveryOtherWeek(functions, startWeekIndex:=0) -> hver anden uge fra uge 1
    ' BlockEveryOtherWeekOnDOW(functions, dow:=6, startWeekIndex:=0) -> hver anden søndag
    Public Function BlockEveryOtherWeek(functions As IEnumerable(Of String), Optional startWeekIndex As Integer = 0) As AssignmentConstraint
        ' "Hver anden uge": ubegrænset blokstart/længde (−1), aktivér på ALLE dage (−1 betyder alle DOW)
        ' remainder = startWeekIndex mod 2 (0 = uge 1 i 0-baseret, 1 = uge 2, etc.)
        Return New AssignmentConstraint(functions, New Integer() {-1}, 2, startWeekIndex Mod 2)
    End Function

    ''' <summary>
    ''' Pass a single weekday, with 0 = Monday as in Schedule. VB Mod keeps the sign, so a negative
    ''' startWeekIndex gives a negative remainder, e.g. -1 Mod 2 = -1; pass 0 or more.
    ''' </summary>
    Public Function BlockEveryOtherWeekOnDOW(functions As IEnumerable(Of String), dow As Integer, Optional startWeekIndex As Integer = 0) As AssignmentConstraint
        ' "Hver anden <dag i ugen>" (fx hver anden søndag): ubegrænset blokstart/længde (−1), aktivér KUN på den angivne DOW
        ' remainder = startWeekIndex mod 2 (0 = uge 1 i 0-baseret, 1 = uge 2, etc.)
        Return New AssignmentConstraint(functions, New Integer() {dow}, 2, startWeekIndex Mod 2)
    End Function

    ''' <summary>
    ''' The arguments go through unchanged. Unlike the two helpers above, weekRemainder is not
    ''' reduced by weekModulo, so pass it already in 0..weekModulo-1.
    ''' </summary>
    Public Function BlockOnWeekModulo(functions As IEnumerable(Of String), dows As Integer(), weekModulo As Integer, weekRemainder As Integer) _
    As AssignmentConstraint
        Return New AssignmentConstraint(functions,
                                        dows,
                                        weekModulo,
                                        weekRemainder)
    End Function
    
    ''' <summary>
    ''' Hoved metode der bruges til at påbegynde planlægning
    ''' </summary>
    ''' <param name="medarbejdere"></param>
    ''' <param name="Weeks">Antal uger der skal "beregenes"/indlæses</param>
    ''' <param name="FromDate"></param>
    ''' <remarks></remarks>
    Public Sub MainEmpl(medarbejdere As String(,), Weeks As Integer, FromDate As Integer, Optional sortOrder As StaffSortOrder = StaffSortOrder.ArrayOrder)

        ' 1) Byg medarbejder-baseinfo
        Dim staff As List(Of EmployeeInfo) = New List(Of EmployeeInfo)

        ' One employee per row: column 0 is the ID and column 1 the weekly target hours. CInt
        ' throws on text that is not numeric.
        For i As Integer = 0 To medarbejdere.GetLength(0) - 1

            ' Opret medarbejder med standard-kompetence/kapacitet (100/100)
            staff.Add(
                mkEmp(medarbejdere(i, 0).ToString,
                      CInt(medarbejdere(i, 1)),
                      New Tk(Of Integer, Integer, Integer, Integer)(100, 100, 100, 100),
                      Weeks
                      )
                )
        Next
        
        ' Sortér staff-rækkefølge — denne styrer hvem der "vælges først" når to har samme score,
        ' samt den rækkefølge hvori vægge-beregningerne vises.
        Select Case sortOrder
            ' OrderBy and OrderByDescending are stable, so employees with equal keys keep their
            ' array order in the sorted list.
            Case StaffSortOrder.LowestHoursFirst
                staff = staff.OrderBy(Function(e) e.TargetHoursPerWeek).ToList()
                Console.WriteLine("[INFO] Laveste timer først")
            Case StaffSortOrder.HighestHoursFirst
                staff = staff.OrderByDescending(Function(e) e.TargetHoursPerWeek).ToList()
                Console.WriteLine("[INFO] Højeste timer først")
            Case StaffSortOrder.FewestCompetenciesFirst
                staff = staff.OrderBy(Function(e) e.CompetencyPercent.Values.Sum()).ToList()
                Console.WriteLine("[INFO] Færreste kompetencer først")
            Case StaffSortOrder.MostCompetenciesFirst
                staff = staff.OrderByDescending(Function(e) e.CompetencyPercent.Values.Sum()).ToList()
                Console.WriteLine("[INFO] Fleste kompetencer først")
            Case StaffSortOrder.ArrayOrder
                Console.WriteLine("[INFO] Array-rækkefølge")
        End Select

        ' -------------------------------------------------------------
        ' Anbefalet blok pr. funktion pr. uge (sættes i EmployeeInfo.AssignmentBlocks)
        ' Kan senere overstyres, kombineres eller droppes efter behov.
        ' -------------------------------------------------------------

        ' BF="00002": hver anden uge (match "Aften" + "Nat") + hver anden søndag (WeekendDag)
        Dim person00002 = staff.FirstOrDefault(Function(x) x.ID = "00002")
        ' FirstOrDefault takes only the first match in the sorted list, so with duplicate IDs only
        ' one employee gets these blocks. An ID missing from the input adds nothing and raises no
        ' error.
        If person00002 IsNot Nothing Then
            ' Start week index 0 gives remainder 0, so the block applies in week indexes 0, 2, 4
            ' and so on, i.e. weeks 1, 3, 5.
            person00002.AssignmentBlocks.Add(BlockEveryOtherWeek({"Aften", "Nat"}, 0))
            person00002.AssignmentBlocks.Add(BlockEveryOtherWeekOnDOW({"WeekendDag"}, 6, 0))  ' hver anden søndag
        End If
        ' BF="00001": hver anden søndag (WeekendDag)
        Dim person00001 = staff.FirstOrDefault(Function(x) x.ID = "00001")
        If person00001 IsNot Nothing Then
            person00001.AssignmentBlocks.Add(BlockEveryOtherWeekOnDOW({"WeekendDag"}, 6, 0))  ' hver anden søndag
        End If

        ' 3) Definér funktionskrav
        Dim specs As New List(Of FunctionSpec)

        ' FunctionSpec - Funktion (WeekendDag) - Anvendes til weekend-arbejdere - Varer fra 7-15 (8 timer)
        specs.Add(New FunctionSpec With {
                  .Name = "WeekendDag",
                  .CountsPerWeekday = New Integer() {0, 0, 0, 0, 0, 3, 3},
                  .PairShift = False,
                  .StartTime = TimeSpan.FromHours(7), .EndTime = TimeSpan.FromHours(15),
                  .RequiresNextDayOff = False,
                  .RequireBFFriBefore = True,
                  .RequireBFMonAfter = True,
                  .Color = Color.Blue
                  })

        ' FunctionSpec - Funktion (Aften_Hverdag) - Anvendes til aften-hverdag - Varer fra 15-23 (8 timer)
        specs.Add(New FunctionSpec With {
                  .Name = "Aften_Hverdag",
                  .CountsPerWeekday = New Integer() {2, 2, 2, 2, 0, 0, 0}, ' 0=ma.
                  .PairShift = True,
                  .StartTime = TimeSpan.FromHours(15), .EndTime = TimeSpan.FromHours(23),
                  .RequiresNextDayOff = True,
                  .Color = Color.Yellow,
                  .MinDaysAfterNight = 1,
                  .MinDaysAfterEvening = 0,
                  .MinDaysAfterDay = 0
                  })

        ' FunctionSpec - Funktion (Aften_Weekend) - Anvendes til aften-weekend - Varer fra 15-23 (8 timer)
        specs.Add(New FunctionSpec With {
                  .Name = "Aften_Weekend",
                  .CountsPerWeekday = New Integer() {0, 0, 0, 0, 2, 2, 2}, ' 0=ma.
                  .PairShift = True,
                  .StartTime = TimeSpan.FromHours(15), .EndTime = TimeSpan.FromHours(23),
                  .RequiresNextDayOff = True,
                  .Color = Color.Orange,
                  .MinDaysAfterNight = 3,
                  .MinDaysAfterEvening = 0,
                  .MinDaysAfterDay = 0
                  })

        ' FunctionSpec - Funktion (Nat) - Anvendes til nat-funktion - Varer fra 23-7 (8 timer)
        specs.Add(New FunctionSpec With {
                  .Name = "Nat",
                  .CountsPerWeekday = New Integer() {1, 1, 1, 1, 1, 1, 1}, ' 0=ma.
                  .PairShift = False,
                  .StartTime = TimeSpan.FromHours(23), .EndTime = TimeSpan.FromHours(7),
                  .RequiresNextDayOff = True,
                  .Color = Color.Red
                  })

        ' FunctionSpec - Funktion (Dag) - Anvendes til alm. dag (40t/uge) - Varer fra 7-15 (8 timer)
        specs.Add(New FunctionSpec With {
                  .Name = "Dag",
                  .CountsPerWeekday = New Integer() {40, 40, 40, 40, 40, 0, 0}, ' 0=ma
                  .PairShift = False,
                  .StartTime = TimeSpan.FromHours(7), .EndTime = TimeSpan.FromHours(15),
                  .RequiresNextDayOff = False,
                  .Color = Color.White
                  })

        ' 4) Definér mønsterregler
        Dim patterns As New List(Of PatternRule)

        ' PatternRule - Mønsterregel (Aften_Hverdag) - Anvendes til aften-hverdag - Varer fra 15-23 (8 timer)
        patterns.Add(New PatternRule With {
                     .FuncName = "Aften_Hverdag",
                     .TriggerDOWs = {-1},
                     .Actions = New List(Of PatternAction) From {
                     New PatternAction With {
                         .RelativeDay = 1,
                         .SetCode = "Fri"}
                         }
                     })

        ' PatternRule - Mønsterregel (Aften_Weekend) - Anvendes til aften-weekend - Varer fra 15-23 (8 timer)
        patterns.Add(New PatternRule With {
                     .FuncName = "Aften_Weekend",
                     .TriggerDOWs = {-1},
                     .Actions = New List(Of PatternAction) From {
                     New PatternAction With {
                         .RelativeDay = 1,
                         .SetCode = "Fri"}
                         }
                     })

        'PatternRule - Mønsterregel (Nat) - Anvendes til nat-funktion - Varer fra 23-7 (8 timer)
        patterns.Add(New PatternRule With {
                     .FuncName = "Nat",
                     .TriggerDOWs = {6},
                     .Actions = New List(Of PatternAction) From {
                     New PatternAction With {
                         .RelativeDay = 1,
                         .SetCode = "Fri"
                         },
                     New PatternAction With {
                         .RelativeDay = 2,
                         .SetCode = "BF",
                         .ForceBF = True
                         }
                     }
                     })
        ' Nat has a second rule for trigger day 5. Its RelativeDay -1 action reaches one day
        ' before the trigger, and both of its BF actions set ForceBF.
        patterns.Add(New PatternRule With {
             .FuncName = "Nat",
             .TriggerDOWs = {5},
             .Actions = New List(Of PatternAction) From {
                 New PatternAction With {.RelativeDay = -1, .SetCode = "BF", .ForceBF = True},
                 New PatternAction With {.RelativeDay = 1, .SetCode = "Fri"},
                 New PatternAction With {.RelativeDay = 2, .SetCode = "BF", .ForceBF = True}
             }
                     })

        ' These steps fill in targets and quotas on the staff list before ScheduleAll runs, all
        ' for the same number of weeks.
        ComputeTargets(staff, Weeks)
        ComputeFunctionQuotas(staff, specs, Weeks)
        ComputeWeekendBlockQuotas(staff, specs, Weeks)
        ScheduleAll(staff, specs, patterns, Weeks)

    End Sub

    ''' <summary>
    ''' Writes each employee to the console and adds one DGV row per employee. The DGV must already
    ''' have at least weeks * 7 columns, and every Schedule at least weeks * 7 entries, since both
    ''' are indexed by wk * 7 + d.
    ''' </summary>
    Private Sub PrintCalendar(staff As List(Of EmployeeInfo), weeks As Integer, specs As List(Of FunctionSpec))

        Dim dowNames As String() = {"Man", "Tir", "Ons", "Tor", "Fre", "Lør", "Søn"}

        For Each e As EmployeeInfo In staff
            Console.WriteLine($"--- {e.ID} ---")

            ' ====== RÆKKE-HEADER + TIMER I DGV ======
            AutoStart.DGV.Rows.Add()
            ' The row just added is the last one, so every write below uses Rows.Count - 1.
            AutoStart.DGV.Rows(AutoStart.DGV.Rows.Count - 1).Height = 15
            ' F2 formats with the current culture, e.g. 3.5 shows as 3.50t, or as 3,50t under a
            ' Danish culture.
            AutoStart.DGV.Rows(AutoStart.DGV.Rows.Count - 1).HeaderCell.Value = $"--- {e.ID} --- {e.HoursBalance:F2}t"

            For wk As Integer = 0 To weeks - 1
                Console.Write($"Uge {wk + 1,2}: ")

                For d As Integer = 0 To 6
                    ' This uses the same 0-based layout as Schedule: week 2 (wk = 1), Wednesday (d
                    ' = 2) gives 1 * 7 + 2 = 9. DayIndexFromWeekDow(2, 2) also gives 9, because it
                    ' takes a 1-based week.
                    Dim code As String = e.Schedule(wk * 7 + d)

                    ' Konsol
                    Console.Write($"{dowNames(d)}={code,-12} ")

                    ' ========= GRID =========
                    Dim colIdx As Integer = wk * 7 + d

                    ' The code is padded on the right to 12 characters, so it must be trimmed
                    ' before it is compared with spec names. Longer codes are not cut.
                    Dim value As String = $"{code,-12}"
                    AutoStart.DGV.Rows(AutoStart.DGV.Rows.Count - 1).Cells(colIdx).Value = value

                    ' Farve for funktioner
                    For i = 0 To specs.Count - 1
                        ' This is an exact, case-sensitive match, and the first matching spec
                        ' wins. Codes such as Fri or BF match no spec and keep the column's
                        ' default colour.
                        If specs(i).Name = value.Trim() Then
                            AutoStart.DGV.Rows(AutoStart.DGV.Rows.Count - 1).Cells(colIdx).Style.BackColor = specs(i).Color
                            Exit For
                        End If
                    Next

                    ' ========= FØRSTE MDV: HEADER = UGE + DAGNAVN =========
                    If e.ID = staff(0).ID Then
                        ' Headers and weekend colours are set only while writing the first
                        ' employee in staff. Only Monday gets the week label plus a line break, so
                        ' each label appears once per seven columns.
                        Dim headerPrefix As String =
                            If(d = 0, $"Uge {wk + 1,2}" & vbCrLf, "")

                        ' Weekend columns 5 and 6 get a LightBlue default. A cell's own
                        ' Style.BackColor set above takes precedence, so function colours still
                        ' show on weekends.
                        If d = 5 OrElse d = 6 Then
                            AutoStart.DGV.Columns(colIdx).DefaultCellStyle.BackColor = Color.LightBlue
                        End If

                        AutoStart.DGV.Columns(colIdx).HeaderText =
                        headerPrefix & $"{dowNames(d)} "
                    End If
                Next

                ' WeekendWorkedWeek is read with the 0-based week index wk.
                Console.Write("  | Weekend? " & If(e.WeekendWorkedWeek(wk), "Ja", "Nej"))
                Console.WriteLine()
            Next

            Console.WriteLine()
        Next
    End Sub

    ''' <summary>
    ''' Rows are cleared first so repeated calls do not stack rows. Columns are not touched and must
    ''' already number at least weeks * 7. cov.Need and cov.Cover need an entry for every spec name
    ''' covering every day index.
    ''' </summary>
    Private Sub PrintDailyCoverage(staff As List(Of EmployeeInfo), specs As List(Of FunctionSpec),
                                weeks As Integer, cov As Coverage)
        Console.WriteLine(vbCrLf & "=== DAGLIG DÆKNING ===")
        With AutoStart
            ' Appends, so earlier text in TextBox1 is kept.
            .TextBox1.Text &= vbCrLf & "=== DAGLIG DÆKNING ===" & vbCrLf
        End With
        Dim dowNames As String() = {"Man", "Tir", "Ons", "Tor", "Fre", "Lør", "Søn"}

        ' === Bemandingsskema ===
        ' === FYLD DGVOptal MED DAGLIG DÆKNING ===
        AutoStart.DGVOptal.Rows.Clear()

        For Each spec As FunctionSpec In specs
            Console.WriteLine(vbCrLf & $"Funktion: {spec.Name}")

            ' ---- Række per funktion ----
            AutoStart.DGVOptal.Rows.Add()
            Dim rowIdx As Integer = AutoStart.DGVOptal.Rows.Count - 1
            AutoStart.DGVOptal.Rows(rowIdx).HeaderCell.Value = spec.Name

            For wk As Integer = 0 To weeks - 1
                For d As Integer = 0 To 6
                    Dim dayIdx As Integer = wk * 7 + d
                    Dim need As Integer = cov.Need(spec.Name)(dayIdx)
                    Dim have As Integer = cov.Cover(spec.Name)(dayIdx)
                    Dim text As String = $"{have}/{need}"

                    AutoStart.DGVOptal.Rows(rowIdx).Cells(dayIdx).Value = text

                    ' The >= test comes first, so a day with need 0 and nobody assigned shows 0/0
                    ' in green, not coral. Dag on days 5 and 6 is an example of this.
                    If have >= need Then
                        ' Fuldt dækket
                        AutoStart.DGVOptal.Rows(rowIdx).Cells(dayIdx).Style.BackColor = Color.LightGreen
                    ElseIf have = 0 Then
                        ' Ingen dækning
                        AutoStart.DGVOptal.Rows(rowIdx).Cells(dayIdx).Style.BackColor = Color.LightCoral
                    Else
                        ' Delvist dækket
                        AutoStart.DGVOptal.Rows(rowIdx).Cells(dayIdx).Style.BackColor = Color.LightYellow
                    End If
                    AutoStart.DGVOptal.Rows(rowIdx).HeaderCell.Style.BackColor = spec.Color

                    ' ---- Headers kun én gang (fra første række) ----
                    If rowIdx = 0 Then
                        ' Columns are shared by all rows, so headers and weekend colours are
                        ' written only while filling the first row.
                        Dim header As String =
                        CStr(If(d = 0, $"Uge {wk + 1}" & vbCrLf, "")) & dowNames(d) ' 0 indeks.

                        AutoStart.DGVOptal.Columns(dayIdx).HeaderText = header

                        If d = 5 OrElse d = 6 Then
                            AutoStart.DGVOptal.Columns(dayIdx).DefaultCellStyle.BackColor = Color.LightBlue
                        End If
                    End If
                Next
            Next
        Next


        ' Under-dækket
        Console.WriteLine(vbCrLf & "Under-dækket:")

        ' This is a flag set by the first shortfall found; it does not hold a count.
        Dim totalGap As Boolean = False

        For Each spec As FunctionSpec In specs
            ' Covers days 0 to weeks * 7 - 1, the same range as the grid above.
            For idx As Integer = 0 To weeks * 7 - 1 'Dag i Uge.
                If cov.Cover(spec.Name)(idx) < cov.Need(spec.Name)(idx) Then
                    ' Følgende 2 skal bruges til listen nedenfor
                    Dim wk As Integer = DayIndexToWeek(idx)
                    Dim dw As Integer = DOW(idx)
                    ' Only shortfalls are listed; e.g. need 3 and cover 1 prints "mangler 2".
                    ' Over-coverage never appears here.
                    Dim gap As Integer = cov.Need(spec.Name)(idx) - cov.Cover(spec.Name)(idx)
                    Console.WriteLine($"  {spec.Name} Uge {wk + 1} {dowNames(dw)}: mangler {gap}")
                    totalGap = True
                End If
            Next
        Next
        ' Gap lines go only to the console. TextBox1 receives a line only when nothing is short.
        If Not totalGap Then
            Console.WriteLine("  Alt fuldt dækket!")
            With AutoStart
                .TextBox1.Text &= "  Alt dækket!" & vbCrLf
            End With

        End If
        Console.WriteLine()
    End Sub

End Module
