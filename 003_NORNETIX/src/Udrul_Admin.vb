' Edits the rolling plans (rows of WishRullePlan) of one plan and PlanType. Load lists them;
' picking one sets AktivRul, and VisRul rebuilds every grid from the database, with one
' DataGridView2 row per track and one column per day. The CellValue array, indexed by grid row,
' day column and layer, is the state every handler shares: SaetCelle fills it and GemSpor writes a
' row back to its track's r column. Double-clicking a day opens KodePanel, where FunktionDGV holds
' the day's functions, MTTKoderRetteDGV edits the code lines of the function entered and
' MTTKoderRetteDGV1 lists them all; GemKoder checks the result and stores it. Settings, persons,
' track names and pastes save at once through GemFelt, several then reading the plan again through
' VisRul, while the Indlaeser flag keeps a load from saving.
Imports NORNETIX.Udrul_Admin
Imports Independentsoft.Exchange
Imports System.Data.SqlClient
Imports NORNETIX.Plan_funk
Partial Public Class Udrul_Admin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CellValue is indexed (grid row, day column, layer): layer 0 is the text shown in the day, 1
    ''' the stored entry (functions separated by Chr(254)), 2 its codes and 3 its colour name.
    ''' VisRul sizes it for the open plan, and grid row r holds the track in
    ''' DataGridView2.Rows(r).Tag, which need not be track r+1.
    ''' </summary>
    Dim CellValue(,,) As String
    Public Shared Plannr As String
    Public Shared PlanType As String
    Public Shared NonCodesWeekendsHolydays, StregdagEfterVagt As String
    Public Shared ShowCodeAndPay As Boolean
    ''' <summary>
    ''' True while code lines are being put into MTTKoderRetteDGV or read back from it, so the
    ''' CellValueChanged handler ignores changes the code makes itself.
    ''' </summary>
    Dim UdfylderMTTDGV As Boolean
    ''' <summary>
    ''' The start of the open rolling plan, set by VisRul; every standard-code lookup and code check
    ''' is given it.
    ''' </summary>
    Dim KoderFromDate As Integer
    ''' <summary>
    ''' dsVagtkoder holds table "Koder" and dsUgeplanadmin table "Ugeplanadmin" (the plan's
    ''' functions by Gruppenr); both are read in Load.
    ''' </summary>
    Public Shared dsVagtkoder, dsUgeplanadmin As DataSet
    Dim _ToolTip As ToolTip

    Friend WithEvents NameLabel As Label
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents DataGridViewProject As DataGridView

    ''' <summary>
    ''' Double-clicking a day opens KodePanel for it: the days grid stays disabled until GemKoder or
    ''' CancelKoder, and FunktionDGV gets one row per function of the day's stored entry, its
    ''' Kodning the function number followed by its code lines.
    ''' </summary>
    Private Sub DataGridView2_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView2.CellDoubleClick
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            DataGridView2.Enabled = False
            KodePanel.Visible = True
            Dim ComboArray As New ArrayList()
            ' The track is found through DataGridView1's current row; its header Tag is the
            ' comma-separated list of person ids VisRul stored.
            Dim Id1 = DataGridView2.Rows(DataGridView1.CurrentCell.RowIndex).HeaderCell.Tag.ToString
            Dim IdArray() As String = Id1.Split(",")
            For i = 0 To IdArray.Length - 1 Step 1
                ComboArray.Add(New GroupItem(Id1toNavn(IdArray(i)), IdArray(i)))
            Next
            ' An empty Tag still splits into one item, so the person picker is hidden whenever the
            ' track has at most one person.
            If IdArray.Length = 1 Then
                ComboBox1.Visible = False
            Else
                ComboBox1.Visible = True
            End If

            ComboBox1.DataSource = ComboArray
            ComboBox1.DisplayMember = "FullName"
            ComboBox1.ValueMember = "ShortName"
            ComboBox1.SelectedIndex = 0
            ' FunktionDGV is rebuilt on each opening; the hidden Kodning carries
            ' "nr|from|to|code|from|to|code...", and the last column shows the minus that
            ' FunktionDGV_MouseClick reacts to.
            FunktionDGV.Columns.Clear()
            FunktionDGV.Rows.Clear()
            MTTKoderRetteDGV.Rows.Clear()
            FunktionDGV.Columns.Add("Nr", "Nr")
            FunktionDGV.Columns.Add("Funktion", "Funktion")
            FunktionDGV.Columns.Add("Kodning", "Kodning")
            FunktionDGV.Columns.Add("Tekst", "Tekst")
            Dim Img As New DataGridViewImageColumn()
            FunktionDGV.Columns.Add(Img)

            FunktionDGV.Columns("Nr").Visible = False
            FunktionDGV.Columns("Kodning").Visible = False
            If PlanType = "WishPlan" Then
                FunktionDGV.Columns("Tekst").Visible = False
            End If

            FunktionDGV.Columns(3).Width = 25

            DataGridView2.CurrentCell = DataGridView2.Rows(e.RowIndex).Cells(e.ColumnIndex)
            ' A day never set is Nothing; it becomes an empty entry, which gives no function rows.
            If CellValue(e.RowIndex, e.ColumnIndex, 1) Is Nothing Then CellValue(e.RowIndex, e.ColumnIndex, 1) = ""
            Dim Values() As String = CellValue(e.RowIndex, e.ColumnIndex, 1).Split(Chr(254))
            For i = 0 To Values.Length - 1 Step 1
                Dim Values1() As String = Values(i).Split("|")
                Dim Kode As String = ""
                ' Empty parts, such as the only part of an empty day, add no row.
                If Values(i) <> "" Then
                    Dim Tekst As String = ""

                    ' One part is a bare function whose codes are the standard ones for it on the
                    ' column's weekday (Tag 1-7); more parts mean codes edited by hand, kept as
                    ' they are.
                    If Values1.Length = 1 Then
                        If PlanType = "WishPlan" Then
                            Kode = GetStandardCodeFromFunk2(Values1(0), DataGridView2.Columns(e.ColumnIndex).Tag, Plan_Wish_Planner.FunktionValue, KoderFromDate, "", Plannr)
                        Else
                            ' A {R...} reference, as Button1_Click writes for functions taken from
                            ' the plan, gets a trailing |, so its Kodning splits into the
                            ' reference and one empty part and VisAlleKoder lists no code lines
                            ' for it.
                            If Values1(0).Length >= 2 AndAlso Values1(0).Substring(0, 2) = "{R" Then
                                Kode = Values1(0) & "|"
                            Else
                                ' Other ids are shift codes: the standard code comes from the
                                ' ticked functions and the Koder table, and the row's text from
                                ' the Koder row whose Id1 equals the id with its braces removed.
                                Kode = GetStandardCodeFromVagtkode(Values1(0), FunktionCheckedListBox, dsVagtkoder)
                                For ii = 0 To dsVagtkoder.Tables("Koder").Rows.Count - 1 Step 1
                                    If dsVagtkoder.Tables("Koder").Rows(ii).Item("Id1").ToString = Values1(0).Replace("{", "").Replace("}", "") Then
                                        Tekst = dsVagtkoder.Tables("Koder").Rows(ii).Item("Tekst").ToString
                                        Exit For
                                    End If
                                Next

                            End If

                        End If
                    Else
                        Kode = Values(i)
                    End If

                    Dim Row As New DataGridViewRow
                    If PlanType = "WishPlan" Then
                        ' The cells follow the five columns: number, shown function name, Kodning,
                        ' text and the minus image read from Resources under the start folder.
                        Row.CreateCells(FunktionDGV, Values1(0), Nr2Funk(Values1(0), Plan_Wish_Planner.FunktionValue), Kode, "", Image.FromFile(Application.StartupPath & "/Resources/minus.jpg"))
                    Else
                        Row.CreateCells(FunktionDGV, Values1(0), ConvertNumberToVagtkode(Values1(0), dsVagtkoder, dsUgeplanadmin, False), Kode, Tekst, Image.FromFile(Application.StartupPath & "/Resources/minus.jpg"))
                    End If
                    ' The row gets its values before it is added: Mono raises CellEnter inside
                    ' Rows.Add(values) before it sets them.
                    FunktionDGV.Rows.Add(Row)

                End If
            Next

            ' Only marks the first row; a function's code lines are filled by FunktionDGV's
            ' CellEnter handler.
            If FunktionDGV.Rows.Count > 0 Then
                FunktionDGV.Rows(0).Cells(0).Selected = True
            End If

            ' VisAlleKoder lists every function's code lines in MTTKoderRetteDGV1, which GemKoder
            ' checks, and then reads the norm of the day.
            VisAlleKoder()

            ' The red lines above and below the day's row mark it in both grids; they are drawn
            ' straight onto the controls, so the next repaint of a grid removes them.
            Dim G = DataGridView2.CreateGraphics()
            Dim G1 = DataGridView1.CreateGraphics()
            Using p As New Pen(Color.Red, 2)
                Dim aRect As Rectangle = DataGridView2.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True)
                G.DrawLine(p, New Point(0, aRect.Top), New Point(DataGridView2.Width, aRect.Top))
                G1.DrawLine(p, New Point(0, aRect.Top), New Point(DataGridView1.Width, aRect.Top))
                G.DrawLine(p, New Point(0, aRect.Bottom), New Point(DataGridView2.Width, aRect.Bottom))
                G1.DrawLine(p, New Point(0, aRect.Bottom), New Point(DataGridView1.Width, aRect.Bottom))
            End Using
        End If
    End Sub

    Private Sub DataGridView2_EnabledChanged(sender As Object, e As EventArgs) Handles DataGridView2.EnabledChanged

    End Sub

    ''' <summary>
    ''' Saves KodePanel into the day: checks the codes of all functions, builds the entry to store,
    ''' fills the four CellValue layers, shows the day, saves the track and counts its balance
    ''' again.
    ''' </summary>
    Private Sub GemKoder_Click(sender As Object, e As EventArgs) Handles GemKoder.Click
        ' Under Mono the click that ends the edit of a line typed into the new row only posts the line's read
        ' (FunktionDGV_LostFocus), which runs here, before the checks and the save. Leaving the current cell first
        ' ends Mono's edit of the new row, which removing the placeholder row would leave standing: the grid would
        ' then add no new row and show its last line as the new one.
        MTTKoderRetteDGV.CurrentCell = Nothing
        Application.DoEvents()
        ' With the new row gone, the checks below see only lines actually entered.
        MTTKoderRetteDGV.AllowUserToAddRows = False
        If MTTKoderRetteDGV1.Rows.Count > 0 Then
            If PlanType = "WishPlan" Then
                MTTKoder_indsat_Funk.Tjek_DGVKoder(Plannr, 0, MTTKoderRetteDGV1, KoderFromDate, True)
            Else
                MTTKoder_indsat_Funk.Tjek_DGVKoder(Plannr, 0, MTTKoderRetteDGV1, KoderFromDate, True)
            End If
            ' A failed check leaves the panel open and the days grid disabled, so the codes can be
            ' corrected.
            If MTTKoder_indsat_Funk.Koder_OK = "Nej" Then
                Exit Sub
            End If
        End If
        ' A non-empty result names the code line in error; the save stops there as well.
        Dim grp As String = ProjectNumber.TjekProjectCodes(MTTKoderRetteDGV, DataGridViewProject)
        If grp <> "" Then
            MsgBox("Der er fejl i linie " & grp)
            DataGridViewProject.Visible = False

            Exit Sub
        End If
        Dim Farve As String = ""
        Dim Kodning As String = ""
        ' Kodning gathers every function's full code string for the sort below; Farve gets, per
        ' function, just its id when its codes equal the standard ones, else its full string.
        ' Example: function 5 unchanged and function 7 with an edited line give "5" & Chr(254) &
        ' "7|0800|1600|A".
        For i = 0 To FunktionDGV.Rows.Count - 1 Step 1
            Dim tmp() As String = FunktionDGV.Rows(i).Cells("Kodning").Value.ToString.Split("|")
            If Kodning <> "" Then Kodning &= Chr(254)
            Kodning &= FunktionDGV.Rows(i).Cells("Kodning").Value.ToString
            If PlanType = "WishPlan" Then
                If GetStandardCodeFromFunk2(tmp(0), DataGridView2.Columns(DataGridView2.CurrentCellAddress.X).Tag, Plan_Wish_Planner.FunktionValue, KoderFromDate, "", Plannr) = FunktionDGV.Rows(i).Cells("Kodning").Value.ToString Then
                    Farve &= tmp(0) & Chr(254)
                Else
                    Farve &= FunktionDGV.Rows(i).Cells("Kodning").Value.ToString & Chr(254)
                End If
            Else
                ' {R...} references are stored as the bare reference, without the trailing | added
                ' when the panel opened.
                If tmp(0).Length >= 2 AndAlso tmp(0).Substring(0, 2) = "{R" Then
                    Farve &= tmp(0) & Chr(254)
                ElseIf GetStandardCodeFromVagtkode(tmp(0), FunktionCheckedListBox, dsVagtkoder) = FunktionDGV.Rows(i).Cells("Kodning").Value.ToString Then
                    Farve &= tmp(0) & Chr(254)
                Else
                    Farve &= FunktionDGV.Rows(i).Cells("Kodning").Value.ToString & Chr(254)
                End If
            End If

        Next
        ' The trim drops the separator left after the last function; the entry is then put in the
        ' order SorterCodesCompare gives from the sorted full codes.
        Farve = Farve.Trim(Chr(254))
        Farve = Plan_Wish_Module.SorterCodesCompare(Plan_Wish_Planner.SorterCodes(Kodning), Farve)
        DataGridView2.Enabled = True
        KodePanel.Visible = False

        ' An empty entry, as when every function was removed, empties all four layers, so the day
        ' shows nothing and is saved as an empty part of the track.
        If Farve <> "" Then
            CellValue(DataGridView2.CurrentCellAddress.Y, DataGridView2.CurrentCellAddress.X, 0) = ConvertToPresentFunction(Farve, PlanType, dsVagtkoder, dsUgeplanadmin)
            CellValue(DataGridView2.CurrentCellAddress.Y, DataGridView2.CurrentCellAddress.X, 1) = Farve
            CellValue(DataGridView2.CurrentCellAddress.Y, DataGridView2.CurrentCellAddress.X, 2) = ConvertToNorneTixKoder3(Farve, DataGridView2.Columns(DataGridView2.CurrentCellAddress.X).Tag, PlanType, FunktionCheckedListBox, KoderFromDate, dsVagtkoder, "", Plannr, False, 0)
            ' In a wish plan the colour comes from a function number; each pass overwrites layer
            ' 3, so the last function of the entry gives the day its colour.
            If PlanType = "WishPlan" Then
                Dim Values() As String = Farve.Split(Chr(254))
                For i = 0 To Values.Count - 1 Step 1
                    Dim Values1() As String = Values(i).Split("|")
                    If Values1.Length = 1 Then
                        CellValue(DataGridView2.CurrentCellAddress.Y, DataGridView2.CurrentCellAddress.X, 3) = Nr2Color(Values1(0)) & Chr(13) & Chr(10)
                    Else
                        Try
                            CellValue(DataGridView2.CurrentCellAddress.Y, DataGridView2.CurrentCellAddress.X, 3) = Nr2Color(Values1(0)) & Chr(13) & Chr(10)
                        Catch ex As Exception

                        End Try
                    End If
                Next
            Else
                CellValue(DataGridView2.CurrentCellAddress.Y, DataGridView2.CurrentCellAddress.X, 3) = ConvertToNorneTixKoder3Color(Farve, DataGridView2.Columns(DataGridView2.CurrentCellAddress.X).Tag, PlanType, FunktionCheckedListBox, KoderFromDate, dsVagtkoder, dsUgeplanadmin, "", Plannr, False) & Chr(13) & Chr(10)
            End If
        Else
            CellValue(DataGridView2.CurrentCellAddress.Y, DataGridView2.CurrentCellAddress.X, 0) = ""
            CellValue(DataGridView2.CurrentCellAddress.Y, DataGridView2.CurrentCellAddress.X, 1) = ""
            CellValue(DataGridView2.CurrentCellAddress.Y, DataGridView2.CurrentCellAddress.X, 2) = ""
            CellValue(DataGridView2.CurrentCellAddress.Y, DataGridView2.CurrentCellAddress.X, 3) = ""
        End If
        ' Layer 0 is what the day shows; the row is fitted to it and its height copied to
        ' DataGridView1, so names stay level with their days.
        DataGridView2.Rows(DataGridView2.CurrentCellAddress.Y).Cells(DataGridView2.CurrentCellAddress.X).Value = CellValue(DataGridView2.CurrentCellAddress.Y, DataGridView2.CurrentCellAddress.X, 0)

        DataGridView2.AutoResizeRow(DataGridView2.CurrentCellAddress.Y)
        DataGridView1.Rows(DataGridView2.CurrentCellAddress.Y).Height = DataGridView2.Rows(DataGridView2.CurrentCellAddress.Y).Height

        ' The whole track is written back to its r column and its balance counted again.
        GemSpor(DataGridView2.CurrentCellAddress.Y)
        UdregnNorm(DataGridView2.CurrentCellAddress.Y)
    End Sub


    ''' <summary>
    ''' Closes without saving: the panel's grids were filled from CellValue and wrote nothing back
    ''' to it, so the day and the database stay as they were.
    ''' </summary>
    Private Sub CancelKoder_Click(sender As Object, e As EventArgs) Handles CancelKoder.Click
        DataGridView2.Enabled = True
        KodePanel.Visible = False
    End Sub

    ''' <summary>
    ''' Lists the code lines of every function of the open day in AlleKoderLabel and
    ''' MTTKoderRetteDGV1, splitting each Kodning on |: part 0 is the function number, parts 1-3,
    ''' 4-6 and so on are from, to and code. Example: "3|0800|1600|A" gives one line from 0800 to
    ''' 1600 with code A.
    ''' </summary>
    Private Sub VisAlleKoder()
        AlleKoderLabel.Text = ""
        MTTKoderRetteDGV1.Rows.Clear()
        For i = 0 To FunktionDGV.Rows.Count - 1 Step 1
            Dim tmp() As String = FunktionDGV.Rows(i).Cells("Kodning").Value.ToString.Split("|")

            Dim Text As String = ""
            ' A Kodning without code lines, a bare number or a reference ending in |, has at most
            ' two parts and adds nothing.
            If tmp.Count > 2 Then
                For k = 1 To tmp.Length - 1 Step 3
                    Text = Text & tmp(k) & " - " & tmp(k + 1) & "   " & tmp(k + 2) & vbNewLine
                    ' The rows fill the seven columns Load made: Id1 0, the times, the code in its
                    ' new form, its Tj.kode and Afd, and an empty Projekt.
                    MTTKoderRetteDGV1.Rows.Add(0, tmp(k), tmp(k + 1), Plan_funk.ConvertToNewCode(tmp(k + 2)), SplitCode1(tmp(k + 2), "Tj.kode"), SplitCode1(tmp(k + 2), "Afd"), "")
                Next
            End If
            AlleKoderLabel.Text &= Text
        Next
        ' The norm is read after the list is complete, as the background read in GetNormForDay is
        ' handed MTTKoderRetteDGV1.
        GetNormForDay()

    End Sub


    ''' <summary>
    ''' Entering a function row puts its code lines into MTTKoderRetteDGV for editing; Id1Row
    ''' remembers which FunktionDGV row they came from, and FunktionDGV_LostFocus writes the edited
    ''' lines back to that row.
    ''' </summary>
    Private Sub FunktionDGV_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles FunktionDGV.CellEnter
        If e.RowIndex >= 0 Then
            ' Set for the whole fill, as clearing and adding columns and rows raise
            ' CellValueChanged on MTTKoderRetteDGV.
            UdfylderMTTDGV = True
            MTTKoderRetteDGV.Columns.Clear()
            MTTKoderRetteDGV.Rows.Clear()

            MTTKoderRetteDGV.Columns.Add("Id1", "Id1")
            MTTKoderRetteDGV.Columns.Add("Fra", "Fra")
            MTTKoderRetteDGV.Columns.Add("Til", "Til")
            MTTKoderRetteDGV.Columns.Add("Kode", "Kode")
            MTTKoderRetteDGV.Columns.Add("Forklaring", "Forklaring")
            MTTKoderRetteDGV.Columns.Add("Tj.kode", "Tj.k.")
            MTTKoderRetteDGV.Columns.Add("Afd", "Afd")

            MTTKoderRetteDGV.Columns("Fra").Width = 35
            MTTKoderRetteDGV.Columns("Til").Width = 35
            MTTKoderRetteDGV.Columns("Kode").Width = 35
            Dim GS As Boolean = False
            MTTKoderRetteDGV.Columns("Id1").Visible = GS
            MTTKoderRetteDGV.Columns("Forklaring").Visible = GS
            Dim Values() As String = FunktionDGV.Rows(e.RowIndex).Cells("Kodning").Value.ToString.Split("|")

            ' Code lines start at part 1 in steps of three; the Id1 column holds the function's
            ' row, times are shown through FormaterTid, and the code is split into its new form,
            ' its explanation, Tj.kode and Afd.
            If Values.Count > 2 Then
                For i = 1 To Values.Length - 1 Step 3
                    ' Made before it is added, as FunktionDGV's rows: Mono's Rows.Add(values) raises
                    ' CellValueChanged for each value it sets.
                    Dim Row As New DataGridViewRow
                    Row.CreateCells(MTTKoderRetteDGV, e.RowIndex, FormaterTid(Values(i)), FormaterTid(Values(i + 1)), Plan_funk.ConvertToNewCode(Values(i + 2)), DatoHelper.MTTKode2Forklaring(Values(i + 2), Nothing), SplitCode1(Values(i + 2), "Tj.kode"), SplitCode1(Values(i + 2), "Afd"))
                    MTTKoderRetteDGV.Rows.Add(Row)
                Next
            End If
            Id1Row.Text = e.RowIndex
            ' The Koder text of the function is shown only when it has one.
            TextBox3.Text = FunktionDGV.Rows(e.RowIndex).Cells("Tekst").Value.ToString
            If TextBox3.Text <> "" Then
                TextBox3.Visible = True
            Else
                TextBox3.Visible = False
            End If
            If MTTKoderRetteDGV.Rows.Count > 0 Then
                MTTKoderRetteDGV.Rows(0).Cells(1).Selected = True
            End If

            MTTKoderRetteDGV.Focus()
            ' Adding lines is switched on only once the fill is done; the read turns it off and on
            ' again around its loop.
            MTTKoderRetteDGV.AllowUserToAddRows = True
            UdfylderMTTDGV = False

        End If
    End Sub

    ''' <summary>
    ''' After any cell change, reads every code line of MTTKoderRetteDGV back into the Kodning of
    ''' FunktionDGV row Id1Row, then lists all codes again. Example: function 3 with 08:00-16:00 A
    ''' and 16:00-17:00 B with Tj.kode T1 gives "3|0800|1600|A|1600|1700|B\T1".
    ''' </summary>
    Private Sub FunktionDGV_LostFocus(sender As Object, e As DataGridViewCellEventArgs) Handles MTTKoderRetteDGV.CellValueChanged
        If FunktionDGV.Rows.Count = 0 Then Exit Sub
        ' A change made while the code lines are filled or read is not read again: under Mono a read nested in the
        ' read below makes a line just typed into the new row the new row again, whose posted re-read then posts
        ' itself without end.
        If UdfylderMTTDGV Then Exit Sub
        ' Mono raises this for a line typed into the new row while it is still the new row, whose
        ' cells read as empty until the edit has ended and made it a row of its own; it is read then,
        ' a time formatted as the end-edit formats it on the other rows.
        If e.RowIndex >= 0 AndAlso e.RowIndex = MTTKoderRetteDGV.NewRowIndex Then
            BeginInvoke(New Action(Sub()
                                       If e.ColumnIndex = 1 Or e.ColumnIndex = 2 Then MTTKoderRetteDGV(e.ColumnIndex, e.RowIndex).Value = FormaterTid(MTTKoderRetteDGV(e.ColumnIndex, e.RowIndex).Value)
                                       ' Passed row -1, so the re-read skips both checks above and
                                       ' goes straight to the read.
                                       FunktionDGV_LostFocus(sender, New DataGridViewCellEventArgs(e.ColumnIndex, -1))
                                   End Sub))
            Exit Sub
        End If
        ' A time typed into a line Mono has just made a row of its own is read here before any end-edit formats
        ' it; it is set only when it changes, so the change raised by setting it stops there.
        If e.RowIndex >= 0 AndAlso (e.ColumnIndex = 1 Or e.ColumnIndex = 2) AndAlso MTTKoderRetteDGV(e.ColumnIndex, e.RowIndex).Value <> FormaterTid(MTTKoderRetteDGV(e.ColumnIndex, e.RowIndex).Value) Then MTTKoderRetteDGV(e.ColumnIndex, e.RowIndex).Value = FormaterTid(MTTKoderRetteDGV(e.ColumnIndex, e.RowIndex).Value)
        ' While the read runs, the values it sets, such as empty strings for Nothing, start no
        ' further read.
        UdfylderMTTDGV = True
        Dim Senddata As String
        If MTTKoderRetteDGV.Rows.Count > 0 Then
            Try
                ' Turning the new row off takes it out of Rows, so the loop reads only lines
                ' entered; it is turned on again after the read.
                MTTKoderRetteDGV.AllowUserToAddRows = False
            Catch ex As Exception

            End Try
            Senddata = FunktionDGV.Rows(Id1Row.Text).Cells("Nr").Value.ToString & "|"
            Dim CodeCount As Integer = 0
            For i = 0 To MTTKoderRetteDGV.Rows.Count - 1
                ' Cells never typed into are Nothing; they become "" so the comparisons and joins
                ' below work on text.
                If MTTKoderRetteDGV.Rows(i).Cells("Fra").Value Is Nothing Then MTTKoderRetteDGV.Rows(i).Cells("Fra").Value = ""
                If MTTKoderRetteDGV.Rows(i).Cells("Til").Value Is Nothing Then MTTKoderRetteDGV.Rows(i).Cells("Til").Value = ""
                If MTTKoderRetteDGV.Rows(i).Cells("Kode").Value Is Nothing Then MTTKoderRetteDGV.Rows(i).Cells("Kode").Value = ""

                If MTTKoderRetteDGV.Rows(i).Cells("Tj.kode").Value Is Nothing Then MTTKoderRetteDGV.Rows(i).Cells("Tj.kode").Value = ""
                If MTTKoderRetteDGV.Rows(i).Cells("Afd").Value Is Nothing Then MTTKoderRetteDGV.Rows(i).Cells("Afd").Value = ""

                ' A code line counts only with a from, a to or a code; one holding just Tj.kode or
                ' Afd is dropped.
                If MTTKoderRetteDGV.Rows(i).Cells("Fra").Value <> "" OrElse MTTKoderRetteDGV.Rows(i).Cells("Til").Value <> "" OrElse MTTKoderRetteDGV.Rows(i).Cells("Kode").Value <> "" Then
                    ' Only the ends are trimmed, so "A\\" becomes "A" while "A\\X" keeps the empty
                    ' Tj.kode in its place between code and Afd.
                    Dim extCode As String = (MTTKoderRetteDGV.Rows(i).Cells("Kode").Value & "\" & MTTKoderRetteDGV.Rows(i).Cells("Tj.kode").Value & "\" & MTTKoderRetteDGV.Rows(i).Cells("Afd").Value)
                    extCode = extCode.Trim("\")

                    If CodeCount > 0 Then
                        Senddata &= "|"
                    End If
                    ' Times lose their colons, so 08:00 is stored as 0800; code lines follow one
                    ' another separated by |.
                    Senddata &= MTTKoderRetteDGV.Rows(i).Cells("Fra").Value.ToString.Replace(":", "") & "|" & MTTKoderRetteDGV.Rows(i).Cells("Til").Value.ToString.Replace(":", "") & "|" & extCode
                    CodeCount += 1
                End If
            Next
            FunktionDGV.Rows(Id1Row.Text).Cells("Kodning").Value = Senddata
        Else
            FunktionDGV.Rows(Id1Row.Text).Cells("Kodning").Value = ""
        End If
        MTTKoderRetteDGV.AllowUserToAddRows = True
        UdfylderMTTDGV = False

        ' MTTKoderRetteDGV1 follows each edit, so GemKoder checks the codes as they now stand.
        VisAlleKoder()

    End Sub

    ''' <summary>
    ''' The WishRullePlan rows of this plan and PlanType, read in Load and again in each VisRul.
    ''' </summary>
    Private Rulleplaner As DataTable

    ''' <summary>
    ''' The three values every query here filters on; Plannr is converted to an integer, so it has
    ''' to be numeric.
    ''' </summary>
    Private Function P() As SqlParameter()
        Return {New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Aplan", CInt(Plannr)), New SqlParameter("@PlanType", PlanType)}
    End Function

    ''' <summary>
    ''' Reads the plan's codes and functions and lists its rolling plans of this PlanType
    ''' (WishRullePlan) by their start.
    ''' </summary>
    Private Sub Udrul_Admin_Load() Handles MyBase.Load
        ' Button1_Click calls this again after creating a plan, so everything here is read anew
        ' and the list rebuilt.
        _ToolTip = New ToolTip
        dsVagtkoder = SQL_con("SELECT * FROM Ugeplan_Koder WHERE Lnogle = @Lnogle AND Aplan = @Aplan", "Koder", "Udrul_Admin_Load", P())
        dsUgeplanadmin = SQL_con("SELECT * FROM Ugeplanadmin WHERE Lnogle = @Lnogle AND Aplan = @Aplan ORDER BY Gruppenr", "Ugeplanadmin", "Udrul_Admin_Load", P())
        ' Ordered by Id1, so a new plan comes last in the list; each row is shown by its start
        ' date.
        Rulleplaner = SQL_con("SELECT * FROM WishRullePlan WHERE Lnogle = @Lnogle AND Aplan = @Aplan AND PlanType = @PlanType ORDER BY Id1", "Admin", "Udrul_Admin_Load", P()).Tables("Admin")
        DataGridViewOversigt.Rows.Clear()
        DataGridViewOversigt.Columns.Clear()
        DataGridViewOversigt.Columns.Add("Id1", "Id1")
        DataGridViewOversigt.Columns.Add("Navn", "Navn")
        DataGridViewOversigt.Columns("Id1").Visible = False
        DataGridViewOversigt.Columns("Navn").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        For Each r As DataRow In Rulleplaner.Rows
            DataGridViewOversigt.Rows.Add(r("Id1"), "Rulleplan fra " & Datatodato(r("StartFromDate")))
        Next
        ' The codes of all the day's functions as VisAlleKoder lists them, which GemKoder checks.
        If MTTKoderRetteDGV1.Columns.Count = 0 Then
            ' Columns are added only once, as the second call from Button1_Click would otherwise
            ' add a second set.
            For Each k As String In {"Id1", "Fra", "Til", "Kode", "Tj.kode", "Afd", "Projekt"}
                MTTKoderRetteDGV1.Columns.Add(k, k)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Id1 of the open rolling plan; 0 means none is open, and the settings handlers then do
    ''' nothing.
    ''' </summary>
    Private AktivRul As Integer
    ''' <summary>
    ''' True while VisRul fills the controls, so their change handlers do not save what is only
    ''' being shown.
    ''' </summary>
    Private Indlaeser As Boolean
    ''' <summary>
    ''' Copied entries (layer 1), indexed from the top-left of the copied block; a 1x1 array is
    ''' pasted into every marked day.
    ''' </summary>
    Private Udklip(,) As String

    ''' <summary>Clicking or moving to a rolling plan in the list opens it.</summary>
    Private Sub DataGridViewOversigt_CellContentClick() Handles DataGridViewOversigt.MouseClick, DataGridViewOversigt.CellEnter
        ' Entering the row of the plan already open does nothing, so the grids are rebuilt only
        ' when another plan is picked.
        If DataGridViewOversigt.CurrentRow Is Nothing OrElse Not IsNumeric(DataGridViewOversigt.CurrentRow.Cells("Id1").Value) OrElse CInt(DataGridViewOversigt.CurrentRow.Cells("Id1").Value) = AktivRul Then Exit Sub
        AktivRul = CInt(DataGridViewOversigt.CurrentRow.Cells("Id1").Value)
        VisRul()
    End Sub

    ''' <summary>
    ''' Shows the open rolling plan (AktivRul), read again: a row per track (its name, and the
    ''' employees on it today in the row header's Tag) and a column per day of its weeks, each day's
    ''' entry (r1..rN) shown as its functions, its codes and colour kept in CellValue; the persons of
    ''' the tracks in PersonDGV and the track names in DataGridView4.
    ''' </summary>
    Private Sub VisRul()
        ' Read again so settings saved since Load, such as the number of tracks or weeks, are
        ' shown.
        Rulleplaner = SQL_con("SELECT * FROM WishRullePlan WHERE Lnogle = @Lnogle AND Aplan = @Aplan AND PlanType = @PlanType ORDER BY Id1", "Admin", "Udrul_Admin VisRul", P()).Tables("Admin")
        Dim Fundet() As DataRow = Rulleplaner.Select("Id1 = " & AktivRul)
        If Fundet.Length = 0 Then Exit Sub
        Indlaeser = True
        Dim ds As New DataSet
        ' The plan's row alone goes into a DataSet, which FindPersonFunktion and FindNameOfSpor
        ' are given.
        Dim t As DataTable = Rulleplaner.Clone
        t.ImportRow(Fundet(0))
        ds.Tables.Add(t)
        Dim Rul As DataRow = t.Rows(0)
        ' At least one track and seven days; the days come from the length of r1, so every track
        ' gets as many columns as track 1 has entries. Example: NumberOfPersons 3 and 14 entries
        ' in r1 give 3 rows, 14 columns, 2 weeks and "6 uger".
        Dim Spor As Integer = Math.Max(1, CInt(Val(Rul("NumberOfPersons").ToString)))
        Dim Dage As Integer = Math.Max(7, Rul("r1").ToString.Split(","c).Length)
        TextBox1.Tag = Rul("StartFromDate").ToString
        ' The rota's codes are checked and read as of its start.
        KoderFromDate = CInt(Val(TextBox1.Tag))
        TextBox1.Text = If(IsNumeric(Rul("StartFromDate").ToString), Datatodato(Rul("StartFromDate")), "")
        Me.Rul.Checked = Rul("Role").ToString = "True"
        RulIkke.Checked = Not Me.Rul.Checked
        ' The numeric controls are clamped to their ranges; Indlaeser keeps these values from
        ' being saved back.
        AntalRul.Value = Math.Min(AntalRul.Maximum, Spor)
        AntalUger.Value = Math.Max(AntalUger.Minimum, Math.Min(AntalUger.Maximum, Dage \ 7))
        LR.Text = (Spor * (Dage \ 7)) & " uger"
        For Each c As Control In {Rulleplan, TextBox1, TextBox2, AntalRul, AntalUger}
            c.Enabled = True
        Next
        ' CellValue is sized anew for each plan, every slot Nothing until SaetCelle fills it.
        ReDim CellValue(Spor - 1, Dage - 1, 3)
        DataGridView1.Rows.Clear()
        DataGridView1.Columns.Clear()
        DataGridView1.Columns.Add("Navn", "Navn")
        DataGridView1.Columns.Add("Afsp.", "Afsp.")
        DataGridView2.Rows.Clear()
        DataGridView2.Columns.Clear()
        For d As Integer = 0 To Dage - 1
            ' Columns repeat the week from d Mod 7: column 0 is Monday with Tag 1 and column 8
            ' Tuesday with Tag 2; the Tag is the weekday every code lookup is given.
            DataGridView2.Columns.Add("d" & d, WeekdayName((d Mod 7) + 1, True, FirstDayOfWeek.Monday))
            DataGridView2.Columns(d).Tag = (d Mod 7) + 1
            DataGridView2.Columns(d).Width = 40 + TrackBar1.Value * 10
        Next
        DataGridView4.Rows.Clear()
        DataGridView4.Columns.Clear()
        DataGridView4.Columns.Add("Spor", "Spor")
        DataGridView4.Columns.Add("Navn", "Navn")
        DataGridView4.Columns("Spor").ReadOnly = True
        ' For tracks 1 to Spor, the persons on them today as a comma list (the part before ¤, with
        ' ; made into ,); Navne turns those ids into names, skipping empty ones.
        Dim Personer As Dictionary(Of Integer, String) = Enumerable.Range(1, Spor).ToDictionary(Function(s) s, Function(s) FindPersonFunktion(CInt(datotodate(Date.Now)), s, ds).Split("¤"c)(0).Replace(";", ","))
        Dim Navne As Dictionary(Of Integer, String) = Personer.ToDictionary(Function(p) p.Key, Function(p) String.Join(", ", p.Value.Split(","c).Where(Function(x) x <> "").Select(Function(x) Id1toNavn(x))))
        ' A row's Tag is its track number, the tracks in the order the sort buttons choose.
        For Each s As Integer In SporOrden(Personer, Navne)
            ' Rows are added in SporOrden's order, so the row's Tag is the only link from
            ' CellValue's row to the track GemSpor writes.
            Dim r As Integer = DataGridView2.Rows.Add()
            DataGridView2.Rows(r).Tag = s
            DataGridView2.Rows(r).HeaderCell.Value = FindNameOfSpor(s, ds).Split(":"c)(0)
            DataGridView2.Rows(r).HeaderCell.Tag = Personer(s)
            DataGridView4.Rows.Add(s, DataGridView2.Rows(r).HeaderCell.Value)
            DataGridView1.Rows.Add(Navne(s), "")
            ' A track with no r column, or fewer entries than days, keeps its remaining days
            ' empty; entries beyond the days are not shown.
            Dim Dagene() As String = If(t.Columns.Contains("r" & s), Rul("r" & s).ToString, "").Split(","c)
            For d As Integer = 0 To Math.Min(Dage, Dagene.Length) - 1
                SaetCelle(r, d, Dagene(d))
            Next
            UdregnNorm(r)
        Next
        PersonDGV.Rows.Clear()
        PersonDGV.Columns.Clear()
        For Each k As String In {"Spor", "Navn", "DatoStart", "DatoSlut", "Id1"}
            PersonDGV.Columns.Add(k, k)
        Next
        PersonDGV.Columns("Id1").Visible = False
        ' Persons parts with fewer than four fields are skipped; each row keeps the person's id in
        ' the hidden Id1 column, which GemPerson_Click saves.
        For Each Del As String() In Rul("Persons").ToString.Split(";"c).Select(Function(x) x.Split(":"c)).Where(Function(x) x.Length > 3)
            PersonDGV.Rows.Add(CInt(Del(0)), Id1toNavn(Del(1)), datetodato(Del(2)), datetodato(Del(3)), Del(1))
        Next
        GroupBoxPerson.Visible = False
        Indlaeser = False
    End Sub

    ''' <summary>
    ''' The tracks by number, by the names of the persons on them ("Sorter efter navn"), or by the
    ''' place of their first person in the plan's own order, OversigtSort ("Sorter efter opsætning"),
    ''' tracks without a person in it last.
    ''' </summary>
    Private Function SporOrden(Personer As Dictionary(Of Integer, String), Navne As Dictionary(Of Integer, String)) As IEnumerable(Of Integer)
        ' By name: tracks without names last (False sorts before True), then by their names, then
        ' by number.
        If RadioButtonSorterNavn.Checked Then Return Personer.Keys.OrderBy(Function(s) Navne(s) = "").ThenBy(Function(s) Navne(s)).ThenBy(Function(s) s)
        ' Neither sort chosen: track numbers in order, as the dictionary was built.
        If Not RadioButtonSorterOpsaetning.Checked Then Return Personer.Keys
        Dim Orden As List(Of String) = CStr(Plan_new_Oversigt_sort.SortString(SQL_con("SELECT OversigtSort FROM [Plan] WHERE Lnogle = @Lnogle AND id = @Aplan", "Plan", "Udrul_Admin SporOrden", P()).Tables("Plan").Rows(0)(0).ToString, Plannr)).Trim("|"c).Split("|"c).ToList
        ' Each track ranks by the best place any of its persons has in Orden; a track with none
        ' found gets Integer.MaxValue and comes last. Example: with Orden 7,3,9 a track holding
        ' [9],[7] (place 0) comes before one holding [3] (place 1).
        Return Personer.Keys.OrderBy(Function(s) Personer(s).Replace("[", "").Replace("]", "").Split(","c).Select(Function(x) Orden.IndexOf(x)).Where(Function(i) i >= 0).DefaultIfEmpty(Integer.MaxValue).Min).ThenBy(Function(s) s)
    End Function

    Private Sub RadioButtonSorter_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonSorterRul.CheckedChanged, RadioButtonSorterNavn.CheckedChanged, RadioButtonSorterOpsaetning.CheckedChanged
        ' Both the button turned off and the one turned on raise this; only the one turned on
        ' reloads.
        If CType(sender, RadioButton).Checked AndAlso AktivRul <> 0 Then VisRul()
    End Sub

    ''' <summary>Puts entry Vaerdi in day d of track row r: its shown functions, codes and colour.</summary>
    Private Sub SaetCelle(r As Integer, d As Integer, Vaerdi As String)
        ' Layer 1 keeps the entry as given; the other layers are derived from it with the column's
        ' weekday Tag, and layer 0 is what the grid shows.
        CellValue(r, d, 1) = Vaerdi
        CellValue(r, d, 0) = ConvertToPresentFunction(Vaerdi, PlanType, dsVagtkoder, dsUgeplanadmin)
        CellValue(r, d, 2) = ConvertToNorneTixKoder3(Vaerdi, DataGridView2.Columns(d).Tag, PlanType, FunktionCheckedListBox, KoderFromDate, dsVagtkoder, "", Plannr, False, 0)
        CellValue(r, d, 3) = ConvertToNorneTixKoder3Color(Vaerdi, DataGridView2.Columns(d).Tag, PlanType, FunktionCheckedListBox, KoderFromDate, dsVagtkoder, dsUgeplanadmin, "", Plannr, False)
        DataGridView2.Rows(r).Cells(d).Value = CellValue(r, d, 0)
    End Sub

    ''' <summary>Writes one column of the open rolling plan; Kolonne is always a name of this code.</summary>
    Private Sub GemFelt(Kolonne As String, Vaerdi As Object)
        ' Every write is limited to the open plan's Id1 and the plan's keys, so only AktivRul's
        ' row changes.
        SQL_command("UPDATE WishRullePlan SET [" & Kolonne & "] = @Vaerdi WHERE Id1 = @Id1 AND Lnogle = @Lnogle AND Aplan = @Aplan", "Udrul_Admin GemFelt",
            P().Concat({New SqlParameter("@Vaerdi", Vaerdi), New SqlParameter("@Id1", AktivRul)}).ToArray)
    End Sub

    ''' <summary>Saves the days of row r in its track's column (r1..rN, entries separated by commas).</summary>
    Private Sub GemSpor(r As Integer)
        ' Every column of the row is written, Nothing as empty; seven days with only Monday set to
        ' 5 give "5,,,,,,".
        GemFelt("r" & DataGridView2.Rows(r).Tag, String.Join(",", Enumerable.Range(0, DataGridView2.Columns.Count).Select(Function(d) If(CellValue(r, d, 1), ""))))
    End Sub

    ''' <summary>
    ''' Counts in the background the balance ("Afsp.") the track's employees would get from the
    ''' week of DateTimePicker3 on.
    ''' </summary>
    Private Sub UdregnNorm(Row As Integer)
        ' The track's persons from its header Tag with brackets and outer commas removed; a track
        ' without persons gets no count.
        Dim Id1 As String = CStr(DataGridView2.Rows(Row).HeaderCell.Tag).Replace("[", "").Replace("]", "").Trim(","c)
        If Id1 = "" Then Exit Sub
        ' Each call starts a worker of its own, so several tracks can be counted at once; it is
        ' given the row, the grid, CellValue and the first date of DateTimePicker3's week.
        Dim w As New System.ComponentModel.BackgroundWorker
        AddHandler w.DoWork, AddressOf BackgroundWorker1_DoWork
        AddHandler w.RunWorkerCompleted, AddressOf BackgroundWorker1_Completed
        w.RunWorkerAsync(New ArgumentTypeUserCode With {.Id1 = Id1, .DatStart = CInt(datotodate(FindFirstDateInWeek(DateTimePicker3.Value))), .Row = Row, .DGV2 = DataGridView2, .CellValue = CellValue})
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        GetNormForDay()
    End Sub

    Private Sub GetNormForDay()
        ' The current track is DataGridView1's current row; a track without persons has no norm.
        If DataGridView2.Rows(DataGridView1.CurrentCell.RowIndex).HeaderCell.Tag = "" Then Exit Sub
        DGVSaldi.Rows.Clear()
        NormtimerLabel.Text = "--:--"
        Dim DayFromMonth As Integer = Math.Floor(DataGridView2.CurrentCell.ColumnIndex / 7)


        ' The person picked in ComboBox1, its ShortName value, with brackets removed; only the
        ' first id is used.
        Dim Id1 As String() = ComboBox1.SelectedValue.ToString.Replace("[", "").Replace("]", "").Split(",")

        Dim Id1Value As String = Id1(0)

        DateToShow.Text = ""
        Dim ColumnCount As Integer = DataGridView2.ColumnCount - 1
        Dim Toolti As String = ""
        Dim ColumnIndex As Integer
        ColumnIndex = DataGridView2.CurrentCell.ColumnIndex
        Dim I1 As Integer = 0
        ' Lists the dates that fall on the current day's column in later rounds of the rota: start
        ' + i × the number of columns + the column. Example: 14 columns and column 2 give start +
        ' 16 for i = 1 and start + 30 for i = 2.
        For i = 1 To 1000 Step 1
            Dim ActiveDate As DateTime = DatoHelper.datetodato(TextBox1.Tag, "").AddDays(i * ColumnCount + ColumnIndex + i)

            ' Only dates from DateTimePicker3 on count; the first becomes DateToShow's text, and
            ' all of them go into its Tag.
            If ActiveDate >= DateTimePicker3.Value Then

                Toolti &= "Uge: " & DatoHelper.Date2Weeknumber(ActiveDate) & " - " & ActiveDate.ToShortDateString & vbLf
                I1 += 1
                If ActiveDate >= DateTimePicker3.Value Then
                    If DateToShow.Text = "" Then DateToShow.Text = "Uge: " & DatoHelper.Date2Weeknumber(ActiveDate) & " - " & ActiveDate.ToShortDateString
                End If
            End If
            ' Stops after six dates are listed or once a date lies more than a year ahead.
            If I1 > 5 Then Exit For
            If ActiveDate > DateTime.Now.AddYears(1) Then Exit For
        Next

        _ToolTip.SetToolTip(DateToShow, "")
        DateToShow.Tag = Toolti

        Dim SingelUser As Object = New SingleUser()
        All_Users.GetSingelUserFromId1(SingelUser, Id1Value.Replace("[", "").Replace("]", "").ToString)
        NameLabel.Text = SingelUser.ID
        Dim Arguments = New Plan_new_OversigtLon.ArgumentTypeUserCode
        Arguments.DGV = MTTKoderRetteDGV1
        Arguments.DGV1 = DataGridView2
        ' The background read of the norm runs only for a numeric person id.
        If IsNumeric(Id1(0)) Then
            Arguments.Id1 = Id1(0)
            Dim BackgroundWorker2 As New System.ComponentModel.BackgroundWorker()
            AddHandler BackgroundWorker2.DoWork, AddressOf BackgroundWorker2_DoWork
            AddHandler BackgroundWorker2.RunWorkerCompleted, AddressOf BackgroundWorker2_Completed

            ' Start the asynchronous operation.
            BackgroundWorker2.RunWorkerAsync(Arguments)
        End If
    End Sub

#Region "Rolling plan settings, persons, copying"
    ''' <summary>The number of tracks: tracks added get empty days, tracks removed are no longer shown.</summary>
    Private Sub AntalRul_ValueChanged(sender As Object, e As EventArgs) Handles AntalRul.ValueChanged
        ' NumberOfPersons is saved first, then the plan is read again, so the rows, CellValue and
        ' PersonDGV follow the new count.
        If Indlaeser OrElse AktivRul = 0 Then Exit Sub
        GemFelt("NumberOfPersons", CInt(AntalRul.Value))
        VisRul()
    End Sub

    ''' <summary>The weeks of each track: its days are cut or filled with empty days.</summary>
    Private Sub AntalUger_ValueChanged(sender As Object, e As EventArgs) Handles AntalUger.ValueChanged
        If Indlaeser OrElse AktivRul = 0 Then Exit Sub
        ' Every row is rewritten with exactly the new number of days: days within the current
        ' columns keep their entries, the rest are empty. Example: going from 2 weeks to 3 keeps
        ' 14 entries and adds 7 empty ones; from 3 to 2 drops the last 7.
        Dim Dage As Integer = CInt(AntalUger.Value) * 7
        For r As Integer = 0 To DataGridView2.Rows.Count - 1
            GemFelt("r" & DataGridView2.Rows(r).Tag, String.Join(",", Enumerable.Range(0, Dage).Select(Function(d) If(d < DataGridView2.Columns.Count, If(CellValue(r, d, 1), ""), ""))))
        Next
        VisRul()
    End Sub

    Private Sub Rul_CheckedChanged(sender As Object, e As EventArgs) Handles Rul.CheckedChanged
        ' Role is kept as the text True or False, which VisRul compares with "True".
        If Not Indlaeser AndAlso AktivRul <> 0 Then GemFelt("Role", Rul.Checked.ToString)
    End Sub

    ''' <summary>The start date is picked in MonthCalendar1, shown as TextBox1 is hovered.</summary>
    Private Sub TextBox1_MouseHover(sender As Object, e As EventArgs) Handles TextBox1.MouseHover
        MonthCalendar1.Visible = True
        MonthCalendar1.BringToFront()
    End Sub

    Private Sub MonthCalendar1_DateSelected(sender As Object, e As DateRangeEventArgs) Handles MonthCalendar1.DateSelected
        MonthCalendar1.Visible = False
        ' Tag is set before Text, so the save in TextBox1_TextChanged already sees the new date.
        TextBox1.Tag = datotodate(e.Start)
        TextBox1.Text = e.Start.ToShortDateString
    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        ' KoderFromDate stays as it was here; it follows the new start the next time VisRul runs.
        If Not Indlaeser AndAlso AktivRul <> 0 AndAlso IsNumeric(TextBox1.Tag) Then GemFelt("StartFromDate", CInt(TextBox1.Tag))
    End Sub

    ''' <summary>Track names (RuleName "track:name:kind;") are edited in DataGridView4.</summary>
    Private Sub DataGridView4_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView4.CellValueChanged
        If Indlaeser OrElse e.RowIndex < 0 Then Exit Sub
        ' RuleName is rebuilt from every row, with : and ; taken out of names as they separate
        ' fields and tracks; rows 1 Dag and 2 Aften give "1:Dag:2;2:Aften:2;". DataGridView4's
        ' rows were added in the same loop as DataGridView2's, so both rows are the same track.
        GemFelt("RuleName", String.Join("", DataGridView4.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("Spor").Value & ":" & If(r.Cells("Navn").Value, "").ToString.Replace(":", "").Replace(";", "") & ":2;")))
        DataGridView2.Rows(e.RowIndex).HeaderCell.Value = DataGridView4.Rows(e.RowIndex).Cells("Navn").Value
    End Sub

    ''' <summary>The grid's own column widths follow TrackBar1.</summary>
    Private Sub TrackBar1_MouseUp(sender As Object, e As MouseEventArgs) Handles TrackBar1.MouseUp
        For Each c As DataGridViewColumn In DataGridView2.Columns
            c.Width = 40 + TrackBar1.Value * 10
        Next
    End Sub

    ''' <summary>
    ''' A click in a day sets DataGridView1's current row to the track, which the code panel and
    ''' the norm of the day read.
    ''' </summary>
    Private Sub DataGridView2_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView2.CellClick
        If e.RowIndex >= 0 AndAlso e.RowIndex < DataGridView1.Rows.Count Then DataGridView1.CurrentCell = DataGridView1.Rows(e.RowIndex).Cells(0)
    End Sub

    ''' <summary>The names and balances (DataGridView1) keep to the rows of the days.</summary>
    Private Sub DataGridView2_Scroll(sender As Object, e As ScrollEventArgs) Handles DataGridView2.Scroll, DataGridView1.Scroll
        If e.ScrollOrientation <> ScrollOrientation.VerticalScroll Then Exit Sub
        ' Whichever grid scrolled, the other follows; the check on its first row stops the other
        ' grid's own Scroll event from setting it back.
        Dim Anden As DataGridView = If(sender Is DataGridView2, DataGridView1, DataGridView2)
        Dim Foerste As Integer = CType(sender, DataGridView).FirstDisplayedScrollingRowIndex
        If Foerste >= 0 AndAlso Foerste < Anden.Rows.Count AndAlso Anden.FirstDisplayedScrollingRowIndex <> Foerste Then Anden.FirstDisplayedScrollingRowIndex = Foerste
    End Sub

    Private Sub DataGridView2_RowHeightChanged(sender As Object, e As DataGridViewRowEventArgs) Handles DataGridView2.RowHeightChanged
        ' The names grid takes each row height of the days grid, so rows stay level.
        If e.Row.Index < DataGridView1.Rows.Count Then DataGridView1.Rows(e.Row.Index).Height = e.Row.Height
    End Sub

    Private Sub DataGridView2_RowHeadersWidthChanged(sender As Object, e As EventArgs) Handles DataGridView2.RowHeadersWidthChanged
        ' DataGridView3 keeps the same header width, so its columns line up with the days.
        DataGridView3.RowHeadersWidth = DataGridView2.RowHeadersWidth
    End Sub

    ''' <summary>A day is drawn in the colour of its function (CellValue layer 3).</summary>
    Private Sub DataGridView2_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DataGridView2.CellPainting, DataGridView3.CellPainting
        ' Painting can come before CellValue is sized, or for cells outside it, including
        ' DataGridView3's; those cells keep their own style.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse CellValue Is Nothing OrElse e.RowIndex > CellValue.GetUpperBound(0) OrElse e.ColumnIndex > CellValue.GetUpperBound(1) Then Exit Sub
        Dim Farve As String = If(CellValue(e.RowIndex, e.ColumnIndex, 3), "").Trim
        ' No colour or White keeps the default; other names and #-codes go through
        ' ColorTranslator.FromHtml, and a text it cannot read is ignored.
        If Farve = "" OrElse Farve = "White" Then Exit Sub
        Try
            e.CellStyle.BackColor = ColorTranslator.FromHtml(Farve)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Delete empties the marked days; Ctrl+C and Ctrl+V copy and paste them.</summary>
    Private Sub DataGridView2_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGridView2.KeyDown
        If e.KeyCode = Keys.Delete Then
            ' Every marked day gets an empty entry, then each marked track is saved once.
            For Each c As DataGridViewCell In DataGridView2.SelectedCells
                SaetCelle(c.RowIndex, c.ColumnIndex, "")
            Next
            GemMarkeredeSpor()
        ElseIf e.Control AndAlso e.KeyCode = Keys.C Then
            ' Ctrl+C copies the block of marked days, not only the current day.
            KopiereCellerToolStripMenuItem.PerformClick()
        ElseIf e.Control AndAlso e.KeyCode = Keys.V Then
            PasteToolStripMenuItem.PerformClick()
        End If
    End Sub

    ''' <summary>"Kopier": the current day.</summary>
    Private Sub KopierToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles KopierToolStripMenuItem.Click
        If DataGridView2.CurrentCell Is Nothing Then Exit Sub
        ' A 1x1 block, so Indsæt puts this entry into every marked day.
        Udklip = {{If(CellValue(DataGridView2.CurrentCell.RowIndex, DataGridView2.CurrentCell.ColumnIndex, 1), "")}}
        PasteToolStripMenuItem.Enabled = True
    End Sub

    ''' <summary>"Kopiere Celler": the block of the marked days.</summary>
    Private Sub KopiereCellerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles KopiereCellerToolStripMenuItem.Click
        Dim Celler = DataGridView2.SelectedCells.Cast(Of DataGridViewCell).ToList
        If Celler.Count = 0 Then Exit Sub
        ' The block spans from the top-left marked day to the bottom-right one; cells inside it
        ' that were not marked stay Nothing. Example: marking (row 0, day 2) and (row 1, day 3)
        ' gives a 2x2 block with two Nothing corners.
        Dim r0 As Integer = Celler.Min(Function(c) c.RowIndex), d0 As Integer = Celler.Min(Function(c) c.ColumnIndex)
        ReDim Udklip(Celler.Max(Function(c) c.RowIndex) - r0, Celler.Max(Function(c) c.ColumnIndex) - d0)
        For Each c In Celler
            Udklip(c.RowIndex - r0, c.ColumnIndex - d0) = If(CellValue(c.RowIndex, c.ColumnIndex, 1), "")
        Next
        PasteToolStripMenuItem.Enabled = True
    End Sub

    ''' <summary>"Indsæt": one copied day goes into every marked day, a block from the current day on.</summary>
    Private Sub PasteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PasteToolStripMenuItem.Click
        If Udklip Is Nothing OrElse DataGridView2.CurrentCell Is Nothing Then Exit Sub
        ' A single entry fills every marked day; a block is laid down and to the right from the
        ' current day, cut at the grid's edges, its Nothing cells skipped.
        If Udklip.Length = 1 Then
            For Each c As DataGridViewCell In DataGridView2.SelectedCells
                SaetCelle(c.RowIndex, c.ColumnIndex, Udklip(0, 0))
            Next
        Else
            For r As Integer = 0 To Udklip.GetUpperBound(0)
                For d As Integer = 0 To Udklip.GetUpperBound(1)
                    Dim rr As Integer = DataGridView2.CurrentCell.RowIndex + r, dd As Integer = DataGridView2.CurrentCell.ColumnIndex + d
                    If rr < DataGridView2.Rows.Count AndAlso dd < DataGridView2.Columns.Count AndAlso Udklip(r, d) IsNot Nothing Then
                        SaetCelle(rr, dd, Udklip(r, d))
                        ' Pasted days are marked, so GemMarkeredeSpor below saves their tracks.
                        DataGridView2.Rows(rr).Cells(dd).Selected = True
                    End If
                Next
            Next
        End If
        GemMarkeredeSpor()
    End Sub

    ''' <summary>A right click in the days gives Kopier, Indsæt and Kopiere Celler.</summary>
    Private Sub DataGridView2_MouseClick(sender As Object, e As MouseEventArgs) Handles DataGridView2.MouseClick
        If e.Button <> MouseButtons.Right Then Exit Sub
        Dim h As DataGridView.HitTestInfo = DataGridView2.HitTest(e.X, e.Y)
        ' A right click on an unmarked day makes it current; on a marked day the marking stays, so
        ' the menu acts on it.
        If h.RowIndex >= 0 AndAlso h.ColumnIndex >= 0 AndAlso Not DataGridView2(h.ColumnIndex, h.RowIndex).Selected Then DataGridView2.CurrentCell = DataGridView2(h.ColumnIndex, h.RowIndex)
        Dim Menu As New ContextMenuStrip
        ' A fresh menu each time copies the three menu items' texts and enabled states, each entry
        ' performing its item's click.
        For Each m As ToolStripMenuItem In {KopierToolStripMenuItem, PasteToolStripMenuItem, KopiereCellerToolStripMenuItem}
            Dim Punkt As ToolStripMenuItem = m
            Menu.Items.Add(Punkt.Text, Nothing, Sub() Punkt.PerformClick()).Enabled = Punkt.Enabled
        Next
        Menu.Show(DataGridView2, e.Location)
    End Sub

    ''' <summary>The day cells show their codes (CellValue layer 2), the balances the tooltip of "Afsp.".</summary>
    Private Sub DataGridView_CellMouseMove(sender As Object, e As Object) Handles DataGridView1.CellMouseEnter, DataGridView1.CellMouseMove, DataGridView2.CellMouseEnter, DataGridView2.CellMouseMove
        ' e is taken as Object so one handler serves both CellMouseEnter and CellMouseMove; its
        ' RowIndex and ColumnIndex are read late-bound.
        Dim g As DataGridView = sender
        Dim Tekst As String = ""
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso e.RowIndex < g.Rows.Count Then
            ' Layer 2 reads ",[1]|functions|from|to|code...,".
            Dim Del() As String = If(CellValue(e.RowIndex, e.ColumnIndex, 2), "").Trim(","c).Split("|"c)
            ' A day's tooltip lists its code lines from part 2 on in threes, as from - to and
            ' code; "[1]|5|0800|1600|A" has five parts and gives one line. In DataGridView1 the
            ' cell's own ToolTipText is shown.
            Tekst = If(g Is DataGridView2, String.Join(vbNewLine, Enumerable.Range(0, Math.Max(0, Del.Length - 2) \ 3).Select(Function(i) FormaterTid(Del(2 + i * 3)) & " - " & FormaterTid(Del(3 + i * 3)) & "   " & Del(4 + i * 3))), g(e.ColumnIndex, e.RowIndex).ToolTipText)
        End If
        ' Set only when the text differs, as this runs on every mouse move.
        If ToolTip4.GetToolTip(g) <> Tekst Then ToolTip4.SetToolTip(g, Tekst)
    End Sub

    ''' <summary>The row under the days keeps DataGridView2's horizontal place.</summary>
    Private Sub DataGridView3_Scroll(sender As Object, e As ScrollEventArgs) Handles DataGridView3.Scroll
        If e.ScrollOrientation = ScrollOrientation.HorizontalScroll Then DataGridView2.HorizontalScrollingOffset = DataGridView3.HorizontalScrollingOffset
    End Sub

    ''' <summary>The hidden columns (Id1, Forklaring) are not edited.</summary>
    Private Sub MTTKoderRetteDGV_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles MTTKoderRetteDGV.CellBeginEdit
        If Not MTTKoderRetteDGV.Columns(e.ColumnIndex).Visible Then e.Cancel = True
    End Sub

    ''' <summary>
    ''' "Check arbejdstidsregler": the work-time rules of each track's persons (Get_Broken_Rules, as
    ''' the wish plan checks them), with the track's days from the week of DateTimePicker3 as their
    ''' plan; the rules broken show as the tooltip of the track's names.
    ''' </summary>
    Private Sub Checkarbejdstidsregler_CheckedChanged(sender As Object, e As EventArgs) Handles Checkarbejdstidsregler.CheckedChanged
        ' Runs when ticked only; unticking leaves the last tooltips.
        If Not Checkarbejdstidsregler.Checked OrElse AktivRul = 0 Then Exit Sub
        Dim Fra As Date = FindFirstDateInWeek(DateTimePicker3.Value)
        ' The period covers as many days as the grid has columns, from the first day of
        ' DateTimePicker3's week.
        Dim Til As Integer = CInt(datotodate(Fra.AddDays(DataGridView2.Columns.Count - 1)))
        For r As Integer = 0 To DataGridView2.Rows.Count - 1
            ' Only numeric ids from the track's header Tag count; a track with none is skipped.
            Dim Ids As List(Of String) = CStr(DataGridView2.Rows(r).HeaderCell.Tag).Replace("[", "").Replace("]", "").Split(","c).Where(Function(x) IsNumeric(x)).ToList
            If Ids.Count = 0 Then Continue For
            Dim Plan As New DataSet
            ' A plan table built in memory: per day Id1 is the column, Dato the date, and
            ' Koder_I_Nornetix the day's codes (layer 2) once for each person, with "[1]" made
            ' into that person's "[id]".
            Plan.Tables.Add("Plan").Columns.AddRange({New DataColumn("Id1"), New DataColumn("Dato"), New DataColumn("Koder_I_Nornetix"), New DataColumn("Aplan")})
            For d As Integer = 0 To DataGridView2.Columns.Count - 1
                Dim Dag As Integer = d
                Plan.Tables("Plan").Rows.Add(d, datotodate(Fra.AddDays(d)), String.Concat(Ids.Select(Function(i) If(CellValue(r, Dag, 2), "").Replace("[1]", "[" & i & "]"))), Plannr)
            Next
            ' Each person's Id1, plan employment, local rules and ID are passed to GetWorkBreaks
            ' as JSON.
            Dim Brugere = Ids.Select(Function(i)
                                         Dim u As New SingleUser
                                         All_Users.GetSingelUserFromId1(u, i)
                                         Return New With {u.Id1, u.PlanAnsat, u.LocalSingleRules, u.ID}
                                     End Function).ToArray
            ' The answer is a JSON list of Id1_PlanAnsat; Nothing entries are skipped, and the
            ' rule texts of the rest become the tooltip of the track's name.
            Dim Resultat = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of Get_Broken_Rules.Id1_PlanAnsat))(Get_Broken_Rules.GetWorkBreaks(Newtonsoft.Json.JsonConvert.SerializeObject(Brugere), Lokalnogle, Plannr, CInt(datotodate(Fra)), Til, CInt(datotodate(Fra)), Til, ParameterMttKoder_Helligdage.MTTKoder, OverenskomstModule.Overenskomst, OverenskomstModule.OverenskomstRegler, False, Plan))
            DataGridView1.Rows(r).Cells("Navn").ToolTipText = String.Join(vbNewLine, Resultat.Where(Function(x) x IsNot Nothing).Select(Function(x) x.ArbejdsregelText))
        Next
    End Sub

    Private Sub GemMarkeredeSpor()
        ' Each track with a marked day is saved and counted once, however many of its days are
        ' marked.
        For Each r As Integer In DataGridView2.SelectedCells.Cast(Of DataGridViewCell).Select(Function(c) c.RowIndex).Distinct.ToList
            GemSpor(r)
            UdregnNorm(r)
        Next
    End Sub

    ''' <summary>The minus in the last column takes the function out of the day.</summary>
    Private Sub FunktionDGV_MouseClick(sender As Object, e As MouseEventArgs) Handles FunktionDGV.MouseClick
        Dim h As DataGridView.HitTestInfo = FunktionDGV.HitTest(e.X, e.Y)
        ' Only a click on a row in the last column, the minus image, removes a function.
        If h.RowIndex < 0 OrElse h.ColumnIndex <> FunktionDGV.Columns.Count - 1 Then Exit Sub
        ' The removal is only in FunktionDGV; CellValue and the database change when GemKoder
        ' saves.
        FunktionDGV.Rows.RemoveAt(h.RowIndex)
        MTTKoderRetteDGV.Rows.Clear()
        VisAlleKoder()
    End Sub

    ''' <summary>"Tilføj" and "Rediger" open the person editor for a new or the marked person of a track.</summary>
    Private Sub TilFojPerson_Click(sender As Object, e As EventArgs) Handles TilFojPerson.Click, RedigerPersonale.Click
        If AktivRul = 0 OrElse (sender Is RedigerPersonale AndAlso PersonDGV.CurrentRow Is Nothing) Then Exit Sub
        ' The tracks offered are 1 up to the number of rows shown.
        ComboBoxRul.DataSource = Enumerable.Range(1, DataGridView2.Rows.Count).ToList
        ComboBoxMedarbejder.DisplayMember = "FullName"
        ComboBoxMedarbejder.ValueMember = "ShortName"
        ' The plan's employees from today on, by name, each item's value being the person's Id1.
        ComboBoxMedarbejder.DataSource = All_Users.GetAllFromPlanEmployedBetweenDatesSingleUsers(CInt(Plannr), CInt(datotodate(Today)), 30000101).OrderBy(Function(u) u.Navn).Select(Function(u) New GroupItem(u.Navn, CStr(u.Id1))).ToList
        If sender Is RedigerPersonale Then
            Dim r As DataGridViewRow = PersonDGV.CurrentRow
            ' Id1 holds the PersonDGV row being edited, empty for a new person; GemPerson_Click
            ' reads it.
            Id1.Text = CStr(r.Index)
            ComboBoxRul.SelectedItem = CInt(r.Cells("Spor").Value)
            ComboBoxMedarbejder.SelectedValue = r.Cells("Id1").Value.ToString
            DateTimePicker1.Value = CDate(r.Cells("DatoStart").Value)
            DateTimePicker2.Value = CDate(r.Cells("DatoSlut").Value)
        Else
            Id1.Text = ""
            ' A new person is put on the track from today for one year.
            DateTimePicker1.Value = Today
            DateTimePicker2.Value = Today.AddYears(1)
        End If
        GroupBoxPerson.Visible = True
    End Sub

    ''' <summary>The person's track and period are kept in Persons ("track:person:from:to;").</summary>
    Private Sub GemPerson_Click(sender As Object, e As EventArgs) Handles GemPerson.Click, Slet.Click
        If sender Is Slet Then
            ' Slet removes the edited row; for a new person nothing is removed, and the list is
            ' saved as it stands.
            If Id1.Text <> "" Then PersonDGV.Rows.RemoveAt(CInt(Id1.Text))
        ElseIf ComboBoxMedarbejder.SelectedValue IsNot Nothing Then
            ' A new person gets a new row, an edited one is written over its own row.
            Dim r As Integer = If(Id1.Text = "", PersonDGV.Rows.Add(), CInt(Id1.Text))
            PersonDGV.Rows(r).SetValues(ComboBoxRul.SelectedItem, ComboBoxMedarbejder.Text, DateTimePicker1.Value.Date, DateTimePicker2.Value.Date, ComboBoxMedarbejder.SelectedValue)
        End If
        ' Persons is rebuilt from every row as "track:id:from:to" joined by ;, and VisRul then
        ' reads the tracks' persons again.
        GemFelt("Persons", String.Join(";", PersonDGV.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("Spor").Value & ":" & r.Cells("Id1").Value & ":" & datotodate(r.Cells("DatoStart").Value) & ":" & datotodate(r.Cells("DatoSlut").Value))))
        VisRul()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        GroupBoxPerson.Visible = False
    End Sub

    ''' <summary>"Opret nyt rul...": the panel for a new rolling plan, with the plan's staff to take from the plan.</summary>
    Private Sub OpretNytRulToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpretNytRulToolStripMenuItem.Click
        CheckedListBoxOpretrul.Items.Clear()
        CheckedListBoxOpretrul.DisplayMember = "FullName"
        For Each u In All_Users.GetAllFromPlanEmployedBetweenDatesSingleUsers(CInt(Plannr), CInt(datotodate(Today)), 30000101).OrderBy(Function(x) x.Navn)
            CheckedListBoxOpretrul.Items.Add(New GroupItem(u.Navn, CStr(u.Id1)))
        Next
        TextBoxOpretrul.Text = ""
        DateTimePickerOpretrul.Value = FindFirstDateInWeek(Today)
        PanelOpretrul.Visible = True
        PanelOpretrul.BringToFront()
    End Sub

    Private Sub DateTimePickerOpretrul_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePickerOpretrul.ValueChanged
        ' The picker is kept on the first day of a week; setting it raises this again, which then
        ' finds it in place and stops.
        If DateTimePickerOpretrul.Value.Date <> FindFirstDateInWeek(DateTimePickerOpretrul.Value) Then DateTimePickerOpretrul.Value = FindFirstDateInWeek(DateTimePickerOpretrul.Value)
    End Sub

    ''' <summary>
    ''' "Opret rulleplan": a new rolling plan from the week of DateTimePickerOpretrul, a track for
    ''' each person ticked (one empty track if none), named after the rolling plan, with the person's
    ''' functions of the plan in the weeks imported ({Rnr}) and the person on the track from then on.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim Fra As Date = DateTimePickerOpretrul.Value.Date
        ' At least one week of days.
        Dim Dage As Integer = CInt(Math.Max(1, NumericUpDownOpretrul.Value)) * 7
        ' At most 20 ticked persons are taken, each getting a track in the order ticked; with
        ' none, there is one empty track.
        Dim Personer As List(Of GroupItem) = CheckedListBoxOpretrul.CheckedItems.Cast(Of GroupItem).Take(20).ToList
        Dim Spor As Integer = Math.Max(1, Personer.Count)
        ' The plan's days from Fra up to the day after the last one, their Dato compared as the
        ' integers datotodate gives.
        Dim Plan As DataTable = SQL_con("SELECT * FROM Ugeplan WHERE Lnogle = @Lnogle AND Aplan = @Aplan AND Dato >= @Fra AND Dato < @Til", "Ugeplan", "Udrul_Admin Opret",
            P().Concat({New SqlParameter("@Fra", CInt(datotodate(Fra))), New SqlParameter("@Til", CInt(datotodate(Fra.AddDays(Dage))))}).ToArray).Tables("Ugeplan")
        Dim Kol As String = "Aplan, Lnogle, PlanType, NumberOfPersons, Persons, RuleName, Role, StartFromDate"
        Dim Par As New List(Of SqlParameter)(P())
        ' Persons puts person i on track i+1 from Fra on; RuleName names each track after
        ' TextBoxOpretrul, numbered only when there is more than one track, so "Team" with two
        ' tracks gives "1:Team 1:2;2:Team 2:2;".
        Par.AddRange({New SqlParameter("@Antal", Spor), New SqlParameter("@Persons", String.Join(";", Personer.Select(Function(p, i) (i + 1) & ":" & p.ShortName & ":" & datotodate(Fra) & ":30000101"))),
                      New SqlParameter("@RuleName", String.Join("", Enumerable.Range(1, Spor).Select(Function(s) s & ":" & TextBoxOpretrul.Text.Replace(":", "").Replace(";", "") & If(Spor > 1, " " & s, "") & ":2;"))),
                      New SqlParameter("@Role", "False"), New SqlParameter("@Start", CInt(datotodate(Fra)))})
        For s As Integer = 1 To Spor
            Dim Id As String = If(Personer.Count = 0, "", Personer(s - 1).ShortName)
            Dim Dagene As New List(Of String)
            For d As Integer = 0 To Dage - 1
                Dim Dag() As DataRow = Plan.Select("Dato = " & datotodate(Fra.AddDays(d)))
                ' The day's entry lists, joined by Chr(254), {Rnr} for each function Nr whose r
                ' column in that day's first plan row holds the person as [id]; id 42 found in r3
                ' only gives "{R3}", and no person or no plan row gives an empty day.
                Dagene.Add(If(Id = "" OrElse Dag.Length = 0, "", String.Join(Chr(254), dsUgeplanadmin.Tables("Ugeplanadmin").Rows.Cast(Of DataRow).Where(Function(f) Plan.Columns.Contains("r" & f("Nr").ToString) AndAlso InStr(Dag(0)("r" & f("Nr").ToString).ToString, "[" & Id & "]") > 0).Select(Function(f) "{R" & f("Nr").ToString & "}"))))
            Next
            ' Each track adds its column and parameter, so the INSERT names r1 to rSpor.
            Kol &= ", r" & s
            Par.Add(New SqlParameter("@r" & s, String.Join(",", Dagene)))
        Next
        ' SCOPE_IDENTITY returns the new row's Id1, which becomes the open plan.
        AktivRul = CInt(SQL_con("INSERT INTO WishRullePlan (" & Kol & ") VALUES (@Aplan, @Lnogle, @PlanType, @Antal, @Persons, @RuleName, @Role, @Start" & String.Concat(Enumerable.Range(1, Spor).Select(Function(s) ", @r" & s)) & "); SELECT SCOPE_IDENTITY() AS Id1", "Ny", "Udrul_Admin Opret", Par.ToArray).Tables("Ny").Rows(0)(0))
        PanelOpretrul.Visible = False
        ' Load reads the list again, so the new plan appears in it.
        Udrul_Admin_Load()
        For Each r As DataGridViewRow In DataGridViewOversigt.Rows
            ' Selecting the row opens nothing, since its Id1 already equals AktivRul; VisRul below
            ' shows the new plan.
            If CInt(r.Cells("Id1").Value) = AktivRul Then DataGridViewOversigt.CurrentCell = r.Cells("Navn")
        Next
        VisRul()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        PanelOpretrul.Visible = False
    End Sub

    Private Sub LukToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LukToolStripMenuItem.Click
        Close()
    End Sub
#End Region
End Class
