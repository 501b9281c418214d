' Answers placement questions by scanning a text list of records, with records separated by commas
' and fields by pipes. Field 0 is matched against the plan, fields 1 and 2 bound an inclusive date
' range, field 3 is tested for "0" or "1", field 4 is the value the lookups return, and field 9,
' when present, may be "I". Most functions filter on plan, flag, marker and dates and stop at the
' first match, returning "Ja"/"Nej" or True/False. Several also require AnsatSDTjek or
' AnsatSDTjek_I_En_Del_Af_Periodend to accept the same dates for a second list.
' findBeregningsRegel and findBeregningsRegelAndEnd read that second list's layout, where fields 0
' and 1 are the range.
Partial Module Plan_funk
    ''' <summary>
    ''' Returns "Ja" when a record for Plan has field 3 "1" and an end date (field 2) not before
    ''' today, so both running and future records count. Otherwise it returns "Nej".
    ''' </summary>
    Function Ansat_I_Fremtid_Som_Timelønned(Plan As String, dato As String)
        Ansat_I_Fremtid_Som_Timelønned = "Nej"
        Dim arraydato = dato.Split(",")
        For J = 0 To arraydato.Count - 1
            Dim ardato = arraydato(J).Split("|")
            ' A trailing or doubled comma leaves an empty piece that splits into one field, and
            ' this check skips it. Any record with two or more fields must have at least four, or
            ' reading field 3 throws.
            If ardato.Count > 1 Then
                If ardato(0) = Plan Then
                    If ardato(3) = "1" Then
                        ' Today comes from DatoHelper.datotodate applied to the short date text. A
                        ' record ending today passes and one ending yesterday fails.
                        If DatoHelper.datotodate(Date.Now.ToShortDateString) <= ardato(2) Then
                            Ansat_I_Fremtid_Som_Timelønned = "Ja"
                            Exit For
                        End If
                    End If
                End If
            End If
        Next
        Return Ansat_I_Fremtid_Som_Timelønned
    End Function
    ''' <summary>
    ''' Day test for field 3 "1". The check requires field 1 &lt;= dat &lt;= field 2, so dat
    ''' 20240315 matches 20240301|20240331 but not a record ending 20240314.
    ''' </summary>
    Function Ansat_denne_dag_som_Timelonnede(Plan As String, dato As String, dat As Integer)
        Ansat_denne_dag_som_Timelonnede = "Nej"
        Dim arraydato = dato.Split(",")
        For J = 0 To arraydato.Count - 1
            Dim ardato = arraydato(J).Split("|")
            If ardato.Count > 1 Then
                If ardato(0) = Plan Then

                    If ardato(3) = "1" Then
                        ' dat is an Integer compared with a text field, so Visual Basic converts
                        ' the field to a number, and non-numeric date text throws here.
                        If dat <= ardato(2) Then
                            If dat >= ardato(1) Then
                                Ansat_denne_dag_som_Timelonnede = "Ja"
                                Exit For
                            End If
                        End If
                    End If
                End If
            End If
        Next
        Return Ansat_denne_dag_som_Timelonnede
    End Function

    ''' <summary>
    ''' Same inclusive day test, but it selects records whose field 9 is "I" and ignores field 3.
    ''' </summary>
    Function Ansat_denne_dag_Kun_Import(Plan As String, dato As String, dat As Integer)
        Ansat_denne_dag_Kun_Import = "Nej"
        Dim arraydato = dato.Split(",")
        For J = 0 To arraydato.Count - 1
            Dim ardato = arraydato(J).Split("|")
            ' Length >= 10 guards the read of field 9, so shorter records never match.
            If ardato.Count > 1 AndAlso ardato.Length >= 10 Then
                If ardato(0) = Plan Then
                    If ardato(9) = "I" Then
                        If dat <= ardato(2) Then
                            If dat >= ardato(1) Then
                                Ansat_denne_dag_Kun_Import = "Ja"
                                Exit For
                            End If
                        End If
                    End If
                End If
            End If
        Next
        Return Ansat_denne_dag_Kun_Import
    End Function

    ''' <summary>
    ''' Matches a record for Plan that has not ended before today and either has field 3 "0", or has
    ''' field 3 "1" without "I" in field 9.
    ''' </summary>
    Function Ansat_I_Fremtid_Som_Fast_Timelønnede_Paa_Min_1_Plan_UdenAutomatiskoprettelse(Plan As String, dato As String)
        Ansat_I_Fremtid_Som_Fast_Timelønnede_Paa_Min_1_Plan_UdenAutomatiskoprettelse = "Nej"
        Dim arraydato = dato.Split(",")
        For J = 0 To arraydato.Count - 1
            Dim ardato = arraydato(J).Split("|")
            If ardato.Count > 1 Then
                If ardato(0) = Plan AndAlso ardato(3) = "0" AndAlso DatoHelper.datotodate(Date.Now.ToShortDateString) <= ardato(2) Then
                    Ansat_I_Fremtid_Som_Fast_Timelønnede_Paa_Min_1_Plan_UdenAutomatiskoprettelse = "Ja"
                    Exit For
                ElseIf ardato.Count <= 9 AndAlso ardato(0) = Plan AndAlso ardato(3) = "1" AndAlso DatoHelper.datotodate(Date.Now.ToShortDateString) <= ardato(2) Then
                    Ansat_I_Fremtid_Som_Fast_Timelønnede_Paa_Min_1_Plan_UdenAutomatiskoprettelse = "Ja"
                    Exit For
                ElseIf ardato.Count > 9 AndAlso ardato(0) = Plan AndAlso ardato(3) = "1" AndAlso DatoHelper.datotodate(Date.Now.ToShortDateString) <= ardato(2) AndAlso ardato(9) <> "I" Then
                    Ansat_I_Fremtid_Som_Fast_Timelønnede_Paa_Min_1_Plan_UdenAutomatiskoprettelse = "Ja"
                    Exit For
                End If

            End If
        Next
        Return Ansat_I_Fremtid_Som_Fast_Timelønnede_Paa_Min_1_Plan_UdenAutomatiskoprettelse
    End Function

    ''' <summary>
    ''' Ignores the plan field: a field-3 "0" record on any plan that ends today or later gives
    ''' "Ja".
    ''' </summary>
    Function Ansat_I_Fremtid_Som_Fast_Paa_Min_1_Plan(dato As String)
        Ansat_I_Fremtid_Som_Fast_Paa_Min_1_Plan = "Nej"
        Dim arraydato = dato.Split(",")
        For J = 0 To arraydato.Count - 1
            Dim ardato = arraydato(J).Split("|")
            If ardato.Count > 1 Then
                If ardato(3) = "0" Then
                    If DatoHelper.datotodate(Date.Now.ToShortDateString) <= ardato(2) Then
                        Ansat_I_Fremtid_Som_Fast_Paa_Min_1_Plan = "Ja"
                        Exit For
                    End If
                End If
            End If
        Next
        Return Ansat_I_Fremtid_Som_Fast_Paa_Min_1_Plan
    End Function

    ''' <summary>
    ''' Plan-independent form of the previous rule: the record needs field 3 "0", or field 3 "1"
    ''' without the "I" marker, and an end date on or after today.
    ''' </summary>
    Function Ansat_I_Fremtid_Som_Fast_Eller_Timelønnet_Uden_ImportFraAndenPlan_Paa_Min_1_Plan(dato As String)
        Ansat_I_Fremtid_Som_Fast_Eller_Timelønnet_Uden_ImportFraAndenPlan_Paa_Min_1_Plan = "Nej"
        Dim arraydato = dato.Split(",")
        For J = 0 To arraydato.Count - 1
            Dim ardato = arraydato(J).Split("|")
            If ardato.Count > 1 Then
                If ardato(3) = "0" AndAlso DatoHelper.datotodate(Date.Now.ToShortDateString) <= ardato(2) Then
                    Ansat_I_Fremtid_Som_Fast_Eller_Timelønnet_Uden_ImportFraAndenPlan_Paa_Min_1_Plan = "Ja"
                    Exit For
                ElseIf ardato.Count <= 9 AndAlso ardato(3) = "1" AndAlso DatoHelper.datotodate(Date.Now.ToShortDateString) <= ardato(2) Then
                    Ansat_I_Fremtid_Som_Fast_Eller_Timelønnet_Uden_ImportFraAndenPlan_Paa_Min_1_Plan = "Ja"
                    Exit For
                ElseIf ardato.Count > 9 AndAlso ardato(3) = "1" AndAlso DatoHelper.datotodate(Date.Now.ToShortDateString) <= ardato(2) AndAlso ardato(9) <> "I" Then
                    Ansat_I_Fremtid_Som_Fast_Eller_Timelønnet_Uden_ImportFraAndenPlan_Paa_Min_1_Plan = "Ja"
                    Exit For
                End If
            End If
        Next
        Return Ansat_I_Fremtid_Som_Fast_Eller_Timelønnet_Uden_ImportFraAndenPlan_Paa_Min_1_Plan
    End Function

    ''' <summary>
    ''' Plan-specific test for a field-3 "0" record that has not ended before today.
    ''' </summary>
    Function Ansat_I_Fremtid_Som_Fast(Plan As String, dato As String)
        Ansat_I_Fremtid_Som_Fast = "Nej"
        Dim arraydato = dato.Split(",")
        For J = 0 To arraydato.Count - 1
            Dim ardato = arraydato(J).Split("|")
            If ardato.Count > 1 Then
                If ardato(0) = Plan Then
                    If ardato(3) = "0" Then
                        If DatoHelper.datotodate(Date.Now.ToShortDateString) <= ardato(2) Then
                            Ansat_I_Fremtid_Som_Fast = "Ja"
                            Exit For
                        End If
                    End If
                End If
            End If

        Next
        Return Ansat_I_Fremtid_Som_Fast
    End Function

    ''' <summary>
    ''' Unlike the other day tests, this one returns "Nej" for a Nothing or empty dato instead of
    ''' splitting it.
    ''' </summary>
    Function Ansat_denne_dag_som_Fast(Plan As String, dato As String, dat As Integer)
        Ansat_denne_dag_som_Fast = "Nej"
        If dato IsNot Nothing Then
            If dato.ToString <> "" Then
                Dim arraydato = dato.Split(",")
                For J = 0 To arraydato.Count - 1
                    Dim ardato = arraydato(J).Split("|")
                    If ardato.Count > 1 Then
                        If ardato(0) = Plan Then
                            If ardato(3) = "0" Then
                                If dat <= ardato(2) Then
                                    If dat >= ardato(1) Then
                                        Ansat_denne_dag_som_Fast = "Ja"
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End If
        Return Ansat_denne_dag_som_Fast
    End Function

    ''' <summary>
    ''' Returns True when a record for PlanNr overlaps DatoFra..DatoTil, is either field 3 "0" or
    ''' field 3 "1" without field 9 "I", and AnsatSDTjek_I_En_Del_Af_Periodend accepts the same
    ''' period for AnsatSD.
    ''' </summary>
    Function Ansat_I_En_Del_Af_Perioden_Som_Fast_eller_Vikar(PlanNr As String, PlanAnsat As String, DatoFra As String, DatoTil As String, Optional AnsatSD As String = "") As Boolean
        ' Replacing Nothing with an empty string keeps the AnsatSD.ToString calls below from
        ' failing when the caller passes Nothing.
        If AnsatSD Is Nothing Then AnsatSD = ""
        Dim Ansat_I_En_Del_Af_Perioden_Fast = False
        If PlanAnsat IsNot Nothing Then
            If PlanAnsat.ToString <> "" Then
                Dim arrayplananengang = PlanAnsat.Split(",")
                For J = 0 To arrayplananengang.Count - 1
                    Dim arangang = arrayplananengang(J).Split("|")
                    If arangang.Count > 1 Then
                        If arangang(0) = PlanNr Then
                            If arangang(3) = "0" Then
                                ' Both sides are strings, so the comparison is textual and follows
                                ' date order only while all dates have the same digit count. For
                                ' example, period 20240110-20240120 overlaps record
                                ' 20240115-20240301 because "20240110" <= "20240301" and
                                ' "20240120" >= "20240115".
                                If DatoFra <= arangang(2) AndAlso DatoTil >= arangang(1) Then
                                    ' CInt needs numeric text in DatoFra and DatoTil. If the check
                                    ' fails, the loop continues, so a later record can still
                                    ' match.
                                    If AnsatSDTjek_I_En_Del_Af_Periodend(CInt(DatoFra), CInt(DatoTil), AnsatSD.ToString) = True Then
                                        Ansat_I_En_Del_Af_Perioden_Fast = True
                                        Exit For
                                    End If
                                End If
                            Else
                                ' Reached for any field-3 value other than "0", and the plan and
                                ' flag are tested again. With nine or fewer fields there is no
                                ' marker to exclude.
                                If arangang.Count <= 9 AndAlso arangang(0) = PlanNr AndAlso arangang(3) = "1" AndAlso DatoFra <= arangang(2) AndAlso DatoTil >= arangang(1) Then
                                    If AnsatSDTjek_I_En_Del_Af_Periodend(CInt(DatoFra), CInt(DatoTil), AnsatSD.ToString) = True Then
                                        Ansat_I_En_Del_Af_Perioden_Fast = True
                                        Exit For
                                    End If
                                Else
                                    ' Runs only when the previous condition failed, so a record
                                    ' with more than nine fields qualifies only if field 9 is not
                                    ' "I".
                                    If arangang.Count > 9 AndAlso arangang(0) = PlanNr AndAlso arangang(3) = "1" AndAlso DatoFra <= arangang(2) AndAlso DatoTil >= arangang(1) AndAlso arangang(9) <> "I" Then
                                        If AnsatSDTjek_I_En_Del_Af_Periodend(CInt(DatoFra), CInt(DatoTil), AnsatSD.ToString) = True Then
                                            Ansat_I_En_Del_Af_Perioden_Fast = True
                                            Exit For
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End If
        Return Ansat_I_En_Del_Af_Perioden_Fast
    End Function

    ''' <summary>
    ''' True only for an overlapping field-3 "1" record for PlanNr whose field 9 is "I". AnsatSD is
    ''' normalised but never consulted, so no second-list check applies here.
    ''' </summary>
    Function Ansat_I_En_Del_Af_Perioden_Som_Import(PlanNr As String, PlanAnsat As String, DatoFra As String, DatoTil As String, Optional AnsatSD As String = "") As Boolean
        If AnsatSD Is Nothing Then AnsatSD = ""
        Dim Ansat_I_En_Del_Af_Perioden_Fast = False
        If PlanAnsat IsNot Nothing Then
            If PlanAnsat.ToString <> "" Then
                Dim arrayplananengang = PlanAnsat.Split(",")
                For J = 0 To arrayplananengang.Count - 1
                    Dim arangang = arrayplananengang(J).Split("|")
                    If arangang.Count > 1 Then
                        If arangang.Count > 9 AndAlso arangang(0) = PlanNr AndAlso arangang(3) = "1" AndAlso DatoFra <= arangang(2) AndAlso DatoTil >= arangang(1) AndAlso arangang(9) = "I" Then
                            Ansat_I_En_Del_Af_Perioden_Fast = True
                            Exit For

                        End If
                    End If
                Next
            End If
        End If
        Return Ansat_I_En_Del_Af_Perioden_Fast
    End Function
    ''' <summary>
    ''' Single-day form of the period test: DatoFra must lie inside the record range inclusively,
    ''' and AnsatSDTjek is called with DatoFra as both ends.
    ''' </summary>
    Function Ansat_Denne_Dag_Som_Fast_eller_Vikar(PlanNr As String, PlanAnsat As String, DatoFra As String, Optional AnsatSD As String = "") As Boolean
        If AnsatSD Is Nothing Then AnsatSD = ""
        Dim Ansat_denne_dag_Fast = False
        If PlanAnsat IsNot Nothing Then
            If PlanAnsat.ToString <> "" Then
                Dim arrayplananengang = PlanAnsat.Split(",")
                For J = 0 To arrayplananengang.Count - 1
                    Dim arangang = arrayplananengang(J).Split("|")
                    If arangang.Count > 1 Then
                        If arangang(0) = PlanNr Then
                            If arangang(3) = "0" Then
                                ' DatoFra is a string, so both bounds are compared as text, for
                                ' example "20240315" against "20240301" and "20240331".
                                If DatoFra <= arangang(2) AndAlso DatoFra >= arangang(1) Then
                                    If AnsatSDTjek(CInt(DatoFra), CInt(DatoFra), AnsatSD.ToString) = True Then
                                        Ansat_denne_dag_Fast = True
                                        Exit For
                                    End If
                                End If
                            Else
                                If arangang.Count <= 9 AndAlso arangang(0) = PlanNr AndAlso arangang(3) = "1" AndAlso DatoFra <= arangang(2) AndAlso DatoFra >= arangang(1) Then
                                    If AnsatSDTjek(CInt(DatoFra), CInt(DatoFra), AnsatSD.ToString) = True Then
                                        Ansat_denne_dag_Fast = True
                                        Exit For
                                    End If
                                Else
                                    If arangang.Count > 9 AndAlso arangang(0) = PlanNr AndAlso arangang(3) = "1" AndAlso DatoFra <= arangang(2) AndAlso DatoFra >= arangang(1) AndAlso arangang(9) <> "I" Then
                                        If AnsatSDTjek(CInt(DatoFra), CInt(DatoFra), AnsatSD.ToString) = True Then
                                            Ansat_denne_dag_Fast = True
                                            Exit For
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End If
        Return Ansat_denne_dag_Fast
    End Function

    ''' <summary>
    ''' Returns "Ja" when any record for PlanNr overlaps the period, whatever its field 3 or 9, as
    ''' long as AnsatSDTjek_I_En_Del_Af_Periodend approves the period.
    ''' </summary>
    Function Ansat_I_En_Del_Af_Perioden(PlanNr As String, PlanAnsat As String, DatoFra As String, DatoTil As String, Optional AnsatSD As String = "")
        Ansat_I_En_Del_Af_Perioden = "Nej"
        If PlanAnsat IsNot Nothing Then
            If PlanAnsat.ToString <> "" Then
                Dim arrayplananengang = PlanAnsat.Split(",")
                For J = 0 To arrayplananengang.Count - 1
                    Dim arangang = arrayplananengang(J).Split("|")
                    If arangang.Count > 1 Then
                        ' The result depends only on the arguments, so every record gets the same
                        ' answer. AnsatSD must not be Nothing, because this function does not
                        ' replace it with an empty string before calling ToString.
                        Dim AnsatSDOK = AnsatSDTjek_I_En_Del_Af_Periodend(CInt(DatoFra), CInt(DatoTil), AnsatSD.ToString)
                        If arangang(0) = PlanNr Then
                            If DatoFra <= arangang(2) AndAlso DatoTil >= arangang(1) Then
                                If AnsatSDOK = True Then
                                    Ansat_I_En_Del_Af_Perioden = "Ja"
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End If
        Return Ansat_I_En_Del_Af_Perioden
    End Function
    ''' <summary>
    ''' Overlap test for field-3 "0" records on PlanNr, with no second-list check.
    ''' </summary>
    Function Ansat_I_En_Del_Af_Perioden_Fast(PlanNr As String, PlanAnsat As String, DatoFra As String, DatoTil As String)
        Ansat_I_En_Del_Af_Perioden_Fast = "Nej"
        If PlanAnsat IsNot Nothing Then
            If PlanAnsat.ToString <> "" Then
                Dim arrayplananengang = PlanAnsat.Split(",")
                For J = 0 To arrayplananengang.Count - 1
                    Dim arangang = arrayplananengang(J).Split("|")
                    If arangang.Count > 1 Then
                        If arangang(0) = PlanNr AndAlso arangang(3) = "0" Then
                            If DatoFra <= arangang(2) AndAlso DatoTil >= arangang(1) Then

                                Ansat_I_En_Del_Af_Perioden_Fast = "Ja"
                                Exit For

                            End If
                        End If
                    End If
                Next
            End If
        End If
        Return Ansat_I_En_Del_Af_Perioden_Fast
    End Function
    ''' <summary>
    ''' Returns the smallest start field among overlapping field-3 "0" records for PlanNr, or
    ''' 99981231 when none match. There is no early exit: with matches starting 20240105 and
    ''' 20231201, the result is 20231201.
    ''' </summary>
    Function Ansat_Find_First_Date_as_Fast_Ansat_In_Period(PlanNr As String, PlanAnsat As String, DatoFra As String, DatoTil As String)
        Ansat_Find_First_Date_as_Fast_Ansat_In_Period = 99981231
        If PlanAnsat IsNot Nothing Then
            If PlanAnsat.ToString <> "" Then
                Dim arrayplananengang = PlanAnsat.Split(",")
                For J = 0 To arrayplananengang.Count - 1
                    Dim arangang = arrayplananengang(J).Split("|")
                    If arangang.Count > 1 Then
                        If arangang(0) = PlanNr AndAlso arangang(3) = "0" Then
                            If DatoFra <= arangang(2) AndAlso DatoTil >= arangang(1) Then
                                ' The result holds the number 99981231 until the first match
                                ' stores field 1 as text. After that, late binding compares two
                                ' strings.
                                If arangang(1) < Ansat_Find_First_Date_as_Fast_Ansat_In_Period Then
                                    Ansat_Find_First_Date_as_Fast_Ansat_In_Period = arangang(1)
                                End If
                            End If
                        End If

                    End If
                Next
            End If
        End If
        Return Ansat_Find_First_Date_as_Fast_Ansat_In_Period
    End Function

    ''' <summary>
    ''' Returns field 4 of the record for Plan whose inclusive range contains Dato, or "" if none
    ''' does. There is no Exit, so when ranges overlap the last matching record wins.
    ''' </summary>
    Function Tj_nr_denne_dag(Plan As String, Plan_Ansat As String, Dato As Integer)
        If Plan_Ansat Is Nothing OrElse Plan_Ansat.Length < 2 Then
            Return ""
        End If
        Dim Tj_denne = ""
        ' Substring(1, ...) drops the first character, which assumes a leading comma. Nothing or
        ' text shorter than two characters has already returned "".
        Dim arrayplan = Plan_Ansat.Substring(1, Plan_Ansat.Length - 1).Split(",")
        For J = 0 To arrayplan.Count - 1

            Dim aransat = arrayplan(J).Split("|")

            ' There is no field-count guard here. An empty piece yields field 0 "", so it passes
            ' only when Plan is empty.
            If aransat(0) = Plan Then
                If aransat(1) <= Dato AndAlso aransat(2) >= Dato Then
                    Tj_denne = aransat(4)
                End If
            End If
        Next
        Return Tj_denne
    End Function

    ''' <summary>
    ''' Uses the second-list layout: field 0 is the start, field 1 the end and field 4 the returned
    ''' value. The first record whose inclusive range holds Dat wins, and "" means none.
    ''' </summary>
    Function findBeregningsRegel(Dat As Integer, PlanAnsatSD As String)
        Dim FundetRegel = ""
        ' Trim(",") drops commas at both ends, and the check below skips empty pieces from doubled
        ' commas. PlanAnsatSD must not be Nothing.
        Dim arraydato = PlanAnsatSD.Trim(",").Split(",")
        For Jeu = 0 To arraydato.Length - 1
            If arraydato(Jeu) <> "" Then
                Dim ardato = arraydato(Jeu).Split("|")
                If ardato(0) <= Dat AndAlso ardato(1) >= Dat Then
                    FundetRegel = ardato(4)
                    Exit For
                End If
            End If
        Next
        Return FundetRegel
    End Function

    ''' <summary>
    ''' Same search, but it returns field 4 and the end date joined by a pipe. For example, record
    ''' 20240101|20241231|x|y|R gives "R|20241231".
    ''' </summary>
    Function findBeregningsRegelAndEnd(Dat As Integer, PlanAnsatSD As String)
        Dim FundetRegel = ""
        Dim arraydato = PlanAnsatSD.Trim(",").Split(",")
        For Jeu = 0 To arraydato.Length - 1
            If arraydato(Jeu) <> "" Then
                Dim ardato = arraydato(Jeu).Split("|")
                If ardato(0) <= Dat AndAlso ardato(1) >= Dat Then
                    FundetRegel = ardato(4) & "|" & ardato(1)
                    Exit For
                End If
            End If
        Next
        Return FundetRegel
    End Function

    ''' <summary>
    ''' Returns "Ja" when a record for Plan covers Dato and AnsatSDTjek accepts Dato as a one-day
    ''' period. Fields 3 and 9 are not examined.
    ''' </summary>
    Function Ansat_denne_dag(Plan As String, Plan_Ansat As String, Dato As Integer, Optional AnsatSD As String = "")
        If Plan_Ansat Is Nothing OrElse Plan_Ansat.Length < 2 Then
            Return "Nej"
        End If
        Dim Ansatdenne = "Nej"
        Dim arrayplan = Plan_Ansat.Trim(",").Split(",")
        For J = 0 To arrayplan.Count - 1

            Dim aransat = arrayplan(J).Split("|")
            ' Evaluated on every pass although it does not depend on the record, so each iteration
            ' gets the same answer.
            Dim AnsatSDOK = AnsatSDTjek(Dato, Dato, AnsatSD)
            If aransat(0) = Plan Then
                If aransat(1) <= Dato AndAlso aransat(2) >= Dato Then
                    If AnsatSDOK = True Then
                        Ansatdenne = "Ja"
                        Exit For
                    End If
                End If
            End If
        Next
        Return Ansatdenne
    End Function

    ''' <summary>
    ''' Returns "Ja" when a record for Plan covers Dato and has "I" in field 9, and records shorter
    ''' than ten fields never match. The loop has no early exit, but once the result is "Ja" it is
    ''' never set back to "Nej".
    ''' </summary>
    Function Importeret_denne_dag(Plan As String, Plan_Ansat As String, Dato As Integer)
        If Plan_Ansat Is Nothing OrElse Plan_Ansat.Length < 2 Then
            Return "Nej"
        End If
        Dim Ansatdenne = "Nej"
        Dim arrayplan = Plan_Ansat.Trim(",").Split(",")
        For J = 0 To arrayplan.Count - 1

            Dim aransat = arrayplan(J).Split("|")

            If aransat(0) = Plan Then
                If aransat(1) <= Dato AndAlso aransat(2) >= Dato Then

                    If aransat.Length >= 10 AndAlso aransat(9) = "I" Then
                        Ansatdenne = "Ja"
                    End If
                End If
            End If
        Next
        Return Ansatdenne
    End Function

    ''' <summary>
    ''' Collects the distinct field-4 values of records whose range overlaps Start..Slut and joins
    ''' them with " / ". A Plannr of "0" accepts every plan; any other value must equal field 0.
    ''' </summary>
    Function Find_lonnummer(ansat_periode As String(), Optional Start As Integer = 0, Optional Slut As Integer = 0, Optional Plannr As String = "0")
        Dim returneres = ""
        Dim d = 0
        ' A zero Start or Slut means today, so omitting both selects records that cover today.
        If Start = 0 Then Start = DatoHelper.datotodate(Date.Now.ToShortDateString)
        If Slut = 0 Then Slut = DatoHelper.datotodate(Date.Now.ToShortDateString)
        Dim pernrepeat = ""
        While d < ansat_periode.Count
            Dim ardato = ansat_periode(d).Split("|")
            If ardato.Count > 2 Then
                ' And and AndAlso share precedence and OrElse binds looser, so this reads (overlap
                ' AndAlso Plannr = "0") OrElse (overlap AndAlso Plannr = field 0). The
                ' non-short-circuit And reads only fields 1 and 2, which Count > 2 guarantees.
                If ardato(1) <= Slut And ardato(2) >= Start AndAlso Plannr = "0" OrElse ardato(1) <= Slut And ardato(2) >= Start AndAlso Plannr = ardato(0) Then
                    ' Field 4 is read here, so a record with three or four fields throws. Values
                    ' "" and "Tj: " are left out.
                    If ardato(4) <> "Tj: " AndAlso ardato(4) <> "" Then

                        ' pernrepeat keeps each added value wrapped in pipes, so "|1|" does not
                        ' match inside "|12|". For example, adding "12", "12" and "7" yields "12 /
                        ' 7".
                        If InStr(pernrepeat, "|" & ardato(4) & "|") = 0 Then
                            If returneres <> "" Then returneres = returneres & " / "
                            returneres = returneres & ardato(4)
                            pernrepeat = pernrepeat & "|" & ardato(4) & "|"
                        End If
                    End If
                End If
            End If
            d += 1
        End While
        Return returneres
    End Function
End Module
