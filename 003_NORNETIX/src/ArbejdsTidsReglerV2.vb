''' <summary>
''' The new work time rule engine: the rule validators run over one employee's shifts in the plan
''' rows. It takes the old engine's arguments and gives its result in the old text form too, so
''' RuleEngineComparer and Get_Broken_Rules can use either engine.
''' </summary>
Public Class ArbejdsTidsReglerV2
    ''' <summary>
    ''' The violations of the last check, for the violation cache.
    ''' </summary>
    Public Property LastViolations As New List(Of WorkTimeRuleViolation)

    Public Sub TjekForArbejdsReglerV2(ByVal Lokalnogle As String, SingleUser As SingleUser, ByVal Id1 As Integer, ByVal LocalSingleRules As String, ByVal PlanAnsat As String, ByRef ArbejdsTiderKonflikter As String, ByRef ArbejdsregelText As String, ByVal dsNorneTix_ As DataSet, ByVal dsOnskePlan_ As DataSet, ByVal dsSHF As DataSet, Plannr As String, CountDatoFrom As Integer, CountDatoTo As Integer, ShowDatoFrom As Integer, ShowDatoTo As Integer, dsWishPlanAdmin_ As DataSet, MMT_Koder As String(,), Overenskomster As String(,), OverenskomstRegler As String(,), Optional AcceptDataset As DataSet = Nothing, Optional StopAtError As Boolean = True)
        Dim config As New WorkTimeRuleConfiguration With {.Lokalnogle = Lokalnogle, .Plannr = Plannr, .Id1 = Id1, .PlanAnsat = PlanAnsat, .SingleUser = SingleUser,
            .CountDatoFrom = CountDatoFrom, .CountDatoTo = CountDatoTo, .ShowDatoFrom = ShowDatoFrom, .ShowDatoTo = ShowDatoTo, .DsNorneTix = dsNorneTix_, .DsOnskePlan = dsOnskePlan_,
            .DsSHF = dsSHF, .DsWishPlanAdmin = dsWishPlanAdmin_, .AcceptDataset = AcceptDataset, .LocalSingleRules = LocalSingleRules, .MMT_Koder = MMT_Koder,
            .Overenskomster = Overenskomster, .OverenskomstRegler = OverenskomstRegler, .StopAtError = StopAtError}

        ' As in ArbejdsTidsRegler: field 0 is the norm as a share of 37 hours, 3 the agreement id and
        ' 9 the SD code; SD code 33304 or agreement 2 is the senior doctors' agreement.
        Dim Norm As String() = Plan_Wish_Module.FindNorm_Overenskomst(Plannr, PlanAnsat, CountDatoFrom, True, "xx", Overenskomster, OverenskomstRegler, SingleUser).ToString.Split("|")
        Dim classifier As New WorkTimeCodeClassifier
        classifier.ClassifyAllCodes(MMT_Koder, Norm(3), Norm(9) = "33304" OrElse Norm(3) = "2", Lokalnogle)

        Dim context As New ValidationContext With {.Config = config, .Classifier = classifier, .SDCode = Norm(9),
            .OverenskomstId = If(IsNumeric(Norm(3)), CInt(Norm(3)), 0), .NormFraction = If(IsNumeric(Norm(0)), CDec(Norm(0)), 0),
            .Overenskomst = GetUserOverenskostRegler(CountDatoFrom, CountDatoTo, Norm(3), LocalSingleRules, "", PlanAnsat, Plannr, Overenskomster, OverenskomstRegler, SingleUser)}
        For i = 0 To Overenskomster.GetLength(0) - 1
            If Overenskomster(i, 0) IsNot Nothing AndAlso Overenskomster(i, 0) = Norm(3) Then context.OverenskomstName = Overenskomster(i, 1)
        Next
        context.Shifts = ShiftDataLoader.LoadShifts(config, classifier)
        context.WorkDays = ShiftDataLoader.GroupByDay(context.Shifts)

        LastViolations = New List(Of WorkTimeRuleViolation)
        For Each validator As IWorkTimeRuleValidator In New IWorkTimeRuleValidator() {New OverlapValidator, New MaxWorkHoursValidator, New MinWorkHoursValidator, New WeeklyWorkHoursValidator,
                                                                                    New RestPeriodValidator, New DayOffValidator, New BFRulesValidator, New StregdagValidator}
            If validator.IsApplicable(context) Then LastViolations.AddRange(validator.Validate(context))
        Next
        ArbejdsTiderKonflikter = WorkRuleViolationRepository.ToLegacyKonflikter(LastViolations)
        ArbejdsregelText = WorkRuleViolationRepository.ToLegacyRegelText(LastViolations)
    End Sub
End Class
