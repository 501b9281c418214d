''' <summary>
''' An employee as the rules engine's employees/add call takes it (sent as JSON).
''' </summary>
Public Class Person
    Public topInstitutionId As String
    Public institutionId As String
    Public departmentId As String
    Public employeeId As String
    Public records As Object
End Class
