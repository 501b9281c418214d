''' <summary>
''' The grid of the time-code editors (MTTKoderRetteDGV); the forms handle its keys and cells.
''' </summary>
Public Class MyDataGridView
    Inherits DataGridView
End Class

''' <summary>
''' The same grid under the name the later designers use.
''' </summary>
Public Class MyDataGridView1
    Inherits MyDataGridView
End Class
