' Stand-in for the Calendar.DayView control library: the day-view control and the appointment that
' NorneTix's personal plan shows, with the members the program uses.
Imports System.Drawing

Namespace Calendar

    Public Class DayView
        Inherits System.Windows.Forms.Control
        Public Property DaysToShow As Integer = 1
        Public Property StartDate As Date = Date.Today
    End Class

    Public Class Appointment
        Public Property StartDate As Date
        Public Property EndDate As Date
        Public Property Title As String
        Public Property Color As Color
        Public Property Locked As Boolean
    End Class
End Namespace
