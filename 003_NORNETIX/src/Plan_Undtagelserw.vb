''' <summary>
''' Declares a memberless class that is accessible only within its own assembly.
''' </summary>
Friend Class Plan_Undtagelserw
End Class
