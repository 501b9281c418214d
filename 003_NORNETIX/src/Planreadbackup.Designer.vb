<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Planreadbackup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Planreadbackup))
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Fejl1 = New System.Windows.Forms.Label()
        Me.Datestart = New System.Windows.Forms.DateTimePicker()
        Me.Dateslut = New System.Windows.Forms.DateTimePicker()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        Me.Datotop = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Sog = New System.Windows.Forms.TextBox()
        Me.PrintForm1 = New Microsoft.VisualBasic.PowerPacks.Printing.PrintForm(Me.components)
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.Systray = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LukToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintDenneUgeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Indlas = New System.Windows.Forms.Label()
        Me.Sidst = New System.Windows.Forms.Label()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Cursor = System.Windows.Forms.Cursors.Arrow
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.DataGridView1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.DataGridView1.Location = New System.Drawing.Point(14, 54)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView1.Size = New System.Drawing.Size(993, 336)
        Me.DataGridView1.TabIndex = 0
        '
        'Fejl1
        '
        Me.Fejl1.AutoSize = True
        Me.Fejl1.Location = New System.Drawing.Point(13, 44)
        Me.Fejl1.Name = "Fejl1"
        Me.Fejl1.Size = New System.Drawing.Size(0, 13)
        Me.Fejl1.TabIndex = 2
        '
        'Datestart
        '
        Me.Datestart.Location = New System.Drawing.Point(198, 195)
        Me.Datestart.Name = "Datestart"
        Me.Datestart.Size = New System.Drawing.Size(200, 20)
        Me.Datestart.TabIndex = 15
        '
        'Dateslut
        '
        Me.Dateslut.Location = New System.Drawing.Point(198, 221)
        Me.Dateslut.Name = "Dateslut"
        Me.Dateslut.Size = New System.Drawing.Size(200, 20)
        Me.Dateslut.TabIndex = 16
        '
        'PictureBox3
        '
        Me.PictureBox3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox3.Image = My.Resources.Resources.downarrow
        Me.PictureBox3.Location = New System.Drawing.Point(0, 32)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(13, 13)
        Me.PictureBox3.TabIndex = 44
        Me.PictureBox3.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox3, "I dag")
        '
        'PictureBox2
        '
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox2.Image = My.Resources.Resources.rightarrow
        Me.PictureBox2.Location = New System.Drawing.Point(146, 32)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(13, 13)
        Me.PictureBox2.TabIndex = 43
        Me.PictureBox2.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox2, "Uge frem")
        '
        'PictureBox1
        '
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Image = My.Resources.Resources.leftarrow
        Me.PictureBox1.Location = New System.Drawing.Point(14, 32)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(13, 13)
        Me.PictureBox1.TabIndex = 42
        Me.PictureBox1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox1, "Uge tilbage")
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.FirstDayOfWeek = System.Windows.Forms.Day.Monday
        Me.MonthCalendar1.Location = New System.Drawing.Point(2, 23)
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.ShowWeekNumbers = True
        Me.MonthCalendar1.TabIndex = 30
        Me.MonthCalendar1.Visible = False
        '
        'Datotop
        '
        Me.Datotop.Location = New System.Drawing.Point(30, 28)
        Me.Datotop.Name = "Datotop"
        Me.Datotop.ReadOnly = True
        Me.Datotop.Size = New System.Drawing.Size(113, 20)
        Me.Datotop.TabIndex = 29
        Me.Datotop.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(177, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 13)
        Me.Label2.TabIndex = 34
        Me.Label2.Text = "Søg:"
        '
        'Sog
        '
        Me.Sog.Location = New System.Drawing.Point(206, 28)
        Me.Sog.Name = "Sog"
        Me.Sog.Size = New System.Drawing.Size(101, 20)
        Me.Sog.TabIndex = 35
        '
        'PrintForm1
        '
        Me.PrintForm1.DocumentName = "document"
        Me.PrintForm1.Form = Me
        Me.PrintForm1.PrintAction = System.Drawing.Printing.PrintAction.PrintToPrinter
        Me.PrintForm1.PrinterSettings = CType(resources.GetObject("PrintForm1.PrinterSettings"), System.Drawing.Printing.PrinterSettings)
        Me.PrintForm1.PrintFileName = Nothing
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'Systray
        '
        Me.Systray.BalloonTipText = "Klik her"
        Me.Systray.BalloonTipTitle = "Hej"
        Me.Systray.Text = "Plan"
        Me.Systray.Visible = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.MenuStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintToolStripMenuItem, Me.PrintToolStripMenuItem2})
        Me.MenuStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.MenuStrip1.Size = New System.Drawing.Size(1028, 23)
        Me.MenuStrip1.TabIndex = 38
        Me.MenuStrip1.Text = "MenuStrip1"
        Me.MenuStrip1.TextDirection = System.Windows.Forms.ToolStripTextDirection.Vertical90
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LukToolStripMenuItem})
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(31, 19)
        Me.PrintToolStripMenuItem.Text = "Fil"
        Me.PrintToolStripMenuItem.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        '
        'LukToolStripMenuItem
        '
        Me.LukToolStripMenuItem.Name = "LukToolStripMenuItem"
        Me.LukToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.W), System.Windows.Forms.Keys)
        Me.LukToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.LukToolStripMenuItem.Text = "Luk"
        '
        'PrintToolStripMenuItem2
        '
        Me.PrintToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintDenneUgeToolStripMenuItem})
        Me.PrintToolStripMenuItem2.Name = "PrintToolStripMenuItem2"
        Me.PrintToolStripMenuItem2.Size = New System.Drawing.Size(44, 19)
        Me.PrintToolStripMenuItem2.Text = "Print"
        Me.PrintToolStripMenuItem2.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        '
        'PrintDenneUgeToolStripMenuItem
        '
        Me.PrintDenneUgeToolStripMenuItem.Name = "PrintDenneUgeToolStripMenuItem"
        Me.PrintDenneUgeToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.PrintDenneUgeToolStripMenuItem.Text = "Print denne uge"
        '
        'Indlas
        '
        Me.Indlas.AutoSize = True
        Me.Indlas.Location = New System.Drawing.Point(594, 5)
        Me.Indlas.Name = "Indlas"
        Me.Indlas.Size = New System.Drawing.Size(35, 13)
        Me.Indlas.TabIndex = 45
        Me.Indlas.Text = "Indlas"
        '
        'Sidst
        '
        Me.Sidst.AutoSize = True
        Me.Sidst.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Sidst.Location = New System.Drawing.Point(382, 5)
        Me.Sidst.Name = "Sidst"
        Me.Sidst.Size = New System.Drawing.Size(50, 13)
        Me.Sidst.TabIndex = 46
        Me.Sidst.Text = "Backup: "
        Me.Sidst.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Planreadbackup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(1028, 746)
        Me.Controls.Add(Me.Sidst)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.Indlas)
        Me.Controls.Add(Me.MonthCalendar1)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Dateslut)
        Me.Controls.Add(Me.Datestart)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Datotop)
        Me.Controls.Add(Me.Fejl1)
        Me.Controls.Add(Me.Sog)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Planreadbackup"
        Me.Text = "Mødeplan"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout

End Sub
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents Fejl1 As Label
    Friend WithEvents Datestart As DateTimePicker
    Friend WithEvents Dateslut As DateTimePicker
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents MonthCalendar1 As MonthCalendar
    Friend WithEvents Datotop As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Sog As TextBox
    Friend WithEvents PrintForm1 As Microsoft.VisualBasic.PowerPacks.Printing.PrintForm
    Friend WithEvents PrintDialog1 As PrintDialog
    Friend WithEvents Systray As NotifyIcon
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents PrintToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LukToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents Indlas As Label
    Friend WithEvents PrintToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents Sidst As Label
    Friend WithEvents PrintDenneUgeToolStripMenuItem As ToolStripMenuItem
End Class
