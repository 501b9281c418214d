' Defines three day-selection modes: every day, weekends only, or weekdays only.
Partial Module SchedulerModuleV3

    Public Enum DayFilterMode
        All = 0
        WeekendOnly = 1
        WeekdaysOnly = 2
    End Enum

End Module
