''' <summary>
''' Window placement for the screens that run unattended, such as the big screen overview.
''' </summary>
Module WindowLayout
    ''' <summary>
    ''' Keeps Vindue above all other windows without giving it the focus.
    ''' </summary>
    Public Sub WindowBringToTopAbsoluteNoActivate(Vindue As Form)
        Vindue.TopMost = True
    End Sub
End Module
