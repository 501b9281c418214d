''' <summary>
''' Repræsenterer én arbejdsdag med sine shifts.
''' Shifts grupperes pr. dato via ShiftDataLoader.GroupByDay.
''' </summary>
Friend Class WorkDayInfo
    Public Property DateValue As Integer            ' Integer YYYYMMDD
    ''' <summary>
    ''' Starts empty; GroupByDay replaces it with that date's shifts.
    ''' </summary>
    Public Property Shifts As New List(Of ShiftInfo)
    ''' <summary>
    ''' Hours of active and FEA shifts only; BF-only shifts add nothing.
    ''' </summary>
    Public Property TotalHours As Decimal

    Public Property HasActiveShift As Boolean       ' Contains any true active shifts
    Public Property HasBFShift As Boolean
End Class
