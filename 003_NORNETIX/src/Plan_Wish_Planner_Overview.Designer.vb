<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Plan_Wish_Planner_Overview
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
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Normtid = New System.Windows.Forms.Label()
        Me.FerieLabel = New System.Windows.Forms.Label()
        Me.AfspLabel = New System.Windows.Forms.Label()
        Me.Periode = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.Underbemand = New System.Windows.Forms.CheckBox()
        Me.Overbemand = New System.Windows.Forms.CheckBox()
        Me.IdeMoveLabel = New System.Windows.Forms.Label()
        Me.PanelPakker = New System.Windows.Forms.Panel()
        Me.PakkeDGV = New System.Windows.Forms.DataGridView()
        Me.Afbrydpakker = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PanelText = New System.Windows.Forms.Panel()
        Me.OverforBox = New System.Windows.Forms.CheckBox()
        Me.ErIfunkTionerLabel = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Datolabel = New System.Windows.Forms.Label()
        Me.AfbrydPanelText = New System.Windows.Forms.Button()
        Me.GemPanelText = New System.Windows.Forms.Button()
        Me.NavnLabel = New System.Windows.Forms.Label()
        Me.TextBox = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.LasAlle = New System.Windows.Forms.Button()
        Me.LasAlleOp = New System.Windows.Forms.Button()
        Me.UnlockButton = New System.Windows.Forms.Button()
        Me.LockButton = New System.Windows.Forms.Button()
        Me.ValgtNavn = New System.Windows.Forms.Label()
        Me.MarkerID = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.OptaelKunHelligdage = New System.Windows.Forms.CheckBox()
        Me.Dag7 = New System.Windows.Forms.CheckBox()
        Me.Dag6 = New System.Windows.Forms.CheckBox()
        Me.Dag5 = New System.Windows.Forms.CheckBox()
        Me.Dag4 = New System.Windows.Forms.CheckBox()
        Me.Dag3 = New System.Windows.Forms.CheckBox()
        Me.Dag2 = New System.Windows.Forms.CheckBox()
        Me.Dag1 = New System.Windows.Forms.CheckBox()
        Me.AlleDageCHK = New System.Windows.Forms.CheckBox()
        Me.AltIOenskePlan = New System.Windows.Forms.RadioButton()
        Me.DennePeriode = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ButtonOverview_Planner = New System.Windows.Forms.Button()
        Me.ButtonOpNed = New System.Windows.Forms.Button()
        Me.ButtonPlanner_Overview = New System.Windows.Forms.Button()
        Me.CheckBoxShowAllFunctioner = New System.Windows.Forms.CheckBox()
        Me.Frem = New System.Windows.Forms.Button()
        Me.Tilbage = New System.Windows.Forms.Button()
        Me.DataGridView3 = New NORNETIX.ClassFastDataGridView()
        Me.DataGridView2 = New NORNETIX.ClassFastDataGridView()
        Me.DataGridView1 = New NORNETIX.ClassFastDataGridView()
        Me.FolgCheckbox = New System.Windows.Forms.CheckBox()
        Me.PictureBox11 = New System.Windows.Forms.PictureBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.OtherOnPlanText = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelPakker.SuspendLayout()
        CType(Me.PakkeDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelText.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.Location = New System.Drawing.Point(15, 43)
        Me.MonthCalendar1.Margin = New System.Windows.Forms.Padding(14)
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.ShowWeekNumbers = True
        Me.MonthCalendar1.TabIndex = 13
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Normtid)
        Me.GroupBox1.Controls.Add(Me.FerieLabel)
        Me.GroupBox1.Controls.Add(Me.AfspLabel)
        Me.GroupBox1.Location = New System.Drawing.Point(632, 160)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Size = New System.Drawing.Size(300, 143)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Opgørelse:"
        Me.GroupBox1.Visible = False
        '
        'Normtid
        '
        Me.Normtid.AutoSize = True
        Me.Normtid.Location = New System.Drawing.Point(9, 34)
        Me.Normtid.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Normtid.Name = "Normtid"
        Me.Normtid.Size = New System.Drawing.Size(64, 20)
        Me.Normtid.TabIndex = 1
        Me.Normtid.Text = "Normtid"
        '
        'FerieLabel
        '
        Me.FerieLabel.AutoSize = True
        Me.FerieLabel.Location = New System.Drawing.Point(9, 69)
        Me.FerieLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.FerieLabel.Name = "FerieLabel"
        Me.FerieLabel.Size = New System.Drawing.Size(45, 20)
        Me.FerieLabel.TabIndex = 4
        Me.FerieLabel.Text = "Ferie"
        '
        'AfspLabel
        '
        Me.AfspLabel.AutoSize = True
        Me.AfspLabel.Location = New System.Drawing.Point(10, 105)
        Me.AfspLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.AfspLabel.Name = "AfspLabel"
        Me.AfspLabel.Size = New System.Drawing.Size(46, 20)
        Me.AfspLabel.TabIndex = 5
        Me.AfspLabel.Text = "Afsp."
        '
        'Periode
        '
        Me.Periode.AutoSize = True
        Me.Periode.Location = New System.Drawing.Point(75, 9)
        Me.Periode.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Periode.Name = "Periode"
        Me.Periode.Size = New System.Drawing.Size(57, 20)
        Me.Periode.TabIndex = 11
        Me.Periode.Text = "Label2"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 9)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 20)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Periode:"
        '
        'TrackBar1
        '
        Me.TrackBar1.Location = New System.Drawing.Point(312, 260)
        Me.TrackBar1.Maximum = 150
        Me.TrackBar1.Minimum = 26
        Me.TrackBar1.Value = 70
        Me.TrackBar1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(310, 45)
        Me.TrackBar1.TabIndex = 15
        '
        'Underbemand
        '
        Me.Underbemand.AutoSize = True
        Me.Underbemand.Checked = True
        Me.Underbemand.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Underbemand.Location = New System.Drawing.Point(322, 188)
        Me.Underbemand.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Underbemand.Name = "Underbemand"
        Me.Underbemand.Size = New System.Drawing.Size(174, 24)
        Me.Underbemand.TabIndex = 16
        Me.Underbemand.Text = "Vis underbemanding"
        Me.Underbemand.UseVisualStyleBackColor = True
        '
        'Overbemand
        '
        Me.Overbemand.AutoSize = True
        Me.Overbemand.Checked = True
        Me.Overbemand.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Overbemand.Location = New System.Drawing.Point(322, 212)
        Me.Overbemand.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Overbemand.Name = "Overbemand"
        Me.Overbemand.Size = New System.Drawing.Size(163, 24)
        Me.Overbemand.TabIndex = 17
        Me.Overbemand.Text = "Vis overbemanding"
        Me.Overbemand.UseVisualStyleBackColor = True
        '
        'IdeMoveLabel
        '
        Me.IdeMoveLabel.AutoSize = True
        Me.IdeMoveLabel.Location = New System.Drawing.Point(788, 403)
        Me.IdeMoveLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.IdeMoveLabel.Name = "IdeMoveLabel"
        Me.IdeMoveLabel.Size = New System.Drawing.Size(100, 20)
        Me.IdeMoveLabel.TabIndex = 18
        Me.IdeMoveLabel.Text = "IdMoveLabel"
        Me.IdeMoveLabel.Visible = False
        '
        'PanelPakker
        '
        Me.PanelPakker.Controls.Add(Me.PakkeDGV)
        Me.PanelPakker.Controls.Add(Me.Afbrydpakker)
        Me.PanelPakker.Controls.Add(Me.Label2)
        Me.PanelPakker.Location = New System.Drawing.Point(645, 313)
        Me.PanelPakker.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PanelPakker.Name = "PanelPakker"
        Me.PanelPakker.Size = New System.Drawing.Size(921, 242)
        Me.PanelPakker.TabIndex = 25
        Me.PanelPakker.Visible = False
        '
        'PakkeDGV
        '
        Me.PakkeDGV.AllowUserToAddRows = False
        Me.PakkeDGV.AllowUserToDeleteRows = False
        Me.PakkeDGV.AllowUserToOrderColumns = True
        Me.PakkeDGV.AllowUserToResizeColumns = False
        Me.PakkeDGV.AllowUserToResizeRows = False
        Me.PakkeDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PakkeDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.PakkeDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PakkeDGV.DefaultCellStyle = DataGridViewCellStyle2
        Me.PakkeDGV.EnableHeadersVisualStyles = False
        Me.PakkeDGV.Location = New System.Drawing.Point(4, 52)
        Me.PakkeDGV.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PakkeDGV.MultiSelect = False
        Me.PakkeDGV.Name = "PakkeDGV"
        Me.PakkeDGV.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PakkeDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.PakkeDGV.RowHeadersVisible = False
        Me.PakkeDGV.RowHeadersWidth = 62
        Me.PakkeDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.PakkeDGV.Size = New System.Drawing.Size(912, 185)
        Me.PakkeDGV.TabIndex = 13
        '
        'Afbrydpakker
        '
        Me.Afbrydpakker.Location = New System.Drawing.Point(111, 8)
        Me.Afbrydpakker.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afbrydpakker.Name = "Afbrydpakker"
        Me.Afbrydpakker.Size = New System.Drawing.Size(112, 35)
        Me.Afbrydpakker.TabIndex = 14
        Me.Afbrydpakker.Text = "Cancel"
        Me.Afbrydpakker.UseVisualStyleBackColor = True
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
        'PanelText
        '
        Me.PanelText.Controls.Add(Me.OverforBox)
        Me.PanelText.Controls.Add(Me.ErIfunkTionerLabel)
        Me.PanelText.Controls.Add(Me.Label3)
        Me.PanelText.Controls.Add(Me.Datolabel)
        Me.PanelText.Controls.Add(Me.AfbrydPanelText)
        Me.PanelText.Controls.Add(Me.GemPanelText)
        Me.PanelText.Controls.Add(Me.NavnLabel)
        Me.PanelText.Controls.Add(Me.TextBox)
        Me.PanelText.Location = New System.Drawing.Point(322, 554)
        Me.PanelText.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PanelText.Name = "PanelText"
        Me.PanelText.Size = New System.Drawing.Size(480, 205)
        Me.PanelText.TabIndex = 26
        Me.PanelText.Visible = False
        '
        'OverforBox
        '
        Me.OverforBox.AutoSize = True
        Me.OverforBox.Location = New System.Drawing.Point(300, 126)
        Me.OverforBox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.OverforBox.Name = "OverforBox"
        Me.OverforBox.Size = New System.Drawing.Size(119, 24)
        Me.OverforBox.TabIndex = 8
        Me.OverforBox.Text = "Overfør tekst"
        Me.OverforBox.UseVisualStyleBackColor = True
        '
        'ErIfunkTionerLabel
        '
        Me.ErIfunkTionerLabel.AutoSize = True
        Me.ErIfunkTionerLabel.BackColor = System.Drawing.Color.Transparent
        Me.ErIfunkTionerLabel.Location = New System.Drawing.Point(304, 32)
        Me.ErIfunkTionerLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ErIfunkTionerLabel.Name = "ErIfunkTionerLabel"
        Me.ErIfunkTionerLabel.Size = New System.Drawing.Size(126, 20)
        Me.ErIfunkTionerLabel.TabIndex = 7
        Me.ErIfunkTionerLabel.Text = "Er i Funktion(er):"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(304, 5)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(126, 20)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Er i Funktion(er):"
        '
        'Datolabel
        '
        Me.Datolabel.AutoSize = True
        Me.Datolabel.Location = New System.Drawing.Point(188, 5)
        Me.Datolabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Datolabel.Name = "Datolabel"
        Me.Datolabel.Size = New System.Drawing.Size(77, 20)
        Me.Datolabel.TabIndex = 5
        Me.Datolabel.Text = "Datolabel"
        '
        'AfbrydPanelText
        '
        Me.AfbrydPanelText.Location = New System.Drawing.Point(158, 157)
        Me.AfbrydPanelText.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.AfbrydPanelText.Name = "AfbrydPanelText"
        Me.AfbrydPanelText.Size = New System.Drawing.Size(93, 35)
        Me.AfbrydPanelText.TabIndex = 4
        Me.AfbrydPanelText.Text = "Afbryd"
        Me.AfbrydPanelText.UseVisualStyleBackColor = True
        '
        'GemPanelText
        '
        Me.GemPanelText.Location = New System.Drawing.Point(39, 157)
        Me.GemPanelText.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GemPanelText.Name = "GemPanelText"
        Me.GemPanelText.Size = New System.Drawing.Size(94, 35)
        Me.GemPanelText.TabIndex = 3
        Me.GemPanelText.Text = "Gem"
        Me.GemPanelText.UseVisualStyleBackColor = True
        '
        'NavnLabel
        '
        Me.NavnLabel.AutoSize = True
        Me.NavnLabel.Location = New System.Drawing.Point(10, 5)
        Me.NavnLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.NavnLabel.Name = "NavnLabel"
        Me.NavnLabel.Size = New System.Drawing.Size(51, 20)
        Me.NavnLabel.TabIndex = 2
        Me.NavnLabel.Text = "Name"
        '
        'TextBox
        '
        Me.TextBox.Location = New System.Drawing.Point(4, 29)
        Me.TextBox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TextBox.Multiline = True
        Me.TextBox.Name = "TextBox"
        Me.TextBox.Size = New System.Drawing.Size(289, 121)
        Me.TextBox.TabIndex = 0
        '
        'LasAlle
        '
        Me.LasAlle.BackgroundImage = My.Resources.Resources.lock
        Me.LasAlle.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LasAlle.Location = New System.Drawing.Point(21, 18)
        Me.LasAlle.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.LasAlle.Name = "LasAlle"
        Me.LasAlle.Size = New System.Drawing.Size(38, 35)
        Me.LasAlle.TabIndex = 31
        Me.ToolTip1.SetToolTip(Me.LasAlle, "Lås felter")
        Me.LasAlle.UseVisualStyleBackColor = True
        '
        'LasAlleOp
        '
        Me.LasAlleOp.BackgroundImage = My.Resources.Resources.lock1
        Me.LasAlleOp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LasAlleOp.Location = New System.Drawing.Point(68, 18)
        Me.LasAlleOp.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.LasAlleOp.Name = "LasAlleOp"
        Me.LasAlleOp.Size = New System.Drawing.Size(38, 35)
        Me.LasAlleOp.TabIndex = 32
        Me.ToolTip1.SetToolTip(Me.LasAlleOp, "Lås felter op")
        Me.LasAlleOp.UseVisualStyleBackColor = True
        '
        'UnlockButton
        '
        Me.UnlockButton.BackgroundImage = My.Resources.Resources.lock1
        Me.UnlockButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.UnlockButton.Location = New System.Drawing.Point(72, 20)
        Me.UnlockButton.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UnlockButton.Name = "UnlockButton"
        Me.UnlockButton.Size = New System.Drawing.Size(38, 35)
        Me.UnlockButton.TabIndex = 28
        Me.ToolTip1.SetToolTip(Me.UnlockButton, "Lås felter op")
        Me.UnlockButton.UseVisualStyleBackColor = True
        '
        'LockButton
        '
        Me.LockButton.BackgroundImage = My.Resources.Resources.lock
        Me.LockButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LockButton.Location = New System.Drawing.Point(26, 20)
        Me.LockButton.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.LockButton.Name = "LockButton"
        Me.LockButton.Size = New System.Drawing.Size(38, 35)
        Me.LockButton.TabIndex = 27
        Me.ToolTip1.SetToolTip(Me.LockButton, "Lås felter")
        Me.LockButton.UseVisualStyleBackColor = True
        '
        'ValgtNavn
        '
        Me.ValgtNavn.AutoSize = True
        Me.ValgtNavn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValgtNavn.Location = New System.Drawing.Point(32, 322)
        Me.ValgtNavn.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ValgtNavn.Name = "ValgtNavn"
        Me.ValgtNavn.Size = New System.Drawing.Size(41, 13)
        Me.ValgtNavn.TabIndex = 29
        Me.ValgtNavn.Text = "Navn:"
        '
        'MarkerID
        '
        Me.MarkerID.AutoSize = True
        Me.MarkerID.Checked = True
        Me.MarkerID.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MarkerID.Location = New System.Drawing.Point(322, 237)
        Me.MarkerID.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MarkerID.Name = "MarkerID"
        Me.MarkerID.Size = New System.Drawing.Size(98, 24)
        Me.MarkerID.TabIndex = 30
        Me.MarkerID.Text = "Marker ID"
        Me.MarkerID.UseVisualStyleBackColor = True
        Me.MarkerID.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LasAlle)
        Me.GroupBox2.Controls.Add(Me.LasAlleOp)
        Me.GroupBox2.Location = New System.Drawing.Point(609, 0)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox2.Size = New System.Drawing.Size(134, 60)
        Me.GroupBox2.TabIndex = 33
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Alle lås/lås op"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Panel3)
        Me.GroupBox3.Controls.Add(Me.Panel2)
        Me.GroupBox3.Controls.Add(Me.OptaelKunHelligdage)
        Me.GroupBox3.Controls.Add(Me.Dag7)
        Me.GroupBox3.Controls.Add(Me.Dag6)
        Me.GroupBox3.Controls.Add(Me.Dag5)
        Me.GroupBox3.Controls.Add(Me.Dag4)
        Me.GroupBox3.Controls.Add(Me.Dag3)
        Me.GroupBox3.Controls.Add(Me.Dag2)
        Me.GroupBox3.Controls.Add(Me.Dag1)
        Me.GroupBox3.Controls.Add(Me.AlleDageCHK)
        Me.GroupBox3.Controls.Add(Me.AltIOenskePlan)
        Me.GroupBox3.Controls.Add(Me.DennePeriode)
        Me.GroupBox3.Location = New System.Drawing.Point(750, 3)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox3.Size = New System.Drawing.Size(699, 94)
        Me.GroupBox3.TabIndex = 34
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Optæl"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Button4)
        Me.Panel3.Controls.Add(Me.Button3)
        Me.Panel3.Controls.Add(Me.DateTimePicker1)
        Me.Panel3.Location = New System.Drawing.Point(92, 42)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(405, 42)
        Me.Panel3.TabIndex = 54
        Me.Panel3.Visible = False
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(300, 3)
        Me.Button4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(100, 32)
        Me.Button4.TabIndex = 58
        Me.Button4.Text = "Afbryd"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(236, 3)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(56, 32)
        Me.Button3.TabIndex = 57
        Me.Button3.Text = "OK"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Location = New System.Drawing.Point(4, 5)
        Me.DateTimePicker1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(220, 26)
        Me.DateTimePicker1.TabIndex = 56
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.CheckedListBox1)
        Me.Panel2.Controls.Add(Me.Button2)
        Me.Panel2.Controls.Add(Me.Button1)
        Me.Panel2.Location = New System.Drawing.Point(501, 20)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(198, 74)
        Me.Panel2.TabIndex = 53
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.CheckOnClick = True
        Me.CheckedListBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckedListBox1.FormattingEnabled = True
        Me.CheckedListBox1.Location = New System.Drawing.Point(6, 3)
        Me.CheckedListBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(166, 40)
        Me.CheckedListBox1.Sorted = True
        Me.CheckedListBox1.TabIndex = 56
        '
        'Button2
        '
        Me.Button2.FlatAppearance.BorderSize = 0
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Button2.Location = New System.Drawing.Point(178, 31)
        Me.Button2.Margin = New System.Windows.Forms.Padding(0)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(20, 28)
        Me.Button2.TabIndex = 55
        Me.Button2.Text = "-"
        Me.Button2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button2.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.FlatAppearance.BorderSize = 0
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Button1.Location = New System.Drawing.Point(178, 3)
        Me.Button1.Margin = New System.Windows.Forms.Padding(0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(20, 28)
        Me.Button1.TabIndex = 54
        Me.Button1.Text = "+"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.Button1.UseVisualStyleBackColor = True
        '
        'OptaelKunHelligdage
        '
        Me.OptaelKunHelligdage.AutoSize = True
        Me.OptaelKunHelligdage.Location = New System.Drawing.Point(308, 22)
        Me.OptaelKunHelligdage.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.OptaelKunHelligdage.Name = "OptaelKunHelligdage"
        Me.OptaelKunHelligdage.Size = New System.Drawing.Size(191, 24)
        Me.OptaelKunHelligdage.TabIndex = 9
        Me.OptaelKunHelligdage.Text = "Optæl kun helligdage +"
        Me.OptaelKunHelligdage.UseVisualStyleBackColor = True
        '
        'Dag7
        '
        Me.Dag7.AutoSize = True
        Me.Dag7.Location = New System.Drawing.Point(404, 55)
        Me.Dag7.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Dag7.Name = "Dag7"
        Me.Dag7.Size = New System.Drawing.Size(39, 24)
        Me.Dag7.TabIndex = 8
        Me.Dag7.Text = "S"
        Me.Dag7.UseVisualStyleBackColor = True
        '
        'Dag6
        '
        Me.Dag6.AutoSize = True
        Me.Dag6.Location = New System.Drawing.Point(356, 55)
        Me.Dag6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Dag6.Name = "Dag6"
        Me.Dag6.Size = New System.Drawing.Size(37, 24)
        Me.Dag6.TabIndex = 6
        Me.Dag6.Text = "L"
        Me.Dag6.UseVisualStyleBackColor = True
        '
        'Dag5
        '
        Me.Dag5.AutoSize = True
        Me.Dag5.Location = New System.Drawing.Point(308, 55)
        Me.Dag5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Dag5.Name = "Dag5"
        Me.Dag5.Size = New System.Drawing.Size(38, 24)
        Me.Dag5.TabIndex = 7
        Me.Dag5.Text = "F"
        Me.Dag5.UseVisualStyleBackColor = True
        '
        'Dag4
        '
        Me.Dag4.AutoSize = True
        Me.Dag4.Location = New System.Drawing.Point(260, 55)
        Me.Dag4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Dag4.Name = "Dag4"
        Me.Dag4.Size = New System.Drawing.Size(37, 24)
        Me.Dag4.TabIndex = 6
        Me.Dag4.Text = "T"
        Me.Dag4.UseVisualStyleBackColor = True
        '
        'Dag3
        '
        Me.Dag3.AutoSize = True
        Me.Dag3.Location = New System.Drawing.Point(212, 55)
        Me.Dag3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Dag3.Name = "Dag3"
        Me.Dag3.Size = New System.Drawing.Size(37, 24)
        Me.Dag3.TabIndex = 5
        Me.Dag3.Text = "0"
        Me.Dag3.UseVisualStyleBackColor = True
        '
        'Dag2
        '
        Me.Dag2.AutoSize = True
        Me.Dag2.Location = New System.Drawing.Point(164, 55)
        Me.Dag2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Dag2.Name = "Dag2"
        Me.Dag2.Size = New System.Drawing.Size(37, 24)
        Me.Dag2.TabIndex = 4
        Me.Dag2.Text = "T"
        Me.Dag2.UseVisualStyleBackColor = True
        '
        'Dag1
        '
        Me.Dag1.AutoSize = True
        Me.Dag1.Location = New System.Drawing.Point(114, 55)
        Me.Dag1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Dag1.Name = "Dag1"
        Me.Dag1.Size = New System.Drawing.Size(41, 24)
        Me.Dag1.TabIndex = 3
        Me.Dag1.Text = "M"
        Me.Dag1.UseVisualStyleBackColor = True
        '
        'AlleDageCHK
        '
        Me.AlleDageCHK.AutoSize = True
        Me.AlleDageCHK.Checked = True
        Me.AlleDageCHK.CheckState = System.Windows.Forms.CheckState.Checked
        Me.AlleDageCHK.Location = New System.Drawing.Point(10, 57)
        Me.AlleDageCHK.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.AlleDageCHK.Name = "AlleDageCHK"
        Me.AlleDageCHK.Size = New System.Drawing.Size(97, 24)
        Me.AlleDageCHK.TabIndex = 2
        Me.AlleDageCHK.Text = "Alle Dage"
        Me.AlleDageCHK.UseVisualStyleBackColor = True
        '
        'AltIOenskePlan
        '
        Me.AltIOenskePlan.AutoSize = True
        Me.AltIOenskePlan.Location = New System.Drawing.Point(154, 20)
        Me.AltIOenskePlan.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.AltIOenskePlan.Name = "AltIOenskePlan"
        Me.AltIOenskePlan.Size = New System.Drawing.Size(133, 24)
        Me.AltIOenskePlan.TabIndex = 1
        Me.AltIOenskePlan.Text = "Alt i Ønskeplan"
        Me.AltIOenskePlan.UseVisualStyleBackColor = True
        '
        'DennePeriode
        '
        Me.DennePeriode.AutoSize = True
        Me.DennePeriode.Checked = True
        Me.DennePeriode.Location = New System.Drawing.Point(10, 20)
        Me.DennePeriode.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.DennePeriode.Name = "DennePeriode"
        Me.DennePeriode.Size = New System.Drawing.Size(132, 24)
        Me.DennePeriode.TabIndex = 0
        Me.DennePeriode.TabStop = True
        Me.DennePeriode.Text = "Denne periode"
        Me.DennePeriode.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ButtonOverview_Planner)
        Me.Panel1.Controls.Add(Me.ButtonOpNed)
        Me.Panel1.Controls.Add(Me.ButtonPlanner_Overview)
        Me.Panel1.Location = New System.Drawing.Point(1406, 9)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(93, 75)
        Me.Panel1.TabIndex = 49
        '
        'ButtonOverview_Planner
        '
        Me.ButtonOverview_Planner.Location = New System.Drawing.Point(38, 37)
        Me.ButtonOverview_Planner.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonOverview_Planner.Name = "ButtonOverview_Planner"
        Me.ButtonOverview_Planner.Size = New System.Drawing.Size(51, 31)
        Me.ButtonOverview_Planner.TabIndex = 45
        Me.ButtonOverview_Planner.UseVisualStyleBackColor = True
        '
        'ButtonOpNed
        '
        Me.ButtonOpNed.Location = New System.Drawing.Point(6, 5)
        Me.ButtonOpNed.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonOpNed.Name = "ButtonOpNed"
        Me.ButtonOpNed.Size = New System.Drawing.Size(30, 63)
        Me.ButtonOpNed.TabIndex = 47
        Me.ButtonOpNed.UseVisualStyleBackColor = True
        '
        'ButtonPlanner_Overview
        '
        Me.ButtonPlanner_Overview.Location = New System.Drawing.Point(38, 5)
        Me.ButtonPlanner_Overview.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonPlanner_Overview.Name = "ButtonPlanner_Overview"
        Me.ButtonPlanner_Overview.Size = New System.Drawing.Size(51, 31)
        Me.ButtonPlanner_Overview.TabIndex = 46
        Me.ButtonPlanner_Overview.UseVisualStyleBackColor = True
        '
        'CheckBoxShowAllFunctioner
        '
        Me.CheckBoxShowAllFunctioner.AutoSize = True
        Me.CheckBoxShowAllFunctioner.Location = New System.Drawing.Point(322, 163)
        Me.CheckBoxShowAllFunctioner.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckBoxShowAllFunctioner.Name = "CheckBoxShowAllFunctioner"
        Me.CheckBoxShowAllFunctioner.Size = New System.Drawing.Size(153, 24)
        Me.CheckBoxShowAllFunctioner.TabIndex = 50
        Me.CheckBoxShowAllFunctioner.Text = "Vis alle funktioner"
        Me.CheckBoxShowAllFunctioner.UseVisualStyleBackColor = True
        '
        'Frem
        '
        Me.Frem.BackgroundImage = My.Resources.Resources.Redo
        Me.Frem.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Frem.Enabled = False
        Me.Frem.Location = New System.Drawing.Point(418, 18)
        Me.Frem.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Frem.Name = "Frem"
        Me.Frem.Size = New System.Drawing.Size(38, 35)
        Me.Frem.TabIndex = 24
        Me.Frem.UseVisualStyleBackColor = True
        '
        'Tilbage
        '
        Me.Tilbage.BackgroundImage = My.Resources.Resources.undo
        Me.Tilbage.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Tilbage.Enabled = False
        Me.Tilbage.Location = New System.Drawing.Point(372, 18)
        Me.Tilbage.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tilbage.Name = "Tilbage"
        Me.Tilbage.Size = New System.Drawing.Size(38, 35)
        Me.Tilbage.TabIndex = 23
        Me.Tilbage.UseVisualStyleBackColor = True
        '
        'DataGridView3
        '
        Me.DataGridView3.AllowUserToAddRows = False
        Me.DataGridView3.AllowUserToDeleteRows = False
        Me.DataGridView3.AllowUserToResizeColumns = False
        Me.DataGridView3.AllowUserToResizeRows = False
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView3.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridView3.ColumnHeadersHeight = 20
        Me.DataGridView3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView3.ColumnHeadersVisible = False
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.LightGray
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.LightGray
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView3.DefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridView3.EnableHeadersVisualStyles = False
        Me.DataGridView3.Location = New System.Drawing.Point(27, 737)
        Me.DataGridView3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.DataGridView3.MultiSelect = False
        Me.DataGridView3.Name = "DataGridView3"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView3.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridView3.RowHeadersWidth = 62
        Me.DataGridView3.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView3.Size = New System.Drawing.Size(1472, 71)
        Me.DataGridView3.TabIndex = 52
        '
        'DataGridView2
        '
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToDeleteRows = False
        Me.DataGridView2.AllowUserToResizeColumns = False
        Me.DataGridView2.AllowUserToResizeRows = False
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.DataGridView2.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle7
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.DataGridView2.ColumnHeadersHeight = 34
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView2.ColumnHeadersVisible = False
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView2.DefaultCellStyle = DataGridViewCellStyle9
        Me.DataGridView2.EnableHeadersVisualStyles = False
        Me.DataGridView2.Location = New System.Drawing.Point(-2, 311)
        Me.DataGridView2.Margin = New System.Windows.Forms.Padding(0)
        Me.DataGridView2.Name = "DataGridView2"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView2.RowHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.DataGridView2.RowHeadersVisible = False
        Me.DataGridView2.RowHeadersWidth = 62
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.DataGridView2.RowsDefaultCellStyle = DataGridViewCellStyle11
        Me.DataGridView2.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.DataGridView2.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.DataGridView2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView2.Size = New System.Drawing.Size(30, 422)
        Me.DataGridView2.TabIndex = 51
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.DataGridView1.ColumnHeadersHeight = 34
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle13
        Me.DataGridView1.EnableHeadersVisualStyles = False
        Me.DataGridView1.Location = New System.Drawing.Point(15, 311)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.DataGridView1.Name = "DataGridView1"
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.DataGridView1.RowHeadersWidth = 62
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView1.Size = New System.Drawing.Size(1472, 422)
        Me.DataGridView1.TabIndex = 9
        '
        'FolgCheckbox
        '
        Me.FolgCheckbox.AutoSize = True
        Me.FolgCheckbox.Location = New System.Drawing.Point(591, 237)
        Me.FolgCheckbox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.FolgCheckbox.Name = "FolgCheckbox"
        Me.FolgCheckbox.Size = New System.Drawing.Size(59, 24)
        Me.FolgCheckbox.TabIndex = 132
        Me.FolgCheckbox.Text = "Følg"
        Me.FolgCheckbox.UseVisualStyleBackColor = True
        '
        'PictureBox11
        '
        Me.PictureBox11.BackgroundImage = My.Resources.Resources.update
        Me.PictureBox11.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox11.Location = New System.Drawing.Point(333, 22)
        Me.PictureBox11.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(30, 31)
        Me.PictureBox11.TabIndex = 133
        Me.PictureBox11.TabStop = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.LockButton)
        Me.GroupBox4.Controls.Add(Me.UnlockButton)
        Me.GroupBox4.Location = New System.Drawing.Point(458, 0)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox4.Size = New System.Drawing.Size(130, 60)
        Me.GroupBox4.TabIndex = 34
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Enkelte lås"
        '
        'OtherOnPlanText
        '
        Me.OtherOnPlanText.Location = New System.Drawing.Point(750, 98)
        Me.OtherOnPlanText.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.OtherOnPlanText.Multiline = True
        Me.OtherOnPlanText.Name = "OtherOnPlanText"
        Me.OtherOnPlanText.Size = New System.Drawing.Size(519, 138)
        Me.OtherOnPlanText.TabIndex = 9
        Me.OtherOnPlanText.Visible = False
        '
        'Plan_Wish_Planner_Overview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(1502, 806)
        Me.Controls.Add(Me.OtherOnPlanText)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.PanelPakker)
        Me.Controls.Add(Me.FolgCheckbox)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.DataGridView3)
        Me.Controls.Add(Me.DataGridView2)
        Me.Controls.Add(Me.CheckBoxShowAllFunctioner)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.MarkerID)
        Me.Controls.Add(Me.ValgtNavn)
        Me.Controls.Add(Me.PanelText)
        Me.Controls.Add(Me.Frem)
        Me.Controls.Add(Me.Tilbage)
        Me.Controls.Add(Me.IdeMoveLabel)
        Me.Controls.Add(Me.Overbemand)
        Me.Controls.Add(Me.Underbemand)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.TrackBar1)
        Me.Controls.Add(Me.MonthCalendar1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Periode)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox11)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "Plan_Wish_Planner_Overview"
        Me.Text = "NorneTix ØnskePlan View2"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelPakker.ResumeLayout(False)
        Me.PanelPakker.PerformLayout()
        CType(Me.PakkeDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelText.ResumeLayout(False)
        Me.PanelText.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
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
    Friend WithEvents MonthCalendar1 As System.Windows.Forms.MonthCalendar
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Normtid As System.Windows.Forms.Label
    Friend WithEvents FerieLabel As System.Windows.Forms.Label
    Friend WithEvents AfspLabel As System.Windows.Forms.Label
    Friend WithEvents Periode As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Underbemand As System.Windows.Forms.CheckBox
    Friend WithEvents Overbemand As System.Windows.Forms.CheckBox
    Friend WithEvents IdeMoveLabel As System.Windows.Forms.Label
    Friend WithEvents PanelPakker As System.Windows.Forms.Panel
    Friend WithEvents PakkeDGV As System.Windows.Forms.DataGridView
    Friend WithEvents Afbrydpakker As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PanelText As System.Windows.Forms.Panel
    Friend WithEvents OverforBox As System.Windows.Forms.CheckBox
    Friend WithEvents ErIfunkTionerLabel As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Datolabel As System.Windows.Forms.Label
    Friend WithEvents AfbrydPanelText As System.Windows.Forms.Button
    Friend WithEvents GemPanelText As System.Windows.Forms.Button
    Friend WithEvents NavnLabel As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents LasAlle As System.Windows.Forms.Button
    Friend WithEvents LasAlleOp As System.Windows.Forms.Button
    Friend WithEvents UnlockButton As System.Windows.Forms.Button
    Friend WithEvents LockButton As System.Windows.Forms.Button
    Friend WithEvents ValgtNavn As System.Windows.Forms.Label
    Friend WithEvents MarkerID As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents OptaelKunHelligdage As System.Windows.Forms.CheckBox
    Friend WithEvents Dag7 As System.Windows.Forms.CheckBox
    Friend WithEvents Dag6 As System.Windows.Forms.CheckBox
    Friend WithEvents Dag5 As System.Windows.Forms.CheckBox
    Friend WithEvents Dag4 As System.Windows.Forms.CheckBox
    Friend WithEvents Dag3 As System.Windows.Forms.CheckBox
    Friend WithEvents Dag2 As System.Windows.Forms.CheckBox
    Friend WithEvents Dag1 As System.Windows.Forms.CheckBox
    Friend WithEvents AlleDageCHK As System.Windows.Forms.CheckBox
    Friend WithEvents AltIOenskePlan As System.Windows.Forms.RadioButton
    Friend WithEvents DennePeriode As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ButtonOverview_Planner As System.Windows.Forms.Button
    Friend WithEvents ButtonOpNed As System.Windows.Forms.Button
    Friend WithEvents ButtonPlanner_Overview As System.Windows.Forms.Button
    Friend WithEvents CheckBoxShowAllFunctioner As System.Windows.Forms.CheckBox
    Friend WithEvents Frem As System.Windows.Forms.Button
    Friend WithEvents Tilbage As System.Windows.Forms.Button
    Friend WithEvents DataGridView2 As NORNETIX.ClassFastDataGridView
    Friend WithEvents PictureBox11 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents OtherOnPlanText As System.Windows.Forms.TextBox
End Class
