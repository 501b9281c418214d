''' <summary>
''' Runs every applicable work-time rule for one selected employee and gathers their violations into
''' one list. It checks the configuration, confirms that the employee folder and the work-list file
''' exist, loads and sorts shifts through Data, collects BF shifts, and builds one shared
''' ValidationContext that every rule reads. Rules run in list order, and each rule's violations are
''' appended in turn.
''' </summary>
Public Class WorkTimeValidator

    Private ReadOnly _initializer As ValidationContextInitializer
    Private ReadOnly _validators As List(Of IWorkTimeRuleValidator)

    Public Sub New()
        _initializer = New ValidationContextInitializer()
        ' This is the default rule set, and its order is the order of violations in the result.
        _validators = New List(Of IWorkTimeRuleValidator) From {
            New DagsVarighedValidator(),
            New MaxWorkHoursValidator(),
            New PauseReglerValidator(),
            New Maaneds921Validator(),
            New DayOffValidator(),
            New BFRulesValidator(),
            New RestTimeValidator(),
            New ConsecutiveDaysValidator()
        }
    End Sub

    Public Sub New(validators As IEnumerable(Of IWorkTimeRuleValidator))
        _initializer = New ValidationContextInitializer()
        ' Lets callers supply their own rules; the sequence is copied into a list once.
        _validators = validators.ToList()
    End Sub

    Public Function ValidateUserWorkTime(config As GlobalConfig, isWeeklyLoad As Boolean,
                                         overenskomstId As Integer, overenskomstName As String,
                                         ansatDato As Integer) As List(Of WorkTimeRuleViolation)
        Dim violations As New List(Of WorkTimeRuleViolation)

        ' Guarded with If and ?. so that a missing config still yields one error rather than an
        ' exception.
        If config Is Nothing OrElse config.SingleUser Is Nothing OrElse String.IsNullOrWhiteSpace(config.SingleUser.ID) Then
            violations.Add(New WorkTimeRuleViolation(If(config IsNot Nothing, config.Id1, Nothing), config?.SingleUser?.ID, If(config IsNot Nothing, config.Dato, Nothing), 0, "Valideringsfejl", "Konfigurationsfejl: Der skal vælges en enkelt ansat") With {
                .Severity = ViolationSeverity.Error
            })
            Return violations
        End If

        Dim nyeDage = config.NyeArbejdsDage.ToList()
        ' No new work days means there is nothing to check, so an empty list is returned.
        If nyeDage Is Nothing OrElse nyeDage.Count = 0 Then
            Return violations
        End If

        Try
            Dim personaleMappe As String = config.PersonalePath & "\" & config.SingleUser.ID & "- " & config.SingleUser.Navn
            ' A missing folder is reported as an error, while a missing work-list file below just
            ' returns no violations.
            If Not My.Computer.FileSystem.DirectoryExists(personaleMappe) Then
                violations.Add(New WorkTimeRuleViolation(config.Id1, config.SingleUser.ID, config.Dato, 0, "Valideringsfejl", "Personalemappe ikke fundet") With {
                    .Severity = ViolationSeverity.Error
                })
                Return violations
            End If

            Dim filePath As String = personaleMappe & "\" & myusername & "Arbejdslister.xml"
            If Not My.Computer.FileSystem.FileExists(filePath) Then
                Return violations
            End If

            Dim data As New Data()
            data.ReadShifts(config.SingleUser.ID, config.PersonalePath)
            data.SortShiftsData()

            Dim bfShifts = BFHelper.FindShifts(config.SingleUser.ID, config.PersonalePath)
            Dim context = _initializer.Initialize(data, bfShifts, nyeDage, config, overenskomstId, overenskomstName, ansatDato)

            For Each validator In _validators
                ' Rules that are not applicable add nothing.
                If validator.IsApplicable(context) Then
                    violations.AddRange(validator.Validate(context))
                End If
            Next

        Catch ex As Exception
            ' An exception keeps everything already collected and adds one error.
            violations.Add(New WorkTimeRuleViolation(config.Id1, config.SingleUser.ID, config.Dato, 0, "Valideringsfejl", "Systemfejl: " & ex.Message) With {
                .Severity = ViolationSeverity.Error
            })
        End Try

        Return violations
    End Function

End Class
