''' <summary>
''' The changes made to Plan_new's plan since a day (a week back at first): the function log
''' entries written from then on, for the days from four weeks before it.
''' </summary>
Public Class Plan_Rettelser_Siden
    Inherits LogForm
    Private ReadOnly Fra_dag As New DateTimePicker With {.Left = 360, .Top = 10, .Width = 120, .Format = DateTimePickerFormat.Short, .Value = Today.AddDays(-7)}

    Public Sub New()
        Text = "Rettelser siden"
        Controls.Add(Fra_dag)
        Saet()
        AddHandler Fra_dag.ValueChanged, Sub() Plan_Rettelser_Siden_Load()
    End Sub

    Private Sub Saet()
        Aplan = CStr(Plan_new.plannr)
        Nr = ""
        Tabel = "Ugeplan"
        Siden = Fra_dag.Value.Date
        Fra.Value = Siden.AddDays(-28)
        Til.Value = Siden.AddYears(1)
    End Sub

    ''' <summary>
    ''' Shows the changes again when the window is open.
    ''' </summary>
    Public Sub Plan_Rettelser_Siden_Load()
        Saet()
        If Visible Then Vis_Click(Nothing, Nothing)
    End Sub
End Class
