''' <summary>
''' The shift-note screen as the menus open it now; it is AfvigerSkema (Tag the plan, Fane the
''' page to show).
''' </summary>
Public Class AfvigerV2
    Inherits AfvigerSkema
End Class
