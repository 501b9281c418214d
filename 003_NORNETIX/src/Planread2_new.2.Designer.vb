Partial Class Planread2_new
    Inherits System.Windows.Forms.Form

    Friend WithEvents DataGridView1 As NORNETIX.ClassFastDataGridView
    Friend WithEvents Fejl1 As System.Windows.Forms.Label
    Friend WithEvents Datestart As System.Windows.Forms.DateTimePicker
    Friend WithEvents Dateslut As System.Windows.Forms.DateTimePicker
    Friend WithEvents MonthCalendar1 As System.Windows.Forms.MonthCalendar
    Friend WithEvents Datotop As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PrintForm1 As Microsoft.VisualBasic.PowerPacks.Printing.PrintForm
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents Systray As System.Windows.Forms.NotifyIcon
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LukToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Indlas As System.Windows.Forms.Label
    Friend WithEvents PrintToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sidst As System.Windows.Forms.Label
    Friend WithEvents PrintDenneUgeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintPersonligPlanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents Vis_Rum_Bookinger As System.Windows.Forms.Panel
    Friend WithEvents RumDGV As System.Windows.Forms.DataGridView
    Friend WithEvents SeKoder_Knap As System.Windows.Forms.Button
    Friend WithEvents Log_Panel As System.Windows.Forms.Panel
    Friend WithEvents Log_navn As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents LogBox As System.Windows.Forms.TextBox
    Friend WithEvents VisToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LogsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BGWorkerHelligdage As System.ComponentModel.BackgroundWorker
    Friend WithEvents SeFeriesaldoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SeAfspSaldoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Beskrivelse_panel As Panel
    Friend WithEvents Beskrivelse_Label_for_link As Label
    Friend WithEvents Beskrivelse_luk As Label
    Friend WithEvents Beskrivelse_link_label As LinkLabel
    Friend WithEvents DGV_beskriv As DataGridView
    Friend WithEvents SeNormTimeSaldoToolStripMenuItem As ToolStripMenuItem
End Class
