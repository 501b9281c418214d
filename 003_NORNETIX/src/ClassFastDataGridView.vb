''' <summary>
''' The program's grid: a DataGridView that draws double-buffered, so large plans scroll and
''' repaint without flicker.
''' </summary>
Public Class ClassFastDataGridView
    Inherits DataGridView

    Public Sub New()
        MyBase.New()
        Me.DoubleBuffered = True
    End Sub
End Class
