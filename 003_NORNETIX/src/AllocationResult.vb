''' <summary>
''' Whole-block counts keyed by employee ID, then function name, both case-insensitive.
''' </summary>
Public Class AllocationResult
    Public Property Weeks As Integer
    Public Property BlocksByEmployeeByFunction As New Dictionary(Of String, Dictionary(Of String, Integer))(StringComparer.OrdinalIgnoreCase)

End Class
