Partial Class Plan_new_OversigtLon
    Inherits System.Windows.Forms.Form


    Friend WithEvents GemAabenstaaende As Button
    Friend WithEvents DateTimePicker2 As DateTimePicker
    Friend WithEvents Label9 As Label
    Friend WithEvents NumericUpDownDaysForward As NumericUpDown
    Friend WithEvents Label8 As Label
    Friend WithEvents DateTimePickerFrom As DateTimePicker
    Friend WithEvents Label6 As Label
    Friend WithEvents CheckBoxOpenAbcens As CheckBox
    Public WithEvents AabenstId1 As TextBox
    Friend WithEvents SletAabenstaaendeFravar As Button
    Friend WithEvents FravarPanel As Panel
    Friend WithEvents EndOpenAbcens As Button
    Friend WithEvents GenberegnNormtimerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SHFButton As Button
    Friend WithEvents TimerScroll As System.Windows.Forms.Timer
    Friend WithEvents SHFSaldi As Button
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents DataGridViewProject As DataGridView
    Friend WithEvents Planrediger As ToolStripMenuItem
    Friend WithEvents GodkendTilLønToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents RulleplanToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents VagtkoderToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ProjektNrAdminToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NormperiodeOpgørelseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RapporterToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PersonUpdateFromSDToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OverføreNormtimerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents UdrulToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RedigerRulleplanerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents UdrulLukkeperioderToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents VagtsedlerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NormPerioderAdminToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ForespørgselOmFrihedToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RedigerDataToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpretFiktivMedarbejderToolStripMenuItem As ToolStripMenuItem
    Public WithEvents SogBox As TextBox
    Friend WithEvents GenereltToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents PrintPersonligPlanToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ØnskeplanToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PanelKnap5 As Panel
    Friend WithEvents RadioButtonKont As RadioButton
    Friend WithEvents RadioButtonVagtkoder As RadioButton
End Class
