Partial Class Plan_new
    Inherits System.Windows.Forms.Form

    Friend WithEvents ÆndreArbejdstiderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintDenneUgeTESTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents PrintDGV As ClassFastDataGridView
    Public WithEvents Panel4 As Panel
    Friend WithEvents ImportSaldiToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ShowLayoutToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As ToolStripMenuItem
    Public WithEvents DataGridView3 As DataGridView
    Friend WithEvents Label28 As Label
    Friend WithEvents OptaelKode As TextBox
    Friend WithEvents OptaelTimer As CheckBox
    Friend WithEvents Button3 As Button
    Friend WithEvents PictureBox11 As PictureBox
    Friend WithEvents TimerBringMeToFront As Timer
    Friend WithEvents FerieSaldo2ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SeFerieSaldo2ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents IndsætNyFerieSaldo2ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LedigVagtPanel As Panel
    Friend WithEvents DataGridView4 As DataGridView
    Friend WithEvents DataGridViewProject As DataGridView
    Friend WithEvents TjekInudToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GodkendToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpsætningToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TaelTimerTil As TextBox
    Friend WithEvents LabelTaelTil As Label
    Friend WithEvents TaelTimerFra As TextBox
    Friend WithEvents LabelTaelFra As Label
    Friend WithEvents OptællingToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FileForSDlønToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TimerReload As Timer
    Friend WithEvents IndsætAnsatteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents IntegrationToSDlønToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HastighedstestToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PersonUpdateFromSDToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GodkendTilLønToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents TjekTraad As Button
    Friend WithEvents PictureBox12 As PictureBox
    Friend WithEvents Label32 As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents TimerChangeWeek As Timer
End Class
