''' <summary>
''' Each routine hides Symbol_text on one of three forms, then refreshes that form's DataGridView1
''' so the grid repaints without it.
''' </summary>
Module Plan_Symbol
    Public Sub Leave_Symbol_text()
        Plan_new.Symbol_text.Visible = False
        Plan_new.DataGridView1.Refresh()
    End Sub
    Public Sub Enter_Symbol_text_Read1()
        Planread1_new.Symbol_text.Visible = False
        Planread1_new.DataGridView1.Refresh()
    End Sub

    ''' <summary>
    ''' Same two steps, applied to the Planread2_new form.
    ''' </summary>
    Public Sub Enter_Symbol_text_Read2()
        Planread2_new.Symbol_text.Visible = False
        Planread2_new.DataGridView1.Refresh()
    End Sub
End Module
