Partial Class Plan_new
    Inherits System.Windows.Forms.Form

    Friend WithEvents Fejl As Label
    Friend WithEvents Fejl1 As Label
    Friend WithEvents Fejlid As RichTextBox
    Friend WithEvents Dateslut As DateTimePicker
    Public WithEvents Fordelknap As Button
    Friend WithEvents Mandagrest As Label
    Friend WithEvents Onsdagrest As Label
    Friend WithEvents Torsdagrest As Label
    Friend WithEvents Fredagrest As Label
    Friend WithEvents Lordagrest As Label
    Friend WithEvents Sondagrest As Label
    Friend WithEvents Datotop As TextBox
    Friend WithEvents OK As Button
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents Timer1 As Timer
    Friend WithEvents Sog As TextBox
    Friend WithEvents PrintForm1 As Microsoft.VisualBasic.PowerPacks.Printing.PrintForm
    Friend WithEvents PrintDialog1 As PrintDialog
    Friend WithEvents Systray As NotifyIcon
    Friend WithEvents DirectorySearcher1 As DirectoryServices.DirectorySearcher
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents PrintToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RedigereToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents IDRumToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents LukToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RumToolStripMenuItem As ToolStripMenuItem
    Public WithEvents Cballe As CheckBox
    Public WithEvents Label3 As Label
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents Indlas As Label
    Friend WithEvents rettecelle As Label
    Friend WithEvents Rmenu As ContextMenuStrip
    Friend WithEvents uploadplanknap As Button
    Friend WithEvents OpenFileDialogupload As OpenFileDialog
    Friend WithEvents Andreliste As TextBox
    Friend WithEvents AndreListe1 As TextBox
    Friend WithEvents GåTilToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents VagtsedlerToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents VagterTilSalgToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MTTListeToolStripMenuItem1 As ToolStripMenuItem
End Class
