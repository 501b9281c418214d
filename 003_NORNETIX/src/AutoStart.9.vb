Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Public Class AutoStart
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Håndterer overførsel af plan til databasen
    ''' - Validerer at der er en plan at overføre
    ''' </summary>
    Private Sub C_Click(sender As Object, e As EventArgs) Handles C.Click
        ' Validér at der er en plan at overføre
        If currentStaff Is Nothing OrElse currentStaff.Count = 0 Then
            MessageBox.Show("Ingen plan at overføre. Kør 'Opret plan' først.",
                           "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        If MessageBox.Show("Er du sikker på at du vil overføre planen til databasen?",
                          "Bekræft overførsel", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

            ' PERFORMANCE-OPTIMERET OVERFØRSEL
            Dim startDate As Date = DateTimePicker1.Value.Date
            ' Example: 4 weeks gives 28 days, indexes 0 to 27.
            Dim days As Integer = Convert.ToInt32(Weeks.Value * 7)

            ShowProgress(100, "Forbereder overførsel...")
            UpdateProgress(0, "Henter vagtdata...")

            ' ============================================================
            ' TRIN 0: HENT VAGT->FUNKTION MAPPING
            ' ============================================================
            Dim vagtToFunktion As New Dictionary(Of String, String)()

            Dim smvCmd = "SELECT VagtID, FunktionId FROM Plan_Autoroaster_Vagter WHERE Lnogle = @Lnogle AND Aplan = @Aplan"
            Dim smvParams As SqlParameter() = {
                New SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle),
                New SqlParameter("@Aplan", Plannr)
            }

            Dim smvObj = connect_db.SQL_conV2(smvCmd, "Vagter", "HentVagtMapping", smvParams, False, True, "", "")
            If smvObj.Tables("Vagter") IsNot Nothing Then
                For Each row As DataRow In smvObj.Tables("Vagter").Rows
                    ' Rows missing either value are dropped. A VagtID that repeats keeps the last
                    ' FunktionId read.
                    Dim vagtId As String = row("VagtID")?.ToString()
                    Dim funktionId As String = row("FunktionId")?.ToString()

                    If Not String.IsNullOrEmpty(vagtId) AndAlso Not String.IsNullOrEmpty(funktionId) Then
                        vagtToFunktion(vagtId) = funktionId
                    End If
                Next
            End If

            ' ============================================================
            ' TRIN 1: HENT ALLE EKSISTERENDE UGEPLAN-DATA
            ' ============================================================
            UpdateProgress(1, "Henter ugeplan-data...")

            Dim startDateInt As Integer = CInt(startDate.ToString("yyyyMMdd"))
            ' The end date is inclusive, so 28 days ends 27 days after the start. yyyyMMdd
            ' integers sort in date order, which makes the >= and <= range in the query valid.
            Dim endDate As Date = startDate.AddDays(days - 1)
            Dim endDateInt As Integer = CInt(endDate.ToString("yyyyMMdd"))

            ' Byg en dictionary af eksisterende data: dato -> DataRow
            Dim existingUgeplan As New Dictionary(Of Integer, DataRow)

            Dim bulkCmd = "SELECT * FROM Ugeplan WHERE Lnogle = @Lnogle AND Aplan = @Aplan AND Dato >= @Fra AND Dato <= @Til"
            Dim bulkParams As SqlParameter() = {
                New SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle),
                New SqlParameter("@Aplan", Plannr),
                New SqlParameter("@Fra", startDateInt),
                New SqlParameter("@Til", endDateInt)
            }

            Dim bulkObj = connect_db.SQL_conV2(bulkCmd, "UgeplanBatch", "HentAlleUgeplan", bulkParams, False, True, "", "")
            If bulkObj.Tables("UgeplanBatch") IsNot Nothing Then
                For Each row As DataRow In bulkObj.Tables("UgeplanBatch").Rows
                    Dim dato As Integer = CInt(row("Dato"))
                    ' If several rows share a date, the last one read wins.
                    existingUgeplan(dato) = row  ' Overskriver duplikater - vi bruger seneste
                Next
            End If

            ' ============================================================
            ' TRIN 2: HENT FUNKTIONER
            ' ============================================================
            UpdateProgress(2, "Henter funktioner...")

            Dim allFunktionNrs As New List(Of String)()
            ' Mapping: funktionNr -> Navn
            Dim funktionNavnMap As New Dictionary(Of String, String)()

            Dim funkCmd = "SELECT Nr, Navn FROM Ugeplanadmin WHERE Lnogle = @Lnogle AND Aplan = @Aplan"
            Dim funkParams As SqlParameter() = {
                New SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle),
                New SqlParameter("@Aplan", Plannr)
            }

            Dim funkObj = connect_db.SQL_conV2(funkCmd, "Funktioner", "HentFunktioner", funkParams, False, True, "", "")
            If funkObj.Tables("Funktioner") IsNot Nothing Then
                For Each row As DataRow In funkObj.Tables("Funktioner").Rows
                    Dim funkNr As String = row("Nr")?.ToString()
                    Dim funkNavn As String = row("Navn")?.ToString()
                    If Not String.IsNullOrEmpty(funkNr) Then
                        allFunktionNrs.Add(funkNr)
                        ' Gem mapping: funktionNr -> Navn (brug funkNr hvis Navn mangler)
                        funktionNavnMap(funkNr) = If(funkNavn, funkNr)
                    End If
                Next
            End If

            ' ============================================================
            ' TRIN 3: SCAN FOR KONFLIKTER (EKSISTERENDE DATA)
            ' ============================================================
            ' Vi tjekker om der allerede ligger noget vi vil overskrive/tilføje.
            ' Hvis ja - spring den specifikke post over.
            UpdateProgress(3, "Henter eksisterende arbejdstider...")

            ' Hent eksisterende arbejdstider for at tjekke konflikter senere
            ' VIGTIGT: Hent for ALLE medarbejdere i planen (ikke kun aktive)
            Dim allUserIds() As String = currentStaff.Select(Function(em) em.ID.ToString.Trim("[", "]")).ToArray
            Dim allExistingArbejdsTider(,) As String = Nothing

            Try
                ' If this fails the transfer stops here, before anything is written to the
                ' database.
                allExistingArbejdsTider = CodeToFromDB.GetUserCodeFromDB(days, allUserIds, startDateInt, False, False)
            Catch ex As Exception
                Console.WriteLine($"[OVERFØRSEL] Kunne ikke hente User_Codes: {ex.Message}")
                HideProgress()
                MessageBox.Show($"Kunne ikke hente eksisterende arbejdstider. Overførslen er afbrudt.{vbCrLf}{ex.Message}",
                               "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End Try

            UpdateProgress(5, "Scanner for konflikter...")

            Dim conflictList As New List(Of String)()
            Dim conflictKeys As New HashSet(Of String)() ' Format: "empId|dayIndex"

            Dim scanCount As Integer = 0
            For Each emp In currentStaff
                scanCount += 1
                ' The scan fills 5 to 15 percent and the transfer fills 15 to 99. Example:
                ' employee 3 of 6 gives 5 + 5 = 10. VB "/" divides as floating point, so the
                ' fraction is not truncated.
                UpdateProgress(5 + CInt((scanCount / currentStaff.Count) * 10),
                              $"Scanner konflikter: {emp.Name} ({scanCount}/{currentStaff.Count})")

                For dayIdx As Integer = 0 To days - 1
                    Dim currentDate As Date = startDate.AddDays(dayIdx)
                    Dim currentDateInt As Integer = CInt(currentDate.ToString("yyyyMMdd"))

                    ' A. Tjek funktionskonflikt
                    If emp.ScheduleVagtID.ContainsKey(dayIdx) AndAlso Not String.IsNullOrEmpty(emp.ScheduleVagtID(dayIdx)) Then
                        ' Tjek om dagen er en bevægelse (starter med *)
                        Dim shiftNameForConflict As String = ""
                        ' Schedule can be shorter than the period. Days beyond it are treated as
                        ' having an empty name.
                        If dayIdx >= 0 AndAlso dayIdx < emp.Schedule.Length Then
                            shiftNameForConflict = If(emp.Schedule(dayIdx), "")
                        End If

                        ' Days whose name starts with "*" are movements. They never produce a
                        ' conflict here.
                        If Not shiftNameForConflict.StartsWith("*") Then
                            Dim currentVagtID As String = emp.ScheduleVagtID(dayIdx)
                            Dim currentEmpId As String = emp.ID.ToString.Trim("[", "]")
                            ' The key uses the untrimmed ID. Steps 4 and 5 build the same
                            ' "ID|dayIdx" string, so all three places must format it identically
                            ' or skipped days will be written anyway.
                            Dim conflictKey As String = emp.ID.ToString() & "|" & dayIdx
                            Dim dateStr As String = currentDate.ToString("dd-MM-yyyy")

                            ' Find den funktion vi vil overføre til
                            Dim targetFunktionNr As String = ""
                            If vagtToFunktion.ContainsKey(currentVagtID) Then
                                targetFunktionNr = vagtToFunktion(currentVagtID)
                            End If

                            ' Tjek om dagen allerede er oprettet i en ugeplan
                            If existingUgeplan.ContainsKey(currentDateInt) Then
                                Dim existingFunktioner As List(Of KeyValuePair(Of String, String)) = FindEmployeeInAnyRColumn(
                                    existingUgeplan(currentDateInt), currentEmpId, allFunktionNrs, funktionNavnMap)

                                If existingFunktioner IsNot Nothing AndAlso existingFunktioner.Count > 0 Then
                                    ' Konflikt kun hvis:
                                    ' 1. Medarbejderen er allerede i en ANDEN funktion (ikke den vi prøver at planlægge)
                                    ' 2. Flere funktioner (absolut konflikt)
                                    Dim isAlreadyInTargetFunktion As Boolean = False
                                    ' A same-function match is only possible with exactly one
                                    ' existing function and a known target. If the VagtID has no
                                    ' mapping, any existing assignment counts as a conflict.
                                    If existingFunktioner.Count = 1 AndAlso Not String.IsNullOrEmpty(targetFunktionNr) Then
                                        ' Tjek om eksisterende funktion er den samme som target
                                        Dim existingFunk = existingFunktioner(0)
                                        isAlreadyInTargetFunktion = (existingFunk.Key = targetFunktionNr)
                                    End If

                                    If Not isAlreadyInTargetFunktion Then
                                        ' Konflikt: I en anden funktion end targetFunktion, eller i flere funktioner
                                        Dim funktionNavnListe As String = String.Join(", ", existingFunktioner.Select(Function(f) f.Value))
                                        conflictList.Add($"{emp.Name} ({currentEmpId}) - {dateStr}: allerede i funktion {funktionNavnListe}")
                                        conflictKeys.Add(conflictKey)
                                        ' This skips the work-time check, so each employee-day
                                        ' gets at most one conflict line and one key.
                                        Continue For
                                    End If
                                End If
                            End If

                            ' B. Tjek arbejdstid-konflikt (eksisterende kode i User_Code)
                            ' Vi bruger allExistingArbejdsTider som vi hentede tidligere
                            If HasExistingUserCode(allExistingArbejdsTider, dayIdx, currentEmpId) Then
                                conflictList.Add($"{emp.Name} ({currentEmpId}) - {dateStr}: arbejdstid allerede indkodet")
                                conflictKeys.Add(conflictKey)
                            End If
                        End If
                    End If
                Next
            Next

            If conflictList.Count > 0 Then
                ' At most 30 lines are listed. Example: 45 conflicts shows 30 lines plus "... og
                ' 15 flere".
                Dim maxConflicts As Integer = 30
                Dim conflictMsg As String = $"Der blev fundet {conflictList.Count} konflikter med eksisterende data:" & vbCrLf & vbCrLf
                ' The upper bound is the smaller of the last index and 29, so short lists are not
                ' overrun.
                For i As Integer = 0 To Math.Min(conflictList.Count - 1, maxConflicts - 1)
                    conflictMsg &= conflictList(i) & vbCrLf
                Next
                If conflictList.Count > maxConflicts Then
                    conflictMsg &= $"... og {conflictList.Count - maxConflicts} flere" & vbCrLf
                End If
                conflictMsg &= vbCrLf & "Disse poster SPRINGES OVER. Resten gemmes." & vbCrLf & "Vil du fortsætte?"

                ' Everything up to here only reads from the database. Declining at this point
                ' leaves it untouched and the plan still marked dirty.
                If MessageBox.Show(conflictMsg, "Konflikter fundet", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes Then
                    HideProgress()
                    Return
                End If
            End If

            ' ============================================================
            ' TRIN 4: OVERFØR FUNKTIONER OG ARBEJDSTIDER
            ' ============================================================
            UpdateProgress(15, "Starter overførsel...")

            Dim funkSavedCount As Integer = 0
            Dim codeSavedCount As Integer = 0
            ' This counts employee-days, not records. One skipped day can hold both a function and
            ' a work-time code.
            Dim skippedCount As Integer = conflictKeys.Count
            Dim processedCount As Integer = 0

            For Each curEmp In currentStaff
                processedCount += 1
                UpdateProgress(15 + CInt((processedCount / currentStaff.Count) * 84),
                              $"Overfører {curEmp.Name} ({processedCount}/{currentStaff.Count}) - funk: {funkSavedCount}, arb.tider: {codeSavedCount}")
                For dayIdx As Integer = 0 To days - 1
                    Dim currentDate As Date = startDate.AddDays(dayIdx)
                    Dim currentDateInt As Integer = CInt(currentDate.ToString("yyyyMMdd"))
                    Dim conflictKey As String = curEmp.ID.ToString() & "|" & dayIdx

                    ' Hvis conflictKey findes i vores liste (fra trin 3), skal vi ikke overføre.
                    If conflictKeys.Contains(conflictKey) Then
                        Continue For
                    End If

                    ' A. Funktioner
                    If curEmp.ScheduleVagtID.ContainsKey(dayIdx) AndAlso Not String.IsNullOrEmpty(curEmp.ScheduleVagtID(dayIdx)) Then
                        Dim currentVagtID As String = curEmp.ScheduleVagtID(dayIdx)
                        If vagtToFunktion.ContainsKey(currentVagtID) Then
                            Dim funktionId As String = vagtToFunktion(currentVagtID)

                            ' False covers three cases: already assigned, no Ugeplan row for the
                            ' date, or an error. None of them is counted or logged.
                            If SaveToUgeplanRColumn(curEmp.ID, currentDateInt, funktionId, Plannr) Then
                                funkSavedCount += 1

                                ' Log add funktion plus vagtkode (AP)
                                Plan_log.Ugeplan_log_Function(curEmp.ID, "+(AP)", funktionId, currentDateInt.ToString,
                                                              Plannr, Plan_funk.Logon_user.Id1, "",
                                                              "Ugeplan", "")
                            End If
                        End If
                    End If

                    ' B. Arbejdstid
                    Dim shiftName As String = ""
                    If dayIdx >= 0 AndAlso dayIdx < curEmp.Schedule.Length Then
                        shiftName = If(curEmp.Schedule(dayIdx), "")
                    End If

                    If Not shiftName.StartsWith("*") AndAlso
                       curEmp.ScheduleUgeplanKodeId.ContainsKey(dayIdx) AndAlso
                       Not String.IsNullOrEmpty(curEmp.ScheduleUgeplanKodeId(dayIdx)) Then

                        Dim ugeplanKodeId As String = curEmp.ScheduleUgeplanKodeId(dayIdx)

                        ' Hent den fulde kode streng
                        If UgeplanKoderData.ContainsKey(ugeplanKodeId) Then
                            Dim fullCodeString As String = UgeplanKoderData(ugeplanKodeId)

                            ' A code made only of '|', '.' and spaces is treated as empty and not
                            ' saved.
                            If Not String.IsNullOrEmpty(fullCodeString.Trim("|", ".", " ")) Then
                                ' Denne kode skal hentes fra vores data og sendes til databasen.
                                Dim rawKoder As String = "|" & fullCodeString
                                ' The stored string always starts with "|", added in front of the
                                ' code string from UgeplanKoderData.
                                CodeToFromDB.SaveCodeToUserCodeDBV2(Plannr, CInt(curEmp.ID), currentDateInt, rawKoder, Nothing,
                                                                    False, True, True, False)
                                codeSavedCount += 1
                                ' Log add user code plus Nr. plus vagtkode
                                Plan_log.Ugeplan_log(curEmp.ID, currentDateInt.ToString, fullCodeString &
                                                     Chr(254) & " (AP) ", "",
                                                        Plan_funk.Logon_user.Id1.ToString, Plannr, "Ugeplan", Nothing)
                            End If
                        End If
                    End If
                Next
            Next

            ' ============================================================
            ' TRIN 5: Bevægelsesregler (Transfer Rules) - Gem SFV/BF/Fri
            ' ============================================================
            Dim transferCount As Integer = 0
            ' Rules that are disabled or have no codes are dropped here, so a match always has
            ' something to save.
            Dim transferRules = CurrentSettings.TransferRules.Where(Function(r) r.Enabled AndAlso Not String.IsNullOrEmpty(r.VagtkodeKoder)).ToList()

            If transferRules.Count > 0 Then
                For Each emp In currentStaff
                    For dayIdx As Integer = 0 To days - 1
                        Dim currentDate As Date = startDate.AddDays(dayIdx)
                        Dim currentDateInt As Integer = CInt(currentDate.ToString("yyyyMMdd"))

                        Dim dayShiftName As String = If(dayIdx >= 0 AndAlso dayIdx < emp.Schedule.Length, If(emp.Schedule(dayIdx), ""), "")

                        ' Hvis dagen starter med '*' er det en bevægelse. Vi springer den over.
                        If dayShiftName.StartsWith("*") AndAlso dayShiftName.Length > 1 Then
                            Continue For
                        End If

                        Dim conflictKey As String = emp.ID.ToString() & "|" & dayIdx
                        If conflictKeys.Contains(conflictKey) Then
                            Continue For
                        End If

                        ' Tjek for eksisterende kode i User_Code (allExistingArbejdsTider) - overskriv kun hvis tom eller '|'
                        Dim curEmpId As String = emp.ID.ToString.Trim("[", "]")
                        ' allExistingArbejdsTider was read before step 4, so codes written in step
                        ' 4B on the same day are not seen here. This check only protects codes
                        ' that were in the database before the transfer started.
                        If HasExistingUserCode(allExistingArbejdsTider, dayIdx, curEmpId) Then
                            Continue For
                        End If

                        ' Match bevægelsesregel
                        Dim matchedCode As String = Nothing
                        Dim cleanDayName As String = NormalizeShiftName(dayShiftName)

                        For Each rule In transferRules
                            ' The raw name is compared case-sensitively. The normalized name is
                            ' compared ignoring case, and only when it is not empty. The first
                            ' matching rule in list order wins.
                            If dayShiftName = rule.ScheduleName OrElse
                               (Not String.IsNullOrEmpty(cleanDayName) AndAlso String.Equals(cleanDayName, rule.ScheduleName, StringComparison.OrdinalIgnoreCase)) Then
                                matchedCode = rule.VagtkodeKoder
                                Exit For
                            End If
                        Next

                        If matchedCode IsNot Nothing AndAlso matchedCode.Length > 0 Then
                            ' Gem kode i User_Code
                            CodeToFromDB.SaveCodeToUserCodeDBV2(Plannr, CInt(emp.ID), currentDateInt, "|" & matchedCode, Nothing,
                                                                False, True, True, False)
                            transferCount += 1
                            ' Log add user code plus Nr. plus vagtkode
                            Plan_log.Ugeplan_log(emp.ID, currentDateInt.ToString, matchedCode &
                                                 Chr(254) & " (AP) ", "",
                                                    Plan_funk.Logon_user.Id1.ToString, Plannr, "Ugeplan", Nothing)
                        End If
                    Next
                Next
            End If

            ' Færdig! Konflikter er allerede tjekket

            UpdateProgress(100, "Færdig!")
            HideProgress()

            ' The dirty flag is only cleared after a full run, not when the user cancels.
            _planIsDirty = False

            Dim successMsg As String = $"Planen er overført til databasen.{vbCrLf}{vbCrLf}" &
                       $"Funktioner gemt: {funkSavedCount}{vbCrLf}" &
                       $"Arbejdstider gemt: {codeSavedCount}"

            If skippedCount > 0 Then
                successMsg &= $"{vbCrLf}Poster sprunget over (konflikter): {skippedCount}"
            End If

            If transferCount > 0 Then
                successMsg &= $"{vbCrLf}Overførte koder (Fri/BF/mv.): {transferCount}"
            End If

            MessageBox.Show(successMsg, "Færdig", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Gemmer en medarbejders tilknytning til funktion i Ugeplan (R-kolonne)
    ''' Format i R-kolonnen: ",[empId1],[empId2]" eller "[empId1],[empId2]"
    ''' </summary>
    Private Function SaveToUgeplanRColumn(empId As String, dateInt As Integer, funktionId As String, plannr As String) As Boolean
        ' A column name cannot be passed as a parameter, so it is quoted in brackets with "]"
        ' doubled.
        Dim columnName As String = "r" & funktionId
        Dim empIdFormatted As String = "[" & empId & "]"

        Try
            ' Hent den specifikke række for at tjekke om der allerede er en værdi
            Dim checkCmd = $"SELECT [{columnName.Replace("]", "]]")}] FROM Ugeplan WHERE Dato = @Dato AND Lnogle = @Lnogle AND Aplan = @Aplan"
            Dim checkParams As SqlParameter() = {
            New SqlParameter("@Dato", dateInt),
            New SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle),
            New SqlParameter("@Aplan", plannr)
        }

            Dim checkObj = connect_db.SQL_conV2(checkCmd, "Ugeplan", "HentRKolonne", checkParams, False, True, "", "")

            Dim newValue As String = empIdFormatted

            If checkObj.Tables("Ugeplan") IsNot Nothing AndAlso checkObj.Tables("Ugeplan").Rows.Count > 0 Then
                ' Der findes en række i Ugeplan for denne dato
                Dim existingValue As String = ""

                Try
                    ' If the column is missing from the result it is treated as empty, and the
                    ' employee becomes its only entry.
                    existingValue = checkObj.Tables("Ugeplan").Rows(0).Item(columnName)?.ToString()
                Catch
                    ' Kolonne kunne ikke læses
                    existingValue = ""
                End Try

                If Not String.IsNullOrEmpty(existingValue) Then
                    ' Tjek om medarbejderen allerede er i funktionen
                    If existingValue.Contains(empIdFormatted) Then
                        ' Ingen ændring nødvendig - returner false for ikke at spamme log
                        Return False
                    Else
                        ' Tilføj til eksisterende (komma-separeret)
                        newValue = existingValue & "," & empIdFormatted
                    End If
                End If
                ' Hvis kolonne er tom, bruger vi bare newValue (empIdFormatted)
            Else
                ' Ingen række i Ugeplan for denne dato - log og returner false
                Console.WriteLine($"[OVERFØRSEL] Ingen Ugeplan-række fundet for dato {dateInt}, plannr {plannr}")
                ' No row is created here. The date must already have a Ugeplan row, or the
                ' assignment is silently skipped.
                Return False
            End If

            ' Opdater Ugeplan med den nye værdi
            Dim updateCmd = $"UPDATE Ugeplan SET [{columnName.Replace("]", "]]")}] = @NewValue WHERE Dato = @Dato AND Lnogle = @Lnogle AND Aplan = @Aplan"
            Dim updateParams As SqlParameter() = {
            New SqlParameter("@NewValue", newValue),
            New SqlParameter("@Dato", dateInt),
            New SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle),
            New SqlParameter("@Aplan", plannr)
        }

            connect_db.SQL_commandV2(updateCmd, "OpdaterRKolonne", updateParams, True, "")

            ' True only means the UPDATE was issued. The result of SQL_commandV2 is not checked.
            Return True

        Catch ex As Exception
            ' Log fejl til konsollen i stedet for at stoppe
            Console.WriteLine($"[OVERFØRSEL FEJL] SaveToUgeplanRColumn: {ex.Message}")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Tjekker om medarbejderen findes i en ALLEREDE oprettet ugeplan-række
    ''' Returnerer liste af alle funktioner medarbejderen er tilknyttet (som KeyValuePair: funktionNr, funktionNavn)
    ''' </summary>
    Private Function FindEmployeeInAnyRColumn(ugeplanRow As DataRow, empId As String,
                                               allFunktionNrs As List(Of String),
                                               funktionNavnMap As Dictionary(Of String, String)) As List(Of KeyValuePair(Of String, String))
        Dim foundFunktioner As New List(Of KeyValuePair(Of String, String))()
        Dim empIdFormatted As String = "[" & empId & "]"

        ' Only function numbers listed in Ugeplanadmin are checked. Other r-columns in the row are
        ' ignored.
        For Each funkNr In allFunktionNrs
            Dim columnName As String = "r" & funkNr

            Try
                ' Function columns missing from the row's table are skipped without error.
                If ugeplanRow.Table.Columns.Contains(columnName) Then
                    Dim columnValue As String = ugeplanRow(columnName)?.ToString()
                    If Not String.IsNullOrEmpty(columnValue) AndAlso columnValue.Contains(empIdFormatted) Then
                        ' Medarbejderen findes i denne R-kolonne
                        ' Brug mapping for funktionsnavn, eller funktionsnr hvis navn ikke findes
                        Dim funkNavn = If(funktionNavnMap.ContainsKey(funkNr), funktionNavnMap(funkNr), funkNr)
                        foundFunktioner.Add(New KeyValuePair(Of String, String)(funkNr, funkNavn))
                    End If
                End If
            Catch
                ' Ignorer fejl ved læsning af kolonne
                Continue For
            End Try
        Next

        Return foundFunktioner
    End Function

    ''' <summary>
    ''' Tjekker om der allerede er en ARBEJDSTID-kode i User_Code for denne medarbejder på denne dato
    ''' Returnerer True hvis der er noget andet end '|', '.' eller tom streng
    ''' </summary>
    Private Function HasExistingUserCode(allCodes As String(,), dayIdx As Integer, empId As String) As Boolean
        ' Tjek om allCodes er initialiseret og indekset er gyldigt
        If allCodes Is Nothing OrElse dayIdx < 0 OrElse dayIdx > allCodes.GetUpperBound(0) Then
            ' A missing array or an out-of-range day counts as "no existing code", so the caller
            ' goes ahead and writes.
            Return False
        End If

        ' Only column 0 of the second dimension is read. Row dayIdx holds the whole day as one
        ' string covering all employees.
        Dim dagsAlleKoder As String = allCodes(dayIdx, 0)

        ' Hvis der slet ikke er nogen koder for denne dag
        If String.IsNullOrEmpty(dagsAlleKoder) Then
            Return False
        End If

        ' Opbyg søge-prefix for medarbejderen.
        Dim empIdFormatted As String = $",[{empId}]|"
        Dim empStartIndex As Integer

        ' Find medarbejder-sektionen i den samlede dags-streng
        empStartIndex = dagsAlleKoder.IndexOf(empIdFormatted)

        If empStartIndex < 0 Then
            ' Medarbejderen er slet ikke fundet på denne dag.
            Return False
        End If

        ' Find værdien: starter lige EFTER "[empId]|"
        Dim valueStartIndex As Integer = empStartIndex + empIdFormatted.Length
        If valueStartIndex >= dagsAlleKoder.Length Then
            ' Safety-check
            Return False
        End If

        ' Find start på NÆSTE medarbejder-sektion (for at vide hvor vores værdi slutter)
        Dim nextEmployeeStartIndex As Integer = dagsAlleKoder.IndexOf(",", valueStartIndex)

        ' Hvis der ikke er flere medarbejdere, er resten af strengen vores value
        If nextEmployeeStartIndex < 0 Then
            nextEmployeeStartIndex = dagsAlleKoder.Length
        End If

        ' Udtræk værdien
        Dim valuePart As String = dagsAlleKoder.Substring(valueStartIndex, nextEmployeeStartIndex - valueStartIndex).Trim()

        ' Kriteriet: En værdi eksisterer hvis den indeholder noget andet end '|', '.' eller mellemrum.
        Return Not String.IsNullOrEmpty(valuePart.Trim("|", ".", " "))
    End Function

    Private Sub CheckBoxOnlyWeekendShift_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxOnlyWeekendShift.CheckedChanged

    End Sub

End Class
