' Loads roster configuration for the current municipality key (ParameterGrouddata.Lokalnogle) and
' plan (Plannr) from SQL tables into the form, saves the fairness lookback back, and fills the
' profile ComboBox. Before touching an optional table, the V3Config and profile loaders and the
' save handler ask INFORMATION_SCHEMA whether it exists and quietly return if it does not. Every
' method catches its own exceptions and only logs them to the console, so a failed load leaves
' earlier values in place. LoadAutoroasterSettings fills the shared CurrentSettings and resolves
' transfer code names through LookupKoderFromNavn. That lookup only finds codes if
' UgeplanKoderNavne and UgeplanKoderData are filled before it runs.
Imports System.Data.SqlClient
Imports NORNETIX.SchedulerModuleV2
Partial Public Class AutoStart
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Læser V3 konfiguration fra Plan_Autoroaster_V3Config tabel
    ''' Overskriver defaults fra SchedulerModule_v2_Config.vb
    ''' </summary>
    Private Sub LoadV3Config()
        Try
            ' Tjek om tabellen eksisterer
            Dim rVal = SQL_con("SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = 'Plan_Autoroaster_V3Config'", "Check", "Tjekker om V3Config tabel eksisterer", Nothing, False, True, "", "")

            ' OrElse stops at the first true test, so the table and row are only read when a
            ' result came back; a count of 0 means the table is missing.
            If rVal Is Nothing OrElse rVal.Tables("Check").Rows.Count = 0 OrElse CInt(rVal.Tables("Check").Rows(0)(0)) = 0 Then
                Console.WriteLine("[V3] Plan_Autoroaster_V3Config tabel eksisterer ikke - bruger default værdier")
                Return
            End If

            ' Hent aktive konfigurations-værdier for denne kommune
            Dim configVal = SQL_conV2("SELECT ConfigValue FROM Plan_Autoroaster_V3Config WHERE Lnogle = @Lnogle AND ConfigKey = 'FairnessHistoryWeeks' AND Aktiv = 1",
                                      "V3Config", "Henter V3 FairnessHistoryWeeks",
                                      New SqlParameter() {New SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle)}, False, True, "", "")

            If configVal IsNot Nothing AndAlso configVal.Tables("V3Config").Rows.Count > 0 Then
                Dim value As Integer
                If Integer.TryParse(configVal.Tables("V3Config").Rows(0)("ConfigValue").ToString(), value) Then
                    ' Values outside 1 to 52, or text that is not an integer, are ignored, and the
                    ' control keeps whatever value it already had.
                    If value >= 1 AndAlso value <= 52 Then
                        ' If the loaded value differs from the current one, setting Value raises
                        ' ValueChanged. The save handler below then runs and writes the same value
                        ' straight back to the table.
                        NumericUpDown_FairnessHistoryWeeks.Value = value
                        Console.WriteLine($"[V3] Indlæst FairnessHistoryWeeks = {value}")
                    End If
                End If
            Else
                ' Nothing is assigned on this branch; the control keeps its current value.
                Console.WriteLine("[V3] FairnessHistoryWeeks ikke fundet i database - bruger default = 12")
            End If

        Catch ex As Exception
            Console.WriteLine($"[V3] Fejl ved indlæsning af V3 config: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Reads the one settings row for this municipality and plan into CurrentSettings. Only the
    ''' first row is used if several match.
    ''' </summary>
    Private Sub LoadAutoroasterSettings()
        Try
            ' QUERY: Hent ALLE kolonner fra Plan_Autoroaster_Settings WHERE Lnogle AND Aplan
            Dim query = "SELECT * FROM Plan_Autoroaster_Settings WHERE Lnogle = @Lnogle AND Aplan = @Aplan"
            Dim params As SqlParameter() = {
        New SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle),
        New SqlParameter("@Aplan", Plannr)
    }

            Dim result = SQL_conV2(query, "Settings", "LoadAutoroasterSettings", params, False, True, "", "")

            If result IsNot Nothing AndAlso result.Tables("Settings") IsNot Nothing AndAlso result.Tables("Settings").Rows.Count > 0 Then
                Dim row = result.Tables("Settings").Rows(0)

                With CurrentSettings
                    ' Læs diverse indstillinger fra databasen
                    .WeekendBlockBeforeAfter = CInt(row("WeekendBlockBeforeAfter"))
                    .FreeFromHeavyShift = CInt(row("FreeFromHeavyShift"))
                    .MaxKonsekutiveDage = CInt(row("MaxKonsekutiveDage"))
                    .FairnessHistoryWeeks = CInt(row("FairnessHistoryWeeks"))  ' Multi-year fairness lookback (DB override)

                    ' DEFAULT vagt (bruges til afdelinger uden TransferRules)
                    If row.Table.Columns.Contains("WeekendDefaultCode") Then
                        ' A DBNull gives an empty string from ToString, so both null and DBNull
                        ' end up as "".
                        .WeekendDefaultCode = If(row("WeekendDefaultCode")?.ToString(), "")
                    End If

                    ' Clear og læs transfer rules fra ny TransferRules kolonne (pipe-separeret format)
                    .TransferRules.Clear()

                    ' Tjek om TransferRules kolonne eksisterer og har data
                    Dim transferRulesStr As String = If(row.Table.Columns.Contains("TransferRules"), row("TransferRules")?.ToString(), "")

                    ' The new column wins whenever it holds any text; the old boolean columns are
                    ' read only when it is missing or empty.
                    If Not String.IsNullOrEmpty(transferRulesStr) Then
                        ' NYT FORMAT: pipe-separeret string: "ScheduleName:VagtkodeNavn:Enabled|ScheduleName:VagtkodeNavn:Enabled"
                        Dim rules = transferRulesStr.Split("|"c)
                        For Each rule In rules
                            Dim parts = rule.Split(":"c)
                            ' Pieces with fewer than two fields are skipped, which also drops the
                            ' empty piece left by a trailing pipe.
                            If parts.Length >= 2 Then
                                ' Enabled is true only when the third field is exactly "1", and
                                ' true when there is no third field. Any fields after the third
                                ' are ignored.
                                Dim transferRule As New TransferRule With {
                                    .ScheduleName = parts(0),
                                    .VagtkodeNavn = parts(1),
                                    .Enabled = If(parts.Length >= 3, parts(2) = "1", True)
                                }
                                ' Lookup koder fra navn
                                transferRule.VagtkodeKoder = LookupKoderFromNavn(transferRule.VagtkodeNavn)
                                ' Rules are added even when the lookup found no codes, so
                                ' VagtkodeKoder can be an empty string.
                                .TransferRules.Add(transferRule)
                            End If
                        Next
                    Else
                        ' FALLBACK: Læs fra gamle kolonner (bagudkompatibilitet)
                        If CBool(row("TransferFri")) Then
                            ' A NULL code falls back to "/"; TransferFri itself must be non-null,
                            ' or CBool throws and the catch ends the load.
                            Dim vagtkodeNavn As String = If(IsDBNull(row("TransferFriKode")), "/", row("TransferFriKode").ToString())
                            ' Lookup koder fra navn (TransferFriKode kan være en kode-nøgle)
                            .TransferRules.Add(New TransferRule With {
                                .ScheduleName = "Fri",
                                .VagtkodeNavn = vagtkodeNavn,
                                .VagtkodeKoder = LookupKoderFromNavn(vagtkodeNavn),
                                .Enabled = True
                            })
                        End If

                        If CBool(row("TransferBF")) Then
                            ' Same pattern as the Fri rule, with "BF" as the fallback code name.
                            Dim vagtkodeNavn As String = If(IsDBNull(row("TransferBFKode")), "BF", row("TransferBFKode").ToString())
                            ' Lookup koder fra navn (TransferBFKode kan være en kode-nøgle)
                            .TransferRules.Add(New TransferRule With {
                                .ScheduleName = "BF",
                                .VagtkodeNavn = vagtkodeNavn,
                                .VagtkodeKoder = LookupKoderFromNavn(vagtkodeNavn),
                                .Enabled = True
                            })
                        End If

                        ' TransferSovnDag (NY standard 8-timers fri-transfer fra søn→man)
                        If row.Table.Columns.Contains("TransferSovnDag") AndAlso CBool(row("TransferSovnDag")) Then
                            ' A DBNull gives an empty string here, so no rule is added for a
                            ' missing code.
                            Dim vagtkodeNavn As String = If(row("TransferSovnDagKode")?.ToString(), "")
                            ' Lookup koder fra navn (TransferSovnDagKode kan være en kode-nøgle)
                            If Not String.IsNullOrEmpty(vagtkodeNavn) Then
                                ' "*" as ScheduleName marks a rule meant for every schedule,
                                ' unlike the named "Fri" and "BF" rules.
                                .TransferRules.Add(New TransferRule With {
                                    .ScheduleName = "*",  ' * = matcher alle schedules
                                    .VagtkodeNavn = vagtkodeNavn,
                                    .VagtkodeKoder = LookupKoderFromNavn(vagtkodeNavn),
                                    .Enabled = True
                                })
                            End If
                        End If
                    End If

                    Console.WriteLine($"[SETTINGS] Indlæst {.TransferRules.Count} transfer rules")
                End With
            Else
                ' Ingen per-plan indstillinger fundet - brug defaults
                CurrentSettings = New AutoroasterSettings()
                Console.WriteLine("[SETTINGS] Ingen per-plan indstillinger fundet - bruger defaults")
            End If

        Catch ex As Exception
            Console.WriteLine($"[SETTINGS] Fejl ved indlæsning: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Konverterer vagtkode NAVN til vagtkode KODER (3-cifret nummer)
    ''' Bruges til at lookup hvilke koder der har matchende vagtkode_navn
    ''' </summary>
    Private Function LookupKoderFromNavn(koderNavn As String) As String
        ' Returns the code string stored for the first name entry that matches and also has an
        ' entry in UgeplanKoderData. The match is exact and case-sensitive.
        If String.IsNullOrEmpty(koderNavn) Then Return ""

        ' Søg i UgeplanKoderNavne for at finde ID der matcher navnet
        For Each kvp In UgeplanKoderNavne
            ' If a name matches but its key has no data, the loop keeps searching later entries
            ' for the same name.
            If kvp.Value = koderNavn Then
                ' Find koder for dette ID
                If UgeplanKoderData.ContainsKey(kvp.Key) Then
                    Return UgeplanKoderData(kvp.Key)
                End If
            End If
        Next

        ' An empty string covers a null or empty input, an unknown name, and a name whose keys all
        ' lack data.
        Return ""  ' Ingen match fundet
    End Function

    ''' <summary>
    ''' Gemmer FairnessHistoryWeeks til Plan_Autoroaster_V3Config når NumericUpDown ændres
    ''' </summary>
    Private Sub NumericUpDown_FairnessHistoryWeeks_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_FairnessHistoryWeeks.ValueChanged
        Try
            ' CInt rounds the Decimal value to the nearest integer, with halves going to the even
            ' neighbour.
            Dim newValue As Integer = CInt(NumericUpDown_FairnessHistoryWeeks.Value)

            ' Tjek om tabellen eksisterer
            Dim rVal = SQL_con("SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = 'Plan_Autoroaster_V3Config'", "Check", "Tjekker om V3Config tabel eksisterer", Nothing, False, True, "", "")

            ' Without the table nothing is saved, and the changed value is kept only in the
            ' control.
            If rVal Is Nothing OrElse rVal.Tables("Check").Rows.Count = 0 OrElse CInt(rVal.Tables("Check").Rows(0)(0)) = 0 Then
                Console.WriteLine("[V3] Kan ikke gemme - Plan_Autoroaster_V3Config tabel eksisterer ikke")
                Return
            End If

            ' Check om config allerede eksisterer
            Dim existingVal = SQL_conV2("SELECT Id FROM Plan_Autoroaster_V3Config WHERE Lnogle = @Lnogle AND ConfigKey = 'FairnessHistoryWeeks'",
                                        "Exists", "Tjekker om config eksisterer",
                                        New SqlParameter() {New SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle)}, False, True, "", "")

            ' The existence check does not filter on Aktiv, so an existing inactive row is updated
            ' but stays inactive, and LoadV3Config keeps skipping it.
            If existingVal IsNot Nothing AndAlso existingVal.Tables("Exists").Rows.Count > 0 Then
                ' Opdater eksisterende
                SQL_conV2("UPDATE Plan_Autoroaster_V3Config SET ConfigValue = @ConfigValue, ModifiedDate = GETDATE() WHERE Lnogle = @Lnogle AND ConfigKey = 'FairnessHistoryWeeks'",
                          "Update", "Opdaterer FairnessHistoryWeeks",
                          New SqlParameter() {New SqlParameter("@ConfigValue", CStr(newValue)), New SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle)}, False, True, "", "")
            Else
                ' Indsæt ny
                SQL_conV2("INSERT INTO Plan_Autoroaster_V3Config (Lnogle, ConfigKey, ConfigValue, ConfigType, Beskrivelse, Aktiv, CreatedDate) VALUES (@Lnogle, 'FairnessHistoryWeeks', @ConfigValue, 'Fairness', 'Antal uger tilbage at kigge for fairness (live data fra Plan_data)', 1, GETDATE())",
                          "Insert", "Indsætter FairnessHistoryWeeks",
                          New SqlParameter() {New SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlParameter("@ConfigValue", CStr(newValue))}, False, True, "", "")
            End If

            Console.WriteLine($"[V3] Gemt FairnessHistoryWeeks = {newValue}")

        Catch ex As Exception
            Console.WriteLine($"[V3] Fejl ved gemning af FairnessHistoryWeeks: {ex.Message}")
        End Try
    End Sub

    ' ==========================================
    ' PROFIL-HÅNDTERING
    ' ==========================================

    ''' <summary>
    ''' Indlæser alle gemte profiler og udfylder ComboBox
    ''' </summary>
    Private Sub LoadProfiler()
        ' The ComboBox is rebuilt from vagtProfiler after the database load, whether or not that
        ' load replaced the list.
        Try
            ' Indlæs profiler fra database (kun for denne plan)
            LoadProfilerFromDatabase()

            ' Fyld ComboBox
            ComboBox_Profil.Items.Clear()

            ' The items are the VagtProfil objects themselves, so code reading SelectedItem gets
            ' the profile, not just a name.
            For Each profil In vagtProfiler
                ComboBox_Profil.Items.Add(profil)
            Next

            ' Vælg den første profil hvis der findes nogen, ellers lad den være tom
            If ComboBox_Profil.Items.Count > 0 Then
                ' Setting SelectedIndex raises the ComboBox's selection events, so any handler on
                ' them runs during loading.
                ComboBox_Profil.SelectedIndex = 0
            Else
                ' Ingen profiler defineret - vis besked til bruger
                MessageBox.Show("Der er ingen vagt-profiler defineret for denne plan." & vbCrLf & vbCrLf &
                               "Gå til 'Opsætning' for at oprette en profil med vagter.",
                               "Ingen profiler",
                               MessageBoxButtons.OK,
                               MessageBoxIcon.Exclamation)
            End If

            Console.WriteLine($"[INFO] Indlæst {vagtProfiler.Count} profiler til ComboBox")

        Catch ex As Exception
            Console.WriteLine($"Fejl ved indlæsning af profiler: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Indlæser vagt-profiler fra database (kun for denne plan)
    ''' </summary>
    Private Sub LoadProfilerFromDatabase()
        Try
            ' Tjek om tabellen eksisterer
            Dim rVal = SQL_con("SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = 'Plan_Autoroaster_Profiler'",
                               "Check", "Tjekker om profil tabel eksisterer", Nothing, False, True, "", "")

            ' Returns before vagtProfiler.Clear, so any profiles already in the list stay and are
            ' shown by LoadProfiler.
            If rVal Is Nothing OrElse rVal.Tables("Check").Rows.Count = 0 OrElse CInt(rVal.Tables("Check").Rows(0)(0)) = 0 Then
                ' Tabel eksisterer ikke - ingen profiler
                Console.WriteLine("[INFO] Plan_Autoroaster_Profiler tabel eksisterer ikke endnu")
                Return
            End If

            ' Hent profiler for denne plan
            Dim profilData = SQL_conV2("SELECT * FROM Plan_Autoroaster_Profiler WHERE Lnogle = @Lnogle AND Aplan = @Aplan ORDER BY ID",
                                       "Profiler", "Henter vagt-profiler",
                                       New SqlParameter() {New SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlParameter("@Aplan", Plannr)}, False, True, "", "")

            ' The no-rows case also keeps the old list, for the same reason.
            If profilData Is Nothing OrElse profilData.Tables("Profiler").Rows.Count = 0 Then
                Console.WriteLine("[INFO] Ingen profiler fundet i database")
                Return
            End If

            ' Ryd gamle profiler og load nye
            vagtProfiler.Clear()

            For Each row As DataRow In profilData.Tables("Profiler").Rows
                ' A DBNull name becomes an empty string rather than throwing.
                Dim navn = row("Name").ToString()
                Dim vagtIDsStr = row("VagtIDs").ToString()

                Dim profil As New VagtProfil(navn)

                ' Parse comma-separated vagt IDs
                If Not String.IsNullOrWhiteSpace(vagtIDsStr) Then
                    ' IDs are kept exactly as split, without trimming: "12, 13,,14" yields "12", "
                    ' 13", "" and "14".
                    profil.VagtIDs.AddRange(vagtIDsStr.Split(","c))
                End If

                vagtProfiler.Add(profil)
            Next

            Console.WriteLine($"[INFO] Indlæst {vagtProfiler.Count} profiler fra database")

        Catch ex As Exception
            Console.WriteLine($"Fejl ved indlæsning af profiler fra database: {ex.Message}")
        End Try
    End Sub

End Class
