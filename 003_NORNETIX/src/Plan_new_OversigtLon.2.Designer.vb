Partial Class Plan_new_OversigtLon
    Inherits System.Windows.Forms.Form

    Friend WithEvents Fejl1 As System.Windows.Forms.Label
    Friend WithEvents MonthCalendar1 As System.Windows.Forms.MonthCalendar
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Datotop As System.Windows.Forms.TextBox
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents FarveFunktionChecked As System.Windows.Forms.CheckBox
    Friend WithEvents Frem As System.Windows.Forms.Button
    Friend WithEvents Tilbage As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FilToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Redigermenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KopierToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BytKnap As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LabelFunk As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents VisKomp As System.Windows.Forms.CheckBox
    Friend WithEvents Cancel As System.Windows.Forms.Button
    Friend WithEvents Gem As System.Windows.Forms.Button
    Friend WithEvents GaaTilKodeButton As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents GaaTilFunkButton As System.Windows.Forms.Button
    Friend WithEvents HighlightMTT As System.Windows.Forms.CheckBox
    Friend WithEvents Log_textbox As System.Windows.Forms.TextBox
    Friend WithEvents Log_se As System.Windows.Forms.Label
    Friend WithEvents Send_kode_til_bruger As System.Windows.Forms.CheckBox
    Public WithEvents ForvalgMTTkoder As System.Windows.Forms.ComboBox
    Friend WithEvents Indsat_foretrukne As System.Windows.Forms.Label
    Public WithEvents DGVkoder As System.Windows.Forms.DataGridView
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents TextBox_andringer As System.Windows.Forms.TextBox
    Friend WithEvents Navn_der_rettes As System.Windows.Forms.Label
    Friend WithEvents CancelKoder As System.Windows.Forms.Button
    Public WithEvents MTTKoderRetteDGV As MyDataGridView1
    Friend WithEvents ADDrow As System.Windows.Forms.Button
    Friend WithEvents GemKoder1 As System.Windows.Forms.Button
    Friend WithEvents TimerUpdateFromPlan_new As System.Windows.Forms.Timer
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents TimerUpdateEvery1min As System.Windows.Forms.Timer
End Class
