Imports System.Runtime.InteropServices
Imports Renci.SshNet
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports System.Net.Http


Imports System.Text.RegularExpressions

Partial Public Class opsatning
    Inherits System.Windows.Forms.Form

#Region "Vagt Details Editor"

    ''' <summary>
    ''' Saves all Detail Editor controls to the given FunctionSpec
    ''' </summary>
    Private Sub SaveControlsToVagt(vagt As SchedulerModuleV2.FunctionSpec)
        ' ═══════════════════════════════════════════════════════════════════════════════
        ' SIKKERHED: Valider Tid1 og Tid2 (kan ikke konvertere tom streng til Integer)
        ' ═══════════════════════════════════════════════════════════════════════════════
        Dim temp As String
        ' Normalise both time fields before the TimeSpan parse further down. Non-numeric input,
        ' such as an empty field, is replaced with "00:00" so it does not reach CInt as it is.
        temp = Tid1.Text.Replace(":", "")
        If Not IsNumeric(temp) Then temp = "00:00"
        Tid1.Text = DatoHelper.FormaterTid(temp)

        temp = Tid2.Text.Replace(":", "")
        If Not IsNumeric(temp) Then temp = "00:00"
        Tid2.Text = DatoHelper.FormaterTid(temp)

        vagt.Name = TextBox_Navn.Text
        vagt.Color = Panel_FarvePreview.BackColor ' Hent farven fra preview panelet!
        vagt.PairShift = CheckBox_PairShift.Checked
        vagt.Activ = CheckBox_Activ.Checked ' Save Activ status

        ' IMPORTANT: Save Funktion FIRST
        ' SelectedValue returns the ID (Data value), not the displayed text
        If ComboBoxFunktion.SelectedValue IsNot Nothing Then
            ' A function that is not selected is stored as "", never Nothing.
            vagt.FunktionId = ComboBoxFunktion.SelectedValue.ToString()
        Else
            vagt.FunktionId = ""
        End If

        ' IMPORTANT: Save GetCountsperWeekFromUA flag
        vagt.GetCountsperWeekFromUA = CheckBox_IndlaesBemanding.Checked

        ' Save SammeKodeAlleDage flag and UgeplanKodeIds
        vagt.SammeKodeAlleDage = CheckBox_SammeKodeAlleDage.Checked

        ' Exactly one representation carries the code: the single UgeplanKodeId with
        ' UgeplanKodeIds set to Nothing, or the 7-entry array with UgeplanKodeId cleared.
        ' SammeKodeAlleDage tells which one applies.
        If vagt.SammeKodeAlleDage Then
            ' Use single UgeplanKodeId for all days
            If ComboBox_UgeplanKode.SelectedValue IsNot Nothing Then
                vagt.UgeplanKodeId = ComboBox_UgeplanKode.SelectedValue.ToString()
            Else
                vagt.UgeplanKodeId = ""
            End If
            vagt.UgeplanKodeIds = Nothing
        Else
            ' Use per-day UgeplanKodeIds - array of 7
            If vagt.UgeplanKodeIds Is Nothing Then
                vagt.UgeplanKodeIds = New String(6) {}
            End If

            Dim dayCombos() As ComboBox = {
                ComboBox_UgeplanKode_Man, ComboBox_UgeplanKode_Tir,
                ComboBox_UgeplanKode_Ons, ComboBox_UgeplanKode_Tor,
                ComboBox_UgeplanKode_Fre, ComboBox_UgeplanKode_Lor,
                ComboBox_UgeplanKode_Son
            }
            ' Index 0 is Monday through 6 Sunday, following the order of dayCombos. A day with no
            ' selection stores "" rather than Nothing.
            For i As Integer = 0 To 6  ' Index 0-6 for 7 days
                If dayCombos(i).SelectedValue IsNot Nothing Then
                    vagt.UgeplanKodeIds(i) = dayCombos(i).SelectedValue.ToString()
                Else
                    vagt.UgeplanKodeIds(i) = ""
                End If
            Next
            vagt.UgeplanKodeId = "" ' Clear when using per-day
        End If

        ' Hours and minutes are read from fixed positions 0-1 and 3-4. This relies on the
        ' normalising at the top leaving both fields in hh:mm form; any other layout makes
        ' Substring or CInt throw.
        vagt.StartTime = New TimeSpan(CInt(Tid1.Text.Substring(0, 2)), CInt(Tid1.Text.Substring(3, 2)), 0)
        vagt.EndTime = New TimeSpan(CInt(Tid2.Text.Substring(0, 2)), CInt(Tid2.Text.Substring(3, 2)), 0)

        ' Initialize arrays if null or wrong size
        If vagt.MinCountsPerWeekday Is Nothing OrElse vagt.MinCountsPerWeekday.Length <> 14 Then
            ' Resize to exactly 14 entries (index 0-6 week 1, 7-13 week 2) and keep what fits. A
            ' 7-entry array keeps its values in 0-6, and 7-13 start at 0; a longer array is cut to
            ' 14.
            Dim tempMin As Integer() = vagt.MinCountsPerWeekday
            vagt.MinCountsPerWeekday = New Integer(13) {}
            If tempMin IsNot Nothing Then
                Array.Copy(tempMin, vagt.MinCountsPerWeekday, Math.Min(tempMin.Length, 14))
            End If
        End If
        If vagt.MaxCountsPerWeekday Is Nothing OrElse vagt.MaxCountsPerWeekday.Length <> 14 Then
            Dim tempMax As Integer() = vagt.MaxCountsPerWeekday
            vagt.MaxCountsPerWeekday = New Integer(13) {}
            If tempMax IsNot Nothing Then
                Array.Copy(tempMax, vagt.MaxCountsPerWeekday, Math.Min(tempMax.Length, 14))
            End If
        End If

        ' VIGTIGT: Gem alle 14 dage (7 dage × 2 uger) uanset 1-ugers visning
        ' ToUger checkbox kun skjuler uge 2, men værdierne skal stadig gemmes
        ' Dette sikrer at værdierne bevares når checkbox toggles

        For i As Integer = 0 To 13 ' 14 felter (7 dage × 2 uger)
            ' A missing control leaves the stored value for that day unchanged.
            If MinCountControls(i) IsNot Nothing Then
                vagt.MinCountsPerWeekday(i) = CInt(MinCountControls(i).Value)
            End If
            If MaxCountControls(i) IsNot Nothing Then
                vagt.MaxCountsPerWeekday(i) = CInt(MaxCountControls(i).Value)
            End If
        Next

        ' Hvis 1-ugers visning: Kopiér uge 1 mønster til uge 2 i spec
        If Not CheckBox_ToUger.Checked Then
            ' Copy first 7 days to second 7 days
            For i As Integer = 0 To 6
                ' In one-week view the week 2 entries are overwritten with week 1. For example, a
                ' Monday max of 2 at index 0 is also written to index 7, replacing whatever the
                ' week 2 controls held.
                vagt.MinCountsPerWeekday(i + 7) = vagt.MinCountsPerWeekday(i)
                vagt.MaxCountsPerWeekday(i + 7) = vagt.MaxCountsPerWeekday(i)
            Next
            Console.WriteLine("[INFO] Kopieret uge 1 værdier til uge 2 (1-ugers visning)")
        End If


        vagt.RequiresNextDayOff = CheckBox_NextDayOff.Checked
        vagt.RequireBFFriBefore = CheckBox_BFFriBefore.Checked
        vagt.RequireBFMonAfter = CheckBox_BFMonAfter.Checked
        vagt.BalanceDay = CheckBox_BalanceDay.Checked
        vagt.HeavyDuty = CheckBox_HeavyDuty.Checked
        vagt.AllowCompetencyFallback = CheckBox_AllowFallback.Checked
        ' Note: DayGroups saves automatically when changed via button
    End Sub
#End Region

#Region "Vagt Liste Management (Oprette/Redigere/eventuelt slette)"

    ''' <summary>
    ''' Adds a new vagt with default values.
    ''' Hverdage er som udgangspunkt aktive (default mønster).
    ''' Brugeren skal derefter:
    ''' 1. Vælge farve via Farve-knappen
    ''' 2. Angive funktion, arbejdstider, ugeplan kode
    ''' 3. Klikke Gem
    ''' </summary>
    Private Sub Button_NyVagt_Click(sender As Object, e As EventArgs) Handles Button_NyVagt.Click
        ' A new shift must belong to a profile, because UpdateVagterListForProfil only shows
        ' shifts whose ID is in AktuelProfil.VagtIDs.
        If AktuelProfil Is Nothing Then
            MessageBox.Show("Vælg venligst en profil først.", "Ingen profil valgt", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' Opret den nye delte vagt
        Dim nyVagt As New SchedulerModuleV2.FunctionSpec() With {
            .ID = Guid.NewGuid().ToString(),  ' Generer unikt ID
            .Name = "Ny Vagt",
            .Color = Color.LightGray,  ' Default farve - bruger kan ændre
            .Activ = True,
            .SortOrder = Vagter.Count,
            .FunktionId = "",
            .UgeplanKodeId = "",
            .SammeKodeAlleDage = True,  ' Default: alle dage bruger samme kode
            .UgeplanKodeIds = Nothing,  ' Initialiseres på demand
            .GetCountsperWeekFromUA = False,
            .MinCountsPerWeekday = New Integer(13) {},  ' 14 dage - initialiseres til 0
            .MaxCountsPerWeekday = {1, 1, 1, 1, 1, 0, 0, 1, 1, 1, 1, 1, 0, 0},  ' Default: aktive hverdage
            .PairShift = False,
            .StartTime = TimeSpan.FromHours(7),
            .EndTime = TimeSpan.FromHours(15),
            .RequiresNextDayOff = False,
            .RequireBFFriBefore = False,
            .RequireBFMonAfter = False,
            .BalanceDay = False,
            .HeavyDuty = False
        }

        ' Tilføj til global liste
        Vagter.Add(nyVagt)
        ' Tilføj den nye vagts ID til den aktuelle profil
        If Not AktuelProfil.VagtIDs.Contains(nyVagt.ID) Then
            AktuelProfil.VagtIDs.Add(nyVagt.ID)
        End If

        ' Opdater UI og vælg den nye vagt
        UpdateVagterListForProfil()  ' Viser kun vagter i denne profil
        ' The new shift was appended to Vagter and the list box follows Vagter order, so it is the
        ' last item. This handler itself writes nothing to the database and does not add the shift
        ' to specs.
        ListBox_Vagter.SelectedIndex = ListBox_Vagter.Items.Count - 1
    End Sub

    ''' <summary>
    ''' Slet den valgte vagt - slettes fra DELT Vagter liste (globalt)
    ''' </summary>
    Private Sub Button_SletVagt_Click(sender As Object, e As EventArgs) Handles Button_SletVagt.Click
        If ListBox_Vagter.SelectedIndex < 0 OrElse ListBox_Vagter.SelectedItem Is Nothing Then
            Exit Sub
        End If

        Dim valgtVagt As SchedulerModuleV2.FunctionSpec = DirectCast(ListBox_Vagter.SelectedItem, SchedulerModuleV2.FunctionSpec)

        ' Bekræft sletning
        Dim result As DialogResult = MessageBox.Show(
            $"Er du sikker på at du vil slette vagten '{valgtVagt.Name}'?",
            "Bekræft sletning",
            MessageBoxButtons.YesNo,
            MessageBoxIcon.Question
        )

        If result <> DialogResult.Yes Then
            Exit Sub
        End If

        ' Slet fra alle lister
        ' 1. Slet fra Vagter liste (den delte DELTE liste i memory)
        Dim vagtToRemove = Vagter.FirstOrDefault(Function(f) f.ID = valgtVagt.ID)
        If vagtToRemove IsNot Nothing Then
            Vagter.Remove(vagtToRemove)
            Console.WriteLine($"[INFO] Fjernet vagt '{vagtToRemove.Name}' fra Vagter liste")
        End If

        ' specs is kept in step with Vagter by ID, so the shift is removed there as well.
        Dim specToRemove = SchedulerModuleV2.specs.FirstOrDefault(Function(s) s.ID = valgtVagt.ID)
        If specToRemove IsNot Nothing Then
            SchedulerModuleV2.specs.Remove(specToRemove)
            Console.WriteLine($"[INFO] Fjernet vagt '{specToRemove.Name}' fra SchedulerModuleV2.specs")
        End If

        ' 2. Slet fra database (DELT tabel - ingen Plannr filter)
        Try
            ' The row is deleted from the database at once, unlike reordering, and only for the
            ' current Lokalnogle and plan. If this fails, the in-memory removal above is not
            ' undone, so the shift is gone from the form but still stored.
            connect_db.SQL_con($"DELETE FROM Plan_Autoroaster_Vagter WHERE VagtID = '{Replace(valgtVagt.ID, "'", "''")}' AND Lnogle = '{Replace(ParameterGrouddata.Lokalnogle, "'", "''")}' AND Aplan = {Plannr}", "Delete", $"Sletter vagt {valgtVagt.Name}", Nothing, False, True, "", "")
            Console.WriteLine($"[INFO] Slettet vagt '{valgtVagt.Name}' fra database")
        Catch ex As Exception
            Console.WriteLine($"[ERROR] Fejl ved sletning fra database: {ex.Message}")
            MessageBox.Show($"Fejl ved sletning fra database: {ex.Message}", "Database fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' 3. Slet vagt ID fra aktuel profil's VagtIDs
        If AktuelProfil IsNot Nothing AndAlso AktuelProfil.VagtIDs.Contains(valgtVagt.ID) Then
            AktuelProfil.VagtIDs.Remove(valgtVagt.ID)
            Console.WriteLine($"[INFO] Fjernet vagt ID fra profil '{AktuelProfil.Name}'")
        End If

        ' 4. Slet vagt ID fra alle profiler (for at sikre fuld sletning)
        For Each profil In Profiler
            If profil.VagtIDs.Contains(valgtVagt.ID) Then
                profil.VagtIDs.Remove(valgtVagt.ID)
                Console.WriteLine($"[INFO] Fjernet vagt ID fra profil '{profil.Name}'")
            End If
        Next

        ' Opdater UI
        If AktuelProfil IsNot Nothing Then
            UpdateVagterListForProfil()  ' Viser kun vagter i denne profil
        Else
            UpdateListBox()  ' Viser alle vagter
        End If

        Console.WriteLine($"[INFO] Sletning af vagt '{valgtVagt.Name}' gennemført")
    End Sub

    ''' <summary>
    ''' Flyt op i prioritet (ændre Vagter-listen - DELT GLOBAL liste)
    ''' </summary>
    Private Sub Button_FlytOp_Click(sender As Object, e As EventArgs) Handles Button_FlytOp.Click
        ' Index 0 in the list box cannot move up; the real limit is checked against the Vagter
        ' index below.
        If ListBox_Vagter.SelectedIndex <= 0 OrElse ListBox_Vagter.SelectedItem Is Nothing Then
            Exit Sub
        End If

        Dim valgtVagt As SchedulerModuleV2.FunctionSpec = DirectCast(ListBox_Vagter.SelectedItem, SchedulerModuleV2.FunctionSpec)

        ' Flyt i den globale Vagter liste (DELT)
        Dim currentIndex = Vagter.FindIndex(Function(f) f.ID = valgtVagt.ID)

        ' The swap is with the neighbour in the shared Vagter list, not in the filtered list box.
        ' That neighbour can belong to another profile, in which case the displayed order stays
        ' the same.
        If currentIndex > 0 Then
            ' Byt om med forrige
            Dim temp = Vagter(currentIndex)
            Vagter(currentIndex) = Vagter(currentIndex - 1)
            Vagter(currentIndex - 1) = temp

            ' Skriv ikke til database ved flytning - kun når brugeren klikker "Gem"
            ' SortOrder ændres kun i memory

            ' Opdater UI
            If AktuelProfil IsNot Nothing Then
                UpdateVagterListForProfil()  ' Viser kun vagter i denne profil
                ' Find den flyttede vagt i listeboksen og vælg den
                For i As Integer = 0 To ListBox_Vagter.Items.Count - 1
                    ' Reselect by ID, because UpdateVagterListForProfil always selects the first
                    ' item.
                    If DirectCast(ListBox_Vagter.Items(i), SchedulerModuleV2.FunctionSpec).ID = valgtVagt.ID Then
                        ListBox_Vagter.SelectedIndex = i
                        Exit For
                    End If
                Next
            Else
                UpdateListBox()  ' Viser alle vagter
                ListBox_Vagter.SelectedIndex = currentIndex - 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Flyt ned i prioritet (ændre Vagter-listen - DELT GLOBAL liste)
    ''' </summary>
    Private Sub Button_FlytNed_Click(sender As Object, e As EventArgs) Handles Button_FlytNed.Click
        If ListBox_Vagter.SelectedIndex < 0 OrElse ListBox_Vagter.SelectedItem Is Nothing Then
            Exit Sub
        End If

        Dim valgtVagt As SchedulerModuleV2.FunctionSpec = DirectCast(ListBox_Vagter.SelectedItem, SchedulerModuleV2.FunctionSpec)

        ' Flyt i den globale Vagter liste (DELT)
        Dim currentIndex = Vagter.FindIndex(Function(f) f.ID = valgtVagt.ID)

        ' This guards both a shift missing from Vagter (-1) and the last entry, which has no next
        ' neighbour.
        If currentIndex >= 0 AndAlso currentIndex < Vagter.Count - 1 Then
            ' Byt om med næste
            Dim temp = Vagter(currentIndex)
            Vagter(currentIndex) = Vagter(currentIndex + 1)
            Vagter(currentIndex + 1) = temp

            ' Skriv ikke til database ved flytning - kun når brugeren klikker "Gem"
            ' SortOrder ændres kun i memory

            ' Opdater UI
            If AktuelProfil IsNot Nothing Then
                UpdateVagterListForProfil()  ' Viser kun vagter i denne profil
                ' Find den flyttede vagt i listeboksen og vælg den
                For i As Integer = 0 To ListBox_Vagter.Items.Count - 1
                    If DirectCast(ListBox_Vagter.Items(i), SchedulerModuleV2.FunctionSpec).ID = valgtVagt.ID Then
                        ListBox_Vagter.SelectedIndex = i
                        Exit For
                    End If
                Next
            Else
                UpdateListBox()  ' Viser alle vagter
                ListBox_Vagter.SelectedIndex = currentIndex + 1
            End If
        End If
    End Sub

#End Region

#Region "Vagt Profil Management"

    ''' <summary>
    ''' Indlæser alle profiler fra databasen og opdaterer ComboBox_Profil.
    ''' </summary>
    Private Sub LoadProfiler()
        ' Prøv først at indlæse fra database
        Dim loadedFromDB As Boolean = LoadProfilerFromDatabase()

        If Not loadedFromDB Then
            ' Ingen profiler defineret - bruger skal oprette dem først
            Profiler.Clear()
        End If

        ' Opdater ComboBox_Profil
        UpdateProfilComboBox()
    End Sub

    ''' <summary>
    ''' Opdaterer ComboBoxen med profiler fra global Profiler-listen
    ''' </summary>
    Private Sub UpdateProfilComboBox()
        ' Events are suppressed so clearing and refilling the items does not change AktuelProfil.
        ' The previous selection is restored by position, not by profile.
        _suppressEvents = True

        Dim previousIndex As Integer = ComboBox_Profil.SelectedIndex  ' Gem nuværende valg
        ComboBox_Profil.Items.Clear()

        For Each profil In Profiler
            ComboBox_Profil.Items.Add(profil)
        Next

        ' Sørg for at vi bevarer valget hvis muligt
        If previousIndex >= 0 AndAlso previousIndex < ComboBox_Profil.Items.Count Then
            ComboBox_Profil.SelectedIndex = previousIndex
        End If

        _suppressEvents = False
    End Sub

    ''' <summary>
    ''' Update UI when there are no profiles in database.
    ''' Clears the UI and shows a message prompting user to create a profile first.
    ''' </summary>
    Private Sub UpdateUIForNoProfiles()
        AktuelProfil = Nothing
        ListBox_Vagter.Items.Clear()
        PanelDetail.Enabled = False

        MessageBox.Show(
            "Der er ingen profiler for denne plan." & vbCrLf & vbCrLf &
            "Klik på 'Ny profil' for at oprette en profil, før du kan definere vagter.",
            "Opret profil",
            MessageBoxButtons.OK,
            MessageBoxIcon.Information
        )
    End Sub

    ''' <summary>
    ''' Skift aktuel profil og opdater Vagter-listen
    ''' </summary>
    Private Sub ComboBox_Profil_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_Profil.SelectedIndexChanged
        If _suppressEvents OrElse ComboBox_Profil.SelectedIndex < 0 Then Exit Sub

        ' The combo box items were added from Profiler in the same order, so its index is the
        ' Profiler index.
        AktuelProfil = Profiler(ComboBox_Profil.SelectedIndex)
        UpdateVagterListForProfil()  ' Denne sikrer kun profil-vagter vises
    End Sub

    ''' <summary>
    ''' Viser kun de vagter, der hører til den valgte profil i ListBox_Vagter
    ''' </summary>
    Private Sub UpdateVagterListForProfil()
        If AktuelProfil Is Nothing Then Exit Sub

        ' Only the rebuild is suppressed. Selecting index 0 below happens with events enabled, so
        ' the selection handlers run for the first shift.
        _suppressEvents = True
        ListBox_Vagter.Items.Clear()

        ' Tilføj kun vagter der tilhører den aktuelle profil
        For Each vagt In Vagter
            ' Shifts with an empty ID are never listed.
            If Not String.IsNullOrEmpty(vagt.ID) AndAlso AktuelProfil.VagtIDs.Contains(vagt.ID) Then
                ListBox_Vagter.Items.Add(vagt)
            End If
        Next

        _suppressEvents = False

        If ListBox_Vagter.Items.Count > 0 Then
            ListBox_Vagter.SelectedIndex = 0
            PanelDetail.Enabled = True
        Else
            ' Ingen vagter - deaktiver detaljepanel
            PanelDetail.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Opret ny profil
    ''' </summary>
    Private Sub Button_NyProfil_Click(sender As Object, e As EventArgs) Handles Button_NyProfil.Click
        Dim navn As String = InputBox("Indtast navn på ny profil:", "Ny vagt-profil", "Ny profil")
        If String.IsNullOrWhiteSpace(navn) Then Exit Sub

        ' Opret ny tom profil
        Dim nyProfil As New SchedulerModuleV2.VagtProfil(navn)

        ' The new profile starts with no shifts and is saved to the database at once.
        Profiler.Add(nyProfil)

        ' Gem til databasen
        SaveProfilerToDatabase()

        UpdateProfilComboBox()
        ComboBox_Profil.SelectedIndex = Profiler.Count - 1
    End Sub

    ''' <summary>
    ''' Omdøb aktuel profil
    ''' </summary>
    Private Sub Button_OmdoebProfil_Click(sender As Object, e As EventArgs) Handles Button_OmdoebProfil.Click
        If AktuelProfil Is Nothing Then Exit Sub

        Dim nytNavn As String = InputBox("Indtast nyt navn:", "Omdøb profil", AktuelProfil.Name)
        If String.IsNullOrWhiteSpace(nytNavn) Then Exit Sub

        AktuelProfil.Name = nytNavn

        ' Gem til databasen
        SaveProfilerToDatabase()

        UpdateProfilComboBox()
        ComboBox_Profil.SelectedIndex = Profiler.IndexOf(AktuelProfil)
    End Sub

    ''' <summary>
    ''' Slet aktuel profil
    ''' </summary>
    Private Sub Button_SletProfil_Click(sender As Object, e As EventArgs) Handles Button_SletProfil.Click
        If AktuelProfil Is Nothing Then Exit Sub

        ' A profile can only be deleted when it is empty; its shifts must be deleted first.
        If AktuelProfil.VagtIDs.Count > 0 Then
            MessageBox.Show($"Profilen '{AktuelProfil.Name}' indeholder {AktuelProfil.VagtIDs.Count} vagt(er)." & vbCrLf & vbCrLf &
                          "Du skal slette alle vagter i profilen, før du kan slette profilen.",
                          "Kan ikke slette profil",
                          MessageBoxButtons.OK,
                          MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' Check if this is the last profile
        Dim isLastProfil As Boolean = Profiler.Count <= 1
        Dim message As String

        If isLastProfil Then
            message = $"Er du sikker på at du vil slette den sidste profil '{AktuelProfil.Name}'?" & vbCrLf & vbCrLf &
                     "Du skal oprette en ny profil for at kunne definere vagter."
        Else
            message = $"Er du sikker på at du vil slette profilen '{AktuelProfil.Name}'?"
        End If

        If MessageBox.Show(message, "Bekræft sletning", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
            Exit Sub
        End If

        Dim idx = Profiler.IndexOf(AktuelProfil)
        Profiler.Remove(AktuelProfil)

        ' Gem til databasen
        SaveProfilerToDatabase()

        UpdateProfilComboBox()

        If Profiler.Count > 0 Then
            ' Keep the same position, or the new last one if that position is gone: deleting index
            ' 2 of 3 profiles selects index 1.
            Dim nyIdx As Integer = Math.Min(idx, Profiler.Count - 1)
            AktuelProfil = Profiler(nyIdx)
            ComboBox_Profil.SelectedIndex = nyIdx
            UpdateVagterListForProfil()
        Else
            ' Ingen profiler tilbage - opdater UI
            UpdateUIForNoProfiles()
        End If
    End Sub

#End Region

#Region "Generelle Funktioner / Version / Generel Indstilling / Opsætning af ferietyper"

    ''' <summary>
    ''' Vælg farve for den valgte vagt
    ''' </summary>
    Private Sub Button_VaelgFarve_Click(sender As Object, e As EventArgs) Handles Button_VaelgFarve.Click
        ColorDialog1.Color = Panel_FarvePreview.BackColor

        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            ' Opdater preview panel med den valgte farve
            Panel_FarvePreview.BackColor = ColorDialog1.Color

            ' Hvis en vagt er valgt, gem farven med det samme
            If ListBox_Vagter.SelectedIndex >= 0 AndAlso ListBox_Vagter.SelectedItem IsNot Nothing Then
                Dim vagt = DirectCast(ListBox_Vagter.SelectedItem, SchedulerModuleV2.FunctionSpec)
                vagt.Color = ColorDialog1.Color

                ' Opdater også i specs listen (som gemmes til DB)
                Dim specIndex = SchedulerModuleV2.specs.FindIndex(Function(s) s.ID = vagt.ID)
                If specIndex >= 0 Then
                    ' specs is updated by ID so the new colour is also in the list kept for
                    ' saving. This handler writes nothing to the database.
                    SchedulerModuleV2.specs(specIndex) = vagt
                End If

                ListBox_Vagter.Invalidate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Gem alle ændringer, der er lavet til vagt-specifikationerne
    ''' </summary>
    Private Sub Button_Gem_Click(sender As Object, e As EventArgs) Handles Button_Gem.Click
        ' 1. Gem altid vagten der i øjeblikket er valgt i Detaljepanelet
        Dim valgtVagt As SchedulerModuleV2.FunctionSpec = Nothing
        ' The selected shift's controls are written back first so edits still in the detail panel
        ' are included in the save.
        If ListBox_Vagter.SelectedIndex >= 0 AndAlso ListBox_Vagter.SelectedItem IsNot Nothing Then
            valgtVagt = DirectCast(ListBox_Vagter.SelectedItem, SchedulerModuleV2.FunctionSpec)
            ' Gem formularens indhold tilbage til den valgte vagt
            SaveControlsToVagt(valgtVagt)
        End If

        ' 2. Opdater globale lister - så ændringerne gemmes korrekt
        ' 2.a SchedulerModuleV2.specs (main global liste - bruges til database sync)
        SchedulerModuleV2.specs.Clear()
        ' specs and vagtProfiler are rebuilt from Vagter and Profiler, so their order follows the
        ' form's lists. Shifts added on this form reach specs only here.
        For Each vagt In Vagter
            SchedulerModuleV2.specs.Add(vagt)
        Next
        ' 2.b SchedulerModuleV2.vagtProfiler (profiltabel - bruger VagtIDs)
        SchedulerModuleV2.vagtProfiler.Clear()
        For Each profil In Profiler
            SchedulerModuleV2.vagtProfiler.Add(profil)
        Next


        ' 3. Gem til database
        SaveVagterToDatabase()
        SaveProfilerToDatabase()

        MessageBox.Show("Vagt konfigurationer og profiler er gemt.", "Gemt", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Luk formularen uden at gemme ændringer
    ''' </summary>
    Private Sub Button_Fortryd_Click(sender As Object, e As EventArgs) Handles Button_Fortryd.Click
        If MessageBox.Show("Vil du lukke uden at gemme ændringer?", "Bekræft", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            ' This only closes the dialog. Edits already written by Control_ValueChanged, shift
            ' deletes and profile changes stay in the database.
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' Gemmer automatisk de indtastede værdier til den aktuelt valgte vagt.
    ''' Sker når: tidsfelt forlades, afkrydsning eller valg ændres, navn ændres, etc.
    ''' VIGTIGT: Gemmer både til SchedulerModuleV2.specs OG database.
    ''' </summary>
    Private Sub Control_ValueChanged(sender As Object, e As EventArgs) _
        Handles CheckBox_PairShift.CheckedChanged,
                CheckBox_Activ.CheckedChanged,
                CheckBox_SammeKodeAlleDage.CheckedChanged,
                ComboBox_UgeplanKode.SelectedIndexChanged,
                ComboBox_UgeplanKode_Man.SelectedIndexChanged,
                ComboBox_UgeplanKode_Tir.SelectedIndexChanged,
                ComboBox_UgeplanKode_Ons.SelectedIndexChanged,
                ComboBox_UgeplanKode_Tor.SelectedIndexChanged,
                ComboBox_UgeplanKode_Fre.SelectedIndexChanged,
                ComboBox_UgeplanKode_Lor.SelectedIndexChanged,
                ComboBox_UgeplanKode_Son.SelectedIndexChanged,
                CheckBox_NextDayOff.CheckedChanged,
                CheckBox_BFFriBefore.CheckedChanged,
                CheckBox_BFMonAfter.CheckedChanged,
                CheckBox_BalanceDay.CheckedChanged,
                CheckBox_HeavyDuty.CheckedChanged,
                CheckBox_IndlaesBemanding.CheckedChanged,
                ComboBoxFunktion.SelectedIndexChanged,
                TextBox_Navn.TextChanged,
                Tid1.Leave,
                Tid2.Leave

        ' Skip gemning hvis vi indlæser data eller hvis det er CheckBox-events under loading
        If _suppressEvents OrElse ListBox_Vagter.SelectedIndex < 0 OrElse ListBox_Vagter.SelectedItem Is Nothing Then Exit Sub

        ' Find valgte vagt
        Dim valgtVagt = DirectCast(ListBox_Vagter.SelectedItem, SchedulerModuleV2.FunctionSpec)

        ' Gem værdierne i vagten
        SaveControlsToVagt(valgtVagt)

        ' Opdater specs-listen og gem til DB
        Dim specIndex = SchedulerModuleV2.specs.FindIndex(Function(s) s.ID = valgtVagt.ID)
        ' A shift created with Ny Vagt is not in specs until Gem rebuilds that list, so specIndex
        ' is -1 for it and only Vagter holds the change. Every handled event, including each
        ' keystroke in TextBox_Navn, ends in a full SaveVagterToDatabase.
        If specIndex >= 0 Then
            SchedulerModuleV2.specs(specIndex) = valgtVagt
        End If

        ' Gem ændringen til databasen
        SaveVagterToDatabase()

        ListBox_Vagter.Invalidate() ' Opdater visning i listen (fx hvis navn er ændret)
    End Sub


    Private Sub Tid1_TextChanged(sender As Object, e As EventArgs) Handles Tid1.TextChanged

    End Sub

    ''' <summary>
    ''' Formaterer tilstedeværelsestid med koloner
    ''' </summary>
    Private Sub Tid1_Leave(sender As Object, e As EventArgs) Handles _
        Tid1.Leave,
        Tid2.Leave

        ' Hent tekst fra tekstboks uden koloner
        Dim s As String = sender.text.replace(":", "")

        ' Tid1 and Tid2 Leave are also handled by Control_ValueChanged. The order of the two
        ' handlers does not matter, since SaveControlsToVagt repeats this normalising.
        If Not IsNumeric(s) Then
            s = "00:00"
        End If

        sender.text = DatoHelper.FormaterTid(s)
    End Sub

#End Region

#Region "DayGroup Configuration for Vagt"

    ''' <summary>
    ''' Formatere DayGroups til en læsbar string til visning.
    ''' Eksempel: "Man+Tir+Ons | Tor+Fre | Lør | Søn"
    ''' </summary>
    Private Function FormatDayGroupsForDisplay(dayGroups As Integer()()) As String
        ' Nothing or an empty array means the default grouping, with all days together.
        If dayGroups Is Nothing OrElse dayGroups.Length = 0 Then
            Return "(Standard: Alle dage sammen)"
        End If

        Dim dayNames() As String = {"Man", "Tir", "Ons", "Tor", "Fre", "Lør", "Søn"}
        Dim groupStrings As New List(Of String)

        For Each group In dayGroups
            If group Is Nothing OrElse group.Length = 0 Then Continue For

            ' Day indexes map 0 = Man to 6 = Søn, and an index outside 0-6 throws. For example,
            ' {{0,1,2},{3,4},{5},{6}} gives "Man+Tir+Ons | Tor+Fre | Lør | Søn"; empty groups are
            ' skipped.
            Dim days() As String = group.Select(Function(d) dayNames(d)).ToArray()
            groupStrings.Add(String.Join("+", days))
        Next

        Return String.Join(" | ", groupStrings)
    End Function

    ''' <summary>
    ''' Konfigurer hvilke dage der vises sammen for den valgte vagt.
    ''' </summary>
    Private Sub ConfigureDayGroups()
        If ListBox_Vagter.SelectedIndex < 0 OrElse ListBox_Vagter.SelectedItem Is Nothing Then
            Exit Sub
        End If

        Dim valgtVagt As SchedulerModuleV2.FunctionSpec = DirectCast(ListBox_Vagter.SelectedItem, SchedulerModuleV2.FunctionSpec)
        Dim dialog As New DagGruppeDialog()
        dialog.LoadDayGroups(valgtVagt.DayGroups)

        ' Vis dialogen og gem ændringer
        If dialog.ShowDialog() = DialogResult.OK Then
            ' Opdater vagten med de nye dag-grupper
            valgtVagt.DayGroups = dialog.DayGroups

            ' Opdater også i specs listen
            Dim specVagt = SchedulerModuleV2.specs.FirstOrDefault(Function(s) s.ID = valgtVagt.ID)
            If specVagt IsNot Nothing Then
                specVagt.DayGroups = dialog.DayGroups
            End If

            MessageBox.Show(
                If(dialog.DayGroups Is Nothing,
                   "Dag-grupper ryddet. Bruger standard dag-gruppering.",
                   "Dag-grupper opdateret: " & vbCrLf & FormatDayGroupsForDisplay(dialog.DayGroups)),
                "Gemt",
                MessageBoxButtons.OK,
                MessageBoxIcon.Information
            )
        End If

        ' Opdater specs listen også (sikrer at ændringerne ikke går tabt)
        Dim specIndex = SchedulerModuleV2.specs.FindIndex(Function(s) s.ID = valgtVagt.ID)
        If specIndex >= 0 Then
            SchedulerModuleV2.specs(specIndex).DayGroups = valgtVagt.DayGroups
        End If

        ' This runs whether the dialog was confirmed or cancelled, so the detail panel is saved
        ' back and written to the database either way.
        SaveControlsToVagt(valgtVagt)

        ' Gem til databasen
        SaveVagterToDatabase()
        Console.WriteLine($"[INFO] DayGroups gemt for vagt '{valgtVagt.Name}': {DayGroupsToString(valgtVagt.DayGroups)}")
    End Sub
    ''' <summary>
    ''' Button handler for Dag-grupper konfiguration
    ''' </summary>
    Private Sub Button_ConfigureDayGroups_Click(sender As Object, e As EventArgs) Handles Button_ConfigureDayGroups.Click
        ConfigureDayGroups()
    End Sub

#End Region

#Region "Pattern Regler - Button Handler"

    ''' <summary>
    ''' Opens PatternRulesAdmin form for the current plan.
    ''' </summary>
    Private Sub Button_PatternRegler_Click(sender As Object, e As EventArgs) Handles Button_PatternRegler.Click
        Dim frm As New PatternRulesAdmin()
        frm.Plannr = Plannr
        frm.ShowDialog()
    End Sub

#End Region

#Region "Blok Preferencer - Button Handler"

    ''' <summary>
    ''' Opens BlockPreferencesAdmin form for the current plan.
    ''' </summary>
    Private Sub Button_BlockPreferences_Click(sender As Object, e As EventArgs) Handles Button_BlockPreferences.Click
        Dim frm As New BlockPreferencesAdmin()
        frm.Plannr = Plannr
        frm.ShowDialog()
    End Sub

#End Region

#Region "Kompetencer"

    ''' <summary>
    ''' Henter de aktive kompetencer for den aktuelle plan.
    ''' Returnerer Nothing hvis der ingen er, eller hvis indlæsningen fejler.
    ''' </summary>
    Private Function LoadKompetencer() As DataTable
        Try
            ' PaaPlan holds plan numbers between hyphens, and matching "-N-" keeps plan 3 from
            ' matching 13 or 31. DateEnd is compared with today as a yyyyMMdd number, so a
            ' competence ending today is still included.
            Dim ds As Object = connect_db.SQL_con("SELECT Nr, KompNavn FROM Kompetence WHERE Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' AND PaaPlan LIKE '%-" & Plannr & "-%' AND DateEnd >= " & DateTime.Now.ToString("yyyyMMdd") & " ORDER BY KompNavn", "Kompetencer", "Henter kompetencer", Nothing, False, True, "", "")
            ' No rows returns Nothing, the same as a failed query.
            If ds IsNot Nothing AndAlso ds.Tables("Kompetencer").Rows.Count > 0 Then
                Return CType(ds.Tables("Kompetencer"), DataTable)
            End If
        Catch ex As Exception
            Console.WriteLine($"Fejl ved indlæsning af kompetencer: {ex.Message}")
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Indlæser kompetence navne i SchedulerModuleV2.KompetenceNavne (både "Nr" og "KNr" som nøgle)
    ''' </summary>
    Private Sub LoadKompetenceNavneToDictionary()
        Try
            Dim kompetencer As DataTable = LoadKompetencer()
            If kompetencer IsNot Nothing Then
                ' The dictionary is cleared only when competences were found; when there are no
                ' rows or the load fails, the previous names stay.
                SchedulerModuleV2.KompetenceNavne.Clear()

                For Each row As DataRow In kompetencer.Rows
                    Dim nr As String = row("Nr").ToString()
                    Dim navn As String = row("KompNavn").ToString()
                    SchedulerModuleV2.KompetenceNavne(nr) = navn
                    ' Each name is stored under both Nr and "K" & Nr. So 12 competences give 24
                    ' entries, and Count / 2 below reports 12.
                    SchedulerModuleV2.KompetenceNavne("K" & nr) = navn
                Next

                Console.WriteLine($"[INFO] Indlæst {SchedulerModuleV2.KompetenceNavne.Count / 2} kompetence navne i opsatning (begge formater)")
            End If
        Catch ex As Exception
            Console.WriteLine($"[WARNING] Kunne ikke indlæse kompetence navne: {ex.Message}")
        End Try
    End Sub

#End Region

End Class
