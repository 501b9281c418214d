''' <summary>
''' Bærer igennem valideringspipelinen:
''' - Konfiguration (WorkTimeRuleConfiguration)
''' - Klassifikatorer (WorkTimeCodeClassifier)
''' - Shift-grunddata (ShiftInfo) — registreringer fra vagtplanen
''' - Arbejdsdag-data (WorkDayInfo) — grupperede shifts pr. dag
''' </summary>
Friend Class ValidationContext

    ' === Konfiguration og klassifikatorer ===
    Public Property Config As WorkTimeRuleConfiguration
    Public Property Classifier As WorkTimeCodeClassifier

    ' === Shift-data (registreringer) ===
    Public Property Shifts As List(Of ShiftInfo)

    ' === Arbejdsdag-data (grupperet pr. dag) ===
    Public Property WorkDays As List(Of WorkDayInfo)


    ' === Overenskomst-data ===
    Public Property Overenskomst As OverenskomstModule.OverenskomstReglerStrukture
    Public Property OverenskomstId As Integer
    Public Property OverenskomstName As String
    Public Property SDCode As String
    Public Property NormFraction As Decimal

    ''' <summary>
    ''' Tjekker om pauseberegning er tilladt for den nuværende lokalnøgle/afdeling.
    ''' </summary>
    Public Function IsLunchBreakAllowed(gapMinutes As Decimal) As Boolean
        ' Gaps over 30 minutes or not above 0 are refused before the key or code is checked, so 45
        ' never qualifies.
        If gapMinutes > 30 OrElse gapMinutes <= 0 Then Return False
        ' A local key containing this marker allows the break for any SD code, even an empty one.
        If Config IsNot Nothing AndAlso Not String.IsNullOrEmpty(Config.Lokalnogle) AndAlso InStr(Config.Lokalnogle, "xGALNELIA") > 0 Then
            Return True
        ElseIf String.IsNullOrEmpty(SDCode) Then
            Return False
        ElseIf InStr("-33215-33223-33237-33401-33402-33403-33221-33237 nat-33216-33318-33221 nat-48890-", "-" & SDCode & "-") > 0 Then
            Return True
        ElseIf InStr("-" & SDCode & "-", "-44141") > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    '=== Hjælpe-properties til filtrering ===

    ''' <summary>Shifts der tæller som tid i tjeneste (IsActive, ikke BF).</summary>
    Public ReadOnly Property ActiveShifts As List(Of ShiftInfo)
        Get
            ' Each filtered property builds a new list on every read; changing it leaves Shifts
            ' untouched.
            If Shifts Is Nothing Then Return New List(Of ShiftInfo)
            ' BF shifts are left out even when also marked active.
            Return Shifts.Where(Function(s) s.IsActive AndAlso Not s.IsBF).ToList()
        End Get
    End Property

    ''' <summary>BF-shifts.</summary>
    Public ReadOnly Property BFShifts As List(Of ShiftInfo)
        Get
            If Shifts Is Nothing Then Return New List(Of ShiftInfo)
            Return Shifts.Where(Function(s) s.IsBF).ToList()
        End Get
    End Property

    ''' <summary>FEA-shifts.</summary>
    Public ReadOnly Property FEAShifts As List(Of ShiftInfo)
        Get
            If Shifts Is Nothing Then Return New List(Of ShiftInfo)
            Return Shifts.Where(Function(s) s.IsFEA).ToList()
        End Get
    End Property

    ''' <summary>Arbejdsdage med aktiv tjeneste.</summary>
    Public ReadOnly Property ActiveWorkDays As List(Of WorkDayInfo)
        Get
            If WorkDays Is Nothing Then Return New List(Of WorkDayInfo)
            Return WorkDays.Where(Function(d) d.HasActiveShift).ToList()
        End Get
    End Property

    ''' <summary>Arbejdsdage med BF.</summary>
    Public ReadOnly Property BFWorkDays As List(Of WorkDayInfo)
        Get
            If WorkDays Is Nothing Then Return New List(Of WorkDayInfo)
            Return WorkDays.Where(Function(d) d.HasBFShift).ToList()
        End Get
    End Property

    ''' <summary>Tjekker om en fejl er accepteret af medarbejderen.</summary>
    Public Function IsViolationAccepted(fejlText As String) As Boolean
        ' Config itself must be set; only a missing accept dataset counts as not accepted.
        If Config.AcceptDataset Is Nothing Then
            Return False
        Else
            Return FejlAcceptCheck(Config.AcceptDataset, fejlText)
        End If
    End Function

End Class
