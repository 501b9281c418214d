''' <summary>
''' Configuration object for work time rule validation.
''' Contains all parameters and data needed for rule validation.
''' </summary>
Public Class WorkTimeRuleConfiguration
    ''' <summary>
    ''' Institution identifier for multi-tenant support
    ''' </summary>
    Public Property Lokalnogle As String

    ''' <summary>
    ''' Plan number being validated
    ''' </summary>
    Public Property Plannr As String

    ''' <summary>
    ''' Employee ID (primary key)
    ''' </summary>
    Public Property Id1 As Integer

    ''' <summary>
    ''' Employee initials
    ''' </summary>
    Public Property PlanAnsat As String

    ''' <summary>
    ''' Employee object with contract and other properties
    ''' </summary>
    Public Property SingleUser As SingleUser

    ''' <summary>
    ''' Start date for counting rules (working days calculation)
    ''' </summary>
    Public Property CountDatoFrom As Integer

    ''' <summary>
    ''' End date for counting rules (working days calculation)
    ''' </summary>
    Public Property CountDatoTo As Integer

    ''' <summary>
    ''' Start date for display/output
    ''' </summary>
    Public Property ShowDatoFrom As Integer

    ''' <summary>
    ''' End date for display/output
    ''' </summary>
    Public Property ShowDatoTo As Integer

    ''' <summary>
    ''' Main ALVOVIA data dataset
    ''' </summary>
    Public Property DsNorneTix As DataSet

    ''' <summary>
    ''' Wish plan dataset (preliminary plan)
    ''' </summary>
    Public Property DsOnskePlan As DataSet

    ''' <summary>
    ''' SHF data dataset
    ''' </summary>
    Public Property DsSHF As DataSet

    ''' <summary>
    ''' Wish plan admin dataset for vagtinfo
    ''' </summary>
    Public Property DsWishPlanAdmin As DataSet

    ''' <summary>
    ''' Accept dataset containing previously accepted violations
    ''' </summary>
    Public Property AcceptDataset As DataSet

    ''' <summary>
    ''' Local institution-specific rules
    ''' </summary>
    Public Property LocalSingleRules As String

    ''' <summary>
    ''' MMT codes
    ''' </summary>
    Public Property MMT_Koder As String(,)

    ''' <summary>
    ''' Overenskomster (contract) definitions
    ''' </summary>
    Public Property Overenskomster As String(,)

    ''' <summary>
    ''' Overenskomst rules definitions
    ''' </summary>
    Public Property OverenskomstRegler As String(,)

    ''' <summary>
    ''' Accumulated violations text
    ''' </summary>
    Public Property ArbejdsTiderKonflikter As String

    ''' <summary>
    ''' Work rules text for display
    ''' </summary>
    Public Property ArbejdsregelText As String

    ''' <summary>
    ''' Indicates whether validation should stop at first error (default True)
    ''' </summary>
    Public Property StopAtError As Boolean = True

    ''' <summary>
    ''' Creates configuration for a specific employee
    ''' </summary>
    Public Shared Function CreateFor(ByVal institutionKey As String, ByVal planNumber As String, ByVal employeeId As Integer) As WorkTimeRuleConfiguration
        ' Only the key, plan and employee are set here. IsValid stays False until the caller also
        ' sets CountDatoFrom, CountDatoTo and DsNorneTix.
        Return New WorkTimeRuleConfiguration() With {
            .Lokalnogle = institutionKey,
            .Plannr = planNumber,
            .Id1 = employeeId
        }
    End Function

    ''' <summary>
    ''' Validates that required fields are properly set
    ''' </summary>
    Public Function IsValid() As Boolean
        ' Required fields
        If String.IsNullOrEmpty(Lokalnogle) Then Return False
        If String.IsNullOrEmpty(Plannr) Then Return False
        ' Zero is the Integer default, so an unset Id1 fails here the same as a negative one.
        If Id1 <= 0 Then Return False

        ' Required dates
        If CountDatoFrom <= 0 Then Return False
        ' Each date is only checked for being above zero. The two are not compared with each
        ' other, and the Show dates, SingleUser and the other datasets are not required.
        If CountDatoTo <= 0 Then Return False

        ' Required datasets
        If DsNorneTix Is Nothing Then Return False

        ' Keep these checks in step with GetValidationErrors. Otherwise a configuration could fail
        ' IsValid with an empty error text, or the reverse.
        Return True
    End Function

    ''' <summary>
    ''' Gets validation error messages
    ''' </summary>
    Public Function GetValidationErrors() As String
        ' This runs the same checks as IsValid but collects one Danish message per line instead of
        ' stopping at the first one.
        Dim errors As New System.Text.StringBuilder()

        If String.IsNullOrEmpty(Lokalnogle) Then errors.AppendLine("Lokalnogle er påkrævet")
        If String.IsNullOrEmpty(Plannr) Then errors.AppendLine("Plannr er påkrævet")
        If Id1 <= 0 Then errors.AppendLine("Id1 skal være større end 0")
        If CountDatoFrom <= 0 Then errors.AppendLine("CountDatoFrom er påkrævet")
        If CountDatoTo <= 0 Then errors.AppendLine("CountDatoTo er påkrævet")
        If DsNorneTix Is Nothing Then errors.AppendLine("DsNorneTix dataset er påkrævet")

        ' This is an empty string when every required field is set.
        Return errors.ToString()
    End Function

End Class
