''' <summary>
''' Ranks severities from Error=1 to Info=3 and defines rule validators that report whether they
''' apply to a context and return violation lists.
''' </summary>
Public Enum ViolationSeverity
    [Error] = 1
    Warning = 2
    Info = 3
End Enum
Friend Interface IWorkTimeRuleValidator
    ReadOnly Property RuleName As String
    Function IsApplicable(ByVal context As ValidationContext) As Boolean
    Function Validate(ByVal context As ValidationContext) As List(Of WorkTimeRuleViolation)
End Interface
