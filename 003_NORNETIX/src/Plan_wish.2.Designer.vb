Partial Class Plan_wish
    Inherits System.Windows.Forms.Form

    Friend WithEvents Normtid As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Periode As System.Windows.Forms.Label
    Friend WithEvents FerieLabel As System.Windows.Forms.Label
    Friend WithEvents AfspLabel As System.Windows.Forms.Label
    Friend WithEvents CheckViewPerson As System.Windows.Forms.CheckBox

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents MonthCalendar1 As System.Windows.Forms.MonthCalendar
    Friend WithEvents MeddelelseTextBox As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Frem As System.Windows.Forms.Button
    Friend WithEvents Tilbage As System.Windows.Forms.Button
    Friend WithEvents PanelPakker As System.Windows.Forms.Panel
    Friend WithEvents Afbrydpakker As System.Windows.Forms.Button
    Public WithEvents PakkeDGV As System.Windows.Forms.DataGridView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FilToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedigerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ArbejdstidText As System.Windows.Forms.TextBox
    Friend WithEvents OpdaterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ValgPeriodePanel As System.Windows.Forms.Panel
    Friend WithEvents LabelValgPeriode As System.Windows.Forms.Label
    Public WithEvents PeriodeDGV As System.Windows.Forms.DataGridView
    Friend WithEvents PeriodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Ferie6ugelabel As System.Windows.Forms.Label
    Friend WithEvents DataGridView1 As NORNETIX.ClassFastDataGridView
    Friend WithEvents FarveFunktionChecked As System.Windows.Forms.CheckBox
    Friend WithEvents WeekLabel As System.Windows.Forms.Label
    Friend WithEvents TimerLock As System.Windows.Forms.Timer
    Friend WithEvents Runde As Label
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents SHdage As Label
    Friend WithEvents BFDAGE As Label
    Public WithEvents ArbejdsregelText As TextBox
    Friend WithEvents DataGridViewOptael As DataGridView
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents GroupBoxSaldi As GroupBox
    Friend WithEvents SaldiPanel As Panel
    Friend WithEvents OmsSeniorButton As Button
End Class
