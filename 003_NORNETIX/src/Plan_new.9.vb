' Computes each employee's hour-norm figures on a background worker and shows them in a slide-out
' list with colour-coded warnings. DoWork fills the shared Id1_Timer table with one row per
' employee and then runs the collected SQL batches. RunWorkerCompleted, on the UI thread, reads
' that table back into ListViewFiler and ListViewNormMinus, applies any saved ordering, and
' resizes columns. The click handlers slide the norm and help panels open and shut. A timer polls
' the shared Norm_Id1_data string so text handed to it appears on the single-person label.
Partial Public Class Plan_new
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Text for the single-person label; the tick handler shows it, then clears it to stop polling.
    ''' </summary>
    Public Shared Norm_Id1_data As String
    ''' <summary>
    ''' Passed on to GetNormForId2 for users who had no precomputed result.
    ''' </summary>
    Public Shared IkkeHelligdage As String
    ''' <summary>
    ''' Weekly deficit threshold: a person is flagged when their balance averaged per remaining week
    ''' falls below minus this value; zero still colours the row but adds nothing to
    ''' ListViewNormMinus.
    ''' </summary>
    Public Shared TimerPrUgeNorm As Integer
    ''' <summary>
    ''' When True, the Norm object is created with balance calculation turned off.
    ''' </summary>
    Public Shared WishGroundVersion As Boolean

    ''' <summary>
    ''' Reads Id1_Timer, which DoWork filled, so it must run only after that work finishes; a
    ''' cancelled run leaves both lists empty.
    ''' </summary>
    Private Sub backWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGWorker.RunWorkerCompleted
        ' Check to see that the work 
        ' was not cancelled before continuing. 

        ListViewFiler.Items.Clear()
        ListViewNormMinus.Items.Clear()
        ListViewFiler.ShowItemToolTips = False
        If Not e.Cancelled Then
            Dim i As Integer = 0
            Dim total As String = ""
            'Hvem_er_ansat_denne_dag
            For s = 0 To 6
                ' Joins the employment markers for all seven days so one search tells whether a
                ' person works at any point in the week.
                total = total & Hvem_er_ansat_denne_dag(s)
            Next
            ShowFSHColumn = False
            ' Bracketing the id in the search stops id 1 from matching inside [12].
            While i < Maxnavnid1
                If InStr(total, "[" & Id1_Timer(i, 0) & "]") > 0 Then
                    ' Rounds the norm to one decimal and then formats it with two, so 37.46 is
                    ' shown as 37.50.
                    Id1_Timer(i, 3) = FormatNumber(FormatNumber(Id1_Timer(i, 3), 1), 2)

                    Dim Lvi(8) As String
                    Lvi(0) = DatoHelper.Id1toID(Id1_Timer(i, 0), "")

                    Dim Id1_Timer_10_decimal, Id1_Timer_11_decimal As Decimal
                    Id1_Timer_10_decimal = Id1_Timer(i, 10) / 1000  ' Denne uge 
                    Id1_Timer_11_decimal = CDec(Id1_Timer(i, 11))
                    Id1_Timer_11_decimal = Id1_Timer_11_decimal / 1000   '7 dage frem

                    ' Rows with this placeholder period or no norm text get only the id, norm and
                    ' hidden id columns, so subitems 1 to 6 stay empty.
                    If Id1_Timer(i, 5).ToString <> "01-01-1900 / 01-01-1900" AndAlso Id1_Timer(i, 5).ToString <> "" Then

                        Lvi(1) = FormatNumber(Id1_Timer(i, 6), 2)
                        ' Difference between the two BF-day counts; any non-zero result is painted
                        ' red further down.
                        Lvi(2) = CInt(Id1_Timer(i, 8)) - CInt(Id1_Timer(i, 9))
                        Lvi(3) = FormatNumber(Id1_Timer_11_decimal, 2) & "/" & FormatNumber(Id1_Timer_10_decimal, 2)
                        ' The FSH column is shown if any visible person has this week and seven
                        ' days ahead disagreeing, or a positive value this week.
                        If (FormatNumber(Id1_Timer_11_decimal, 2) <> FormatNumber(Id1_Timer_10_decimal, 2)) OrElse (FormatNumber(Id1_Timer_10_decimal, 2) > 0.0) Then
                            ShowFSHColumn = True

                        End If
                        Lvi(4) = FormatNumber(Id1_Timer(i, 2), 2)
                        ' Takes the 11 characters at offset 26 of the norm text as the period end
                        ' date; the text must be at least 37 characters long.
                        Dim datoen As Date = Id1_Timer(i, 5).ToString.Substring(26, 11)
                        Dim difference As TimeSpan = datoen.Subtract(Date.Now)
                        ' Days left including today: an end date 9 days and 10 hours after now
                        ' gives Days 9, shown as 10.
                        Lvi(5) = difference.Days + 1
                        Lvi(6) = FormatNumber(Id1_Timer(i, 1), 2)

                    End If
                    Lvi(7) = Id1_Timer(i, 3)
                    Lvi(8) = Id1_Timer(i, 0)
                    ' Subitem indexes below match the positions in Lvi, so the colour rules refer
                    ' to the columns just filled.
                    Dim lvitem As New ListViewItem(Lvi)

                    ListViewFiler.Items.Add(lvitem)
                    If Id1_Timer(i, 5).ToString() <> "01-01-1900 / 01-01-1900" AndAlso Id1_Timer(i, 5).ToString() <> "" Then
                        If FormatNumber(Id1_Timer_11_decimal, 2) <> FormatNumber(Id1_Timer_10_decimal, 2) Then
                            ListViewFiler.Items(ListViewFiler.Items.Count - 1).UseItemStyleForSubItems = False
                            ListViewFiler.Items(ListViewFiler.Items.Count - 1).SubItems(3).ForeColor = Color.Red
                        End If

                        ' Subitem 2 holds the BF difference computed above.
                        If CDec(ListViewFiler.Items(ListViewFiler.Items.Count - 1).SubItems(2).Text) <> 0 Then
                            ListViewFiler.Items(ListViewFiler.Items.Count - 1).UseItemStyleForSubItems = False
                            ListViewFiler.Items(ListViewFiler.Items.Count - 1).SubItems(2).ForeColor = Color.Red
                        End If

                        ' Balance below -0.1 is red, and a balance within ±0.1 is sea green, so a
                        ' near-zero balance counts as on target.
                        If CDec(ListViewFiler.Items(ListViewFiler.Items.Count - 1).SubItems(1).Text) < -0.1 Then
                            ListViewFiler.Items(ListViewFiler.Items.Count - 1).UseItemStyleForSubItems = False
                            ListViewFiler.Items(ListViewFiler.Items.Count - 1).SubItems(1).ForeColor = Color.Red
                        End If
                        If CDec(ListViewFiler.Items(ListViewFiler.Items.Count - 1).SubItems(1).Text) >= -0.1 AndAlso CDec(ListViewFiler.Items(ListViewFiler.Items.Count - 1).SubItems(1).Text) <= 0.1 Then
                            ListViewFiler.Items(ListViewFiler.Items.Count - 1).UseItemStyleForSubItems = False
                            ListViewFiler.Items(ListViewFiler.Items.Count - 1).SubItems(1).ForeColor = Color.LightSeaGreen
                        End If


                        ' The full norm text becomes the tooltip, and the id goes into Tag so the
                        ' sorting pass below can find the row.
                        ListViewFiler.Items(ListViewFiler.Items.Count - 1).ToolTipText = Id1_Timer(i, 5).ToString
                        ListViewFiler.Items(ListViewFiler.Items.Count - 1).Tag = Id1_Timer(i, 0)
                        If InStr(Id1_Timer(i, 5), "Fejl i koder") > 0 Then

                            ListViewFiler.Items(ListViewFiler.Items.Count - 1).SubItems(0).BackColor = Color.Red

                        End If
                        ' Ndage is the number of remaining weeks, at least 1. 20 days gives 2.857,
                        ' which rounds to 3. 3 days rounds to 0 and is reset to 1. Zero or
                        ' negative days leave it at 1.
                        Dim Ndage As Integer = 1
                        If CDec(ListViewFiler.Items(ListViewFiler.Items.Count - 1).SubItems(5).Text) / 7 > 0 Then
                            Ndage = CDec(ListViewFiler.Items(ListViewFiler.Items.Count - 1).SubItems(5).Text) / 7
                            If Ndage = 0 Then Ndage = 1
                        End If
                        ' Example: balance -30 over 3 weeks is -10 a week, which is flagged when
                        ' TimerPrUgeNorm is 8.
                        If CDec(ListViewFiler.Items(ListViewFiler.Items.Count - 1).SubItems(1).Text) / Ndage < -TimerPrUgeNorm Then
                            ' Gå kun med hvis timer beholdning er minus 
                            If CDec(ListViewFiler.Items(ListViewFiler.Items.Count - 1).SubItems(6).Text) > 0 Then
                                ' Vis kun positive tællere 
                                ListViewFiler.Items(ListViewFiler.Items.Count - 1).UseItemStyleForSubItems = False
                                ' A positive period counter gives black on red and a
                                ' ListViewNormMinus entry; otherwise the days cell is red on grey.
                                ListViewFiler.Items(ListViewFiler.Items.Count - 1).SubItems(5).ForeColor = Color.Black
                                ListViewFiler.Items(ListViewFiler.Items.Count - 1).SubItems(5).BackColor = Color.Red

                                If TimerPrUgeNorm <> 0 Then
                                    Dim Lvi1(6) As String


                                    Lvi1(0) = DatoHelper.Id1toID(Id1_Timer(i, 0), "")
                                    Lvi1(1) = FormatNumber(Id1_Timer(i, 6), 2)
                                    Lvi1(2) = Id1_Timer(i, 7)
                                    ' The per-week deficit shown is the same figure the threshold
                                    ' test above used.
                                    Lvi1(3) = FormatNumber(CDec(ListViewFiler.Items(ListViewFiler.Items.Count - 1).SubItems(1).Text) / Ndage, 2)
                                    Dim lvitem1 As New ListViewItem(Lvi1)

                                    ListViewNormMinus.Items.Add(lvitem1)
                                    ListViewNormMinus.Items(ListViewNormMinus.Items.Count - 1).ToolTipText = Id1_Timer(i, 5).ToString
                                End If
                            Else
                                ' Vis negative tællere

                                ListViewFiler.Items(ListViewFiler.Items.Count - 1).UseItemStyleForSubItems = False
                                ListViewFiler.Items(ListViewFiler.Items.Count - 1).SubItems(5).ForeColor = Color.Red
                                ListViewFiler.Items(ListViewFiler.Items.Count - 1).SubItems(5).BackColor = Color.Gainsboro
                            End If
                        End If
                        Try
                            ' Any tooltip text from the norm calculation marks the id cell red and
                            ' is appended to the tooltip.
                            If Id1_Timer(i, 4).ToString <> "" Then
                                ListViewFiler.Items(ListViewFiler.Items.Count - 1).UseItemStyleForSubItems = False
                                ListViewFiler.Items(ListViewFiler.Items.Count - 1).SubItems(0).BackColor = Color.Red
                                ListViewFiler.Items(ListViewFiler.Items.Count - 1).ToolTipText += Id1_Timer(i, 4).ToString
                            End If
                        Catch ex As Exception

                        End Try


                    End If


                End If
                i += 1

            End While

            ' Without FSH data, column 3 is collapsed to zero and column 4 is widened to take its
            ' space.
            If ShowFSHColumn = False Then
                Try
                    ListViewFiler.Columns(3).Width = 0
                    ListViewFiler.Columns(4).Width = 130
                Catch ex As Exception

                End Try
            Else
                Try
                    ListViewFiler.Columns(3).Width = 80
                    ListViewFiler.Columns(4).Width = 50
                Catch ex As Exception

                End Try

            End If
        End If
        Dim Sorter As Boolean = False
        ' The saved setting is converted implicitly from its stored text to Boolean; an empty
        ' value keeps sorting off.
        If Write_to_file_txt.Get_value_from_txt("Oversigt_Sorter") <> "" Then
            Sorter = Write_to_file_txt.Get_value_from_txt("Oversigt_Sorter")

        End If

        If Sorter = True Then
            ' Til sortering
            For v = 0 To ListViewFiler.Items.Count - 1
                ' Rows whose id is missing from the saved pipe-separated order get an orange id
                ' cell.
                If InStr("|" & OversigtSort & "|", "|" & ListViewFiler.Items(v).Tag & "|") = 0 Then
                    ListViewFiler.Items(v).UseItemStyleForSubItems = False
                    ListViewFiler.Items(v).SubItems(0).BackColor = Color.Orange
                End If
            Next

            ' Each saved entry is either a numeric id, optionally followed by ¤ and a flag, or a
            ' group label with Chr(255) and an HTML colour.
            Dim Gemt_Id_Farve() As String = OversigtSort.Trim("|").Split("|")

            ' A single saved entry does not trigger any reordering.
            If Gemt_Id_Farve.Length > 1 Then
                Dim Farve_del As Color = Color.LightGray
                For j = 0 To Gemt_Id_Farve.Length - 1
                    Dim FB_del() As String = Gemt_Id_Farve(j).Split("¤")
                    If IsNumeric(FB_del(0)) Then
                        For v = 0 To ListViewFiler.Items.Count - 1
                            If ListViewFiler.Items(v).Tag = FB_del(0) Then
                                ' Flyt element
                                Dim itemToMove As ListViewItem

                                ' Moves the matching row to the end, so rows finish in the saved
                                ' order. Exit For follows at once, so the shifted indexes are
                                ' never reused.
                                itemToMove = ListViewFiler.Items(v)
                                ListViewFiler.Items.RemoveAt(v)
                                ListViewFiler.Items.Add(itemToMove)
                                ListViewFiler.Items(ListViewFiler.Items.Count - 1).BackColor = Farve_del
                                If FB_del.Length > 1 Then
                                    ' A -1 flag overrides the group colour with orange for this
                                    ' row.
                                    If FB_del(1) = "-1" Then

                                        ListViewFiler.Items(ListViewFiler.Items.Count - 1).BackColor = Color.Orange

                                        Exit For
                                    End If
                                End If
                                ListViewFiler.Items(ListViewFiler.Items.Count - 1).BackColor = Farve_del

                                Exit For
                            End If
                        Next
                    Else
                        ' A non-numeric entry adds a header row with the label. Its colour becomes
                        ' Farve_del for the ids that follow it.
                        Dim lvi4(6) As String
                        Dim lvitem4 As ListViewItem
                        Dim GetTag() = Gemt_Id_Farve(j).Split(Chr(255))
                        lvi4(0) = GetTag(0)
                        lvitem4 = New ListViewItem(lvi4)
                        ListViewFiler.Items.Add(lvitem4)
                        If GetTag.Length > 1 Then
                            ListViewFiler.Items(ListViewFiler.Items.Count - 1).SubItems(0).BackColor = ColorTranslator.FromHtml(GetTag(1))
                            ListViewFiler.Items(ListViewFiler.Items.Count - 1).ToolTipText = GetTag(0)
                            Farve_del = ColorTranslator.FromHtml(GetTag(1))
                        End If
                    End If
                Next

            End If

        End If

        ' Refreshes the single-person label only when its Tag holds a numeric id.
        If Normtimer_enkeltperson.Tag IsNot Nothing AndAlso IsNumeric(Normtimer_enkeltperson.Tag) Then



            Norm_timer_vis_id1_paa_label(Normtimer_enkeltperson.Tag)

        End If
        ' The deficit list is shown only when at least one person was added to it.
        If ListViewNormMinus.Items.Count > 0 Then
            ListViewNormMinus.Visible = True
        Else
            ListViewNormMinus.Visible = False
        End If
        ' Adds the elapsed time with a Norm marker only once, and only while timing is active.
        If StopWatch_tag <> "" AndAlso InStr(StopWatch_tag, "Norm") = 0 Then
            StopWatch_tag += StopWatch.Elapsed.TotalSeconds.ToString & "Norm|"
        End If

        ' The length difference counts the pipes, so the test is saved once the number of recorded
        ' checkpoints equals StopWatchCheckpointNumbers.
        If StopWatch_tag.Length - StopWatchCheckpointNumbers = (StopWatch_tag.Replace("|", "")).Length Then
            HastighedsTest.SaveTest(Me)
        End If
    End Sub

    ''' <summary>
    ''' Runs off the UI thread. Fills Id1_Timer for each loaded user and writes the SQL the norm
    ''' results carry.
    ''' </summary>
    Private Sub backWorker_DoWork(ByVal sender As Object,
    ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BGWorker.DoWork
        Dim BeregnSaldi As Boolean = True
        If WishGroundVersion = True Then
            BeregnSaldi = False
        End If

        Dim dt As DataSet = New DataSet

        ' One dataset for the whole plan and week. findNormFromDBDat reads each user's stored
        ' result from it.
        dt = Norm.GetNormForPlan(plannr, ParameterGrouddata.Lokalnogle, Ugedato)
        Dim total_Id1_text As String = ""
        Dim andel_2 As Norm.ReturnStruct()
        ' Sized Maxnavnid1 + 1, and only the first Maxnavnid1 slots are used.
        ReDim andel_2(Maxnavnid1)
        For a = 0 To Maxnavnid1 - 1

            If SingleUser(a) IsNot Nothing Then

                Dim TempBalReturn = Norm.findNormFromDBDat(dt, SingleUser(a).Id1, Ugedato, SingleUser(a).PlanAnsat, SingleUser(a).PlanAnsatSD, ParameterGrouddata.Lokalnogle, plannr, SingleUser(a).TopInst, SingleUser(a).Inst, SingleUser(a).AfsCode, SingleUser(a).Plustid)
                If TempBalReturn IsNot Nothing Then
                    andel_2(a) = CType(TempBalReturn, Norm.ReturnStruct)
                Else
                    ' Users with no stored result are collected as a comma list and given to the
                    ' Norm constructor.
                    total_Id1_text += SingleUser(a).Id1 & ","
                End If
            End If
        Next
        Dim Norm_Class As Norm = Nothing

        If ParameterGrouddata.Lokalnogle.ToLower().Trim() <> "testdb999" Then


            If ParameterGrouddata.Lokalnogle.ToLower().Trim() <> "bitorrenix_046" OrElse plannr <> 2 Then
                If ParameterGrouddata.Lokalnogle.ToLower().Trim() <> "bitorrenix_046" OrElse plannr <> 7 Then

                    If ParameterGrouddata.Lokalnogle.ToLower().Trim() = "bitorrenix_046" Then
                    End If

                End If
            End If
        End If


        Dim SQLIns As String = ""
        Dim SQLIns_bal As String = ""
        Dim Field As Integer = 0
        ' Week number used to find this week's line in the norm text.
        Dim Dagsnorm As String = DatoHelper.Date2Weeknumber(Datestart.Value.Date)
        While Field < Maxnavnid1
            If SingleUser(Field) IsNot Nothing Then


            Dim normResultat As New Norm.ReturnStruct
            normResultat = Nothing

            ' A stored result is used when its Ballance is set; otherwise the value is computed.
            If andel_2(Field).Ballance IsNot Nothing Then
                normResultat = andel_2(Field)
            Else
                ' Created at most once, the first time a user needs computing, and reused for
                ' every later user.
                If Norm_Class Is Nothing Then
                    Norm_Class = New Norm(ParameterGrouddata.Lokalnogle, Datestart.Value.Date, ParameterMttKoder_Helligdage.MTTKoder, NormParameter, Nothing, BeregnSaldi, "Planner", 0, total_Id1_text, 0, 0, "")
                End If
                    normResultat = Norm_Class.GetNormForId2(ParameterGrouddata.Lokalnogle, SingleUser(Field), Ugedato, IkkeHelligdage, DatoHelper.datotodate(Datestart.Value.Date.AddDays(6)), 0, 0, Nothing, False, CountSaldi, True)


            End If
            Dim TekstDato As String = ""
            Try
                If normResultat.NormTekst IsNot Nothing Then
                    ' Splits the norm text into lines and takes this week's value from the
                    ' parentheses. Example: "   uge: 12 (37,50)" becomes "37,50".
                    Dim strArr() As String = normResultat.NormTekst.ToString.Split(Chr(10))
                    For i As Integer = 0 To strArr.Length - 1
                        If InStr(strArr(i), "uge: " & Dagsnorm) > 0 Then
                            TekstDato = strArr(i).Substring(3, strArr(i).Length - 3).Split(")")(0).Replace("uge: " & Dagsnorm & " (", "")
                            Exit For
                        End If
                    Next
                End If
            Catch ex As Exception

            End Try
            ' Empty or non-numeric text, judged after removing commas, signs and spaces, falls
            ' back to 0,00.
            If TekstDato = "" OrElse Not IsNumeric(TekstDato.Replace(",", "").Replace("+", "").Replace("-", "").Replace(" ", "")) Then TekstDato = "0,00"

            ' Column meanings here are relied on by RunWorkerCompleted: 0 id, 1 hours, 2 week
            ' value, 3 norm, 4 tooltip, 5 norm text, 6 balance, 7 count, 8 to 11 BF and FSH day
            ' counts.
            Id1_Timer(Field, 0) = navn(Field, 0, 0)
            ' Hours and norm come back as long integers scaled by DecimalTal and are divided back
            ' here.
            Id1_Timer(Field, 1) = (CLng(normResultat.HourInPeriode) / CDbl(DecimalTal)).ToString
            Id1_Timer(Field, 2) = TekstDato
                Id1_Timer(Field, 3) = (CLng(normResultat.NormInPeriode) / CDbl(DecimalTal)).ToString
                If normResultat.ToolTipText IsNot Nothing Then
                    Id1_Timer(Field, 4) = normResultat.ToolTipText.ToString
                Else
                    Id1_Timer(Field, 4) = ""
                End If
                If normResultat.NormTekst IsNot Nothing Then
                    Id1_Timer(Field, 5) = normResultat.NormTekst.ToString
                Else
                    Id1_Timer(Field, 5) = ""
                End If
                Id1_Timer(Field, 6) = normResultat.Ballance
                Id1_Timer(Field, 7) = normResultat.CountToEndOfPeriod
                Id1_Timer(Field, 8) = normResultat.BFDageAntal
                Id1_Timer(Field, 9) = normResultat.BeregnetAntalBFDage
                Id1_Timer(Field, 10) = normResultat.BeregnetAntalFSHDage
                Id1_Timer(Field, 11) = normResultat.AntalFSHDage

                ' SQL statements from every user are joined and run as two batches after the loop,
                ' saldi first and balances second.
                SQLIns += normResultat.SQLInsertUpdateSaldi
                SQLIns_bal += normResultat.SQLInsertUpdateBallanceForPeriod

            End If
            Field += 1
        End While

        If SQLIns <> "" Then
            connect_db.SQL_command(SQLIns, "", Nothing, True, "")
        End If
        If SQLIns_bal <> "" Then
            connect_db.SQL_command(SQLIns_bal, "", Nothing, True, "")
        End If
    End Sub

    ''' <summary>
    ''' Works as a toggle. AndAlso binds tighter than OrElse, so the panel collapses when it is
    ''' wider than 150 and the click did not come from NormLabelStor, or whenever it is wider than
    ''' 345.
    ''' </summary>
    Private Sub ListViewFiler_click(sender As Object, e As MouseEventArgs) Handles ListViewFiler.MouseClick, NormPanel.Click, NormLabel.MouseClick, NormLabelStor.MouseClick
        If NormPanel.Width > 150 AndAlso sender.name <> "NormLabelStor" OrElse NormPanel.Width > 345 Then
            If NormPanel.Width >= 150 Then
                ' Collapsed, the panel is a 17-pixel strip at the right edge, placed 202 pixels
                ' below Panelfrem.
                NormPanel.Left = Me.Width - 22 - 10
                NormPanel.Height = 100
                NormPanel.Width = 17
                NormPanel.Top = Panelfrem.Top + 200 + 2
                NormPanel.SendToBack()
            End If
            Exit Sub
        End If
        Dim end_strech As Integer = 0
        ' The large label opens to 460 with columns 6 and 7 visible, and the other sources open to
        ' 330 with them hidden.
        If sender.name = "NormLabelStor" Then
            end_strech = 460
            ' The list is hidden while its columns and width change and then shown again.
            ListViewFiler.Visible = False
            Try
                ListViewFiler.Columns(7).Width = 60
                ListViewFiler.Columns(6).Width = 60
            Catch ex As Exception

            End Try
            ListViewFiler.Width = 430
            ListViewFiler.Visible = True
        Else
            end_strech = 330
            ListViewFiler.Visible = False
            Try
                ListViewFiler.Columns(7).Width = 0
                ListViewFiler.Columns(6).Width = 0
            Catch ex As Exception

            End Try
            ListViewFiler.Width = 310
            ListViewFiler.Visible = True
        End If
        NormPanel.BringToFront()
        NormPanel.Top = Panel3.Top
        NormPanel.Height = Me.Height - NormPanel.Top - 40
        ListViewFiler.Left = 15
        ListViewFiler.Top = 10
        ListViewFiler.Height = NormPanel.Height - 10
        Dim i As Integer = 0
        ' Slides the panel open in 8-pixel steps. The last step is 456 for the large view, width
        ' 473, and 328 for the normal view, width 345. A normal-width panel can therefore still be
        ' widened from NormLabelStor.
        While i < end_strech
            NormPanel.Left = Me.Width - 17 - i
            NormPanel.Width = Me.Width - NormPanel.Left
            i = i + 8

        End While
    End Sub

    Private Sub PanelHelp_click(sender As Object, e As MouseEventArgs) Handles PanelHelp.Click, Helplabel.MouseClick
        ' Any width above 150 means the panel is open, so a click collapses it.
        If PanelHelp.Width > 150 OrElse PanelHelp.Width > 340 Then
            If PanelHelp.Width >= 150 Then
                PanelHelp.Left = Me.Width - 22 - 10
                PanelHelp.Height = 100
                PanelHelp.Width = 17
                ' The collapsed help strip sits just below the norm panel.
                PanelHelp.Top = NormPanel.Top + NormPanel.Height + 2
                PanelHelp.SendToBack()
            End If
            Exit Sub
        End If
        Dim end_strech As Integer = 500

        PanelHelp.BringToFront()
        PanelHelp.Top = Panel3.Top
        PanelHelp.Height = Me.Height - PanelHelp.Top - 20
        Dim i As Integer = 0
        ' Opens in 8-pixel steps up to i = 496, leaving the help panel 513 pixels wide.
        While i < end_strech
            PanelHelp.Left = Me.Width - 17 - i
            PanelHelp.Width = Me.Width - PanelHelp.Left
            i = i + 8

        End While
    End Sub


    ''' <summary>
    ''' Polls for text posted in Norm_Id1_data and shows it right-aligned on the label. It stops
    ''' when text arrives or after 100 ticks without any.
    ''' </summary>
    Private Sub Normtimer_enkelt_Tick(sender As Object, e As EventArgs) Handles Normtimer_enkelt.Tick
        Me.tick += 1
        If Norm_Id1_data <> "" Then

            Normtimer_enkeltperson.Text = Norm_Id1_data
            Normtimer_enkeltperson.Left = Me.Width - Normtimer_enkeltperson.Width - 35
            Normtimer_enkeltperson.Visible = True
            ' Clearing the text and the counter lets the next posting start a fresh wait.
            Norm_Id1_data = ""
            Normtimer_enkelt.Enabled = False
            tick = 0
        End If
        If tick > 100 Then
            Normtimer_enkelt.Enabled = False
            tick = 0
        End If
    End Sub
End Class
