' Declares a private shift interval record with start, end and name, plus a public enumeration of
' five staff sort orders with explicit integer values.
Imports NORNETIX.ModuleParameters
Imports NORNETIX.Shifts
Imports NORNETIX.CommonConst
Imports NORNETIX.DataIntegrity.DataIntegrityChecker
Imports NORNETIX.Edit
Imports NORNETIX.Info
Imports System.Windows.Forms.DataVisualization.Charting
Imports NORNETIX.PersonnelCode.Personnel_BL

Partial Module SchedulerModule

    Private Structure ShiftInterval
        Public Start As DateTime
        ''' <summary>
        ''' The brackets let the reserved word End serve as a field name.
        ''' </summary>
        Public [End] As DateTime
        Public Name As String
    End Structure

    ''' <summary>
    ''' The explicit values 0 to 4 let integers convert directly to these members.
    ''' </summary>
    Public Enum StaffSortOrder As Integer
        ArrayOrder = 0
        LowestHoursFirst = 1
        HighestHoursFirst = 2
        FewestCompetenciesFirst = 3
        MostCompetenciesFirst = 4
    End Enum

End Module
