''' <summary>
''' Represents a single violation of a work time rule.
''' </summary>
Public Class WorkTimeRuleViolation
    ' Violation data
    Public Property Id1 As Integer
    Public Property Initials As String
    Public Property ViolationDate As Integer
    Public Property WeekNumber As Integer
    Public Property RuleType As String
    Public Property Description As String
    ''' <summary>
    ''' A new violation is an Error and cannot be accepted unless a caller changes this.
    ''' </summary>
    Public Property Severity As ViolationSeverity = ViolationSeverity.Error
    Public Property Details As String
    Public Property CanBeAccepted As Boolean = False
    Public Property ViolationKey As String

    ' Overenskomst context (for display)
    Public Property OverenskomstId As Integer
    Public Property OverenskomstName As String
    Public Property RuleValue As String      ' Expected value from Overenskomst rule
    Public Property ActualValue As String    ' Actual value found in data
    ' Acceptance status (populated from accept dataset)
    Public Property IsAccepted As Boolean
    Public Property AcceptedBy As String
    Public Property AcceptedDate As Integer
    Public Property AcceptedTime As String

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Id1 stays 0 and Initials stays Nothing, so the legacy and accept keys start with "0|".
    ''' </summary>
    Public Sub New(ByVal dato As Integer, ByVal violationRuleType As String, ByVal beskrivelse As String)
        Me.ViolationDate = dato
        Me.RuleType = violationRuleType
        Me.Description = beskrivelse
    End Sub

    Public Sub New(ByVal employeeId As Integer, ByVal dato As Integer, ByVal week As Integer, ByVal violationRuleType As String, ByVal beskrivelse As String)
        Me.Id1 = employeeId
        Me.ViolationDate = dato
        Me.WeekNumber = week
        Me.RuleType = violationRuleType
        Me.Description = beskrivelse
    End Sub

    Public Sub New(ByVal employeeId As Integer, ByVal employeeInitials As String, ByVal dato As Integer, ByVal week As Integer, ByVal violationRuleType As String, ByVal beskrivelse As String)
        Me.Id1 = employeeId
        Me.Initials = employeeInitials
        Me.ViolationDate = dato
        Me.WeekNumber = week
        Me.RuleType = violationRuleType
        Me.Description = beskrivelse
    End Sub

    ' Legacy format compatibility: ID1|Dato|Uge|Beskrivelse
    Public Function ToLegacyFormat() As String
        ' For example, Id1 42, week 7, initials AB and description X give "42|<date>|7|AB* - X".
        ' Without initials, the "* - " part is left out.
        Return Id1.ToString() + "|" + ViolationDate.ToString() + "|" + WeekNumber.ToString() + "|" +
               If(String.IsNullOrEmpty(Initials), "", Initials + "* - ") + Description
    End Function

    ''' <summary>
    ''' Gets a display-friendly string for this violation
    ''' </summary>
    Public Function ToDisplayText() As String
        Dim date_display As Date = DatoHelper.datetodato(CStr(ViolationDate), "")
        Dim severity_text As String = GetSeverityText()
        Dim initials_text As String = If(String.IsNullOrEmpty(Initials), "", Initials & " ")
        Return date_display.ToShortDateString() & " [" & severity_text & "] " & initials_text & RuleType & ": " & Description
    End Function

    ''' <summary>
    ''' Gets severity as display text
    ''' </summary>
    Private Function GetSeverityText() As String
        Select Case Severity
            Case ViolationSeverity.Error : Return "FEJL"
            Case ViolationSeverity.Warning : Return "ADVARSEL"
            Case ViolationSeverity.Info : Return "INFO"
            ' This covers integer values cast to ViolationSeverity that match none of its members.
            Case Else : Return "UKENDT"
        End Select
    End Function

    ''' <summary>
    ''' Object to string conversion
    ''' </summary>
    Public Overrides Function ToString() As String
        ' Lists and bound controls that call ToString therefore show the display text.
        Return ToDisplayText()
    End Function
    ''' <summary>
    ''' Gets the key used to match violations against the accept dataset.
    ''' </summary>
    Public Function GetAcceptMatchKey() As String
        ' The key leaves out week, initials and description. Two violations with the same
        ' employee, date and rule type share one key, so one acceptance covers both.
        Return Id1.ToString() + "|" + ViolationDate.ToString() + "|" + RuleType
    End Function

End Class
