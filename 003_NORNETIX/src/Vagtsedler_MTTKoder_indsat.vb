''' <summary>
''' The codes of employee Id1 on day Dato from a shift note (Vagtsedler): Dagenskode holds the
''' codes the note gives, "[Id1]|x|fra|til|kode|...", DagensOrgkode the codes the plan had. Saving
''' stores the lines as the employee's codes of the day and sets Save_Cancel to "Save".
''' </summary>
Public Class Vagtsedler_MTTKoder_indsat
    Inherits MTTKoder_indsat
    Public Shared Plannr As Integer
    Public Shared Dato As String = ""
    Public Shared Dagenskode As String = ""
    Public Shared DagensOrgkode As String = ""
    Public Shared Save_Cancel As String = ""

    Protected Overrides Sub Forbered()
        Save_Cancel = "Cancel"
        StartPosition = FormStartPosition.CenterParent
        mPlannr = Plannr
        mDato = CInt(Dato)
        Vis(Dagenskode)
    End Sub

    Protected Overrides Function Gem() As Boolean
        If Not GemLinjer() Then Return False
        Save_Cancel = "Save"
        Return True
    End Function
End Class
