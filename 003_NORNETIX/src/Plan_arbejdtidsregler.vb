''' <summary>
''' Draws a row of 20x20 week icons on a form and attaches each week's conflicts as a tooltip. Each
''' icon shows its week number, is red when the conflict string names that week, has a yellow frame
''' for the current week and a black frame for the plan date's week. Conflict records are separated
''' by Chr(255), and each has pipe-separated fields: field 1 is a date, field 2 a week number and
''' field 3 a text. Sender is used late-bound and must expose Panel4, Uge0 to Uge8 and ToolTip1. For
''' three named forms, it must also expose stopwatch members, which get a timing mark and may
''' trigger a speed-test save.
''' </summary>
Module Plan_arbejdtidsregler
    Public Sub ShowKonfliks(ByVal Konflikter As String, ByVal Sender As Object, ByVal DateOnPlan_ As Date, Optional ByVal Week As Integer = 6, Optional ByVal Id1s As String = "")
        Dim _img As Bitmap
        Dim _Konflikter_ As String = Konflikter
        ' Stripping outer separators keeps Split from producing empty first or last records. An
        ' empty input still yields one empty record, which the length check below skips.
        _Konflikter_ = _Konflikter_.Trim(Chr(255))
        Dim Konflikter_() As String = _Konflikter_.Split(Chr(255))

        Sender.Panel4.Visible = True
        ' The date a thousand years back is a sentinel meaning none of the three windows below
        ' matched.
        Dim PlanBaseDate As Date = Date.Now.AddYears(-1000)
        Dim WeekCyclas As Integer = Week


        ' The windows place the plan week at index 1, 2 or 3. Example: plan date the 15th and
        ' today the 10th matches the second window, so the base is the 1st and the plan week is
        ' icon 2.
        If Date.Now >= DateOnPlan_.AddDays(0) Then
            PlanBaseDate = DateOnPlan_.AddDays(-7 * 1)

        End If
        If Date.Now > DateOnPlan_.AddDays(-7 * 1) AndAlso Date.Now < DateOnPlan_.AddDays(0) Then
            PlanBaseDate = DateOnPlan_.AddDays(-7 * 2)

        End If
        If Date.Now > DateOnPlan_.AddDays(-7 * 2) AndAlso Date.Now <= DateOnPlan_.AddDays(-7 * 1) Then
            PlanBaseDate = DateOnPlan_.AddDays(-7 * 3)

        End If
        ' Today is two weeks or more before the plan date, so the base falls back to three weeks
        ' earlier.
        If PlanBaseDate < Date.Now.AddYears(-100) Then
            PlanBaseDate = DateOnPlan_.AddDays(-7 * 3)
        End If
        ' The loop is inclusive, so the default Week of 6 draws seven icons. Only counters 0 to 8
        ' are assigned to a control below.
        For counter = 0 To WeekCyclas
            ' An exception skips the rest of that week and leaves its icon unchanged.
            Try
                Dim lweeknumber As String = Date2Weeknumber(PlanBaseDate.AddDays(counter * 7))
                Dim lDagenehen As String = ""

                _img = New Bitmap(20, 20)
                Dim lgraph As Graphics = Graphics.FromImage(_img)
                ' Filling starts at y=1, so the top pixel row stays transparent. The part of the
                ' rectangle past the bitmap is clipped.
                lgraph.FillRectangle(Brushes.LightGray, 0, 1, 20, 20)
                ' The week number is wrapped in pipes so that week 1 does not match 11.
                If InStr(Konflikter, "|" & lweeknumber & "|") > 0 Then
                    lgraph.FillRectangle(Brushes.Red, 0, 1, 20, 20)
                End If
                ' Comparing short date strings ignores the time of day. The match needs the icon's
                ' date to equal the first date of the current week.
                If PlanBaseDate.AddDays(counter * 7).ToShortDateString = FindFirstDateInWeek(Date.Now).ToShortDateString Then
                    lgraph.FillRectangle(Brushes.Yellow, 0, 1, 20, 3)
                    lgraph.FillRectangle(Brushes.Yellow, 0, 17, 20, 3)
                    lgraph.FillRectangle(Brushes.Yellow, 0, 1, 3, 20)
                    lgraph.FillRectangle(Brushes.Yellow, 17, 1, 3, 20)
                End If
                ' This is an exact Date comparison, so a time part on DateOnPlan_ prevents the
                ' black frame.
                If PlanBaseDate.AddDays(counter * 7) = DateOnPlan_ Then
                    lgraph.FillRectangle(Brushes.Black, 0, 1, 20, 3)
                    lgraph.FillRectangle(Brushes.Black, 0, 17, 20, 3)
                    lgraph.FillRectangle(Brushes.Black, 0, 1, 3, 20)
                    lgraph.FillRectangle(Brushes.Black, 17, 1, 3, 20)
                Else
                    ' Weeks other than the plan week get a thin 1-pixel gray border instead.
                    lgraph.FillRectangle(Brushes.Gray, 0, 1, 20, 1)
                    lgraph.FillRectangle(Brushes.Gray, 0, 19, 20, 1)
                    lgraph.FillRectangle(Brushes.Gray, 0, 1, 1, 20)
                    lgraph.FillRectangle(Brushes.Gray, 19, 1, 1, 20)
                End If

                For tcounter = 0 To Konflikter_.Count - 1
                    Dim _Konflikter__() As String = Konflikter_(tcounter).Split("|")
                    If _Konflikter__.Length > 1 Then
                        If _Konflikter__(2) = lweeknumber Then
                            Dim lcalc As Date = datetodato(_Konflikter__(1))
                            ' Each tooltip line reads date, weekday name, dash, then the record's
                            ' text, ending with CR LF.
                            lDagenehen += lcalc.ToShortDateString & " " & Dagiugen(lcalc.DayOfWeek) & " - " & _Konflikter__(3) & Chr(13) & Chr(10)
                        End If
                    End If
                Next
                Dim strFormat As StringFormat
                strFormat = New StringFormat()
                strFormat.Alignment = StringAlignment.Center

                Dim x = 0.0F
                ' The 4-pixel offset drops the 8-point text toward the vertical middle of the
                ' icon.
                Dim y = 4.0F
                Dim width = 20.0F
                Dim height = 20.0F
                Dim drawRect As RectangleF = New RectangleF(x, y, width, height)
                Using lFont As New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
                    lgraph.DrawString(lweeknumber, lFont, Brushes.Black, drawRect, strFormat)
                End Using
                strFormat.Dispose()
                lgraph.Dispose()

                If counter = 0 Then
                    Sender.Uge0.Image = _img
                    ' The tag carries the icon's week start date, converted by datotodate.
                    Sender.Uge0.Image.Tag = datotodate(PlanBaseDate.AddDays(counter * 7))
                    Sender.ToolTip1.SetToolTip(Sender.Uge0, lDagenehen)
                End If
                If counter = 1 Then
                    Sender.Uge1.Image = _img
                    Sender.Uge1.Image.Tag = datotodate(PlanBaseDate.AddDays(counter * 7))
                    Sender.ToolTip1.SetToolTip(Sender.Uge1, lDagenehen)
                End If
                If counter = 2 Then
                    Sender.Uge2.Image = _img
                    Sender.Uge2.Image.Tag = datotodate(PlanBaseDate.AddDays(counter * 7))
                    Sender.ToolTip1.SetToolTip(Sender.Uge2, lDagenehen)
                End If
                If counter = 3 Then
                    Sender.Uge3.Image = _img
                    Sender.Uge3.Image.Tag = datotodate(PlanBaseDate.AddDays(counter * 7))
                    Sender.ToolTip1.SetToolTip(Sender.Uge3, lDagenehen)
                End If
                If counter = 4 Then
                    Sender.Uge4.Image = _img
                    Sender.Uge4.Image.Tag = datotodate(PlanBaseDate.AddDays(counter * 7))
                    Sender.ToolTip1.SetToolTip(Sender.Uge4, lDagenehen)
                End If
                If counter = 5 Then
                    Sender.Uge5.Image = _img
                    Sender.Uge5.Image.Tag = datotodate(PlanBaseDate.AddDays(counter * 7))
                    Sender.ToolTip1.SetToolTip(Sender.Uge5, lDagenehen)
                End If
                If counter = 6 Then
                    Sender.Uge6.Image = _img
                    Sender.Uge6.Image.Tag = datotodate(PlanBaseDate.AddDays(counter * 7))
                    Sender.ToolTip1.SetToolTip(Sender.Uge6, lDagenehen)
                End If
                If counter = 7 Then
                    Sender.Uge7.Image = _img
                    Sender.Uge7.Image.Tag = datotodate(PlanBaseDate.AddDays(counter * 7))
                    Sender.ToolTip1.SetToolTip(Sender.Uge7, lDagenehen)
                End If
                If counter = 8 Then
                    Sender.Uge8.Image = _img
                    Sender.Uge8.Image.Tag = datotodate(PlanBaseDate.AddDays(counter * 7))
                    Sender.ToolTip1.SetToolTip(Sender.Uge8, lDagenehen)
                End If
            Catch ex As Exception

            End Try
        Next
        ' Speed measurement applies only to these three form names.
        If Sender.name = "Plan_new" OrElse Sender.name = "Plan_new_OversigtLon" OrElse Sender.name = "Plan_Wish_Planner" Then
            If Sender.StopWatch_tag <> "" Then
                ' The "WR" checkpoint is appended at most once per tag.
                If InStr(Sender.StopWatch_tag, "WR") = 0 Then
                    Sender.StopWatch_tag += Sender.Stopwatch.Elapsed.TotalSeconds.ToString + "WR|"
                End If
            End If
            ' Subtracting the tag's length without pipes counts its pipes. For example,
            ' "1.2A|3.4WR|" holds two pipes, so it saves when StopWatchCheckpointNumbers is 2.
            If Sender.StopWatch_tag.Length - Sender.StopWatchCheckpointNumbers = Sender.StopWatch_tag.Replace("|", "").Length Then
                HastighedsTest.SaveTest(Sender)
            End If
        End If
    End Sub
End Module
