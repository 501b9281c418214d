Partial Class Plan_new_OversigtLon
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents TimerLocked As System.Windows.Forms.Timer
    Friend WithEvents BackgroundWorkerLocked As System.ComponentModel.BackgroundWorker
    Friend WithEvents Label3 As Label
    Friend WithEvents ComboBoxGrupper As ComboBox
    Friend WithEvents LukToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Timer_WorkinRules_begin_dowork As System.Windows.Forms.Timer
    Friend WithEvents BGWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents ToolTip4 As ToolTip
    Friend WithEvents TrackBar1 As TrackBar
    Friend WithEvents Label2 As Label
    Friend WithEvents VisArbejdstider As CheckBox
    Friend WithEvents VisFarverForArbejdstid As CheckBox
    Friend WithEvents SorterRækkefølgeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SorterChecked As CheckBox
    Friend WithEvents ExportToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TilUdklipsholderToolStripMenuItem As ToolStripMenuItem
    Public WithEvents AfvigendeBetaler As CheckBox
    Friend WithEvents VisOptalling As Button
    Public WithEvents DataGridView1 As ClassFastDataGridView
    Friend WithEvents FunktionCheckBox As CheckBox
    Friend WithEvents Label4 As Label
    Public WithEvents PanelFOF As Panel
    Friend WithEvents AddRowBefore As Button
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents Indlaser As Label
    Friend WithEvents PanelKnap2 As Panel
    Friend WithEvents Panelknap1 As Panel
    Friend WithEvents Print As Button
    Friend WithEvents MD As CheckBox
    Friend WithEvents Panel3 As Panel
    Friend WithEvents TypePanel As Panel
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents TypeListBox1 As CheckedListBox
    Friend WithEvents VisFunktioner As CheckBox
    Public WithEvents DataGridView2 As ClassFastDataGridView
    Friend WithEvents PrintToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Button2 As Button
    Friend WithEvents Button3 As Button
End Class
