Partial Class Plan_new
    Inherits System.Windows.Forms.Form

    Friend WithEvents TimerScroll As Timer
    Friend WithEvents contextMenuForColumn2 As ContextMenuStrip
    Friend WithEvents Beskrivelse_tekstbox As WebBrowser
    Friend WithEvents ToolTip4 As ToolTip
    Friend WithEvents PrintDenneUgeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PrintPersonligPlanToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LogudPanel As Panel
    Friend WithEvents Button2 As Button
    Friend WithEvents LoggetUdLabel As Label
    Friend WithEvents TimerForespoergelBlink As Timer
    Friend WithEvents PictureForspoerg As PictureBox
    Friend WithEvents TimeoversigtToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ListViewNormMinus As ListView
    Friend WithEvents DetaljeretDagsplanToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RuleplanToolStripMenuItem As ToolStripMenuItem
    Public WithEvents CheckBoxFremmodte As CheckBox
    Friend WithEvents TimerCheckIn As Timer
    Public WithEvents PictureBox10 As PictureBox
    Friend WithEvents CheckPersonaleIndToolStripMenuItem As ToolStripMenuItem
    Public WithEvents DataGridView1 As ClassFastDataGridView
    Friend WithEvents UdrulToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RedigerRulleplanerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LukkeperioderToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents VagtkoderToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SeRettelserSidenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Tirsdagrest As Label
    Friend WithEvents OverføreNormtimerToolStripMenuItem As ToolStripMenuItem
    Public WithEvents CheckedListBox1 As CheckedListBox
    Friend WithEvents TimerForUpdates As Timer
    Friend WithEvents AddRowBefore As Button
    Friend WithEvents LønIndberetningToolStripMenuItem As ToolStripMenuItem
End Class
