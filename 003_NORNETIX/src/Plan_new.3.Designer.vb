Partial Class Plan_new
    Inherits System.Windows.Forms.Form

    Friend WithEvents MTTListeRettelserToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Forklaringbox As GroupBox
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents TimerEndsession As Timer
    Friend WithEvents LokaleplanToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LokalePlanlægningToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OversigtToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Label6 As Label
    Friend WithEvents AndrelisteID As TextBox
    Friend WithEvents ToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents ManualToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SøgOnlineToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Panelfrem As Panel
    Friend WithEvents Nasteuge As Label
    Friend WithEvents DataGridView11 As DataGridView
    Friend WithEvents PanelForrigeUge As Panel
    Friend WithEvents DataGridView10 As DataGridView
    Friend WithEvents ForrigeUge As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents MTTKoderDGV As DataGridView
    Friend WithEvents CancelKoder As Button
    Friend WithEvents GemKoder As Button
    Friend WithEvents ADDrow As Button
    Friend WithEvents Navn_der_rettes As Label
    Friend WithEvents DataGridView2 As DataGridView
    Friend WithEvents GemtLabel As Label
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents Label7 As Label
    Friend WithEvents TextBox_andringer As TextBox
    Public WithEvents DGVkoder As DataGridView
    Public WithEvents MTTKoderRetteDGV As MyDataGridView
    Friend WithEvents SletAlleFelterToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents BGWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents ListViewFiler As ListView
    Friend WithEvents BGWorkerHelligdage As System.ComponentModel.BackgroundWorker
End Class
