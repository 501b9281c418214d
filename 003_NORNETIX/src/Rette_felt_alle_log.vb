''' <summary>
''' The log of one function on one day of a plan whose cells everybody may edit (Rette_af_alle):
''' LogForm for that function and day. The shared settings are set before the window is created.
''' </summary>
Public Class Rette_felt_alle_log
    Inherits LogForm
    Public Shared dato As Integer
    Public Shared FunktionNr As String = ""
    Public Shared Plan As String = ""

    Public Sub New()
        Aplan = Plan
        Nr = FunktionNr
        Tabel = "Ugeplan"
        Fra.Value = datetodato(dato)
        Til.Value = datetodato(dato)
        Text = "Log " & Datatodato(dato)
    End Sub
End Class
