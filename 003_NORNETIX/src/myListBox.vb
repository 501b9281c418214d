''' <summary>
''' The drop-down list of the plan grids (exchange_ListBox); the forms fill, place and show it.
''' </summary>
Public Class myListBox
    Inherits ListBox
End Class

''' <summary>
''' The same list under the name the later plan forms use.
''' </summary>
Public Class myListBox1
    Inherits myListBox
End Class
