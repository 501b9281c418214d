' Helper functions for the shift plan grid that read people's day codes and judge them against the
' global code table MTTKoder. Day codes are strings of the form "[id]|…|start|end|code|…", where
' the codes repeat as start, end and code triplets. In MTTKoder, column 1 holds the code, column 4
' its category and column 12 an optional norm-hour filter. Er_brugeren_i_dagvagt reduces one
' person's codes to a Ja/Nej flag and a set of time bands. When a grid cell edit adds people,
' Er_der_tilføjelser_i_cellen fetches each new person's codes for the edited slot through
' Hent_Brugers_koder_i_dag and tests them against the row's category and meeting times; it may
' then open the MTTKoder_indsat dialog, which it feeds through shared fields on that class and
' through the grid's current cell.
Imports System.Data.SqlTypes
Imports System.Net.Http.Headers
Imports System.Windows.Forms.ComponentModel.Com2Interop
Imports System.Windows.Forms.DataVisualization.Charting
Imports NORNETIX.vagt
Imports Independentsoft.Exchange
Imports Newtonsoft.Json
Imports Renci.SshNet
Imports Renci.SshNet.Messages.Connection
Imports stdole
Partial Module Plan_funk

    ''' <summary>
    ''' Makes two passes over the triplets. The first collects "start,end" pairs of category 1, 2
    ''' and 3 codes in TimerStr. The second flags category 0 codes and records which fixed time
    ''' bands they touch. The result is "[id],Ja|Nej,bands".
    ''' </summary>
    Function Er_brugeren_i_dagvagt(ByVal Koder As String, ByVal Dato As Integer, ByVal Plannr As Integer) As Object

        Dim iCount As Integer = 0, i_f As Integer = 0
        ' Kode_ar(0) holds the bracketed id; from index 2 every triplet is start, end, code, so
        ' the code of the triplet starting at iCount sits at iCount + 2.
        Dim Kode_ar() As String = Koder.Split("|")
        Dim TimerStr As String = ""
        iCount = 2
        Dim NormHours As Integer = 0
        While iCount < Kode_ar.Count
            ' ConvertCodes777 is applied to the whole array on each pass of this loop, and the
            ' second pass reuses the array as converted here.
            Kode_ar = ConvertCodes777(Kode_ar, 3)
            For i_f = 0 To maxMTTKoder - 1 Step 1
                ' Codes are matched case-insensitively after ConvertToNewCode; the first table row
                ' whose code matches and passes the norm filter ends the inner For.
                If MTTKoder(i_f, 1).ToLower = ConvertToNewCode(Kode_ar(iCount + 2)).ToLower Then

                    Dim Go_ahead As Boolean = True
                    ' A non-empty column 12 limits the row to a dash-separated list of norm hours.
                    ' The person's norm is looked up once and cached in NormHours for both passes;
                    ' if the person is not employed that day, NormHours stays 0 and the lookup
                    ' repeats at the next restricted row.
                    If MTTKoder(i_f, 12) <> "" Then
                        Go_ahead = False
                        If NormHours = 0 Then
                            Dim s As Object = New SingleUser
                            GetSingelUserFromId1(s, Kode_ar(0).Replace("[", "").Replace("]", ""))
                            If Ansat_denne_dag(Plannr, s.PlanAnsat, Dato, s.PlanAnsatSD) = "Ja" Then
                                NormHours = FindNorm_Overenskomst(Plannr, s.PlanAnsat, Dato, True, "", OverenskomstModule.Overenskomst, OverenskomstModule.OverenskomstRegler, s).ToString.Split("|")(3) 'Overenskomst.norm3mdr
                            End If
                        End If
                        ' Wrapping both sides in dashes makes the match whole-value: with column
                        ' 12 "30-37", a norm of 37 finds "-37-" in "-30-37-", while a norm of 3
                        ' finds no "-3-".
                        If InStr("-" & MTTKoder(i_f, 12) & "-", "-" & NormHours & "-") > 0 Then Go_ahead = True
                    End If

                    If Go_ahead Then
                        ' Only categories 1, 2 and 3 feed TimerStr; a matching row of any other
                        ' category ends the search for this triplet without recording anything.
                        If MTTKoder(i_f, 4) <> 2 AndAlso MTTKoder(i_f, 4) <> 1 AndAlso MTTKoder(i_f, 4) <> 3 Then Exit For
                        If (Kode_ar(iCount + 2 - 2) = "" OrElse Kode_ar(iCount + 2 - 1) = "") Then Exit For
                        Dim st1 As Integer = Kode_ar(iCount + 2 - 2)
                        Dim st2 As Integer = Kode_ar(iCount + 2 - 1)
                        ' An end at or before the start means the shift passes midnight, so 2400
                        ' is added: 2200 to 0600 is recorded as 2200,3000.
                        If st1 >= st2 Then st2 += 2400
                        TimerStr = TimerStr & "," & st1 & "," & st2
                        Exit For
                    End If

                End If
            Next
            iCount = iCount + 3
        End While
        '--------------------------- 2) Bindende hvile  ---------------------------
        Dim Next_kode_mangler_Str As String = "Nej", TypeTimer As String = ""
        iCount = 2
        ' The second pass runs only when TimerStr contains neither literal pattern; otherwise the
        ' flag stays "Nej" and TypeTimer stays empty.
        If InStr(TimerStr, ",0000,4000") = 0 AndAlso InStr(TimerStr, ",0000,2359") = 0 Then
            While iCount < Kode_ar.Count
                For i_f = 0 To maxMTTKoder - 1 Step 1
                    If MTTKoder(i_f, 1).ToLower = ConvertToNewCode(Kode_ar(iCount + 2)).ToLower Then

                        Dim Go_ahead As Boolean = True
                        If MTTKoder(i_f, 12) <> "" Then
                            Go_ahead = False
                            If NormHours = 0 Then
                                Dim s As Object = New SingleUser
                                GetSingelUserFromId1(s, Kode_ar(0).Replace("[", "").Replace("]", ""))
                                If Ansat_denne_dag(Plannr, s.PlanAnsat, Dato, s.PlanAnsatSD) = "Ja" Then
                                    NormHours = FindNorm_Overenskomst(Plannr, s.PlanAnsat, Dato, True, "", OverenskomstModule.Overenskomst, OverenskomstModule.OverenskomstRegler, s).ToString.Split("|")(3) 'Overenskomst.norm3mdr
                                End If
                            End If
                            If InStr("-" & MTTKoder(i_f, 12) & "-", "-" & NormHours & "-") > 0 Then Go_ahead = True
                        End If

                        If Go_ahead Then
                            ' Category 0 rows set the flag to "Ja" even when the triplet lacks a
                            ' start or end time; only the band checks below need both times.
                            If MTTKoder(i_f, 4) = 0 Then
                                Next_kode_mangler_Str = "Ja"
                                If (Kode_ar(iCount + 2 - 2).ToString = "" Or Kode_ar(iCount + 2 - 1).ToString = "") Then Exit For
                                ' As in the first pass, an overnight end is raised by 2400, but
                                ' here the raised value is written back into Kode_ar.
                                If Kode_ar(iCount + 2 - 2) >= Kode_ar(iCount + 2 - 1) Then Kode_ar(iCount + 2 - 1) = (2400 + Kode_ar(iCount + 2 - 1))
                                ' A band is added when the interval includes one of its boundary
                                ' times, inclusive at both ends: 0700 to 1500 covers 1000 and adds
                                ' "1|". The InStr checks keep each band at most once.
                                If (Kode_ar(iCount + 2 - 2) <= 1000 AndAlso Kode_ar(iCount + 2 - 1) >= 1000) OrElse (Kode_ar(iCount + 2 - 2) <= 1300 AndAlso Kode_ar(iCount + 2 - 1) >= 1300) Then
                                    If InStr(TypeTimer, "1|") = 0 Then TypeTimer = TypeTimer & "1|"
                                End If
                                If (Kode_ar(iCount + 2 - 2) <= 1800 AndAlso Kode_ar(iCount + 2 - 1) >= 1800) OrElse (Kode_ar(iCount + 2 - 2) <= 2100 AndAlso Kode_ar(iCount + 2 - 1) >= 2100) Then
                                    If InStr(TypeTimer, "2|") = 0 Then TypeTimer = TypeTimer & "2|"
                                End If
                                ' Band 3 checks 0200 and 0500 and their next-day forms 2600 and
                                ' 2900, so 2200 to 0600 (end raised to 3000) covers 2600 and adds
                                ' "3|". Either branch ends the table search for this triplet.
                                If Not ((Kode_ar(iCount + 2 - 2) <= 200 AndAlso Kode_ar(iCount + 2 - 1) >= 200) OrElse (Kode_ar(iCount + 2 - 2) <= 500 AndAlso Kode_ar(iCount + 2 - 1) >= 500) OrElse (Kode_ar(iCount + 2 - 2) <= 2600 AndAlso Kode_ar(iCount + 2 - 1) >= 2600) OrElse (Kode_ar(iCount + 2 - 2) <= 2900 AndAlso Kode_ar(iCount + 2 - 1) >= 2900)) OrElse InStr(TypeTimer, "3|") <> 0 Then
                                    Exit For
                                Else
                                    TypeTimer = TypeTimer & "3|"
                                End If
                                Exit For
                            End If
                        End If

                    End If
                Next
                iCount = iCount + 3
            End While
        Else
            Next_kode_mangler_Str = "Nej"
        End If

        ' Example result: "[7],Ja,1|2|"; the id keeps its brackets and each band keeps its
        ' trailing separator.
        Return (Kode_ar(0) & "," & Next_kode_mangler_Str & "," & TypeTimer)

    End Function

    ''' <summary>
    ''' Compares a cell's text before and after an edit and collects every bracketed id that is new.
    ''' For each new id it decides from that person's day codes whether to leave the entry or open
    ''' the MTTKoder_indsat dialog at the cell. Returns True when new ids were found and False when
    ''' none were; when the row category is "-2" or Cell_before is "-", no Return runs and the
    ''' untyped function yields Nothing.
    ''' </summary>
    Public Function Er_der_tilføjelser_i_cellen(Cell_before As String, Cell_after As String, Nr As String, Plan As String, Dato As String, row As Integer, col As Integer, X As Integer, Y As Integer)
        If Plan_new.DGV1ST(row).Fremmode_kategori <> "-2" Then
            If Cell_before <> "-" Then
                Dim vl As String = ""
                Dim newinsert As String = ""
                While InStr(Cell_after, "[") > 0
                    Dim st1 As Integer = InStr(Cell_after, "[")
                    Dim st2 As Integer = InStr(Cell_after, "]")
                    ' InStr is 1-based, so a Substring starting at st1 skips the "[" itself: for
                    ' "A[12]", st1 is 2, st2 is 5 and the id is "12". Removing every "[id]"
                    ' afterwards both ends the loop and drops repeats.
                    Dim newname2 As String = Cell_after.Substring(st1, st2 - st1 - 1)
                    If InStr(Cell_before, "[" & newname2 & "]") = 0 Then
                        newinsert = newinsert + newname2 & ","
                    End If
                    Cell_after = Cell_after.Replace("[" & newname2 & "]", "")
                End While

                If newinsert <> "" Then
                    ' The caller's X and Y are stored on MTTKoder_indsat first; they are replaced
                    ' by the cell's screen position only if a dialog is opened.
                    MTTKoder_indsat.X = X
                    MTTKoder_indsat.Y = Y
                    Dim newinsert_ar() As String = newinsert.Substring(0, newinsert.Length - 1).Split(",")

                    Dim Ids_tm As Integer = 0

                    Try
                        ' Later steps read the position from CurrentCellAddress, not from row and
                        ' col. If selecting fails, no codes or dialogs are applied.
                        Plan_new.DataGridView1.CurrentCell = Plan_new.DataGridView1.Rows(row).Cells(col)
                    Catch ex As Exception
                        Ids_tm = newinsert_ar.Count
                    End Try
                    While Ids_tm < newinsert_ar.Count
                        Dim DagensKoder As String = ""
                        Dim DagensKoder_ar() As String
                        ' The column index minus one, halved and rounded, picks the code slot in
                        ' Nornetix_MTTKoder; column 5 gives 4 and then 2. Math.Round rounds halves
                        ' to the even number.
                        Dim MTTKodePosition As Integer = Plan_new.DataGridView1.CurrentCellAddress.X - 1
                        If MTTKodePosition > 0 Then MTTKodePosition = Math.Round(MTTKodePosition / 2)
                        DagensKoder = Hent_Brugers_koder_i_dag(newinsert_ar(Ids_tm), Plan_new.Nornetix_MTTKoder(MTTKodePosition))
                        ' After Differencer_Koder the codes sit at indexes 4, 7, …, with start and
                        ' end two places and one place before each code.
                        DagensKoder_ar = Differencer_Koder(DagensKoder, Plan, Dato).ToString.Split("|")
                        Dim i_F As Integer = 4
                        Dim mt_awayP As String = ","
                        Dim Far3 As String = "" ' F1 til 3 ganger:
                        ' mt_awayP collects each code's category as ",c1,c2," so that a category
                        ' can be found with a comma-bounded InStr. Far3 gathers the "start,end"
                        ' pairs of category 0 codes, separated by "|".
                        While i_F < DagensKoder_ar.Count
                            For XC = 0 To maxMTTKoder - 1
                                If MTTKoder(XC, 1) = ConvertToNewCode(DagensKoder_ar(i_F)) Then
                                    mt_awayP = mt_awayP & MTTKoder(XC, 4) & ","
                                    If (MTTKoder(XC, 4) = 0) Then
                                        If Not (DagensKoder_ar(i_F - 2) = "" OrElse DagensKoder_ar(i_F - 1) = "") Then
                                            If Far3 <> "" Then Far3 = Far3 & "|"
                                            Far3 = Far3 & DagensKoder_ar(i_F - 2) & "," & DagensKoder_ar(i_F - 1)
                                        End If
                                    End If
                                    Exit For
                                End If
                            Next
                            i_F = i_F + 3
                        End While

                        Dim DoCode As Boolean = False


                        ' DoCode becomes True only when one of the person's codes has the row's
                        ' category. For category 0 the required meeting times must also be met;
                        ' any other matching category qualifies at once.
                        If InStr(mt_awayP, "," & Plan_new.DGV1ST(row).Fremmode_kategori & ",") > 0 Then

                            If Plan_new.DGV1ST(row).Fremmode_kategori = 0 Then
                                ' Avanceret_modetider holds one Chr(254)-separated start/end entry
                                ' per weekday, separated by Chr(255), with Monday first; a list
                                ' longer than day + 7 has a second week, which is used in odd
                                ' weeks.
                                Dim adv() As String = Plan_new.DGV1ST(row).Avanceret_modetider.ToString.Split(Chr(255))
                                Dim day As Integer = datetodato(Dato, "").DayOfWeek - 1

                                If day = -1 Then day = 6

                                ' Odd-week test: for week 15, Int(15)/2 is 7.5 and Int(15/2) is 7,
                                ' so they differ; for week 14 both give 7.
                                If Int(Date2Weeknumber(datetodato(Dato, ""))) / 2 <> Int(Date2Weeknumber(datetodato(Dato, "")) / 2) Then
                                    'Ulige
                                    If adv.Count > day + 7 Then day = day + 7
                                End If

                                Dim split1() As String = adv(day).Split(Chr(254))
                                Dim split2() As String = interval(Plan_new.DGV1ST(row).Start_range, Plan_new.DGV1ST(row).Slut_range).ToString.Split("|")
                                Dim modeck As String = Tjek_for_udfyldese_af_funktion(Far3, split1(0).ToString & "-" & split2(1) & "|" & split1(1).ToString & "-" & split2(2))

                                Dim MT21 As String = Er_brugeren_i_Paa_Vagt_i_tidsrum(Plan_new.plannr, Dato, Differencer_Koder(DagensKoder, Plan_new.plannr, Dato).ToString, split1(0).ToString, split1(1).ToString, split2(0) & "|" & split2(1), split2(2) & "|" & split2(3), True)
                                Dim MTTit As Boolean = False

                                If MT21 = "Ja" Then MTTit = True
                                ' And binds tighter than OrElse, so this is true when MT21 is "Ja"
                                ' and modeck is either "000" or "0".
                                If modeck = "000" And MTTit OrElse modeck = "0" And MTTit Then
                                    DoCode = True
                                End If
                            ElseIf InStr(mt_awayP, "," & Plan_new.DGV1ST(row).Fremmode_kategori & ",") > 0 Then 'Mattbandet
                                DoCode = True
                            End If
                        End If
                        '------------------------------------
                        If Plan_new.DGV1ST(row).Fremmode_kategori = 0 AndAlso InStr(Plan_new.DGV1ST(row).Foretrukne, "Kodning efter funktion") > 0 Then
                            Dim adv() As String = Plan_new.DGV1ST(Plan_new.DataGridView1.CurrentCellAddress.Y).Avanceret_modetider.ToString.Split(Chr(255))(MTTKodePosition).Split(Chr(254))
                            Dim st1 As Integer = adv(0) 'FTID0
                            Dim st2 As Integer = adv(1) 'FTID1
                            If Not DagensKoder_ar.Length = 5 OrElse (IsNumeric(DagensKoder_ar(2)) AndAlso CInt(DagensKoder_ar(2)) <> st1 OrElse (IsNumeric(DagensKoder_ar(3)) AndAlso CInt(DagensKoder_ar(3)) <> st2 OrElse DagensKoder_ar(4) <> "100")) Then
                                DoCode = False
                            End If
                        End If
                        ' Holding Ctrl and Shift together while the edit is processed sends this
                        ' id to the dialog branch.
                        If My.Computer.Keyboard.CtrlKeyDown = True AndAlso My.Computer.Keyboard.ShiftKeyDown = True Then
                            DoCode = False
                        End If
                        ' Nothing happens for this id when coding applies and no shift-coding
                        ' insert is in progress; every other case goes on to the dialog checks.
                        If DoCode AndAlso (Vagtervalg_new.ShiftCodingThereAreInsertingNow Is Nothing OrElse Vagtervalg_new.ShiftCodingThereAreInsertingNow = "") Then
                        Else
                            Dim Dang As String = ""
                            ' Dang is the person's entry in Plan_new.navn for the same code slot,
                            ' found with the same column-to-slot rounding.
                            For iXL = 0 To Plan_new.Maxnavnid1
                                If Plan_new.navn(iXL, 0, 0) = newinsert_ar(Ids_tm) Then
                                    Dim XCOL As Integer = Math.Round((Plan_new.DataGridView1.CurrentCellAddress.X - 1) / 2)
                                    Dang = Plan_new.navn(iXL, 2 + XCOL, 2)
                                    Exit For
                                End If
                            Next
                            Dim S As Object = New SingleUser
                            GetSingelUserFromId1(S, newinsert_ar(Ids_tm))
                            ' The dialog is shown only when that entry holds a "Tj:" text longer
                            ' than five characters, or when the person has a PlanAnsatSD value.
                            If (InStr(Dang, "Tj:") > 0 AndAlso Dang.Length > 5) OrElse S.PlanAnsatSD <> "" Then
                                ' The cell rectangle is in grid coordinates, so the grid's Left
                                ' and Top and one row height are added to place the dialog just
                                ' below the cell.
                                Dim De1 As Integer = Plan_new.DataGridView1.Rows(Plan_new.DataGridView1.CurrentCellAddress.Y).Height
                                Dim Autopos As Rectangle = Plan_new.DataGridView1.GetCellDisplayRectangle(Plan_new.DataGridView1.CurrentCellAddress.X, Plan_new.DataGridView1.CurrentCellAddress.Y, False)
                                Autopos.X = Autopos.X + Plan_new.DataGridView1.Left
                                Autopos.Y = Autopos.Y + Plan_new.DataGridView1.Top + De1
                                MTTKoder_indsat.X = Autopos.X
                                MTTKoder_indsat.Y = Autopos.Y

                                MTTKoder_indsat.Id1 = newinsert_ar(Ids_tm)
                                vl = "Ja"
                                MTTKoder_indsat.Col_der_rettes = Plan_new.DataGridView1.CurrentCellAddress.X
                                MTTKoder_indsat.Row_der_rettes = Plan_new.DataGridView1.CurrentCellAddress.Y
                                ' MTTKoder_indsat gets its target id, column and row from the
                                ' shared fields set above, so they must be assigned before
                                ' ShowDialog, which blocks until the dialog closes.
                                Dim MTTKOD As New MTTKoder_indsat
                                MTTKOD.ShowDialog(Plan_new)

                                Plan_new.CheckBoxKoder.Checked = False

                                ' When the row has an InsertTime other than empty or "0", the cell
                                ' is rewritten from TjekForInsertTimeValues. That call receives
                                ' the next column's value, the slot's day codes, the date and the
                                ' row's time ranges.
                                If Plan_new.DGV1ST(Plan_new.DataGridView1.CurrentCellAddress.Y).InsertTime <> "" Then
                                    If Plan_new.DGV1ST(Plan_new.DataGridView1.CurrentCellAddress.Y).InsertTime <> "0" Then
                                        Dim adv1() As String = Plan_new.DGV1ST(Plan_new.DataGridView1.CurrentCellAddress.Y).Avanceret_modetider.ToString.Split(Chr(255))(MTTKodePosition).Split(Chr(254))
                                        Dim FTID0 As Integer = adv1(0)
                                        Dim FTID1 As Integer = adv1(1)
                                        Dim st1 As String = FTID0
                                        Dim st2 As String = FTID1

                                        Dim startime As String = Plan_new.DGV1ST(Plan_new.DataGridView1.CurrentCellAddress.Y).Start_range
                                        Dim Slutime As String = Plan_new.DGV1ST(Plan_new.DataGridView1.CurrentCellAddress.Y).Slut_range

                                        Plan_new.DataGridView1.Rows(Plan_new.DataGridView1.CurrentCellAddress.Y).Cells(Plan_new.DataGridView1.CurrentCellAddress.X).Value = Plan_new.nr2bruger(TjekForInsertTimeValues(newinsert_ar(Ids_tm), Plan_new.DataGridView1.Rows(Plan_new.DataGridView1.CurrentCellAddress.Y).Cells(Plan_new.DataGridView1.CurrentCellAddress.X + 1).Value.ToString, Plan_new.DGV1ST(Plan_new.DataGridView1.CurrentCellAddress.Y).InsertTime, Plan_new.Nornetix_MTTKoder(MTTKodePosition), datetodato(Dato, ""), Plan_new.DGV1ST(Plan_new.DataGridView1.CurrentCellAddress.Y).Avanceret_modetider, startime, Slutime, Plan_new.plannr, Plan_new.DGV1ST(Plan_new.DataGridView1.CurrentCellAddress.Y).Fremmode_kategori, False, False), MTTKodePosition, Plan_new.DGV1ST(Plan_new.DataGridView1.CurrentCellAddress.Y).Fremmode_kategori, False)
                                    End If
                                End If
                            End If
                        End If
                        Ids_tm = Ids_tm + 1
                    End While

                    ' vl is "Ja" once any dialog has been shown. For row category "2" the whole
                    ' plan is refilled and the previous top visible row restored; otherwise only
                    ' WorkingRules runs.
                    If Plan_new.DGV1ST(row).Fremmode_kategori = "2" AndAlso vl = "Ja" Then 'Mattbandet
                        Dim toptal As Integer = Plan_new.DataGridView1.FirstDisplayedScrollingRowIndex
                        Plan_new.Plan_udfyld("")
                        Plan_new.DataGridView1.FirstDisplayedScrollingRowIndex = toptal
                    Else
                        Plan_new.WorkingRules("")
                    End If
                End If
                If newinsert <> "" Then
                    Return True
                Else
                    Return False
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns the first entry for Id1 in a comma-separated list of day codes, cut off at the next
    ''' comma. An entry without "|" is padded with "||||", and an absent id gives "[id]||||".
    ''' </summary>
    Public Function Hent_Brugers_koder_i_dag(Id1 As String, Dagens_Koder As String) As Object
        '"[" & Id1 & "]|" & Us(Id1).PlanKode & "|" & Us(Id1).PlanKode1 & "|" & Us(Id1).PlanKode2 & "|" & Us(Id1).PlanKode3 & "|"
        Dim X1 As String = (Dagens_Koder & ",").Replace(",,", ",")
        Id1 = Id1.Replace("[", "").Replace("]", "")
        ' Searching with the brackets included keeps "[7]" from matching inside "[17]".
        Dim st1 As Integer = InStr(X1, "[" & Id1 & "]")
        If st1 > 0 Then
            Dim st2 As Integer = InStr(st1, X1, ",")
            ' Example: the list "[9]|B,[7]|A|0800|1600|X" and Id1 "7" give "[7]|A|0800|1600|X".
            Hent_Brugers_koder_i_dag = (X1.Substring(st1 - 1, st2 - st1))
            If InStr(Hent_Brugers_koder_i_dag, "|") = 0 Then
                Hent_Brugers_koder_i_dag = Hent_Brugers_koder_i_dag & "||||"
            End If
        Else
            Hent_Brugers_koder_i_dag = "[" & Id1 & "]||||"
        End If

    End Function

    ''' <summary>
    ''' Unlike Hent_Brugers_koder_i_dag, this merges every entry for Id1. The second field comes
    ''' from the first matching entry, and the start, end and code triplets of all matching entries
    ''' are joined in list order.
    ''' </summary>
    Public Function Hent_Brugers_koder_i_dagV2(ByVal Id1 As String, ByVal Dagens_Koder As String) As String
        Dim formattedKoder As String = (Dagens_Koder & ",").Replace(",,", ",").Trim(","c)
        Id1 = Id1.Replace("[", "").Replace("]", "")

        If String.IsNullOrEmpty(formattedKoder) Then
            Return "[" & Id1 & "]||||"
        End If

        Dim koderArray() As String = formattedKoder.Split(","c)
        Dim brugerKoder As New Generic.List(Of String)
        Dim akt As String = ""
        Dim found1stasAKT As Boolean = False


        For Each linje As String In koderArray
            If Not String.IsNullOrEmpty(linje) AndAlso InStr(linje, "[" & Id1 & "]") > 0 Then

                Dim elems() As String = linje.Split("|"c)
                If found1stasAKT = False Then
                    akt = If(elems.Length > 1, elems(1), "")
                    found1stasAKT = True
                End If

                ' Only complete triplets are copied: an entry with four fields adds none, and any
                ' fields left after the last full triplet are dropped.
                For i As Integer = 2 To elems.Length - 3 Step 3
                    brugerKoder.Add(elems(i) & "|" & elems(i + 1) & "|" & elems(i + 2))
                Next

            End If
        Next

        If found1stasAKT AndAlso brugerKoder.Count > 0 Then
            ' Example: "[7]|A|0800|1200|X,[7]|B|1300|1600|Y" gives
            ' "[7]|A|0800|1200|X|1300|1600|Y"; the second entry's "B" is not kept.
            Return "[" & Id1 & "]|" & akt & "|" & String.Join("|", brugerKoder)
        ElseIf found1stasAKT Then
            Return "[" & Id1 & "]|" & akt & "||||"
        Else
            Return "[" & Id1 & "]||||"
        End If
    End Function
End Module
