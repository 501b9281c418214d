' Lets a user edit the pattern rules for one Lnogle value and plan number, and stores them in the
' SQL table Plan_Autoroaster_PatternRules. On load the form fills the shift-code list and the
' shift list, makes sure the table and its Aplan column exist, reads the rules into Regler and
' shows them. Regler is the working copy. Selecting a rule points _currentRule at the same object,
' and control events write back into it through SaveControlsToRegel; _suppressEvents stops that
' write-back while code fills the controls. Title and description share FuncName as a small
' JSON-like string whose quotes are doubled rather than backslash-escaped. Saving replaces every
' row for the location and plan in one transaction, then refreshes the shared patternRules list.
Imports System.Data.SqlClient

''' <summary>
''' Form til administration af vagtmønster regler
''' Gemmer til/henter fra SQL: Plan_Autoroaster_PatternRules
''' </summary>
Public Class PatternRulesAdmin


    ' Liste over regler
    Dim Regler As New List(Of PatternRule)
    ''' <summary>
    ''' Shift specs shown in ComboBox_Vagt and used to turn a rule's VagtID into a display name; it
    ''' must be filled before UpdateRegelListBox runs, or every rule shows "Ukendt vagt".
    ''' </summary>
    Dim Vagter As New List(Of FunctionSpec)

    ' Flag til at forhindre event cascading under opdatering af controls
    Dim _suppressEvents As Boolean = False

    ' Valgt regel i ListBox
    Dim _currentRule As PatternRule = Nothing

    ' Sat til True når seneste gemning til databasen lykkedes
    Dim _saveOk As Boolean = False

    ' Liste over vagtkoder til Actions dropdowns
    Private _vagtkodeList As New List(Of VagtkodeItem)

    ' Simpel class til vagtkode dropdown items
    Private Class VagtkodeItem
        ''' <summary>
        ''' Key that ShowActionDialog copies into PatternAction.UgeplanKodeId, and the first thing
        ''' it matches on when preselecting a code.
        ''' </summary>
        Public Property Id1 As String
        ''' <summary>
        ''' Display text, also copied into PatternAction.SetCode; rows with an empty name are never
        ''' added.
        ''' </summary>
        Public Property KoderNavn As String
        ''' <summary>
        ''' The code dropdown holds these objects directly and shows whatever ToString returns.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return KoderNavn
        End Function
    End Class

    ''' <summary>
    ''' Used as the Aplan filter in every query and insert, so it has to be set before the form
    ''' loads; otherwise it stays 0.
    ''' </summary>
    Public Property Plannr As Integer

    ''' <summary>
    ''' The order matters. Codes are loaded before any action dialog can open, shifts before the
    ''' list box resolves names, and the table check runs before the SELECT that reads rules.
    ''' </summary>
    Private Sub PatternRulesAdmin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Load vagtkoder fra database (til Actions dropdowns)
        LoadVagtkoder()

        ' Load vagttyper
        LoadVagter()

        ' Sikr at tabellen Plan_Autoroaster_PatternRules eksisterer
        EnsurePatternRulesTableExists()

        ' Indlæs regler fra database
        LoadReglerFromDatabase()

        ' Opdater UI
        UpdateRegelListBox()
    End Sub

    Private Sub LoadVagter()
        Vagter.Clear()

        ' The source list specs is copied so the combo box and name lookups work on this form's
        ' own list.
        For Each s As FunctionSpec In specs
            Vagter.Add(s)
        Next
        ComboBox_Vagt.Items.Clear()
        ' The items are FunctionSpec objects, so "Name" sets the text shown; the lookups elsewhere
        ' cast items and read ID directly.
        ComboBox_Vagt.DisplayMember = "Name"
        ComboBox_Vagt.ValueMember = "ID"

        For Each v As FunctionSpec In Vagter
            ComboBox_Vagt.Items.Add(v)
        Next

        If ComboBox_Vagt.Items.Count > 0 Then
            ' This raises SelectedIndexChanged, but Control_Changed returns at once because no
            ' rule is selected yet.
            ComboBox_Vagt.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Loader vagtkoder fra Ugeplan_Koder tabellen
    ''' </summary>
    Private Sub LoadVagtkoder()
        Try
            _vagtkodeList.Clear()

            ' The date becomes text such as 20240131, so the DateTo comparison in the query is a
            ' text comparison in year-month-day order.
            Dim today = Date.Today.ToString("yyyyMMdd")
            Dim sql = "SELECT Id1, KoderNavn FROM Ugeplan_Koder WHERE Lnogle = @Lnogle AND Aplan = @Aplan " &
                      "AND (DateTo IS NULL OR DateTo = '' OR DateTo >= @Today) " &
                      "ORDER BY KoderNavn"
            Dim pars() As SqlParameter = {
                New SqlParameter("@Lnogle", Lokalnogle),
                New SqlParameter("@Aplan", Plannr),
                New SqlParameter("@Today", today)
            }

            Dim ds = SQL_conV2(sql, "Vagtkoder", "PatternRulesLoadVagtkoder", pars, False, True, "", "")

            ' If the query fails or returns nothing, the list stays empty; the action dialog then
            ' has no codes to pick and can only be cancelled.
            If ds IsNot Nothing AndAlso ds.Tables("Vagtkoder") IsNot Nothing Then
                For Each row As DataRow In ds.Tables("Vagtkoder").Rows
                    Dim koderNavn As String = row("KoderNavn")?.ToString()
                    If Not String.IsNullOrEmpty(koderNavn) Then
                        _vagtkodeList.Add(New VagtkodeItem With {
                            .Id1 = row("Id1")?.ToString(),
                            .KoderNavn = koderNavn
                        })
                    End If
                Next
            End If
        Catch ex As Exception
            ' Errors are only logged; the form keeps loading with whatever codes were added before
            ' the failure.
            Console.WriteLine($"[PatternRules] Fejl ved indlæsning af vagtkoder: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Sikrer at Plan_Autoroaster_PatternRules tabellen eksisterer i databasen
    ''' </summary>
    Private Sub EnsurePatternRulesTableExists()
        Try
            ' Tjek om tabellen eksisterer
            Dim checkResult = SQL_con("SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = 'Plan_Autoroaster_PatternRules'", "Check", "Tjekker om PatternRules tabel eksisterer", Nothing, False, True, "", "")

            ' A missing result or an empty result is treated the same as a count of zero, so the
            ' table is created in those cases too.
            If checkResult Is Nothing OrElse checkResult.Tables("Check").Rows.Count = 0 OrElse CInt(checkResult.Tables("Check").Rows(0)(0)) = 0 Then
                ' Tabellen eksisterer ikke - opret den
                CreatePatternRulesTable()
            Else
                ' Tjek om Aplan kolonnen eksisterer
                Dim columnCheck = SQL_con("SELECT COUNT(*) FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = 'Plan_Autoroaster_PatternRules' AND COLUMN_NAME = 'Aplan'", "CheckAplan", "Tjekker om Aplan kolonne eksisterer", Nothing, False, True, "", "")

                ' The column is added only when the count query clearly returns 0; a missing
                ' result skips the ALTER.
                If columnCheck IsNot Nothing AndAlso columnCheck.Tables("CheckAplan").Rows.Count > 0 AndAlso CInt(columnCheck.Tables("CheckAplan").Rows(0)(0)) = 0 Then
                    ' Aplan kolonnen eksisterer ikke - tilføj den
                    SQL_con("ALTER TABLE Plan_Autoroaster_PatternRules ADD Aplan INT NOT NULL DEFAULT 0", "Alter", "Tilfojer Aplan kolonne til PatternRules", Nothing, False, True, "", "")
                    ' Existing rows get Aplan 0 from the column default, so they only appear when
                    ' Plannr is 0.
                    Console.WriteLine("[INFO] Aplan kolonne tilfojet til Plan_Autoroaster_PatternRules")
                End If
            End If
        Catch ex As Exception
            Console.WriteLine($"Fejl ved tjek af PatternRules tabel: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Opretter Plan_Autoroaster_PatternRules tabellen
    ''' </summary>
    Private Sub CreatePatternRulesTable()
        Try
            ' RuleID is the primary key; SaveReglerToDatabase fills it with a new GUID-based text
            ' on every save.
            Dim sql = "CREATE TABLE Plan_Autoroaster_PatternRules (
                RuleID VARCHAR(50) PRIMARY KEY,
                Lnogle VARCHAR(50) NOT NULL,
                Titel VARCHAR(200) NOT NULL,
                Beskrivelse VARCHAR(MAX),
                VagtID VARCHAR(50) NOT NULL,
                TriggerDOWs VARCHAR(50),
                Actions VARCHAR(MAX),
                Aplan INT NOT NULL DEFAULT 0,
                SortOrder INT NOT NULL DEFAULT 0,
                CreatedDate DATETIME DEFAULT GETDATE()
            )"
            SQL_con(sql, "Create", "Opretter PatternRules tabel", Nothing, False, True, "", "")
            Console.WriteLine("Plan_Autoroaster_PatternRules tabel oprettet")
        Catch ex As Exception
            ' Unlike the other setup steps, a failure here is shown to the user, because without
            ' the table no rule can be read or saved.
            MessageBox.Show($"Fejl ved oprettelse af PatternRules tabel: {ex.Message}", "Database fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Henter pattern rules fra SQL database
    ''' </summary>
    Private Sub LoadReglerFromDatabase()
        Try
            ' Hent regler for denne lokation og plan
            Dim pars() As SqlParameter = {
                New SqlParameter("@Lnogle", Lokalnogle),
                New SqlParameter("@Aplan", Plannr)
            }
            ' Sorting by SortOrder restores the list order, because SaveReglerToDatabase writes
            ' each rule's index as its SortOrder.
            Dim result = SQL_conV2("SELECT * FROM Plan_Autoroaster_PatternRules WHERE Lnogle = @Lnogle AND Aplan = @Aplan ORDER BY SortOrder", "Rules", "Henter pattern rules", pars, False, True, "", "")

            ' When no rows come back, the method returns before Regler.Clear, so the list keeps
            ' whatever it already held.
            If result Is Nothing OrElse result.Tables("Rules").Rows.Count = 0 Then
                Console.WriteLine("Ingen pattern rules fundet i database")
                Return
            End If

            ' Konverter database rækker til PatternRule objekter
            Regler.Clear()
            For Each row As DataRow In result.Tables("Rules").Rows
                Dim regel As New PatternRule With {
                    .VagtID = row("VagtID").ToString(),
                    .TriggerDOWs = ParseIntArray(row("TriggerDOWs").ToString()),
                    .Actions = ParseActions(row("Actions").ToString())
                }

                ' Titel og beskrivelse gemmes som JSON i FuncName
                Dim titel = row("Titel").ToString().Replace("""", """""")
                ' Quotes are doubled before the value goes into FuncName so FindValueEnd can tell
                ' them from the closing quote. For example, a stored Say "hi" becomes Say ""hi""
                ' inside the string, and the readers turn "" back into ".
                Dim beskrivelse = If(row("Beskrivelse") IsNot DBNull.Value, row("Beskrivelse").ToString().Replace("""", """"""), "")
                ' Gives a string of the form {"Titel":"...","Beskrivelse":"..."}, which the
                ' hand-written readers in this class expect; the order of the keys and the absence
                ' of spaces matter to their IndexOf searches.
                Dim jsonStr = "{""Titel"":""" & titel & """,""Beskrivelse"":""" & beskrivelse & """}"
                regel.FuncName = jsonStr

                Regler.Add(regel)
            Next

            Console.WriteLine($"Indlæst {Regler.Count} pattern rules")
        Catch ex As Exception
            Console.WriteLine($"Fejl ved indlæsning af pattern rules: {ex.Message}")
            MessageBox.Show($"Fejl ved indlæsning: {ex.Message}", "Database fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Gemmer pattern rules til SQL database
    ''' </summary>
    Private Sub SaveReglerToDatabase()
        ' Reset first, so Button_Gem shows its success message only when this call reaches the end
        ' of the Try block.
        _saveOk = False
        ' The delete and the inserts run in one transaction, so a failed insert leaves the rules saved before.
        Dim cn As New SqlConnection(DatoHelper.conn(0)), tr As SqlTransaction = Nothing
        Try
            ' The delete and every insert are bound to tr, so the commit below makes them visible
            ' together.
            cn.Open() : tr = cn.BeginTransaction()
            ' Slet alle eksisterende regler for denne lokation og plan
            Dim deletePars() As SqlParameter = {
                New SqlParameter("@Lnogle", Lokalnogle),
                New SqlParameter("@Aplan", Plannr)
            }
            Dim deleteCmd As New SqlCommand("DELETE FROM Plan_Autoroaster_PatternRules WHERE Lnogle = @Lnogle AND Aplan = @Aplan", cn, tr)
            deleteCmd.Parameters.AddRange(deletePars) : deleteCmd.ExecuteNonQuery()

            ' Gem hver pattern rule
            For i As Integer = 0 To Regler.Count - 1
                Dim regel = Regler(i)

                ' Udpak titel og beskrivelse fra FuncName JSON
                Dim titel = "Regel " & (i + 1).ToString()
                Dim beskrivelse = ""
                If Not String.IsNullOrEmpty(regel.FuncName) AndAlso regel.FuncName.StartsWith("{") Then
                    Try
                        ' Simpel JSON parsing
                        Dim jsonStr = regel.FuncName
                        ' The key text "Titel":" is 9 characters; when it is missing IndexOf gives
                        ' -1, so the start becomes 8, which the > 8 test rejects. The value ends
                        ' at the next double quote that is not doubled.
                        Dim titelStart = jsonStr.IndexOf("""Titel"":""") + 9
                        Dim titelEnd = FindValueEnd(jsonStr, titelStart)
                        If titelStart > 8 AndAlso titelEnd > titelStart Then
                            titel = jsonStr.Substring(titelStart, titelEnd - titelStart).Replace("""""", """")
                        End If

                        ' Same rule as for the title: "Beskrivelse":" is 15 characters, so a
                        ' missing key gives 14 and fails the test below. An empty value such as
                        ' "Beskrivelse":"" makes FindValueEnd return the start itself, which the >
                        ' test rejects, so the description stays "".
                        Dim beskrivStart = jsonStr.IndexOf("""Beskrivelse"":""") + 15
                        Dim beskrivEnd = FindValueEnd(jsonStr, beskrivStart)
                        If beskrivStart > 14 AndAlso beskrivEnd > beskrivStart Then
                            beskrivelse = jsonStr.Substring(beskrivStart, beskrivEnd - beskrivStart).Replace("""""", """")
                        End If
                    Catch
                        ' Hvis JSON parsing fejler, brug standard værdier
                    End Try
                End If

                ' Every save deletes the old rows and gives each rule a new ID, so RuleID values
                ' do not stay the same from one save to the next.
                Dim ruleId = $"RULE_{Guid.NewGuid().ToString()}"

                Dim sql = "INSERT INTO Plan_Autoroaster_PatternRules
                    (RuleID, Lnogle, Aplan, Titel, Beskrivelse, VagtID, TriggerDOWs, Actions, SortOrder)
                    VALUES (@RuleID, @Lnogle, @Aplan, @Titel, @Beskrivelse, @VagtID, @TriggerDOWs, @Actions, @SortOrder)"
                Dim pars() As SqlParameter = {
                    New SqlParameter("@RuleID", ruleId),
                    New SqlParameter("@Lnogle", Lokalnogle),
                    New SqlParameter("@Aplan", Plannr),
                    New SqlParameter("@Titel", titel),
                    New SqlParameter("@Beskrivelse", beskrivelse),
                    New SqlParameter("@VagtID", regel.VagtID),
                    New SqlParameter("@TriggerDOWs", IntArrayToString(regel.TriggerDOWs)),
                    New SqlParameter("@Actions", ActionsToString(regel.Actions)),
                    New SqlParameter("@SortOrder", i)
                }

                Dim insertCmd As New SqlCommand(sql, cn, tr)
                insertCmd.Parameters.AddRange(pars) : insertCmd.ExecuteNonQuery()
            Next
            ' Nothing before this line is visible to other readers of the table; if any insert
            ' throws, the Catch rolls back and the old rows remain.
            tr.Commit()

            Console.WriteLine($"Gemt {Regler.Count} pattern rules til database")

            ' Opdater in-memory patternRules listen så planlæggeren bruger de nye regler
            patternRules.Clear()
            ' This runs only after a successful commit, so the shared list never holds rules that
            ' failed to save. It receives the same rule objects, so later edits in this form also
            ' show up there before the next save.
            patternRules.AddRange(Regler)
            _saveOk = True
        Catch ex As Exception
            If tr IsNot Nothing Then tr.Rollback()
            MessageBox.Show($"Fejl ved gemning til database: {ex.Message}", "Database fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Close runs on success and on failure, so the connection opened above is released
            ' either way.
            cn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Konverterer string med komma-separerede tal til int array
    ''' </summary>
    Private Function ParseIntArray(value As String) As Integer()
        ' A blank value or "-1" means every day, and -1 is the marker for that.
        If String.IsNullOrWhiteSpace(value) OrElse value = "-1" Then
            Return {-1} ' -1 = alle dage
        End If

        Dim parts = value.Split(","c)
        Dim result As New List(Of Integer)

        For Each part In parts
            Dim num As Integer
            ' Parts that are not numbers are skipped. For example, "1, x,3" gives {1,3}, and "x"
            ' alone gives an empty array, not {-1}.
            If Integer.TryParse(part.Trim(), num) Then
                result.Add(num)
            End If
        Next

        Return result.ToArray()
    End Function

    ''' <summary>
    ''' Finder det afsluttende anførselstegn for en værdi, hvor "" står for et anførselstegn
    ''' </summary>
    Private Function FindValueEnd(jsonStr As String, start As Integer) As Integer
        ' Finds the first quote at or after start. A quote followed by another quote is an escaped
        ' pair, so the search jumps past both. For example, in a""b" starting at a, the pair is
        ' skipped and the last quote is returned.
        Dim idx = jsonStr.IndexOf("""", start)
        While idx >= 0 AndAlso idx + 1 < jsonStr.Length AndAlso jsonStr(idx + 1) = """"c
            idx = jsonStr.IndexOf("""", idx + 2)
        End While
        ' Returns -1 when no closing quote exists; the callers reject that through their End >
        ' Start test.
        Return idx
    End Function

    ''' <summary>
    ''' Konverterer int array til komma-separeret string
    ''' </summary>
    Private Function IntArrayToString(arr As Integer()) As String
        If arr Is Nothing OrElse arr.Length = 0 Then
            ' An empty day list is saved as "-1", so a rule saved without days loads back as a
            ' rule for every day.
            Return "-1"
        End If
        Return String.Join(",", arr)
    End Function

    ''' <summary>
    ''' Konverterer Actions string til List(Of PatternAction)
    ''' Format: "RelativeDay:SetCode:ForceBF:UgeplanKodeId|..."
    ''' </summary>
    Private Function ParseActions(value As String) As List(Of PatternAction)
        Dim result As New List(Of PatternAction)

        If String.IsNullOrWhiteSpace(value) Then
            Return result
        End If

        ' Actions are separated by | and their fields by :. For example, "1:BF:False:17" becomes
        ' day 1, code BF, ForceBF False and code ID "17".
        Dim actions = value.Split("|"c)

        For Each actionStr In actions
            If String.IsNullOrWhiteSpace(actionStr) Then Continue For

            Dim parts = actionStr.Split(":"c)
            Dim day As Integer

            ' An entry needs a whole-number day and a code; shorter entries or entries with a
            ' non-number day are dropped without any message.
            If parts.Length >= 2 AndAlso Integer.TryParse(parts(0), day) Then
                Dim action As New PatternAction With {
                    .RelativeDay = day,
                    .SetCode = parts(1),
                    .ForceBF = If(parts.Length >= 3, Boolean.Parse(parts(2)), False),
                    .UgeplanKodeId = If(parts.Length >= 4, parts(3), "")
                }
                result.Add(action)
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' Konverterer List(Of PatternAction) til string
    ''' Format: "RelativeDay:SetCode:ForceBF:UgeplanKodeId|..."
    ''' </summary>
    Private Function ActionsToString(actions As List(Of PatternAction)) As String
        If actions Is Nothing OrElse actions.Count = 0 Then
            Return ""
        End If

        Dim parts As New List(Of String)

        For Each action In actions
            ' ForceBF is written as True or False, which Boolean.Parse in ParseActions reads back.
            parts.Add($"{action.RelativeDay}:{action.SetCode}:{action.ForceBF}:{action.UgeplanKodeId}")
        Next

        Return String.Join("|", parts)
    End Function

    ''' <summary>
    ''' Opdater ListBox med regler
    ''' </summary>
    Private Sub UpdateRegelListBox()
        ' Clearing and refilling the list raises SelectedIndexChanged; the flag keeps that from
        ' reloading the detail controls while the user is typing.
        _suppressEvents = True
        ' The index is saved before Clear because clearing drops the selection.
        Dim selectedIndex = ListBox_Regler.SelectedIndex
        ListBox_Regler.Items.Clear()

        For i As Integer = 0 To Regler.Count - 1
            Dim regel = Regler(i)
            Dim titel = $"Regel {i + 1}"

            ' Prøv at udpakke titel fra FuncName JSON
            If Not String.IsNullOrEmpty(regel.FuncName) AndAlso regel.FuncName.StartsWith("{") Then
                Try
                    Dim jsonStr = regel.FuncName
                    Dim titelStart = jsonStr.IndexOf("""Titel"":""") + 9
                    Dim titelEnd = FindValueEnd(jsonStr, titelStart)
                    If titelStart > 8 AndAlso titelEnd > titelStart Then
                        titel = jsonStr.Substring(titelStart, titelEnd - titelStart).Replace("""""", """")
                    End If
                Catch
                    ' Standard titel ved fejl
                End Try
            End If

            ' Find vagt navn
            Dim vagtNavn = "Ukendt vagt"
            ' Match on ID; a rule whose shift is no longer in Vagter is shown with the fallback
            ' name.
            Dim fn = Vagter.FirstOrDefault(Function(v) v.ID = regel.VagtID)
            If fn IsNot Nothing Then vagtNavn = fn.Name

            ListBox_Regler.Items.Add($"{titel} ({vagtNavn})")
        Next

        ' After a deletion the old index can point past the end, for example index 2 when only two
        ' rules are left; the list is then left without a selection.
        If selectedIndex >= 0 AndAlso selectedIndex < ListBox_Regler.Items.Count Then
            ListBox_Regler.SelectedIndex = selectedIndex
        End If
        _suppressEvents = False
    End Sub

    ''' <summary>
    ''' Valg af regel i liste
    ''' </summary>
    Private Sub ListBox_Regler_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox_Regler.SelectedIndexChanged
        ' Ignores the events raised by UpdateRegelListBox, so _currentRule and the detail controls
        ' change only when the user or code outside that refresh changes the selection.
        If _suppressEvents Then Return

        If ListBox_Regler.SelectedIndex >= 0 AndAlso ListBox_Regler.SelectedIndex < Regler.Count Then
            ' _currentRule is the same object as the list entry, so edits through the controls
            ' change Regler directly.
            _currentRule = Regler(ListBox_Regler.SelectedIndex)
            LoadRegelToControls(_currentRule)
            GroupBox_RegelDetaljer.Enabled = True
        Else
            _currentRule = Nothing
            GroupBox_RegelDetaljer.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Udfyld detaljer i UI
    ''' </summary>
    Private Sub LoadRegelToControls(regel As PatternRule)
        ' Setting the text boxes and the combo below fires Control_Changed; the flag stops those
        ' events from writing half-loaded values back into the rule.
        _suppressEvents = True

        ' Titel og beskrivelse fra FuncName JSON
        Dim titel = ""
        Dim beskrivelse = ""
        If Not String.IsNullOrEmpty(regel.FuncName) AndAlso regel.FuncName.StartsWith("{") Then
            Try
                Dim jsonStr = regel.FuncName
                Dim titelStart = jsonStr.IndexOf("""Titel"":""") + 9
                Dim titelEnd = FindValueEnd(jsonStr, titelStart)
                If titelStart > 8 AndAlso titelEnd > titelStart Then
                    titel = jsonStr.Substring(titelStart, titelEnd - titelStart).Replace("""""", """")
                End If

                Dim beskrivStart = jsonStr.IndexOf("""Beskrivelse"":""") + 15
                Dim beskrivEnd = FindValueEnd(jsonStr, beskrivStart)
                If beskrivStart > 14 AndAlso beskrivEnd > beskrivStart Then
                    beskrivelse = jsonStr.Substring(beskrivStart, beskrivEnd - beskrivStart).Replace("""""", """")
                End If
            Catch
                ' Standard værdier ved fejl
            End Try
        End If

        TextBox_Titel.Text = titel
        TextBox_Beskrivelse.Text = beskrivelse

        ' Vagt
        ComboBox_Vagt.SelectedIndex = -1
        For i As Integer = 0 To ComboBox_Vagt.Items.Count - 1
            ' When no shift matches, the combo is left without a selection, so the rule keeps
            ' its VagtID.
            If CType(ComboBox_Vagt.Items(i), FunctionSpec).ID = regel.VagtID Then
                ComboBox_Vagt.SelectedIndex = i
                Exit For
            End If
        Next

        ' TriggerDOWs
        For i As Integer = 0 To 6
            ' Items 0 to 6 are the seven days, with the item index used as the day number; this
            ' assumes the box holds at least seven items.
            CheckedListBox_TriggerDage.SetItemChecked(i, False)
        Next

        If regel.TriggerDOWs IsNot Nothing Then
            ' -1 means every day, so all seven boxes are checked. A new rule with an empty array
            ' shows no day checked at all.
            If regel.TriggerDOWs.Contains(-1) Then
                ' Alle dage
                For i As Integer = 0 To 6
                    CheckedListBox_TriggerDage.SetItemChecked(i, True)
                Next
            Else
                For Each dow In regel.TriggerDOWs
                    If dow >= 0 AndAlso dow <= 6 Then
                        CheckedListBox_TriggerDage.SetItemChecked(dow, True)
                    End If
                Next
            End If
        End If

        ' Actions
        UpdateActionsListBox(regel)
        ' Actions are shown but not reloaded through any event, so they can be refreshed inside
        ' the suppressed block.
        _suppressEvents = False
    End Sub

    ''' <summary>
    ''' Opdater ListBox med handlinger for aktuel regel
    ''' </summary>
    Private Sub UpdateActionsListBox(regel As PatternRule)
        ListBox_Actions.Items.Clear()

        If regel.Actions IsNot Nothing Then
            For Each action In regel.Actions
                ' For example, 0 shows "Samme dag", 2 shows "+2 dag(e)" and -1 shows "-1 dag(e)",
                ' because negative numbers already carry their sign.
                Dim dayText = If(action.RelativeDay = 0, "Samme dag", If(action.RelativeDay > 0, $"+{action.RelativeDay} dag(e)", $"{action.RelativeDay} dag(e)"))
                Dim bfText = If(action.ForceBF, " [Force BF]", "")
                ListBox_Actions.Items.Add($"{dayText}: {action.SetCode}{bfText}")
            Next
        End If
    End Sub

    ''' <summary>
    ''' Gem UI ændringer til aktuel regel
    ''' </summary>
    Private Sub SaveControlsToRegel(regel As PatternRule)
        ' Titel og beskrivelse gemmes som JSON i FuncName
        Dim titel = TextBox_Titel.Text.Replace("""", """""")
        ' Same quote doubling as in LoadReglerFromDatabase, so a description holding " survives
        ' the round trip through FuncName.
        Dim beskrivelse = TextBox_Beskrivelse.Text.Replace("""", """""")
        ' The JSON text is rebuilt on every change, so the readers always see the key order they
        ' search for.
        Dim jsonStr = "{""Titel"":""" & titel & """,""Beskrivelse"":""" & beskrivelse & """}"
        regel.FuncName = jsonStr

        ' Vagt
        If ComboBox_Vagt.SelectedIndex >= 0 Then
            ' Items are FunctionSpec objects, so the cast gives the selected shift.
            Dim fn = CType(ComboBox_Vagt.Items(ComboBox_Vagt.SelectedIndex), FunctionSpec)
            regel.VagtID = fn.ID
        End If

        ' TriggerDOWs
        Dim trigdays As New List(Of Integer)
        For i As Integer = 0 To 6
            If CheckedListBox_TriggerDage.GetItemChecked(i) Then
                trigdays.Add(i)
            End If
        Next

        ' Seven checked days and zero checked days are both stored as {-1}, meaning every day. For
        ' example, days 0 and 2 give {0,2}, saved as "0,2".
        If trigdays.Count = 7 Then
            regel.TriggerDOWs = {-1}
        ElseIf trigdays.Count > 0 Then
            regel.TriggerDOWs = trigdays.ToArray()
        Else
            regel.TriggerDOWs = {-1}
        End If
    End Sub

    ''' <summary>
    ''' Ny regel
    ''' </summary>
    Private Sub Button_NyRegel_Click(sender As Object, e As EventArgs) Handles Button_NyRegel.Click
        ' The new rule takes the first shift in the list, or an empty VagtID when the list is
        ' empty. Its empty day array is saved as "-1".
        Dim nyRegel = New PatternRule With {
            .VagtID = If(Vagter.Count > 0, Vagter(0).ID, ""),
            .FuncName = "{""Titel"":""Ny Regel"",""Beskrivelse"":""""}",
            .TriggerDOWs = New Integer() {},
            .Actions = New List(Of PatternAction)
        }

        ' Added last, so its SortOrder on the next save is the highest.
        Regler.Add(nyRegel)
        UpdateRegelListBox()
        ' Set outside UpdateRegelListBox's suppressed block, so SelectedIndexChanged runs and
        ' loads the new rule into the controls.
        ListBox_Regler.SelectedIndex = Regler.Count - 1
    End Sub

    ''' <summary>
    ''' Slet regel
    ''' </summary>
    Private Sub Button_SletRegel_Click(sender As Object, e As EventArgs) Handles Button_SletRegel.Click
        If ListBox_Regler.SelectedIndex >= 0 Then
            If MessageBox.Show("Er du sikker på at du vil slette denne regel?", "Bekræft sletning", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                ' The selected index matches the position in Regler because the list box is always
                ' rebuilt from Regler in the same order.
                Regler.RemoveAt(ListBox_Regler.SelectedIndex)
                UpdateRegelListBox()
                ' Called by hand because the refresh above suppresses the event. For example,
                ' deleting the first of three rules selects the former second rule, while deleting
                ' the last leaves nothing selected, which clears _currentRule and disables the
                ' details.
                ListBox_Regler_SelectedIndexChanged(ListBox_Regler, EventArgs.Empty)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Tilføj handling til aktuel regel
    ''' </summary>
    Private Sub Button_NyAction_Click(sender As Object, e As EventArgs) Handles Button_NyAction.Click
        If _currentRule Is Nothing Then Return
        ' The default offered is day +1 and the code named BF, preselected only if such a name
        ' exists in the code list.
        Dim act = ShowActionDialog("Ny Handling", 1, "BF", "")
        If act IsNot Nothing Then
            If _currentRule.Actions Is Nothing Then _currentRule.Actions = New List(Of PatternAction)
            ' The change lives only in memory until Button_Gem saves all rules.
            _currentRule.Actions.Add(act)
            UpdateActionsListBox(_currentRule)
        End If
    End Sub

    ''' <summary>
    ''' Rediger handling for aktuel regel
    ''' </summary>
    Private Sub Button_RedigerAction_Click(sender As Object, e As EventArgs) Handles Button_RedigerAction.Click
        ' The index test keeps the list box selection and the Actions list aligned; they line up
        ' because UpdateActionsListBox adds one line per action in the same order.
        If _currentRule IsNot Nothing AndAlso ListBox_Actions.SelectedIndex >= 0 AndAlso _currentRule.Actions IsNot Nothing AndAlso ListBox_Actions.SelectedIndex < _currentRule.Actions.Count Then
            Dim action = _currentRule.Actions(ListBox_Actions.SelectedIndex)
            Dim updated = ShowActionDialog("Rediger Handling", action.RelativeDay, action.SetCode, action.UgeplanKodeId)
            If updated IsNot Nothing Then
                ' The existing object is changed in place, so its position in the list and in the
                ' saved order stays the same.
                action.RelativeDay = updated.RelativeDay
                action.SetCode = updated.SetCode
                ' ShowActionDialog always returns ForceBF False, so an edit keeps the ForceBF value
                ' the action already had.
                action.ForceBF = action.ForceBF OrElse updated.ForceBF
                action.UgeplanKodeId = updated.UgeplanKodeId
                UpdateActionsListBox(_currentRule)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Vis dialog til tilføjelse/redigering af handling
    ''' </summary>
    Private Function ShowActionDialog(title As String, defaultDay As Integer, defaultCode As String, Optional defaultKodeId As String = "") As PatternAction
        ' Using disposes the dialog and its controls on every return path, including the early
        ' returns of Nothing.
        Using dialog As New Form()
            dialog.Text = title
            dialog.FormBorderStyle = FormBorderStyle.FixedDialog
            dialog.StartPosition = FormStartPosition.CenterParent
            dialog.MaximizeBox = False
            dialog.MinimizeBox = False
            dialog.Size = New Size(320, 170)

            ' Relativ dag + combobox
            Dim labelDay As New Label With {
                .Text = "Relativ dag:",
                .Location = New Point(15, 18),
                .Size = New Size(100, 20)
            }
            dialog.Controls.Add(labelDay)

            Dim comboDay As New ComboBox With {
                .DropDownStyle = ComboBoxStyle.DropDownList,
                .Location = New Point(130, 15),
                .Size = New Size(155, 23)
            }
            ' Fifteen entries for -7 to 7, so the entry index is the day plus 7; for example, day
            ' -7 is entry 0 and day 1 is entry 8.
            For d As Integer = -7 To 7
                Dim dayText = If(d > 0, "+" & d.ToString(), d.ToString())
                If d = 0 Then
                    dayText &= "  (samme dag)"
                ElseIf d = 1 Then
                    dayText &= "  (næste dag)"
                ElseIf d = -1 Then
                    dayText &= "  (dagen før)"
                End If
                comboDay.Items.Add(dayText)
            Next
            ' A day outside -7 to 7 would give an index the combo cannot select.
            comboDay.SelectedIndex = defaultDay + 7
            dialog.Controls.Add(comboDay)

            ' Vagtkode + combobox (fra DB)
            Dim labelCode As New Label With {
                .Text = "Vagtkode:",
                .Location = New Point(15, 53),
                .Size = New Size(100, 20)
            }
            dialog.Controls.Add(labelCode)

            Dim comboCode As New ComboBox With {
                .DropDownStyle = ComboBoxStyle.DropDownList,
                .Location = New Point(130, 50),
                .Size = New Size(155, 23)
            }
            For Each item In _vagtkodeList
                comboCode.Items.Add(item)
            Next
            ' Find index af aktuel vagtkode
            Dim selectedIndex = -1
            If Not String.IsNullOrEmpty(defaultKodeId) Then
                ' The code ID is tried first, so an edited action keeps its exact code even when
                ' two codes share a name.
                selectedIndex = _vagtkodeList.FindIndex(Function(v) v.Id1 = defaultKodeId)
            End If
            If selectedIndex < 0 AndAlso Not String.IsNullOrEmpty(defaultCode) Then
                ' Falls back to a case-insensitive name match, used for new actions and for
                ' actions with no stored ID.
                selectedIndex = _vagtkodeList.FindIndex(Function(v) String.Equals(v.KoderNavn, defaultCode, StringComparison.OrdinalIgnoreCase))
            End If
            If selectedIndex >= 0 Then comboCode.SelectedIndex = selectedIndex
            dialog.Controls.Add(comboCode)

            ' OK / Annuller knapper
            Dim btnOK As New Button With {
                .Text = "OK",
                .Location = New Point(130, 90),
                .Size = New Size(70, 30),
                .DialogResult = DialogResult.OK
            }
            dialog.Controls.Add(btnOK)
            dialog.AcceptButton = btnOK

            Dim btnCancel As New Button With {
                .Text = "Annuller",
                .Location = New Point(210, 90),
                .Size = New Size(75, 30),
                .DialogResult = DialogResult.Cancel
            }
            dialog.Controls.Add(btnCancel)
            dialog.CancelButton = btnCancel

            ' ShowDialog with Me as owner keeps the dialog modal over this form and centres it on
            ' it.
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Return Nothing

            ' Without a chosen code there is nothing to set, so OK acts like Cancel.
            If comboCode.SelectedIndex < 0 Then Return Nothing

            ' Udpak værdier fra combos
            Dim relDay = comboDay.SelectedIndex - 7
            Dim selectedVagt = CType(comboCode.SelectedItem, VagtkodeItem)

            Return New PatternAction With {
                .RelativeDay = relDay,
                .SetCode = selectedVagt.KoderNavn,
                .ForceBF = False,
                .UgeplanKodeId = selectedVagt.Id1
            }
        End Using
    End Function

    ''' <summary>
    ''' Slet handling fra aktuel regel
    ''' </summary>
    Private Sub Button_SletAction_Click(sender As Object, e As EventArgs) Handles Button_SletAction.Click
        If _currentRule IsNot Nothing AndAlso ListBox_Actions.SelectedIndex >= 0 AndAlso _currentRule.Actions IsNot Nothing AndAlso ListBox_Actions.SelectedIndex < _currentRule.Actions.Count Then
            ' Removing by list box index is correct because the list box lines are built in the
            ' order of Actions.
            _currentRule.Actions.RemoveAt(ListBox_Actions.SelectedIndex)
            UpdateActionsListBox(_currentRule)
        End If
    End Sub

    ''' <summary>
    ''' Gem kontroller til interne struktur
    ''' </summary>
    Private Sub Control_Changed(sender As Object, e As EventArgs) Handles TextBox_Titel.TextChanged, TextBox_Beskrivelse.TextChanged, ComboBox_Vagt.SelectedIndexChanged
        ' _currentRule is Nothing when no rule is selected, and the flag is set while code fills
        ' the controls; in both cases nothing is written back.
        If _suppressEvents OrElse _currentRule Is Nothing Then Return

        SaveControlsToRegel(_currentRule)
        ' Refreshed so a changed title or shift shows at once in the rule list; the suppressed
        ' refresh keeps the detail controls as they are.
        UpdateRegelListBox()
    End Sub

    ''' <summary>
    ''' CheckedListBox check-changed (fires before Checked state updates)
    ''' </summary>
    Private Sub CheckedListBox_TriggerDage_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles CheckedListBox_TriggerDage.ItemCheck
        ' ItemCheck is raised before the new check state is set, so BeginInvoke defers the save
        ' until the state has changed and SaveControlsToRegel reads the boxes as they now stand.
        ' The checks run inside the deferred call because the flag may have changed by then.
        BeginInvoke(Sub()
                        If _suppressEvents OrElse _currentRule Is Nothing Then Return

                        SaveControlsToRegel(_currentRule)
                    End Sub)
    End Sub

    ''' <summary>
    ''' Gem ændringer til database
    ''' </summary>
    Private Sub Button_Gem_Click(sender As Object, e As EventArgs) Handles Button_Gem.Click
        ' Gem aktuel regel før gemning
        If _currentRule IsNot Nothing Then
            ' Writes the current controls into the rule once more before saving.
            SaveControlsToRegel(_currentRule)
        End If

        ' On failure this has already shown an error, and _saveOk stays False, so the success
        ' message is skipped.
        SaveReglerToDatabase()
        If _saveOk Then MessageBox.Show("Mønster regler er gemt.", "Gemt", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Luk vinduet
    ''' </summary>
    Private Sub Button_Luk_Click(sender As Object, e As EventArgs) Handles Button_Luk.Click
        ' Closing does not save; any edits to Regler since the last successful save are lost.
        If MessageBox.Show("Vil du lukke? Husk at gemme dine ændringer først.", "Luk", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK Then
            Me.Close()
        End If
    End Sub
End Class
