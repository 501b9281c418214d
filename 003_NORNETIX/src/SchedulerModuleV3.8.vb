' Declares plain data holders for the V3 scheduler: fairness counts per employee and shift type,
' per-employee planning rules with defaults, and a result object that starts out describing a
' failed, empty run.
Partial Public Module SchedulerModuleV3

    ' #####################################################################
    ' ##                V3 DATA STRUKTURER
    ' #####################################################################

    ''' <summary>
    ''' Fairness-historik pr. medarbejder og vagttype.
    ''' </summary>
    Public Class FairnessHistoryEntry
        Public Property MedarbejderId As String
        Public Property VagttypeId As String
        Public Property VagttypeNavn As String
        Public Property AntalTildelt As Integer
        Public Property VagttypeVaegt As Decimal
        Public Property PlanPeriodeStart As Integer
        Public Property PlanPeriodeSlut As Integer
    End Class

    ''' <summary>
    ''' Lokale planlægningsregler pr. medarbejder.
    ''' </summary>
    Public Class LokalRegel
        Public Property MedarbejderId As String
        Public Property MaxKonsekutiveDage As Integer = 6
        ''' <summary>
        ''' Nullable with a default of Nothing, so an unset limit can be told apart from an explicit
        ''' zero, as with the other nullable rules below.
        ''' </summary>
        Public Property MaxKonsekutivePerioder_Per_Maaned As Integer? = Nothing
        Public Property TilladerNedsatHvile As Boolean = False
        ''' <summary>
        ''' Defaults to 8 whether or not TilladerNedsatHvile is true; neither property changes the
        ''' other.
        ''' </summary>
        Public Property NedsatHvile_Timer As Integer = 8
        Public Property NedsatHvile_Max_Antal As Integer? = Nothing
        Public Property NedsatHvile_Per_Uger As Integer? = Nothing
        Public Property MinTimerPerVagt As Decimal? = Nothing
        Public Property BF_Kraever_Nedsat_Hvile As Boolean = False
    End Class

    ''' <summary>
    ''' Resultat af V3-planlægning.
    ''' </summary>
    Public Class ScheduleResult
        ''' <summary>
        ''' Until set otherwise, the result reads as unsuccessful with zero counts and an empty
        ''' message.
        ''' </summary>
        Public Property Success As Boolean = False
        Public Property TotalAssignments As Integer = 0
        Public Property UnassignedCount As Integer = 0
        Public Property ErrorMessage As String = ""
        ''' <summary>
        ''' Each instance gets its own empty list, so warnings can be added without a null check.
        ''' </summary>
        Public Property Warnings As New List(Of String)()
        Public Property MasterPlan As MasterAllocationPlan = Nothing
    End Class

End Module
