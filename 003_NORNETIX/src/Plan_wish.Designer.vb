<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Plan_wish
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Normtid = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Periode = New System.Windows.Forms.Label()
        Me.FerieLabel = New System.Windows.Forms.Label()
        Me.AfspLabel = New System.Windows.Forms.Label()
        Me.CheckViewPerson = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.SHdage = New System.Windows.Forms.Label()
        Me.BFDAGE = New System.Windows.Forms.Label()
        Me.WeekLabel = New System.Windows.Forms.Label()
        Me.Ferie6ugelabel = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        Me.MeddelelseTextBox = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.DataGridViewOptael = New System.Windows.Forms.DataGridView()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ArbejdsregelText = New System.Windows.Forms.TextBox()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Frem = New System.Windows.Forms.Button()
        Me.Tilbage = New System.Windows.Forms.Button()
        Me.PanelPakker = New System.Windows.Forms.Panel()
        Me.Afbrydpakker = New System.Windows.Forms.Button()
        Me.PakkeDGV = New System.Windows.Forms.DataGridView()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ArbejdstidText = New System.Windows.Forms.TextBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FilToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedigerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpdaterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PeriodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ValgPeriodePanel = New System.Windows.Forms.Panel()
        Me.LabelValgPeriode = New System.Windows.Forms.Label()
        Me.PeriodeDGV = New System.Windows.Forms.DataGridView()
        Me.FarveFunktionChecked = New System.Windows.Forms.CheckBox()
        Me.TimerLock = New System.Windows.Forms.Timer(Me.components)
        Me.Runde = New System.Windows.Forms.Label()
        Me.DataGridView1 = New NORNETIX.ClassFastDataGridView()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBoxSaldi = New System.Windows.Forms.GroupBox()
        Me.dgvSaldiBig = New NORNETIX.ClassFastDataGridView()
        Me.SaldiPanel = New System.Windows.Forms.Panel()
        Me.SHFSaldi = New System.Windows.Forms.Button()
        Me.OmsSeniorButton = New System.Windows.Forms.Button()
        Me.Fe6Button = New System.Windows.Forms.Button()
        Me.FeButton = New System.Windows.Forms.Button()
        Me.AfspButton = New System.Windows.Forms.Button()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DataGridViewOptael, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelPakker.SuspendLayout()
        CType(Me.PakkeDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.ValgPeriodePanel.SuspendLayout()
        CType(Me.PeriodeDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBoxSaldi.SuspendLayout()
        CType(Me.dgvSaldiBig, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SaldiPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Normtid
        '
        Me.Normtid.AutoSize = True
        Me.Normtid.Location = New System.Drawing.Point(9, 22)
        Me.Normtid.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Normtid.Name = "Normtid"
        Me.Normtid.Size = New System.Drawing.Size(64, 20)
        Me.Normtid.TabIndex = 1
        Me.Normtid.Text = "Normtid"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 18)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Periode:"
        '
        'Periode
        '
        Me.Periode.AutoSize = True
        Me.Periode.Location = New System.Drawing.Point(72, 18)
        Me.Periode.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Periode.Name = "Periode"
        Me.Periode.Size = New System.Drawing.Size(70, 20)
        Me.Periode.TabIndex = 3
        Me.Periode.Text = "Henter..."
        '
        'FerieLabel
        '
        Me.FerieLabel.AutoSize = True
        Me.FerieLabel.Location = New System.Drawing.Point(9, 95)
        Me.FerieLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.FerieLabel.Name = "FerieLabel"
        Me.FerieLabel.Size = New System.Drawing.Size(45, 20)
        Me.FerieLabel.TabIndex = 4
        Me.FerieLabel.Text = "Ferie"
        '
        'AfspLabel
        '
        Me.AfspLabel.AutoSize = True
        Me.AfspLabel.Location = New System.Drawing.Point(10, 142)
        Me.AfspLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.AfspLabel.Name = "AfspLabel"
        Me.AfspLabel.Size = New System.Drawing.Size(46, 20)
        Me.AfspLabel.TabIndex = 5
        Me.AfspLabel.Text = "Afsp."
        '
        'CheckViewPerson
        '
        Me.CheckViewPerson.AutoSize = True
        Me.CheckViewPerson.Location = New System.Drawing.Point(520, 198)
        Me.CheckViewPerson.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckViewPerson.Name = "CheckViewPerson"
        Me.CheckViewPerson.Size = New System.Drawing.Size(120, 24)
        Me.CheckViewPerson.TabIndex = 6
        Me.CheckViewPerson.Text = "Vis tilmeldte"
        Me.CheckViewPerson.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PictureBox3)
        Me.GroupBox1.Controls.Add(Me.PictureBox2)
        Me.GroupBox1.Controls.Add(Me.SHdage)
        Me.GroupBox1.Controls.Add(Me.BFDAGE)
        Me.GroupBox1.Controls.Add(Me.WeekLabel)
        Me.GroupBox1.Controls.Add(Me.Ferie6ugelabel)
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Controls.Add(Me.Normtid)
        Me.GroupBox1.Controls.Add(Me.FerieLabel)
        Me.GroupBox1.Controls.Add(Me.AfspLabel)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 48)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Size = New System.Drawing.Size(310, 222)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Opgørelse:"
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = Global.NORNETIX.My.Resources.Resources.udraab
        Me.PictureBox3.Location = New System.Drawing.Point(280, 62)
        Me.PictureBox3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(27, 18)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 12
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = Global.NORNETIX.My.Resources.Resources.udraab
        Me.PictureBox2.Location = New System.Drawing.Point(280, 40)
        Me.PictureBox2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(27, 18)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 11
        Me.PictureBox2.TabStop = False
        '
        'SHdage
        '
        Me.SHdage.AutoSize = True
        Me.SHdage.Location = New System.Drawing.Point(9, 62)
        Me.SHdage.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.SHdage.Name = "SHdage"
        Me.SHdage.Size = New System.Drawing.Size(36, 20)
        Me.SHdage.TabIndex = 10
        Me.SHdage.Text = "SH "
        '
        'BFDAGE
        '
        Me.BFDAGE.AutoSize = True
        Me.BFDAGE.Location = New System.Drawing.Point(9, 42)
        Me.BFDAGE.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.BFDAGE.Name = "BFDAGE"
        Me.BFDAGE.Size = New System.Drawing.Size(70, 20)
        Me.BFDAGE.TabIndex = 9
        Me.BFDAGE.Text = "BF dage"
        '
        'WeekLabel
        '
        Me.WeekLabel.AutoSize = True
        Me.WeekLabel.Location = New System.Drawing.Point(10, 166)
        Me.WeekLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.WeekLabel.Name = "WeekLabel"
        Me.WeekLabel.Size = New System.Drawing.Size(120, 20)
        Me.WeekLabel.TabIndex = 8
        Me.WeekLabel.Text = "Weekend timer:"
        '
        'Ferie6ugelabel
        '
        Me.Ferie6ugelabel.AutoSize = True
        Me.Ferie6ugelabel.Location = New System.Drawing.Point(9, 118)
        Me.Ferie6ugelabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Ferie6ugelabel.Name = "Ferie6ugelabel"
        Me.Ferie6ugelabel.Size = New System.Drawing.Size(93, 20)
        Me.Ferie6ugelabel.TabIndex = 7
        Me.Ferie6ugelabel.Text = "Ferie 6. uge"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.NORNETIX.My.Resources.Resources.udraab
        Me.PictureBox1.Location = New System.Drawing.Point(280, 18)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(27, 18)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 6
        Me.PictureBox1.TabStop = False
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.Location = New System.Drawing.Point(22, 48)
        Me.MonthCalendar1.Margin = New System.Windows.Forms.Padding(14)
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.ShowWeekNumbers = True
        Me.MonthCalendar1.TabIndex = 8
        '
        'MeddelelseTextBox
        '
        Me.MeddelelseTextBox.Location = New System.Drawing.Point(9, 28)
        Me.MeddelelseTextBox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MeddelelseTextBox.MaxLength = 500
        Me.MeddelelseTextBox.Multiline = True
        Me.MeddelelseTextBox.Name = "MeddelelseTextBox"
        Me.MeddelelseTextBox.ReadOnly = True
        Me.MeddelelseTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.MeddelelseTextBox.Size = New System.Drawing.Size(385, 84)
        Me.MeddelelseTextBox.TabIndex = 10
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.MeddelelseTextBox)
        Me.GroupBox2.Controls.Add(Me.DataGridViewOptael)
        Me.GroupBox2.Location = New System.Drawing.Point(1796, 18)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox2.Size = New System.Drawing.Size(405, 252)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Meddelelse fra planlægger:"
        '
        'DataGridViewOptael
        '
        Me.DataGridViewOptael.AllowUserToAddRows = False
        Me.DataGridViewOptael.AllowUserToDeleteRows = False
        Me.DataGridViewOptael.AllowUserToOrderColumns = True
        Me.DataGridViewOptael.AllowUserToResizeColumns = False
        Me.DataGridViewOptael.AllowUserToResizeRows = False
        Me.DataGridViewOptael.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewOptael.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridViewOptael.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewOptael.ColumnHeadersVisible = False
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewOptael.DefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridViewOptael.Location = New System.Drawing.Point(10, 125)
        Me.DataGridViewOptael.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.DataGridViewOptael.Name = "DataGridViewOptael"
        Me.DataGridViewOptael.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewOptael.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridViewOptael.RowHeadersVisible = False
        Me.DataGridViewOptael.RowHeadersWidth = 62
        Me.DataGridViewOptael.Size = New System.Drawing.Size(395, 117)
        Me.DataGridViewOptael.TabIndex = 33
        Me.DataGridViewOptael.Visible = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ArbejdsregelText)
        Me.GroupBox3.Location = New System.Drawing.Point(330, 18)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox3.Size = New System.Drawing.Size(656, 169)
        Me.GroupBox3.TabIndex = 12
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Arbejdstidsregler:"
        '
        'ArbejdsregelText
        '
        Me.ArbejdsregelText.Location = New System.Drawing.Point(10, 29)
        Me.ArbejdsregelText.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ArbejdsregelText.Multiline = True
        Me.ArbejdsregelText.Name = "ArbejdsregelText"
        Me.ArbejdsregelText.ReadOnly = True
        Me.ArbejdsregelText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ArbejdsregelText.Size = New System.Drawing.Size(628, 129)
        Me.ArbejdsregelText.TabIndex = 0
        '
        'TrackBar1
        '
        Me.TrackBar1.Location = New System.Drawing.Point(660, 232)
        Me.TrackBar1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(310, 69)
        Me.TrackBar1.TabIndex = 14
        '
        'Button1
        '
        Me.Button1.BackgroundImage = Global.NORNETIX.My.Resources.Resources.Refresh
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button1.Location = New System.Drawing.Point(428, 232)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(38, 35)
        Me.Button1.TabIndex = 28
        Me.ToolTip1.SetToolTip(Me.Button1, "Refresh")
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Frem
        '
        Me.Frem.BackgroundImage = Global.NORNETIX.My.Resources.Resources.Redo
        Me.Frem.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Frem.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Frem.Enabled = False
        Me.Frem.Location = New System.Drawing.Point(376, 232)
        Me.Frem.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Frem.Name = "Frem"
        Me.Frem.Size = New System.Drawing.Size(38, 35)
        Me.Frem.TabIndex = 24
        Me.ToolTip1.SetToolTip(Me.Frem, "Redo")
        Me.Frem.UseVisualStyleBackColor = True
        '
        'Tilbage
        '
        Me.Tilbage.BackgroundImage = Global.NORNETIX.My.Resources.Resources.undo
        Me.Tilbage.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Tilbage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Tilbage.Enabled = False
        Me.Tilbage.Location = New System.Drawing.Point(330, 232)
        Me.Tilbage.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tilbage.Name = "Tilbage"
        Me.Tilbage.Size = New System.Drawing.Size(38, 35)
        Me.Tilbage.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.Tilbage, "Undo")
        Me.Tilbage.UseVisualStyleBackColor = True
        '
        'PanelPakker
        '
        Me.PanelPakker.BackColor = System.Drawing.Color.Yellow
        Me.PanelPakker.Controls.Add(Me.Afbrydpakker)
        Me.PanelPakker.Controls.Add(Me.PakkeDGV)
        Me.PanelPakker.Controls.Add(Me.Label2)
        Me.PanelPakker.Location = New System.Drawing.Point(980, 625)
        Me.PanelPakker.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PanelPakker.Name = "PanelPakker"
        Me.PanelPakker.Size = New System.Drawing.Size(921, 242)
        Me.PanelPakker.TabIndex = 26
        Me.PanelPakker.Visible = False
        '
        'Afbrydpakker
        '
        Me.Afbrydpakker.Location = New System.Drawing.Point(844, 5)
        Me.Afbrydpakker.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afbrydpakker.Name = "Afbrydpakker"
        Me.Afbrydpakker.Size = New System.Drawing.Size(72, 35)
        Me.Afbrydpakker.TabIndex = 14
        Me.Afbrydpakker.Text = "Cancel"
        Me.Afbrydpakker.UseVisualStyleBackColor = True
        '
        'PakkeDGV
        '
        Me.PakkeDGV.AllowUserToAddRows = False
        Me.PakkeDGV.AllowUserToDeleteRows = False
        Me.PakkeDGV.AllowUserToOrderColumns = True
        Me.PakkeDGV.AllowUserToResizeColumns = False
        Me.PakkeDGV.AllowUserToResizeRows = False
        Me.PakkeDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PakkeDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.PakkeDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PakkeDGV.DefaultCellStyle = DataGridViewCellStyle5
        Me.PakkeDGV.EnableHeadersVisualStyles = False
        Me.PakkeDGV.Location = New System.Drawing.Point(9, 46)
        Me.PakkeDGV.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PakkeDGV.MultiSelect = False
        Me.PakkeDGV.Name = "PakkeDGV"
        Me.PakkeDGV.ReadOnly = True
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PakkeDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.PakkeDGV.RowHeadersVisible = False
        Me.PakkeDGV.RowHeadersWidth = 62
        Me.PakkeDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.PakkeDGV.Size = New System.Drawing.Size(912, 185)
        Me.PakkeDGV.TabIndex = 13
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 0)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(94, 20)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Vælg pakke"
        '
        'ArbejdstidText
        '
        Me.ArbejdstidText.BackColor = System.Drawing.Color.Snow
        Me.ArbejdstidText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ArbejdstidText.Location = New System.Drawing.Point(588, 92)
        Me.ArbejdstidText.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ArbejdstidText.Multiline = True
        Me.ArbejdstidText.Name = "ArbejdstidText"
        Me.ArbejdstidText.Size = New System.Drawing.Size(270, 184)
        Me.ArbejdstidText.TabIndex = 6
        Me.ArbejdstidText.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.GripMargin = New System.Windows.Forms.Padding(2, 2, 0, 2)
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FilToolStripMenuItem, Me.RedigerToolStripMenuItem, Me.PeriodeToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(9, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(2544, 33)
        Me.MenuStrip1.TabIndex = 27
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FilToolStripMenuItem
        '
        Me.FilToolStripMenuItem.Name = "FilToolStripMenuItem"
        Me.FilToolStripMenuItem.Size = New System.Drawing.Size(45, 29)
        Me.FilToolStripMenuItem.Text = "Fil"
        '
        'RedigerToolStripMenuItem
        '
        Me.RedigerToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoToolStripMenuItem, Me.RedoToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem, Me.OpdaterToolStripMenuItem})
        Me.RedigerToolStripMenuItem.Name = "RedigerToolStripMenuItem"
        Me.RedigerToolStripMenuItem.Size = New System.Drawing.Size(100, 29)
        Me.RedigerToolStripMenuItem.Text = "Rediger..."
        '
        'UndoToolStripMenuItem
        '
        Me.UndoToolStripMenuItem.Enabled = False
        Me.UndoToolStripMenuItem.Name = "UndoToolStripMenuItem"
        Me.UndoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.UndoToolStripMenuItem.Size = New System.Drawing.Size(231, 34)
        Me.UndoToolStripMenuItem.Text = "Undo"
        '
        'RedoToolStripMenuItem
        '
        Me.RedoToolStripMenuItem.Enabled = False
        Me.RedoToolStripMenuItem.Name = "RedoToolStripMenuItem"
        Me.RedoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.RedoToolStripMenuItem.Size = New System.Drawing.Size(231, 34)
        Me.RedoToolStripMenuItem.Text = "Redo"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(231, 34)
        Me.CopyToolStripMenuItem.Text = "Kopier"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Enabled = False
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(231, 34)
        Me.PasteToolStripMenuItem.Text = "Indsæt"
        '
        'OpdaterToolStripMenuItem
        '
        Me.OpdaterToolStripMenuItem.Name = "OpdaterToolStripMenuItem"
        Me.OpdaterToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.OpdaterToolStripMenuItem.Size = New System.Drawing.Size(231, 34)
        Me.OpdaterToolStripMenuItem.Text = "Opdater"
        Me.OpdaterToolStripMenuItem.Visible = False
        '
        'PeriodeToolStripMenuItem
        '
        Me.PeriodeToolStripMenuItem.Name = "PeriodeToolStripMenuItem"
        Me.PeriodeToolStripMenuItem.Size = New System.Drawing.Size(99, 29)
        Me.PeriodeToolStripMenuItem.Text = "Periode..."
        '
        'ValgPeriodePanel
        '
        Me.ValgPeriodePanel.Controls.Add(Me.LabelValgPeriode)
        Me.ValgPeriodePanel.Controls.Add(Me.PeriodeDGV)
        Me.ValgPeriodePanel.Location = New System.Drawing.Point(22, 315)
        Me.ValgPeriodePanel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ValgPeriodePanel.Name = "ValgPeriodePanel"
        Me.ValgPeriodePanel.Size = New System.Drawing.Size(660, 274)
        Me.ValgPeriodePanel.TabIndex = 30
        '
        'LabelValgPeriode
        '
        Me.LabelValgPeriode.AutoSize = True
        Me.LabelValgPeriode.Location = New System.Drawing.Point(4, 9)
        Me.LabelValgPeriode.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelValgPeriode.Name = "LabelValgPeriode"
        Me.LabelValgPeriode.Size = New System.Drawing.Size(108, 20)
        Me.LabelValgPeriode.TabIndex = 15
        Me.LabelValgPeriode.Text = "Vælg periode:"
        '
        'PeriodeDGV
        '
        Me.PeriodeDGV.AllowUserToAddRows = False
        Me.PeriodeDGV.AllowUserToDeleteRows = False
        Me.PeriodeDGV.AllowUserToOrderColumns = True
        Me.PeriodeDGV.AllowUserToResizeColumns = False
        Me.PeriodeDGV.AllowUserToResizeRows = False
        Me.PeriodeDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PeriodeDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.PeriodeDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PeriodeDGV.DefaultCellStyle = DataGridViewCellStyle8
        Me.PeriodeDGV.EnableHeadersVisualStyles = False
        Me.PeriodeDGV.Location = New System.Drawing.Point(4, 42)
        Me.PeriodeDGV.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PeriodeDGV.MultiSelect = False
        Me.PeriodeDGV.Name = "PeriodeDGV"
        Me.PeriodeDGV.ReadOnly = True
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PeriodeDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.PeriodeDGV.RowHeadersVisible = False
        Me.PeriodeDGV.RowHeadersWidth = 62
        Me.PeriodeDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.PeriodeDGV.Size = New System.Drawing.Size(640, 228)
        Me.PeriodeDGV.TabIndex = 14
        '
        'FarveFunktionChecked
        '
        Me.FarveFunktionChecked.AutoSize = True
        Me.FarveFunktionChecked.Checked = True
        Me.FarveFunktionChecked.CheckState = System.Windows.Forms.CheckState.Checked
        Me.FarveFunktionChecked.Location = New System.Drawing.Point(330, 198)
        Me.FarveFunktionChecked.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.FarveFunktionChecked.Name = "FarveFunktionChecked"
        Me.FarveFunktionChecked.Size = New System.Drawing.Size(185, 24)
        Me.FarveFunktionChecked.TabIndex = 31
        Me.FarveFunktionChecked.Text = "Vis farver for funktion"
        Me.FarveFunktionChecked.UseVisualStyleBackColor = True
        '
        'TimerLock
        '
        Me.TimerLock.Interval = 60000
        '
        'Runde
        '
        Me.Runde.AutoSize = True
        Me.Runde.BackColor = System.Drawing.Color.Red
        Me.Runde.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Runde.Location = New System.Drawing.Point(333, 6)
        Me.Runde.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Runde.Name = "Runde"
        Me.Runde.Size = New System.Drawing.Size(85, 20)
        Me.Runde.TabIndex = 32
        Me.Runde.Text = "Periode: 1"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.BottomCenter
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.DataGridView1.ColumnHeadersHeight = 34
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle11
        Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.DataGridView1.EnableHeadersVisualStyles = False
        Me.DataGridView1.Location = New System.Drawing.Point(32, 315)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.DataGridView1.Name = "DataGridView1"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.DataGridView1.RowHeadersWidth = 62
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView1.Size = New System.Drawing.Size(1472, 422)
        Me.DataGridView1.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.GroupBox2)
        Me.GroupBox4.Controls.Add(Me.GroupBoxSaldi)
        Me.GroupBox4.Controls.Add(Me.CheckBox1)
        Me.GroupBox4.Controls.Add(Me.GroupBox3)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.Periode)
        Me.GroupBox4.Controls.Add(Me.CheckViewPerson)
        Me.GroupBox4.Controls.Add(Me.GroupBox1)
        Me.GroupBox4.Controls.Add(Me.FarveFunktionChecked)
        Me.GroupBox4.Controls.Add(Me.ArbejdstidText)
        Me.GroupBox4.Controls.Add(Me.Button1)
        Me.GroupBox4.Controls.Add(Me.TrackBar1)
        Me.GroupBox4.Controls.Add(Me.Frem)
        Me.GroupBox4.Controls.Add(Me.Tilbage)
        Me.GroupBox4.Location = New System.Drawing.Point(330, 40)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox4.Size = New System.Drawing.Size(2208, 280)
        Me.GroupBox4.TabIndex = 34
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Visible = False
        '
        'GroupBoxSaldi
        '
        Me.GroupBoxSaldi.Controls.Add(Me.dgvSaldiBig)
        Me.GroupBoxSaldi.Controls.Add(Me.SaldiPanel)
        Me.GroupBoxSaldi.Location = New System.Drawing.Point(993, 27)
        Me.GroupBoxSaldi.Name = "GroupBoxSaldi"
        Me.GroupBoxSaldi.Size = New System.Drawing.Size(805, 243)
        Me.GroupBoxSaldi.TabIndex = 140
        Me.GroupBoxSaldi.TabStop = False
        Me.GroupBoxSaldi.Text = "Saldi"
        Me.GroupBoxSaldi.Visible = False
        '
        'dgvSaldiBig
        '
        Me.dgvSaldiBig.AllowUserToAddRows = False
        Me.dgvSaldiBig.AllowUserToDeleteRows = False
        Me.dgvSaldiBig.AllowUserToResizeColumns = False
        Me.dgvSaldiBig.AllowUserToResizeRows = False
        Me.dgvSaldiBig.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSaldiBig.EnableHeadersVisualStyles = False
        Me.dgvSaldiBig.Location = New System.Drawing.Point(9, 69)
        Me.dgvSaldiBig.Name = "dgvSaldiBig"
        Me.dgvSaldiBig.ReadOnly = True
        Me.dgvSaldiBig.RowHeadersVisible = False
        Me.dgvSaldiBig.RowHeadersWidth = 62
        Me.dgvSaldiBig.RowTemplate.Height = 28
        Me.dgvSaldiBig.Size = New System.Drawing.Size(787, 176)
        Me.dgvSaldiBig.TabIndex = 140
        Me.dgvSaldiBig.Visible = False
        '
        'SaldiPanel
        '
        Me.SaldiPanel.Controls.Add(Me.SHFSaldi)
        Me.SaldiPanel.Controls.Add(Me.OmsSeniorButton)
        Me.SaldiPanel.Controls.Add(Me.Fe6Button)
        Me.SaldiPanel.Controls.Add(Me.FeButton)
        Me.SaldiPanel.Controls.Add(Me.AfspButton)
        Me.SaldiPanel.Location = New System.Drawing.Point(9, 19)
        Me.SaldiPanel.Name = "SaldiPanel"
        Me.SaldiPanel.Size = New System.Drawing.Size(353, 51)
        Me.SaldiPanel.TabIndex = 139
        '
        'SHFSaldi
        '
        Me.SHFSaldi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SHFSaldi.Location = New System.Drawing.Point(270, 6)
        Me.SHFSaldi.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SHFSaldi.Name = "SHFSaldi"
        Me.SHFSaldi.Size = New System.Drawing.Size(71, 35)
        Me.SHFSaldi.TabIndex = 143
        Me.SHFSaldi.Text = "SHF"
        Me.SHFSaldi.UseVisualStyleBackColor = True
        Me.SHFSaldi.Visible = False
        '
        'OmsSeniorButton
        '
        Me.OmsSeniorButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OmsSeniorButton.Location = New System.Drawing.Point(168, 6)
        Me.OmsSeniorButton.Name = "OmsSeniorButton"
        Me.OmsSeniorButton.Size = New System.Drawing.Size(98, 35)
        Me.OmsSeniorButton.TabIndex = 141
        Me.OmsSeniorButton.Text = "Oms/senior"
        Me.OmsSeniorButton.UseVisualStyleBackColor = True
        '
        'Fe6Button
        '
        Me.Fe6Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Fe6Button.Location = New System.Drawing.Point(114, 6)
        Me.Fe6Button.Name = "Fe6Button"
        Me.Fe6Button.Size = New System.Drawing.Size(50, 35)
        Me.Fe6Button.TabIndex = 140
        Me.Fe6Button.Text = "6.fe."
        Me.Fe6Button.UseVisualStyleBackColor = True
        '
        'FeButton
        '
        Me.FeButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FeButton.Location = New System.Drawing.Point(63, 6)
        Me.FeButton.Name = "FeButton"
        Me.FeButton.Size = New System.Drawing.Size(46, 35)
        Me.FeButton.TabIndex = 139
        Me.FeButton.Text = "Fe."
        Me.FeButton.UseVisualStyleBackColor = True
        '
        'AfspButton
        '
        Me.AfspButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AfspButton.Location = New System.Drawing.Point(8, 6)
        Me.AfspButton.Name = "AfspButton"
        Me.AfspButton.Size = New System.Drawing.Size(50, 35)
        Me.AfspButton.TabIndex = 138
        Me.AfspButton.Text = "Afsp"
        Me.AfspButton.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(520, 231)
        Me.CheckBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(127, 24)
        Me.CheckBox1.TabIndex = 34
        Me.CheckBox1.Text = "Vis mine valg"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Plan_wish
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(2544, 885)
        Me.Controls.Add(Me.ValgPeriodePanel)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.Runde)
        Me.Controls.Add(Me.PanelPakker)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.MonthCalendar1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "Plan_wish"
        Me.ShowIcon = False
        Me.Text = "ØnskePlan NorneTix"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.DataGridViewOptael, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelPakker.ResumeLayout(False)
        Me.PanelPakker.PerformLayout()
        CType(Me.PakkeDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ValgPeriodePanel.ResumeLayout(False)
        Me.ValgPeriodePanel.PerformLayout()
        CType(Me.PeriodeDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBoxSaldi.ResumeLayout(False)
        CType(Me.dgvSaldiBig, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SaldiPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private components As System.ComponentModel.IContainer

    'Dispose overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub
    Friend WithEvents SHFSaldi As System.Windows.Forms.Button
    Friend WithEvents Fe6Button As System.Windows.Forms.Button
    Friend WithEvents FeButton As System.Windows.Forms.Button
    Friend WithEvents AfspButton As System.Windows.Forms.Button
End Class
