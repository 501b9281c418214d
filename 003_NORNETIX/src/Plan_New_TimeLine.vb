''' <summary>
''' Draws one day's staffing timeline for the plan open in Plan_new. For each quarter hour it charts
''' how many people are present, how many are on call, and how many the admin rows require. The form
''' reads the plan number, function rows, grid and holiday table from Plan_new's shared members, and
''' every filter change (date, function checks, type checks, the all checkbox) ends in a call to
''' Count. Count gets the day's codes and person text from hente_koder_for_plan, then calls
''' CountTime for each of 144 slots. CountTime tests each person's code string with IsPersonPressent
''' and IsPersonTilkald. Employment lookups are cached for each Count run in two string fields.
''' </summary>
Public Class Plan_New_TimeLine
    Public Shared Dato As String = ""

    Dim Plannr As String = ""

    ''' <summary>
    ''' Comma-separated attendance codes, loaded by IsPersonPressent on its first call and kept for
    ''' the life of the form.
    ''' </summary>
    Dim FremmodeKoder As String = ""

    ''' <summary>
    ''' Codes counted as on call rather than present. The leading and trailing commas let a search
    ''' for ",code," match whole codes only, so ",1280," does not match ",280,".
    ''' </summary>
    Dim Tilkald As String = ",280,290,380,"

    ''' <summary>
    ''' Caches of person ids already checked for employment on the chosen day. Ids are appended with
    ''' no separator and tested with InStr, and Count empties both before each run.
    ''' </summary>
    Dim PersonsEmployed As String = ""
    Dim PersonsNotEmployed As String = ""

    Private Sub Plan_New_TimeLine_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The plan number is kept here so the event handlers can pass it to Count after load.
        Plannr = Plan_new.plannr
        NewChart(Chart1)


        ' One list entry per function row of Plan_new, in row order. List index x therefore
        ' matches DGV1ST(x) and grid row x in the handlers below.
        Dim uthorAL As New ArrayList
        For x = 0 To Plan_new.MaxRowsDGV - 1
            uthorAL.Add(New GroupItem(Plan_new.DGV1ST(x).Rum, Plan_new.DGV1ST(x).Nr))
        Next

        If uthorAL.Count > 0 Then

            CheckedListBox1.DataSource = uthorAL
            CheckedListBox1.DisplayMember = "FullName"
            CheckedListBox1.ValueMember = "ShortName"
            CheckedListBox1.SelectedIndex = 0

        End If

        ' Loads the plan's non-deleted types for the type filter panel. Single quotes in the local
        ' key are doubled to keep the SQL literal intact.
        Dim SQLTypetxt = "select * from Ugeplan_Typer where Aplan = " & Plan_new.plannr & " and Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "'  and Del <> 'True'   order by Type"
        Dim DS_Ugep_Typer = New DataSet
        DS_Ugep_Typer = connect_db.SQL_con(SQLTypetxt, "Koder", "Plan_New_TimeLine_Load", Nothing, False, True, "", "")

        With TypeListBox1
            .DataSource = DS_Ugep_Typer.Tables("Koder")
            .DisplayMember = "Type"
            .ValueMember = "Id11"
        End With
        ' The picture that opens the type panel is shown only when there is at least one type.
        If TypeListBox1.Items.Count = 0 Then
            PictureBox7.Visible = False
        Else
            PictureBox7.Visible = True
        End If


        ' The first day column's header tag holds the plan date. The calendar starts on it, and
        ' Count runs once with no code override and no function filter.
        MonthCalendar1.SelectionStart = DatoHelper.datetodato(Plan_new.DataGridView1.Columns(1).HeaderCell.Tag, "")

        Count(Chart1, Plan_new.DataGridView1, Plan_new.DGV1ST, Plannr, DatoHelper.datotodate(MonthCalendar1.SelectionStart.Date), Plan_new.Helligdage)

    End Sub
    ''' <summary>
    ''' Sets up three series: columns for present and on-call counts per slot, and a green line for
    ''' required staffing. The x axis has 15-minute steps, HH:mm labels, and zoom, scroll and
    ''' selection in 15-minute steps. It must run before Count, which looks the series up by name.
    ''' </summary>
    Sub NewChart(sender As Object)
        ' Mono's chart control is not implemented: under Mono the chart stays empty.
        If System.Type.GetType("Mono.Runtime") IsNot Nothing Then Exit Sub

        sender.Series.clear

        sender.Series.Add("Fremmøde")
        sender.Series.Add("Tilkald")

        sender.Series.Add("Bemanding")

        sender.Series("Fremmøde").ChartType = DataVisualization.Charting.SeriesChartType.Column
        sender.Series("Fremmøde").BorderWidth = 2


        sender.Series("Tilkald").ChartType = DataVisualization.Charting.SeriesChartType.Column
        sender.Series("Tilkald").BorderWidth = 2


        sender.Series("Bemanding").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
        sender.Series("Bemanding").BorderWidth = 3
        sender.Series("Bemanding").Color = System.Drawing.Color.Green
        With sender.ChartAreas(0)

            .AxisX.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Minutes
            .AxisX.Interval = 15
            .AxisY.Interval = 2
            .AxisX.LabelStyle.Angle = -90

            .AxisX.Title = "Tid"
            .AxisY.Title = "Antal"


            .CursorY.IsUserEnabled = True
            .CursorX.IsUserSelectionEnabled = True
            .CursorX.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Minutes
            .CursorX.Interval = 15

            .CursorY.Interval = 1

            .AxisX.ScaleView.SmallScrollSizeType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Minutes
            .AxisX.ScaleView.SmallScrollSize = 15

            .AxisX.ScaleView.Zoomable = True
            .AxisX.LabelStyle.Format = "HH:mm"
            .AxisX.ScrollBar.Enabled = True

        End With
    End Sub
    ''' <summary>
    ''' Rebuilds all three series for one date. Functioner "-" means the checked functions are taken
    ''' from CheckedListBox1. Dat is the date in the numeric form used by the database and
    ''' DatoHelper. Nornetix_koder "-1" makes hente_koder_for_plan read the codes from the stored
    ''' week plan.
    ''' </summary>
    Public Sub Count(sender As Object, DGV As DataGridView, DGV1ST() As Plan_new.Datagridview1Structure, Plannr_ As String, Dat As String, Helligdage As String(,), Optional Nornetix_koder As String = "-1", Optional Functioner As String = "-")
        If System.Type.GetType("Mono.Runtime") IsNot Nothing Then Exit Sub
        Cursor = Cursors.WaitCursor
        sender.Series("Fremmøde").Points.Clear()
        sender.Series("Tilkald").Points.Clear()
        sender.Series("Bemanding").Points.Clear()
        PersonsNotEmployed = ""
        PersonsEmployed = ""
        ' Builds a dash-delimited list of checked ShortNames: with items 3 and 7 checked it gives
        ' "-3-7-". With nothing checked it stays "-".
        If Functioner = "-" Then
            For Each maskine As GroupItem In CheckedListBox1.CheckedItems
            Next
            Dim x = 0
            For Each maskine As GroupItem In CheckedListBox1.Items

                If CheckedListBox1.GetItemCheckState(x) = CheckState.Checked Then
                    Functioner = Functioner & maskine.ShortName & "-"
                End If
                x += 1
            Next
        End If

        Dim FunktionerString = ""
        ' The filter keeps only admin rows whose Nr appears between dashes in the list. "-"
        ' (nothing checked) and "AllNames" add no filter, so every row counts.
        If Functioner <> "-" AndAlso Functioner <> "AllNames" Then
            FunktionerString = " and '" & Replace(Functioner, "'", "''") & "' like '%-' + Nr + '-%' "
        End If

        ' Selects the admin rows that apply on Dat and take part in staffing. CountTime reads
        ' their Start, Slut and the two Bemanding columns.
        Dim SQLTypetxt = "select Nr,Bemanding1, Bemanding2, Start, Slut from Ugeplanadmin where Aplan = " & Plannr_ & " and Funktions_Slut >= " & Dat & " and Funktions_Start <= " & Dat & " and BeregnBemanding = 1 and Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "'  " & FunktionerString
        Dim DS_Ugep_Typer = New DataSet
        DS_Ugep_Typer = connect_db.SQL_con(SQLTypetxt, "PlanAdmin", "Plan_New_TimeLin Count", Nothing, False, True, "", "")

        Dim MaskinerCounter As Integer = DS_Ugep_Typer.Tables("PlanAdmin").Rows.Count


        ' The result is codes and persons joined by Chr(250). Part 0 becomes one entry per person
        ' code string, and part 1 is the person text CountTime searches.
        Dim fordeling = hente_koder_for_plan(DGV, DGV1ST, CInt(Plannr_), CInt(Dat), Functioner, Nornetix_koder).ToString.Split(Chr(250))
        Dim kodes = fordeling(0).Trim(",").Split(",")

        Dim FoersteXvalueFound As Double = -1
        Dim SidsteXvalueFound As Double = -1
        ' Covers 36 hours of quarter-hour slots, so shifts running past midnight show after 24:00.
        ' T is hours times 100 plus minutes, matching the Start/Slut values: y=9, x=2 gives 930.
        For y As Integer = 0 To 35 Step 1 'maskiner
            For x As Integer = 0 To 3 Step 1  'bunde
                Dim Y_ As Integer = 0
                Dim Z = (x * 15)

                Y_ = y * 100 + Z

                ' CountTime returns "present|present names|on call|on-call names|required" for
                ' slot T.
                Dim ReturvaluesString = CountTime(CInt(Plannr_), Y_, kodes, fordeling(1), Dat, DS_Ugep_Typer, Helligdage).ToString.Split("|")

                Dim Klpudsp = New DateTime

                Dim DateDag_ = DateTime.Now.AddMinutes(CInt((y * 60) + (x * 15))).ToString

                Dim mindaginMin As Integer = (y * 60) + (x * 15)
                ' X values are today's midnight plus the slot's minutes, so only the time of day
                ' matters. For example, y=25, x=1 is 1515 minutes, shown as 01:15 on the next day.
                Klpudsp = Date.Now.Date.ToShortDateString & " 00:00:00"
                Klpudsp = Klpudsp.AddMinutes(mindaginMin)
                sender.Series("Fremmøde").Points.AddXY(Klpudsp, ReturvaluesString(0))
                ' Tracks the first and last slot with anyone present or on call, for the zoom
                ' below. Both stay -1 if no slot has anyone.
                If FoersteXvalueFound = -1 Then

                    If CDbl(ReturvaluesString(0)) > 0 Then
                        FoersteXvalueFound = sender.Series("Fremmøde").Points(sender.Series("Fremmøde").Points.Count - 1).XValue
                    End If
                End If


                If CDbl(ReturvaluesString(0)) > 0 Then
                    SidsteXvalueFound = sender.Series("Fremmøde").Points(sender.Series("Fremmøde").Points.Count - 1).XValue
                End If

                ' The tooltip lists the counted people with their code text.
                sender.Series("Fremmøde").Points(sender.Series("Fremmøde").Points.Count - 1).ToolTip = ReturvaluesString(1)
                sender.Series("Tilkald").Points.AddXY(Klpudsp, ReturvaluesString(2))
                If FoersteXvalueFound = -1 Then

                    If CDbl(ReturvaluesString(2)) > 0 Then
                        FoersteXvalueFound = sender.Series("Tilkald").Points(sender.Series("Tilkald").Points.Count - 1).XValue
                    End If
                End If
                If CDbl(ReturvaluesString(2)) > 0 Then
                    SidsteXvalueFound = sender.Series("Tilkald").Points(sender.Series("Tilkald").Points.Count - 1).XValue
                End If
                sender.Series("Tilkald").Points(sender.Series("Tilkald").Points.Count - 1).ToolTip = ReturvaluesString(3)
                ' Slots with zero required staffing are left out of the line.
                If CDbl(ReturvaluesString(4)) > 0 Then
                    sender.Series("Bemanding").Points.AddXY(Klpudsp, ReturvaluesString(4))

                End If

            Next

        Next
        sender.ChartAreas(0).AxisX.ScaleView.ViewMinimum
        sender.ChartAreas(0).AxisX.ScaleView.ViewMaximum
        ' Zooms the x axis to the span between the first and last staffed slot.
        sender.ChartAreas(0).AxisX.ScaleView.Zoom(FoersteXvalueFound, SidsteXvalueFound)

        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Counts for slot T. Each kodes entry starts with a bracketed person id followed by
    ''' "|"-separated fields. Only persons found in Pers, or everyone when Pers is "AllNames", who
    ''' are also employed on Dat are counted. Required staffing is the sum over the admin rows
    ''' covering T.
    ''' </summary>
    Private Function CountTime(Plannr As Integer, T As Integer, kodes() As String, Pers As String, Dat As String, ds As DataSet, Helligdage As String(,)) As Object

        Dim Functionaere As Integer = 0
        Dim promille As Integer = 0
        Dim functListString As String = ""
        Dim functListString_promille As String = ""
        For Each item In kodes
            Dim aa = item.Split("|")


            ' InStr matches the id anywhere inside Pers.
            If InStr(Pers, aa(0)) > 0 OrElse Pers = "AllNames" Then

                ' Each person is looked up once per Count run. Later slots reuse the result from
                ' the two cache strings.
                If InStr(PersonsNotEmployed, aa(0)) = 0 AndAlso InStr(PersonsEmployed, aa(0)) = 0 Then
                    Dim users1 As Object = New SingleUser
                    ' Brackets are stripped from the id before the user lookup.
                    All_Users.GetSingelUserFromId1(users1, aa(0).Replace("[", "").Replace("]", ""))
                    If Plan_funk.Ansat_denne_dag(Plannr, users1.planansat, Dat, "") = "Ja" Then
                        PersonsEmployed &= aa(0)
                    Else
                        PersonsNotEmployed &= aa(0)
                    End If
                End If



                ' A person can be counted as both present and on call in the same slot if they
                ' hold both kinds of code covering T.
                If InStr(PersonsEmployed, aa(0)) > 0 AndAlso IsPersonPressent(item, T) Then
                    Functionaere += 1

                    ' Each tooltip line is the id converted by Id1toID plus the person's code
                    ' text, with line breaks flattened to " / ".
                    functListString &= DatoHelper.Id1toID(aa(0), "") & " (" & Plan_Wish_Module.PresentCode(item.Replace(aa(0) & "|", ""), 1, Dat, False).replace(vbCrLf, " / ") & ")" & vbCrLf
                End If
                If InStr(PersonsEmployed, aa(0)) > 0 AndAlso IsPersonTilkald(item, T) Then
                    promille += 1
                    functListString_promille &= DatoHelper.Id1toID(aa(0), "") & " (" & Plan_Wish_Module.PresentCode(item.Replace(aa(0) & "|", ""), 1, Dat, False).replace(vbCrLf, " / ") & ")" & vbCrLf
                End If
            End If
        Next

        'bemanding

        Dim Bemanding_Count As Integer = 0
        ' DayOfWeek gives Sunday as 0. It is remapped to 7, so Monday to Sunday are 1 to 7 and
        ' dow-1 indexes the holiday table.
        Dim bemadag = DatoHelper.datetodato(Dat, "")
        Dim dow As Integer = bemadag.DayOfWeek
        'dow = 0 ----> Søndag

        If dow = 0 Then
            dow = 7
        End If
        Dim Heldag As Boolean = False
        ' On a day marked "Hel" the rules for day 7 are used instead of the actual weekday.
        If Helligdage(dow - 1, 1) = "Hel" Then
            Heldag = True

        End If

        For J As Integer = 0 To ds.Tables("PlanAdmin").Rows.Count - 1
            If IsNumeric(ds.Tables("PlanAdmin").Rows(J).Item("Start").ToString) AndAlso IsNumeric(ds.Tables("PlanAdmin").Rows(J).Item("Slut").ToString) Then

                ' Overnight rows (Start >= Slut) get 2400 added to Slut, so 2200-0600 becomes
                ' 2200-3000. The change is written into the DataSet shared by all slots, so it
                ' happens once per Count run and later slots see the adjusted Slut.
                If CInt(ds.Tables("PlanAdmin").Rows(J).Item("Start").ToString) >= CInt(ds.Tables("PlanAdmin").Rows(J).Item("Slut").ToString) Then
                    ds.Tables("PlanAdmin").Rows(J).Item("Slut") += 2400
                End If


                ' A row covers T when Start <= T < Slut.
                If CInt(ds.Tables("PlanAdmin").Rows(J).Item("Start").ToString) <= T AndAlso CInt(ds.Tables("PlanAdmin").Rows(J).Item("Slut").ToString) > T Then

                    Dim Bemanding_txt As String = ""
                    ' Even week numbers use Bemanding1 and odd ones use Bemanding2. The first and
                    ' last characters of the stored value are removed before it is passed on.
                    If Int(DatoHelper.Date2Weeknumber(DatoHelper.datetodato(Dat, ""))) / 2 = Int(DatoHelper.Date2Weeknumber(DatoHelper.datetodato(Dat, "")) / 2) Then
                        Bemanding_txt = ds.Tables("PlanAdmin").Rows(J).Item("Bemanding1").ToString.Substring(1, ds.Tables("PlanAdmin").Rows(J).Item("Bemanding1").ToString.Length - 2)
                    Else
                        Bemanding_txt = ds.Tables("PlanAdmin").Rows(J).Item("Bemanding2").ToString.Substring(1, ds.Tables("PlanAdmin").Rows(J).Item("Bemanding2").ToString.Length - 2)
                    End If
                    Dim valuePr15min As Integer = 0
                    If Heldag Then
                        ' Antal_Fordel_til_rum gives the number required for the given day index
                        ' from that text.
                        valuePr15min = CInt(Plan_funk.Antal_Fordel_til_rum(7, Bemanding_txt))
                    Else
                        valuePr15min = CInt(Plan_funk.Antal_Fordel_til_rum(dow, Bemanding_txt))

                    End If
                    Bemanding_Count += valuePr15min


                End If
            End If

        Next
        ' Count splits this on "|" and reads fields 0 to 4 by position.
        Return Functionaere & "|" & functListString & "|" & promille & "|" & functListString_promille & "|" & Bemanding_Count
    End Function
    ''' <summary>
    ''' Splits a person code string on "|" and, from index 2, reads it as triples of start, end and
    ''' code. The person is present at T when a triple with numeric times covers T (start &lt;= T
    ''' &lt; end after overnight adjustment). Its code, after ConvertToNewCode, must also be an
    ''' attendance code and not an on-call code. Example: for triple 2200|0600|code, end becomes
    ''' 3000, so T=2315 is covered.
    ''' </summary>
    Private Function IsPersonPressent(Kode As String, T As Integer) As Boolean

        ' The codes are loaded on the first call only; later calls reuse them.
        If FremmodeKoder = "" Then
            FremmodeKoder = CStr(Norm.FindNormCodesByKat("0", "0", True))
        End If
        Dim Planposisisoner = Kode.Split("|")
        For i As Integer = 2 To Planposisisoner.Count - 1 Step 3
            If IsNumeric(Planposisisoner(i)) AndAlso IsNumeric(Planposisisoner(i + 1)) AndAlso CInt(Planposisisoner(i)) >= CInt(Planposisisoner(i + 1)) Then
                ' The overnight adjustment changes only the local array.
                Planposisisoner(i + 1) = CDbl(Planposisisoner(i + 1)) + 2400
            End If
            If IsNumeric(Planposisisoner(i)) AndAlso IsNumeric(Planposisisoner(i + 1)) AndAlso InStr(Tilkald, "," & Plan_funk.ConvertToNewCode(Planposisisoner(i + 2)) & ",") = 0 AndAlso InStr("," & FremmodeKoder & ",", "," & Plan_funk.ConvertToNewCode(Planposisisoner(i + 2)) & ",") > 0 AndAlso CDbl(Planposisisoner(i)) < T + 1 AndAlso CDbl(Planposisisoner(i + 1)) > T Then
                Return True
            End If

        Next


        Return False
    End Function
    ''' <summary>
    ''' Uses the same triple scan as IsPersonPressent but returns True when the converted code is
    ''' one of the Tilkald codes, whatever FremmodeKoder holds.
    ''' </summary>
    Private Function IsPersonTilkald(Kode As String, T As Integer) As Boolean

        Dim Planposisisoner = Kode.Split("|")
        For i As Integer = 2 To Planposisisoner.Count - 1 Step 3
            If IsNumeric(Planposisisoner(i)) AndAlso IsNumeric(Planposisisoner(i + 1)) AndAlso CInt(Planposisisoner(i)) >= CInt(Planposisisoner(i + 1)) Then
                Planposisisoner(i + 1) = CDbl(Planposisisoner(i + 1)) + 2400
            End If
            ' The extra commas around Tilkald do not change the match, since the list already has
            ' them.
            If IsNumeric(Planposisisoner(i)) AndAlso IsNumeric(Planposisisoner(i + 1)) AndAlso InStr("," & Tilkald & ",", "," & Plan_funk.ConvertToNewCode(Planposisisoner(i + 2)) & ",") > 0 AndAlso CDbl(Planposisisoner(i)) < T + 1 AndAlso CDbl(Planposisisoner(i + 1)) > T Then
                Return True
            End If

        Next


        Return False
    End Function
    ''' <summary>
    ''' Keeps the chart at a fixed top of 172 below the filter area and stretches the chart and
    ''' function list with the form. Chart1_MouseLeave restores these same values.
    ''' </summary>
    Private Sub Plan_New_TimeLine_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize

        Chart1.Top = 172
        Chart1.Width = Width - 40
        Chart1.Height = Height - 182
        CheckedListBox1.Width = Width - 20 - CheckedListBox1.Left
    End Sub
    ''' <summary>
    ''' Returns codes &amp; Chr(250) &amp; person text. Codes come from the stored week plan for
    ''' Plan and Dato, but only when exactly one row matches, or from Nornetix_koder when given.
    ''' Person text is "AllNames" or the concatenated cells for the selected functions. When no
    ''' codes are found, both parts are empty.
    ''' </summary>
    Private Function hente_koder_for_plan(DGV As DataGridView, DGV1st() As Plan_new.Datagridview1Structure, Plan As Integer, Dato As Integer, Functioner As String, Optional Nornetix_koder As String = "-1")
        Dim DS_Ugeplan As New DataSet
        Dim SQLString As String = ""
        Dim koderString As String = ""
        Dim PersonString As String = ""

        If Nornetix_koder = "-1" Then

            DS_Ugeplan = connect_db.SQL_con("SELECT * FROM Ugeplan where Dato = " & Dato & " and Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' and Aplan = '" & Plan & "' order by Aplan ", "Ugeplan", "hente_koder_for_alle_planer", Nothing, False, True, "", "")

            If DS_Ugeplan.Tables("Ugeplan").Rows.Count = 1 Then
                SQLString = DS_Ugeplan.Tables("Ugeplan").Rows(0).Item("Koder_I_Nornetix").ToString
            End If
        Else

            SQLString = Nornetix_koder

        End If
        If SQLString <> "" Then


            If Nornetix_koder = "-1" Then 'da er det en plan
                ' With the all checkbox set, every person counts. Otherwise the stored row's
                ' column "r" plus each function number is appended, so "-3-7-" reads columns r3
                ' and r7.
                If CheckBox1.Checked Then
                    PersonString = "AllNames"
                Else

                    Dim FunktionerArray = Functioner.Trim("-").Split("-")
                    For x As Integer = 0 To FunktionerArray.Count - 1
                        If FunktionerArray(x) <> "" Then

                            PersonString &= DS_Ugeplan.Tables("Ugeplan").Rows(0).Item("r" & FunktionerArray(x)).ToString
                        End If
                    Next
                End If

            Else
                'dette hender Nornetixkoder <> -1
                If Functioner = "AllNames" Then
                    PersonString = "AllNames"
                Else
                    ' The grid column for the weekday is twice the Monday-based day number, so
                    ' Wednesday (3) reads column 6. It is read from every grid row whose function
                    ' Nr is in the list.
                    Dim Week As Integer = DatoHelper.datetodato(CStr(Dato), "").DayOfWeek
                    If Week = 0 Then
                        Week = 7
                    End If
                    Week = (Week * 2)
                    For x As Integer = 0 To DGV.Rows.Count - 1
                        If InStr("-" & Functioner & "-", "-" & DGV1st(x).Nr & "-") > 0 Then
                            PersonString &= DGV.Rows(x).Cells(Week).Value.ToString
                        End If
                    Next
                End If
            End If
        Else
            SQLString = ""
        End If
        Return SQLString & Chr(250) & PersonString

    End Function


    ''' <summary>
    ''' Every date change redraws the chart for the new date.
    ''' </summary>
    Private Sub MonthCalendar1_DateChanged(sender As Object, e As DateRangeEventArgs) Handles MonthCalendar1.DateChanged
        Count(Chart1, Plan_new.DataGridView1, Plan_new.DGV1ST, Plannr, DatoHelper.datotodate(MonthCalendar1.SelectionStart.Date), Plan_new.Helligdage)
    End Sub

    ''' <summary>
    ''' Sets the calendar's today marker, not its selection, to one day before the selected date.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs)
        MonthCalendar1.TodayDate = MonthCalendar1.SelectionStart.Date.AddDays(-1)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs)
        MonthCalendar1.TodayDate = MonthCalendar1.SelectionStart.Date.AddDays(1)
    End Sub

    ''' <summary>
    ''' The calendar overlaps other controls, so it is raised while hovered and lowered when the
    ''' mouse leaves.
    ''' </summary>
    Private Sub MonthCalendar1_MouseHover(sender As Object, e As EventArgs) Handles MonthCalendar1.MouseHover
        MonthCalendar1.BringToFront()
    End Sub

    Private Sub MonthCalendar1_MouseLeave(sender As Object, e As EventArgs) Handles MonthCalendar1.MouseLeave
        MonthCalendar1.SendToBack()
    End Sub

    Private Sub CheckedListBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles CheckedListBox1.MouseClick
    End Sub

    ''' <summary>
    ''' A manual check change means the selection is no longer "all", so the all checkbox is cleared
    ''' before redrawing. Count reads the checked items itself.
    ''' </summary>
    Private Sub CheckedListBox1_MouseUp(sender As Object, e As MouseEventArgs) Handles CheckedListBox1.MouseUp
        CheckBox1.Checked = False
        Count(Chart1, Plan_new.DataGridView1, Plan_new.DGV1ST, Plannr, DatoHelper.datotodate(MonthCalendar1.SelectionStart.Date), Plan_new.Helligdage)
    End Sub

    Private Sub CheckedListBox1_MouseHover(sender As Object, e As EventArgs) Handles CheckedListBox1.MouseHover
        CheckedListBox1.BringToFront()
    End Sub

    Private Sub CheckedListBox1_MouseLeave(sender As Object, e As EventArgs) Handles CheckedListBox1.MouseLeave
        CheckedListBox1.SendToBack()
    End Sub

    Private Sub Chart1_Click(sender As Object, e As EventArgs) Handles Chart1.Click
    End Sub
    ''' <summary>
    ''' Hovering enlarges the chart over the filter area, and leaving restores the Resize layout.
    ''' </summary>
    Private Sub Chart1_MouseHover(sender As Object, e As EventArgs) Handles Chart1.MouseHover
        Chart1.Top = 36
        Chart1.Height = Height - 80
    End Sub

    Private Sub Chart1_MouseLeave(sender As Object, e As EventArgs) Handles Chart1.MouseLeave
        Chart1.Top = 172
        Chart1.Height = Height - 182

    End Sub

    ''' <summary>
    ''' Shows the type panel at the picture's position. It also opens when the mouse enters the all
    ''' checkbox or the type list.
    ''' </summary>
    Private Sub PictureBox7_Click() Handles PictureBox7.MouseClick, CheckBox1.MouseEnter, TypeListBox1.MouseEnter
        TypePanel.Visible = True
        TypePanel.Height = 156
        TypePanel.Top = PictureBox7.Top
        TypePanel.Left = PictureBox7.Left
        TypePanel.BringToFront()
    End Sub
    ''' <summary>
    ''' Hides the type panel once the mouse moves over the form, function list or chart at a point
    ''' outside the panel's bounds. The bounds are measured in the panel parent's coordinates.
    ''' </summary>
    Private Sub Mouse_form() Handles MyBase.MouseMove, CheckedListBox1.MouseMove, Chart1.MouseMove
        If TypePanel.Visible Then
            Dim x_ = TypePanel.Parent.PointToClient(MousePosition).X
            Dim Y_ = TypePanel.Parent.PointToClient(MousePosition).Y
            If x_ < TypePanel.Left OrElse x_ > (TypePanel.Left + TypePanel.Width) OrElse Y_ < TypePanel.Top OrElse Y_ > (TypePanel.Top + TypePanel.Height) Then
                TypePanel.Visible = False

            End If
        End If
    End Sub

    ''' <summary>
    ''' Checking "all" clears every type check and checks every function, and unchecking it clears
    ''' every function. Count then uses the checked functions, and hente_koder_for_plan reads
    ''' CheckBox1 to decide on AllNames.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged_1() Handles CheckBox1.MouseUp
        If CheckBox1.Checked = True Then
            For x As Integer = 0 To TypeListBox1.Items.Count - 1
                If TypeListBox1.GetItemCheckState(x) = CheckState.Checked Then
                    TypeListBox1.SelectedIndex = x
                    TypeListBox1.SetItemChecked(x, False)
                End If
            Next
            For x As Integer = 0 To Plan_new.MaxRowsDGV - 1
                CheckedListBox1.SetItemChecked(x, True)

            Next
        Else
            For x As Integer = 0 To Plan_new.MaxRowsDGV - 1
                CheckedListBox1.SetItemChecked(x, False)
            Next
        End If

        Count(Chart1, Plan_new.DataGridView1, Plan_new.DGV1ST, Plannr, DatoHelper.datotodate(MonthCalendar1.SelectionStart.Date), Plan_new.Helligdage)
    End Sub
    ''' <summary>
    ''' Rebuilds the function checks from the checked types. Each checked type is selected so its
    ''' Id11 value can be read, and every function whose Type text contains "|id|" is checked. The
    ''' type list is hidden while its selection is moved.
    ''' </summary>
    Private Sub TypeListBox1_SelectedIndexChanged() Handles TypeListBox1.MouseUp
        For i As Integer = 0 To Plan_new.MaxRowsDGV - 1
            CheckedListBox1.SetItemChecked(i, False)
        Next
        TypeListBox1.Visible = False
        For z As Integer = 0 To TypeListBox1.Items.Count - 1 Step 1
            For i As Integer = 0 To TypeListBox1.Items.Count - 1
                If TypeListBox1.GetItemCheckState(i) = CheckState.Checked Then

                    TypeListBox1.SelectedIndex = i
                    For x As Integer = 0 To Plan_new.MaxRowsDGV - 1
                        If InStr(Plan_new.DGV1ST(x).Type, "|" & TypeListBox1.SelectedValue & "|") > 0 Then
                            CheckedListBox1.SetItemChecked(x, True)
                        End If
                    Next
                End If
            Next
        Next
        TypeListBox1.Visible = True

        ' With no type checked, the all checkbox is set and every function is checked, so an empty
        ' type filter shows everyone.
        CheckBox1.Checked = True
        For i As Integer = 0 To TypeListBox1.Items.Count - 1
            If TypeListBox1.GetItemCheckState(i) = CheckState.Checked Then

                CheckBox1.Checked = False
                Exit For
            End If
        Next
        If CheckBox1.Checked Then
            For i As Integer = 0 To Plan_new.MaxRowsDGV - 1

                CheckedListBox1.SetItemChecked(i, True)
            Next
        End If
        Count(Chart1, Plan_new.DataGridView1, Plan_new.DGV1ST, Plannr, DatoHelper.datotodate(MonthCalendar1.SelectionStart.Date), Plan_new.Helligdage)

    End Sub
End Class
