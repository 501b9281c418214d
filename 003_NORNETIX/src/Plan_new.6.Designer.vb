Partial Class Plan_new
    Inherits System.Windows.Forms.Form

    Friend WithEvents CheckBoxFolgUgeIAntalFunktion As CheckBox
    Friend WithEvents Timer_update_AntalIFunktion As Timer
    Friend WithEvents Panel22 As Panel
    Friend WithEvents OptaelLabel As Label
    Public WithEvents Datestart As DateTimePicker
    Friend WithEvents GetSaveWindowCount As Label
    Friend WithEvents PanelGetSave As Panel
    Friend WithEvents ClosePanel As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents GemOpsaetningText As TextBox
    Public WithEvents LaesSavedListView As ListView
    Friend WithEvents SletSettings As Button
    Friend WithEvents Standard As Button
    Friend WithEvents CheckBoxGrupperOptael As CheckBox
    Public WithEvents ComboBoxGrupperOptael As ComboBox
    Friend WithEvents ForespoergselLabel As Label
    Friend WithEvents Timer_updateForespoergselDGV As Timer
    Friend WithEvents OutlookLabel As Label
    Friend WithEvents PrintDocument1 As Printing.PrintDocument
    Friend WithEvents IndsaetAutmatiskVagterTilSalgToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents tom As ToolStripMenuItem
    Friend WithEvents SeLogForFordelingToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TimerKeepUserAlive As Timer
    Friend WithEvents Label29 As Label
    Friend WithEvents TypePanel As Panel
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents TypeListBox1 As CheckedListBox
    Friend WithEvents PictureBox7 As PictureBox
    Public WithEvents Panel7 As Panel
    Public WithEvents Panel6 As Panel
    Public WithEvents Panel5 As Panel
    Public WithEvents Panel12 As Panel
    Public WithEvents Dragdroptext As TextBox
    Public WithEvents TextBox4 As TextBox
    Public WithEvents ForespoergselPanel As Panel
    Public WithEvents OnskePlanToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents VerifyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OversigtToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents Label30 As Label
    Public WithEvents OptaelMedregUgedage As ComboBox
    Friend WithEvents BGWorkerRules As System.ComponentModel.BackgroundWorker
    Friend WithEvents Timer_WorkinRules_begin_dowork As Timer
End Class
