''' <summary>
''' The splash screen, closed by restart before an installed update restarts the program.
''' </summary>
Public Class SplashScreen1
    Inherits Form
End Class
