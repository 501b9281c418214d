''' <summary>
''' Data holder for a date range, an enabled flag and a set of suspended config IDs that starts
''' empty.
''' </summary>
Public Class HolidayPeriodInfo
    Public Property PeriodID As Integer
    Public Property Navn As String
    Public Property FromDate As Date
    Public Property ToDate As Date
    Public Property Enabled As Boolean
    Public Property SuspendedConfigIDs As New HashSet(Of Integer)
End Class
