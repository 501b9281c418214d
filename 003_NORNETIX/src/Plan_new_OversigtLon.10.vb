' Computes per-person norm and balance figures for a plan overview grid on background threads,
' then writes the results back into the grid row Tags and tooltips.
' BackgroundWorker1_DoWorkStartNorm runs first. It applies norm results already stored in the
' database wherever the input key matches exactly, collects the ids that still need calculating
' and builds one shared Norm calculator for them. Its completed handler starts one
' BackgroundWorker per permitted person row. Each worker either skips or recalculates, then
' updates the row through Invoke, and its completed handler repaints the row and runs the balance
' SQL the calculation produced. A timer separately feeds a Chr(255)-separated queue of ids to the
' BGWorker field one at a time.
Imports System.ComponentModel
Imports Newtonsoft.Json

Partial Public Class Plan_new_OversigtLon
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared across every instance of the form; when True, the Norm calculator built in
    ''' BackgroundWorker1_DoWorkStartNorm gets False as its ShowLoneff argument.
    ''' </summary>
    Public Shared WishGroundVersion As Boolean

    ''' <summary>
    ''' First stage of the norm pipeline, run on a worker thread. It returns the ArgumentType it
    ''' received in e.Result, updated with stored results, the ids still to calculate and the Norm
    ''' calculator.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWorkStartNorm(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        Dim SingleBruger As New Plan_new_OversigtLon.ArgumentType
        ' The argument must be an ArgumentType; a failed cast ends up in e.Error, and the
        ' completed handler then does nothing.
        SingleBruger = CType(e.Argument, Plan_new_OversigtLon.ArgumentType)

        ' Collects ids that had no single stored match, comma-terminated, e.g. "12,34,".
        Dim UserWithNoData As String = ""
        ' Stored norms are consulted only when CounttoDate is 0; otherwise nothing is loaded here
        ' and the ids in Id1s go straight to calculation.
        If SingleBruger.CounttoDate = 0 Then
            SingleBruger.DSNormFromDB = Norm.GetNormForPlan(Plannr, ParameterGrouddata.Lokalnogle, SingleBruger.Dat)

            If SingleBruger.DSNormFromDB IsNot Nothing Then
                ' Each person occupies three grid rows, and the data row is at index 1, 4, 7 and
                ' so on; row l-1 above it gets the same tooltip.
                For l = 1 To DataGridView1.Rows.Count - 1 Step 3
                    If l > DataGridView1.Rows.Count Then Exit For
                    Try
                        ' Rows whose Tag is not a Norm.ReturnStruct throw here and are skipped by
                        ' the Catch below.
                        Dim InfoStruc = DirectCast(DataGridView1.Rows(l).DefaultCellStyle.Tag, Norm.ReturnStruct)
                        Dim id1 = InfoStruc.Id1
                        If InfoStruc.SingleUser IsNot Nothing Then
                            ' Access rule repeated in the completed handler: super rights on this
                            ' plan ("-plan-" or "-plan(") in Super, or AllCode/B2/C2 in the user's
                            ' or the overall overview permission together with ",plan;" in the
                            ' user's OverviewPermission and Ansat_I_Fremtid returning "Ja", or the
                            ' row being the logged-on user's own. Example: OverviewPermission
                            ' "5;B2" with Plannr 5 passes, because ",5;B2" contains both "B2" and
                            ' ",5;".
                            If InStr(Logon_user.Super, "-" & Plannr & "-", CompareMethod.Binary) > 0 OrElse
                               InStr(Logon_user.Super, "-" & Plannr & "(", CompareMethod.Binary) > 0 _
                               OrElse
                               (InStr(Logon_user.OverviewPermission, "AllCode", CompareMethod.Binary) > 0 AndAlso
                                InStr("," & Logon_user.OverviewPermission, "," & Plannr & ";", CompareMethod.Binary) > 0 AndAlso
                                Ansat_I_Fremtid(Logon_user.PlanAnsat, Plannr, "", 0) = "Ja") _
                               OrElse
                               (InStr(Logon_user.OverviewPermission, "B2", CompareMethod.Binary) > 0 AndAlso
                                InStr("," & Logon_user.OverviewPermission, "," & Plannr & ";", CompareMethod.Binary) > 0 AndAlso
                                Ansat_I_Fremtid(Logon_user.PlanAnsat, Plannr, "", 0) = "Ja") _
                               OrElse
                               (InStr(Logon_user.OverviewPermission, "C2", CompareMethod.Binary) > 0 AndAlso
                                InStr("," & Logon_user.OverviewPermission, "," & Plannr & ";", CompareMethod.Binary) > 0 AndAlso
                                Ansat_I_Fremtid(Logon_user.PlanAnsat, Plannr, "", 0) = "Ja") _
                               OrElse
                               (InStr(OverviewAllPermission, "AllCode", CompareMethod.Binary) > 0 AndAlso
                                InStr("," & Logon_user.OverviewPermission, "," & Plannr & ";", CompareMethod.Binary) > 0 AndAlso
                                Ansat_I_Fremtid(Logon_user.PlanAnsat, Plannr, "", 0) = "Ja") _
                               OrElse
                               (InStr(OverviewAllPermission, "B2", CompareMethod.Binary) > 0 AndAlso
                                InStr("," & Logon_user.OverviewPermission, "," & Plannr & ";", CompareMethod.Binary) > 0 AndAlso
                                Ansat_I_Fremtid(Logon_user.PlanAnsat, Plannr, "", 0) = "Ja") _
                               OrElse
                               (InStr(OverviewAllPermission, "C2", CompareMethod.Binary) > 0 AndAlso
                                InStr("," & Logon_user.OverviewPermission, "," & Plannr & ";", CompareMethod.Binary) > 0 AndAlso
                                Ansat_I_Fremtid(Logon_user.PlanAnsat, Plannr, "", 0) = "Ja") _
                               OrElse (Logon_user.Id1 = InfoStruc.Id1) Then
                                Dim PlanAnsat As String = InfoStruc.SingleUser.PlanAnsat
                                Dim PlanAnsatSD As String = InfoStruc.SingleUser.PlanAnsatSD
                                Dim User_AfsCode As String = InfoStruc.SingleUser.AfsCode

                                ' PlanAnsat is adjusted before the lookup key is built, so the key
                                ' uses the adjusted value and not the raw one.
                                PlanAnsat = GetPlanAnsatFromPlanAnsatSD_Plustid(Plannr, PlanAnsat.ToString, PlanAnsatSD.ToString, InfoStruc.SingleUser.TopInst.ToString, InfoStruc.SingleUser.Inst.ToString, InfoStruc.SingleUser.AfsCode.ToString,
                                                                           InfoStruc.SingleUser.Plustid.ToString)


                                Dim InputJson

                                ' The JSON of the comma-trimmed PlanAnsat and PlanAnsatSD is
                                ' compared as an exact string with the stored Input column, so
                                ' trimming and property order decide whether a match is found;
                                ' ",3,4," becomes "3,4".
                                Dim v As New Norm.InputStringNorm With {.PlanAnsat = PlanAnsat.Trim(","c), .PlanAnsatSD = PlanAnsatSD.Trim(","c)}
                                With v
                                    Dim InputId1 = InfoStruc.Id1
                                End With
                                InputJson = JsonConvert.SerializeObject(v)

                                Dim NormFilter As String = " UserID = " & InfoStruc.Id1 & " and startPeriode <= " & SingleBruger.Dat & " and endPeriode >= " & SingleBruger.Dat & " and Input = '" & InputJson & "'"
                                ' In-memory DataTable filter: same user, a stored period whose
                                ' start and end enclose Dat, and an identical Input key.
                                Dim Resu = SingleBruger.DSNormFromDB.Tables(0).Select(" UserID = " & InfoStruc.Id1 & " and startPeriode <= " & SingleBruger.Dat & " and endPeriode >= " & SingleBruger.Dat & " and Input = '" & InputJson & "'")
                                ' Exactly one match is used as is. More than one is deleted below
                                ' and left for recalculation. None is simply left for
                                ' recalculation.
                                If Resu.Length = 1 Then
                                    ' The result column holds a serialized Norm.ReturnStruct.
                                    Dim p = JsonConvert.DeserializeObject(Of Norm.ReturnStruct)(Resu(0)("result"))
                                    With InfoStruc
                                        Dim ResultId1 = InfoStruc.Id1
                                        ' Hour and norm totals pass through ConvertTo2Dec; the
                                        ' remaining fields are copied unchanged.
                                        .HourInPeriode = ConvertTo2Dec(p.HourInPeriode)
                                        .AktuelIUgen = ConvertTo2Dec(p.AktuelIUgen)
                                        .NormStart = p.NormStart
                                        .NormSlut = p.NormSlut
                                        .NormInPeriode = ConvertTo2Dec(p.NormInPeriode)
                                        .Ballance = p.Ballance
                                        .NormTekst = p.NormTekst
                                        .CountToEndOfPeriod = p.CountToEndOfPeriod
                                        .BFDageAntal = p.BFDageAntal
                                        .BeregnetAntalBFDage = p.BeregnetAntalBFDage
                                        .BeregnetAntalFSHDage = p.BeregnetAntalFSHDage
                                        .AntalFSHDage = p.AntalFSHDage
                                        .Dagtimer = p.Dagtimer
                                        .Aftentimer = p.Aftentimer
                                        .Nattimer = p.Nattimer
                                        .Weekendtimer = p.Weekendtimer
                                        .Omsg = p.Omsg
                                        .OmsgLog = p.OmsgLog
                                        .Afsp = p.Afsp
                                        .AfspLog = p.AfspLog
                                        .Seniortimer = p.Seniortimer
                                        .SeniorLog = p.SeniorLog
                                        .Ferie6uge = p.Ferie6uge
                                        .Ferie6ugeLog = p.Ferie6ugeLog
                                        .Ferie = p.Ferie
                                        .FerieBallanceAllYear = p.FerieBallanceAllYear
                                        .FerieFromLastYear = p.FerieFromLastYear
                                        .FerieLog = p.FerieLog
                                        .FerieOptjentLog = p.FerieOptjentLog
                                        .SHF = p.SHF

                                    End With
                                    ' Invoke blocks until the UI thread has run the delegate, so l
                                    ' is still the current row. Writing the updated struct back
                                    ' into the Tag is what makes the stored result visible to
                                    ' later readers.
                                    Me.Invoke(New System.Windows.Forms.MethodInvoker(Sub()
                                                                                          DataGridView1.Rows(l).DefaultCellStyle.Tag = InfoStruc
                                                                                          DataGridView1.Rows(l).HeaderCell.ToolTipText = p.NormTekst
                                                                                          DataGridView1.Rows(l - 1).HeaderCell.ToolTipText = p.NormTekst
                                                                                      End Sub))
                                    ' Removing the id relies on Id1s being comma-wrapped:
                                    ' ",12,34," minus 12 gives ",34,". When Id1s is "0", nothing
                                    ' changes.
                                    SingleBruger.Id1s = SingleBruger.Id1s.ToString.Replace("," & InfoStruc.Id1 & ",", ",")
                                    ' Found ids let BackgroundWorker1_DoWorkNormSingle skip
                                    ' recalculation and still let the completed handler select the
                                    ' row for a repaint.
                                    SingleBruger.DSNormFromDBFoundIds &= InfoStruc.Id1 & ","
                                Else
                                    If Resu.Length > 1 Then
                                        ' Several stored rows for the same user, date and key are
                                        ' deleted so that a fresh calculation can replace them.
                                        CodeToFromDB.DeleteNorm(InfoStruc.Id1, SingleBruger.Dat, SingleBruger.Dat, 0, InfoStruc.SingleUser.Tjnr, InfoStruc.SingleUser.AfsCode, True, False, False, False)
                                    End If

                                    ' The id is queued for calculation. Its FromDepNormP value is
                                    ' added to FromAnOtherLnogleAndPlan once only, and that list
                                    ' goes to the Norm constructor.
                                    UserWithNoData &= InfoStruc.Id1 & ","
                                    If InfoStruc.SingleUser.FromDepLnogle <> "" AndAlso
                                       InStr("," & SingleBruger.FromAnOtherLnogleAndPlan, "," & InfoStruc.SingleUser.FromDepNormP & ",") = 0 Then
                                        SingleBruger.FromAnOtherLnogleAndPlan &= InfoStruc.SingleUser.FromDepNormP & ","
                                    End If
                                End If
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                Next
            End If
            ' "0" stands for all users. When some rows lacked data, it is narrowed to just those
            ' ids. If every row was found, it stays "0".
            If SingleBruger.Id1s = "0" AndAlso UserWithNoData <> "" Then
                SingleBruger.Id1s = UserWithNoData
            Else
                ' Strips every found id from Id1s in a second pass, e.g. ",12,34,56," with found
                ' "12,56," becomes ",34,".
                If SingleBruger.DSNormFromDBFoundIds IsNot Nothing AndAlso SingleBruger.DSNormFromDBFoundIds.ToString <> "" Then
                    Dim Sp() = SingleBruger.DSNormFromDBFoundIds.Trim(",").Split(",")
                    For i = 0 To Sp.Length - 1
                        SingleBruger.Id1s = SingleBruger.Id1s.Replace("," & Sp(i) & ",", ",")
                    Next
                End If
            End If
        End If


        Dim ShowLoneff As Boolean = True
        ' The shared WishGroundVersion flag switches off ShowLoneff for the calculator.
        If WishGroundVersion Then ShowLoneff = False

        ' A calculator is built only when some id remains after trimming commas; otherwise
        ' NormPeriodeClass is Nothing for the single workers.
        If SingleBruger.Id1s.Trim(",") <> "" Then
            Dim NormPeriodeClass = New Norm(ParameterGrouddata.Lokalnogle, datetodato(SingleBruger.Dat, ""), ParameterMttKoder_Helligdage.MTTKoder, _
                                            NormParameter, Nothing, ShowLoneff, "Planner", 0, SingleBruger.Id1s.Trim(","), 0, 0, SingleBruger.FromAnOtherLnogleAndPlan)
            SingleBruger.NormPeriodeClass = NormPeriodeClass
        Else
            SingleBruger.NormPeriodeClass = Nothing
        End If
        ' The same ArgumentType carries DSNormFromDB, the found ids, Id1s and the calculator to
        ' BackgroundWorker1_CompletedStartNorm.
        e.Result = SingleBruger

        Return
    End Sub
    ''' <summary>
    ''' Runs on the UI thread after the first stage. On error, no per-person worker starts and the
    ''' stopwatch is not updated.
    ''' </summary>
    Private Sub BackgroundWorker1_CompletedStartNorm(sender As Object, e As RunWorkerCompletedEventArgs)
        If e.Error IsNot Nothing Then Return
        Dim SingleBruger As New Plan_new_OversigtLon.ArgumentType
        SingleBruger = CType(e.Result, Plan_new_OversigtLon.ArgumentType)


        For l = 1 To DataGridView1.Rows.Count - 1 Step 3
            If l > DataGridView1.Rows.Count Then Exit For
            Try
                Dim InfoStruc = DirectCast(DataGridView1.Rows(l).DefaultCellStyle.Tag, Norm.ReturnStruct)
                Try
                    ' A row qualifies when it has a Tag and a positive id, and either Id1s is "0"
                    ' or the id is listed in Id1s or in the found ids.
                    If DataGridView1.Rows(l).DefaultCellStyle.Tag IsNot Nothing AndAlso
                       (InfoStruc.Id1 > 0 AndAlso SingleBruger.Id1s = "0" OrElse
                        (InfoStruc.Id1 > 0 AndAlso InStr("," & SingleBruger.Id1s & ",", "," & InfoStruc.Id1 & ",", CompareMethod.Binary) > 0) OrElse
                        (InfoStruc.Id1 > 0 AndAlso InStr("," & SingleBruger.DSNormFromDBFoundIds & ",", "," & InfoStruc.Id1 & ",", CompareMethod.Binary) > 0)) Then

                        ' Same access rule as in the first stage, so only rows the user may see
                        ' are calculated.
                        If InStr(Logon_user.Super, "-" & Plannr & "-", CompareMethod.Binary) > 0 OrElse
                               InStr(Logon_user.Super, "-" & Plannr & "(", CompareMethod.Binary) > 0 _
                               OrElse
                               (InStr(Logon_user.OverviewPermission, "AllCode", CompareMethod.Binary) > 0 AndAlso
                                InStr("," & Logon_user.OverviewPermission, "," & Plannr & ";", CompareMethod.Binary) > 0 AndAlso
                                Ansat_I_Fremtid(Logon_user.PlanAnsat, Plannr, "", 0) = "Ja") _
                               OrElse
                               (InStr(Logon_user.OverviewPermission, "B2", CompareMethod.Binary) > 0 AndAlso
                                InStr("," & Logon_user.OverviewPermission, "," & Plannr & ";", CompareMethod.Binary) > 0 AndAlso
                                Ansat_I_Fremtid(Logon_user.PlanAnsat, Plannr, "", 0) = "Ja") _
                               OrElse
                               (InStr(Logon_user.OverviewPermission, "C2", CompareMethod.Binary) > 0 AndAlso
                                InStr("," & Logon_user.OverviewPermission, "," & Plannr & ";", CompareMethod.Binary) > 0 AndAlso
                                Ansat_I_Fremtid(Logon_user.PlanAnsat, Plannr, "", 0) = "Ja") _
                               OrElse
                               (InStr(OverviewAllPermission, "AllCode", CompareMethod.Binary) > 0 AndAlso
                                InStr("," & Logon_user.OverviewPermission, "," & Plannr & ";", CompareMethod.Binary) > 0 AndAlso
                                Ansat_I_Fremtid(Logon_user.PlanAnsat, Plannr, "", 0) = "Ja") OrElse
                               (InStr(OverviewAllPermission, "B2", CompareMethod.Binary) > 0 AndAlso
                                InStr("," & Logon_user.OverviewPermission, "," & Plannr & ";", CompareMethod.Binary) > 0 AndAlso
                                Ansat_I_Fremtid(Logon_user.PlanAnsat, Plannr, "", 0) = "Ja") OrElse
                               (InStr(OverviewAllPermission, "C2", CompareMethod.Binary) > 0 AndAlso
                                InStr("," & Logon_user.OverviewPermission, "," & Plannr & ";", CompareMethod.Binary) > 0 AndAlso
                                Ansat_I_Fremtid(Logon_user.PlanAnsat, Plannr, "", 0) = "Ja") OrElse
                                (Logon_user.Id1 = InfoStruc.Id1) Then

                            Dim CalculateId1 = InfoStruc.Id1
                            Dim id1 = InfoStruc.Id1

                            Dim CalculatePersonVariable = InfoStruc
                            Dim rowInDGV = l
                            ' Each worker gets its own ArgumentType with its row index and person.
                            ' The DataSet and the Norm calculator are the same instances for every
                            ' worker.
                            Dim bg As New Plan_new_OversigtLon.ArgumentType
                            bg.CalculateId1 = CalculateId1
                            bg.CalculatePersonVariable = CalculatePersonVariable
                            bg.rowInDGV = rowInDGV
                            bg.CounttoDate = SingleBruger.CounttoDate
                            bg.NormPeriodeClass = SingleBruger.NormPeriodeClass
                            bg.Dat = SingleBruger.Dat
                            bg.DSNormFromDB = SingleBruger.DSNormFromDB
                            bg.Id1s = SingleBruger.Id1s
                            bg.DSNormFromDBFoundIds = SingleBruger.DSNormFromDBFoundIds
                            ' A new local BackgroundWorker is made for each person, separate from
                            ' the BGWorker field that the timer uses.
                            Dim BGWorker = New BackgroundWorker()
                            AddHandler BGWorker.DoWork, (AddressOf BackgroundWorker1_DoWorkNormSingle)
                            AddHandler BGWorker.RunWorkerCompleted, (AddressOf BackgroundWorker1_CompletedNormSingle)
                            BGWorker.RunWorkerAsync(bg)
                        End If
                    End If
                Catch ex As Exception
                End Try
            Catch ex As Exception
            End Try
        Next
        ' The elapsed seconds are added once, marked "Norm"; the InStr check stops later runs from
        ' adding the marker again.
        If StopWatch_tag <> "" AndAlso InStr(StopWatch_tag, "Norm") = 0 Then StopWatch_tag &= StopWatch.Elapsed.TotalSeconds.ToString & "Norm|"
        ' The count of "|" separators is compared with StopWatchCheckpointNumbers. Example:
        ' "1.2Load|3.4Norm|" has length 16 and 14 without "|", so with 2 checkpoints 16-2=14 and
        ' the test is saved.
        If StopWatch_tag.Length - StopWatchCheckpointNumbers = StopWatch_tag.Replace("|", "").Length Then HastighedsTest.SaveTest(Me)
    End Sub
    ''' <summary>
    ''' Per-person worker: recalculates one row unless its stored result was already applied.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWorkNormSingle(sender As Object, e As System.ComponentModel.DoWorkEventArgs)

        Dim SingleBruger As New Plan_new_OversigtLon.ArgumentType
        SingleBruger = CType(e.Argument, Plan_new_OversigtLon.ArgumentType)
        ' PersonVariable is the row's struct as it was when the worker was launched.
        Dim PersonVariable As Norm.ReturnStruct = SingleBruger.CalculatePersonVariable

        Dim JsonReturn2 As Norm.ReturnStruct = Nothing
        Dim DoThis As Integer = 0
        ' The row was already filled from the database in the first stage. The argument is
        ' returned unchanged, so the completed handler only repaints, and its sqlIsert was never
        ' set.
        If ParameterGrouddata.GetNormDB AndAlso
           InStr("," & SingleBruger.DSNormFromDBFoundIds & ",", "," & PersonVariable.Id1 & ",") > 0 AndAlso
           SingleBruger.CounttoDate = 0 Then

            e.Result = SingleBruger
            Return
        End If

        ' The last grid column's Tag must be convertible with CInt. DoThis stays 0 throughout.
        JsonReturn2 = SingleBruger.NormPeriodeClass.GetNormForId2(ParameterGrouddata.Lokalnogle, PersonVariable.SingleUser, SingleBruger.Dat, "xx", CInt(DataGridView1.Columns(DataGridView1.Columns.Count - 1).Tag), DoThis,
                                                                  SingleBruger.CounttoDate, Nothing, False, CountSaldi, True)


        PersonVariable.HourInPeriode = ConvertTo2Dec(JsonReturn2.HourInPeriode)
        PersonVariable.AktuelIUgen = ConvertTo2Dec(JsonReturn2.AktuelIUgen)


        PersonVariable.NormStart = JsonReturn2.NormStart
        PersonVariable.NormSlut = JsonReturn2.NormSlut
        PersonVariable.NormInPeriode = ConvertTo2Dec(JsonReturn2.NormInPeriode)
        PersonVariable.Ballance = JsonReturn2.Ballance
        PersonVariable.NormTekst = JsonReturn2.NormTekst
        PersonVariable.CountToEndOfPeriod = JsonReturn2.CountToEndOfPeriod
        PersonVariable.BFDageAntal = JsonReturn2.BFDageAntal
        PersonVariable.BeregnetAntalBFDage = JsonReturn2.BeregnetAntalBFDage
        PersonVariable.BeregnetAntalFSHDage = JsonReturn2.BeregnetAntalFSHDage
        PersonVariable.AntalFSHDage = JsonReturn2.AntalFSHDage
        PersonVariable.Dagtimer = JsonReturn2.Dagtimer
        PersonVariable.Aftentimer = JsonReturn2.Aftentimer
        PersonVariable.Nattimer = JsonReturn2.Nattimer
        PersonVariable.Weekendtimer = JsonReturn2.Weekendtimer
        PersonVariable.Omsg = JsonReturn2.Omsg
        PersonVariable.OmsgLog = JsonReturn2.OmsgLog
        PersonVariable.Afsp = JsonReturn2.Afsp
        PersonVariable.AfspLog = JsonReturn2.AfspLog
        PersonVariable.Seniortimer = JsonReturn2.Seniortimer
        PersonVariable.SeniorLog = JsonReturn2.SeniorLog
        PersonVariable.Ferie6uge = JsonReturn2.Ferie6uge
        PersonVariable.Ferie6ugeLog = JsonReturn2.Ferie6ugeLog
        PersonVariable.Ferie = JsonReturn2.Ferie
        PersonVariable.FerieBallanceAllYear = JsonReturn2.FerieBallanceAllYear
        PersonVariable.FerieFromLastYear = JsonReturn2.FerieFromLastYear
        PersonVariable.FerieLog = JsonReturn2.FerieLog
        PersonVariable.FerieOptjentLog = JsonReturn2.FerieOptjentLog
        PersonVariable.SHF = JsonReturn2.SHF
        ' Balance SQL is only collected here and is executed on the UI thread by
        ' BackgroundWorker1_CompletedNormSingle.
        SingleBruger.sqlIsert &= JsonReturn2.SQLInsertUpdateSaldi
        Me.Invoke(New System.Windows.Forms.MethodInvoker(Sub()
        ' The row may no longer exist if the grid was rebuilt meanwhile. e.Result is then left as
        ' Nothing, and the completed handler neither repaints nor runs the SQL.
        If DataGridView1.Rows.Count - 1 >= SingleBruger.rowInDGV Then
            DataGridView1.Rows(SingleBruger.rowInDGV).HeaderCell.ToolTipText = JsonReturn2.NormTekst
            DataGridView1.Rows(SingleBruger.rowInDGV - 1).HeaderCell.ToolTipText = JsonReturn2.NormTekst


            DataGridView1.Rows(SingleBruger.rowInDGV).DefaultCellStyle.Tag = PersonVariable
            e.Result = SingleBruger
        End If
                                                          End Sub))
    End Sub
    ''' <summary>
    ''' Runs on the UI thread; every error is swallowed.
    ''' </summary>
    Private Sub BackgroundWorker1_CompletedNormSingle(sender As Object, e As RunWorkerCompletedEventArgs)
        Try
            If e.Error IsNot Nothing OrElse
                e.Result Is Nothing Then Return

            Dim SingleBruger As New Plan_new_OversigtLon.ArgumentType
            SingleBruger = CType(e.Result, Plan_new_OversigtLon.ArgumentType)

            Try
                ' Changing RowHeadersWidth up and back forces a redraw, so the new Tag values are
                ' painted; this is done only for rows on screen.
                If DataGridView1.Rows(SingleBruger.rowInDGV).Displayed Then
                    DataGridView1.RowHeadersWidth += 1
                    DataGridView1.RowHeadersWidth -= 1
                End If
            Catch ex As Exception
            End Try
            Try
                ' The collected statement is run through connect_db.SQL_command; an empty or unset
                ' sqlIsert means no query.
                If SingleBruger.sqlIsert <> "" Then
                    connect_db.SQL_command(SingleBruger.sqlIsert, "", Nothing, True, "")
                End If
            Catch ex As Exception
            End Try

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Drives the BGWorker field from a Chr(255)-separated queue of ids held in NormId1ToDO.
    ''' </summary>
    Private Sub Timer_Normtimer_begin_dowork_Tick() Handles Timer_Normtimer_begin_dowork.Tick
        ' The timer's Tag is queued only if it is not already present; entries are stored with a
        ' leading Chr(255) so the delimited search matches whole ids.
        If InStr(NormId1ToDO & Chr(255), Chr(255) & Timer_Normtimer_begin_dowork.Tag & Chr(255)) = 0 Then NormId1ToDO += Chr(255) & Timer_Normtimer_begin_dowork.Tag
        ' In a single-line If, both the cancel and the re-enable run only when the worker is busy
        ' and supports cancellation, so the timer keeps ticking until it is free.
        If BGWorker.IsBusy Then If BGWorker.WorkerSupportsCancellation Then BGWorker.CancelAsync() : Timer_Normtimer_begin_dowork.Enabled = True
        If Not BGWorker.IsBusy Then
            If NormId1ToDO <> "" Then

                Dim sp() As String = NormId1ToDO.Trim(Chr(255)).Split(Chr(255))
                ' Dequeues the first id. With entries 12 and 34, worker 12 starts, appending
                ' Chr(255) and replacing Chr(255)12Chr(255) with Chr(255) leaves only 34, and
                ' TrimEnd removes the added separator.
                BGWorker.RunWorkerAsync(sp(0)) : NormId1ToDO = (NormId1ToDO & Chr(255)).Replace(Chr(255) & sp(0) & Chr(255), Chr(255)).TrimEnd(Chr(255))
            End If
            ' The timer stops only once the queue is empty and the worker is idle.
            If NormId1ToDO = "" Then Timer_Normtimer_begin_dowork.Enabled = False
        End If
    End Sub
End Class
