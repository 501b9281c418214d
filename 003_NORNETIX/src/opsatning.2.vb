' Builds the setup form for a plan: a grid of per-day Min and Max counters and a function list
' drawn from Ugeplanadmin. On load the day grid is built first, then the loaders run, and finally
' the first profile is selected, or the no-profile view is shown when there are no profiles.
' Plannr must be set before the form loads, because the function query reads it. Each counter is
' stored by day index in MinCountControls or MaxCountControls, and all of them report changes
' through Control_ValueChanged.
Imports System

Partial Public Class opsatning
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Read by LoadFunktioner when it builds its query, so it must hold the intended plan before
    ''' Load fires.
    ''' </summary>
    Public Property Plannr() As Integer
        Get
            Return _Plannr
        End Get
        Set(value As Integer)
            _Plannr = value
        End Set
    End Property

    Private Sub opsatning_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Initialiser TableLayoutUgedage først for at sikre korrekt opsætning
        InitializeTableLayoutUgedage()
        LoadFunktioner()
        LoadUgeplanKoder()
        UpdateUgeplanKodeVisibility()
        LoadKompetenceNavneToDictionary()
        LoadVagterFromAutoroaster()
        LoadProfiler() ' Indlæs profiler på opstart

        ' Vælg første profil hvis der findes profiler og ryd UI hvis ikke
        If ComboBox_Profil.Items.Count > 0 Then
            ' Setting index 0 from -1 raises the combo's selection-change event, so the profile's
            ' data is applied through that path.
            ComboBox_Profil.SelectedIndex = 0
        Else
            UpdateUIForNoProfiles()
        End If
    End Sub

    ''' <summary>
    ''' Can be called again, for example after the two-week option changes; it clears the table and
    ''' creates a fresh set of counters each time.
    ''' </summary>
    Private Sub InitializeTableLayoutUgedage()

        TableLayout_Ugedage.Visible = False
        GroupBox_Ugedage.Visible = False
        ' Hiding the controls and suspending layout stops a relayout after every Add; the Finally
        ' block restores both even if building throws.
        TableLayout_Ugedage.SuspendLayout()
        GroupBox_Ugedage.SuspendLayout()

        Try

            TableLayout_Ugedage.Controls.Clear()

            ' dagsantal is the last day index, not a count: 6 gives days 0 to 6 (one week), and 13
            ' gives days 0 to 13 (two weeks).
            Dim dagsantal As Integer = If(CheckBox_ToUger.Checked, 13, 6)
            ' The row-label column plus dagsantal+1 day columns, so one week gives 8 columns and
            ' two weeks give 15.
            Dim antalKolonner As Integer = dagsantal + 2 ' Label-kolonne + dagkolonner
            TableLayout_Ugedage.ColumnCount = antalKolonner
            TableLayout_Ugedage.ColumnStyles.Clear()

            TableLayout_Ugedage.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 60))

            Dim dagBreddeTotal As Single = 80 ' Bredde pr. dag
            For i As Integer = 1 To (dagsantal + 1)
                TableLayout_Ugedage.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, dagBreddeTotal))
            Next

            Dim separatorBredde As Integer = dagsantal + 2 + 1
            ' The width is the 60 px label column, plus 80 px per day, plus the column count plus
            ' one. One week gives 60+560+9=629 and two weeks give 60+1120+16=1196.
            Dim samletBredde As Integer = 60 + ((dagsantal + 1) * CInt(dagBreddeTotal)) + separatorBredde

            Dim samletHøjde As Integer = 102
            ' The group box is 78 px taller than the table, which sits 25 px from its top.
            Dim groupBoxHøjde As Integer = samletHøjde + 78

            ' Opdater TableLayoutUgedage med den nye størrelse
            TableLayout_Ugedage.Location = New Point(10, 25)
            TableLayout_Ugedage.Size = New Size(samletBredde, samletHøjde)
            TableLayout_Ugedage.AutoSize = False


            ' Opdater GroupBoxs størrelse
            GroupBox_Ugedage.Size = New Size(samletBredde + 30, groupBoxHøjde) ' Lidt ekstra plads til padding

            ' Tilføj en header-label til kolonne 0 (øverste venstre hjørne)
            Dim headerLabel As New Label() With {
                .Text = "",
                .TextAlign = ContentAlignment.MiddleCenter,
                .Dock = DockStyle.Fill
            }
            TableLayout_Ugedage.Controls.Add(headerLabel, 0, 0)

            ' Tilføj dag-labels som headers for kolonnerne (indeks 1 til dagsantal + 1)
            Dim dayNames As String() = {"Man", "Tir", "Ons", "Tor", "Fre", "Lør", "Søn"}
            ' The week number is j\7+1 and the day name comes from j Mod 7. For j=12 that gives
            ' "Lør" in week 2, so the cell is LightCyan. Weekend days use blue shades and weekdays
            ' use white, with lighter shades in week 2.
            For j As Integer = 0 To dagsantal
                Dim dayOfWeek = CInt(j Mod 7)
                Dim weekNumber = CInt(j \ 7) + 1
                Dim fixedDayNames As String = dayNames(dayOfWeek)
                Dim dayLabel As New Label() With {
                    .Text = fixedDayNames,
                    .TextAlign = ContentAlignment.MiddleCenter,
                    .Dock = DockStyle.Fill,
                    .BackColor = If(dayOfWeek >= 5,
                   (If(weekNumber = 1, Color.LightBlue, Color.LightCyan)),
                   (If(weekNumber = 1, Color.White, Color.WhiteSmoke))),
                    .Font = New Font(Me.Font.FontFamily, If(dagsantal = 13, 7.5F, 9.0F), FontStyle.Regular)
                }
                ' Day j goes in column j+1 because column 0 holds the row labels.
                TableLayout_Ugedage.Controls.Add(dayLabel, j + 1, 0)
            Next

            ' "Min:" raekke
            Dim minLabel As New Label() With {
            .Text = "Min:",
            .TextAlign = ContentAlignment.MiddleRight,
            .Dock = DockStyle.Fill
        }
            TableLayout_Ugedage.Controls.Add(minLabel, 0, 1)
            For i As Integer = 0 To dagsantal
                ' Counter i belongs to day column i+1. Min starts at 0 and is limited to 0–99.
                MinCountControls(i) = New NumericUpDown() With {
                .Minimum = 0,
                .Maximum = 99,
                .Value = 0,
                .Dock = DockStyle.Fill,
                .Font = New Font(Me.Font.FontFamily, 8.0F, FontStyle.Regular)
            }
                AddHandler MinCountControls(i).ValueChanged, AddressOf Control_ValueChanged
                TableLayout_Ugedage.Controls.Add(MinCountControls(i), i + 1, 1)
            Next

            ' "Max:" raekke
            Dim maxLabel As New Label() With {
            .Text = "Max:",
            .TextAlign = ContentAlignment.MiddleRight,
            .Dock = DockStyle.Fill
        }
            TableLayout_Ugedage.Controls.Add(maxLabel, 0, 2)
            For i As Integer = 0 To dagsantal
                ' Max starts at 1, so a freshly built grid shows min 0 and max 1 for every day.
                MaxCountControls(i) = New NumericUpDown() With {
                .Minimum = 0,
                .Maximum = 99,
                .Value = 1,
                .Dock = DockStyle.Fill,
                .Font = New Font(Me.Font.FontFamily, 8.0F, FontStyle.Regular)
            }
                AddHandler MaxCountControls(i).ValueChanged, AddressOf Control_ValueChanged
                TableLayout_Ugedage.Controls.Add(MaxCountControls(i), i + 1, 2)
            Next

        Finally
            TableLayout_Ugedage.ResumeLayout(True)
            GroupBox_Ugedage.ResumeLayout(True)
            TableLayout_Ugedage.Visible = True
            GroupBox_Ugedage.Visible = True
        End Try

    End Sub

    Private Sub LoadFunktioner()
        Try
            ' Hent alle funktioner fra Ugeplanadmin for den aktuelle Lokalnogle og Aplan, kun aktive eller forlænget til i dag eller senere eller uden slutdato (nul eller tom)
            Dim todayString As String = Date.Today.ToString("yyyyMMdd")
            ' Single quotes in Lokalnogle are doubled so the string literal stays intact. Plannr
            ' and the date are inserted as bare numbers.
            Dim ds As Object = connect_db.SQL_con("SELECT Nr, Navn FROM Ugeplanadmin WHERE Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' and Aplan = " & Plannr & " AND (Funktions_Slut IS NULL OR Funktions_Slut = 0 OR Funktions_Slut >= " & todayString & ") ORDER BY Nr", "Funktioner", "Henter funktioner fra Ugeplanadmin", Nothing, False, True, "", "")

            If ds IsNot Nothing AndAlso ds.Tables("Funktioner").Rows.Count > 0 Then
                ' Sæt ComboBox egenskaber med DisplayMember til "Navn" (navnet vises) og ValueMember til "Nr" (Nr skjules for brugeren)
                ComboBoxFunktion.DisplayMember = "Navn"
                ComboBoxFunktion.ValueMember = "Nr"
                ComboBoxFunktion.DataSource = ds.Tables("Funktioner")

                ' Tilføj en tom række øverst til "(Ingen funktion)"
                Dim funktionerTable As DataTable = ds.Tables("Funktioner").Copy()
                Dim emptyRow As DataRow = funktionerTable.NewRow()
                emptyRow("Nr") = 0
                emptyRow("Navn") = "(Ingen funktion)"
                funktionerTable.Rows.InsertAt(emptyRow, 0)

                ' Opdater DataSource med den nye tabel
                ComboBoxFunktion.DataSource = funktionerTable
                ComboBoxFunktion.SelectedIndex = 0

                ' Log antal funktioner fundet
                Console.WriteLine($"Indlæst {ds.Tables("Funktioner").Rows.Count} funktioner fra Ugeplanadmin")
            Else
                ' Hvis ingen funktioner findes, log i konsol
                Console.WriteLine("Ingen funktioner fundet i Ugeplanadmin")
            End If
        Catch ex As Exception
            ' Fejlhåndtering: Log fejlen i konsollen for debugging
            Console.WriteLine($"Fejl ved indlæsning af funktioner: {ex.Message}")
        End Try
    End Sub

End Class
