<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Udrul_Admin
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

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
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle28 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle29 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle30 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Udrul_Admin))
        Me.DataGridViewOversigt = New System.Windows.Forms.DataGridView()
        Me.PersonDGV = New System.Windows.Forms.DataGridView()
        Me.AntalRul = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Rul = New System.Windows.Forms.RadioButton()
        Me.RulIkke = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.AntalUger = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LR = New System.Windows.Forms.Label()
        Me.Rulleplan = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.DataGridView1 = New ClassFastDataGridView()
        Me.DataGridView2 = New ClassFastDataGridView()
        Me.DataGridView3 = New ClassFastDataGridView()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.RedigerPersonale = New System.Windows.Forms.Button()
        Me.GroupBoxPerson = New System.Windows.Forms.GroupBox()
        Me.Slet = New System.Windows.Forms.Button()
        Me.Id1 = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GemPerson = New System.Windows.Forms.Button()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ComboBoxRul = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ComboBoxMedarbejder = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TilFojPerson = New System.Windows.Forms.Button()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.FunktionCheckedListBox = New System.Windows.Forms.CheckedListBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.DataGridView4 = New System.Windows.Forms.DataGridView()
        Me.PanelNorm = New System.Windows.Forms.Panel()
        Me.TimerIRul = New System.Windows.Forms.Label()
        Me.Ballance = New System.Windows.Forms.Label()
        Me.KodePanel = New System.Windows.Forms.Panel()
        Me.DataGridViewProject = New System.Windows.Forms.DataGridView()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.DGVSaldi = New System.Windows.Forms.DataGridView()
        Me.NormtimerLabel = New System.Windows.Forms.Label()
        Me.NormLabel = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.MTTKoderRetteDGV1 = New System.Windows.Forms.DataGridView()
        Me.Id1Row = New System.Windows.Forms.TextBox()
        Me.AlleKoderLabel = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GemKoder = New System.Windows.Forms.Button()
        Me.CancelKoder = New System.Windows.Forms.Button()
        Me.MTTKoderRetteDGV = New System.Windows.Forms.DataGridView()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.FunktionDGV = New System.Windows.Forms.DataGridView()
        Me.NameLabel = New System.Windows.Forms.Label()
        Me.DateToShow = New System.Windows.Forms.Label()
        Me.BGWorker = New System.ComponentModel.BackgroundWorker()
        Me.Timer_Normtimer_begin_dowork = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FilToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LukToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedigerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KopierToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KopiereCellerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpretNytRulToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpretRulleplanFraNorneTixToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip4 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Checkarbejdstidsregler = New System.Windows.Forms.CheckBox()
        Me.DateTimePicker3 = New System.Windows.Forms.DateTimePicker()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.RadioButtonSorterRul = New System.Windows.Forms.RadioButton()
        Me.RadioButtonSorterNavn = New System.Windows.Forms.RadioButton()
        Me.RadioButtonSorterOpsaetning = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.PanelOpretrul = New System.Windows.Forms.Panel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.CheckedListBoxOpretrul = New System.Windows.Forms.CheckedListBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.NumericUpDownOpretrul = New System.Windows.Forms.NumericUpDown()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.DateTimePickerOpretrul = New System.Windows.Forms.DateTimePicker()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TextBoxOpretrul = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.SletteRul = New System.Windows.Forms.Button()
        CType(Me.DataGridViewOversigt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PersonDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AntalRul, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AntalUger, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Rulleplan.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.GroupBoxPerson.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        CType(Me.DataGridView4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelNorm.SuspendLayout()
        Me.KodePanel.SuspendLayout()
        CType(Me.DataGridViewProject, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVSaldi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MTTKoderRetteDGV1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.MTTKoderRetteDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FunktionDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.PanelOpretrul.SuspendLayout()
        CType(Me.NumericUpDownOpretrul, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridViewOversigt
        '
        Me.DataGridViewOversigt.AllowUserToAddRows = False
        Me.DataGridViewOversigt.AllowUserToDeleteRows = False
        Me.DataGridViewOversigt.AllowUserToResizeColumns = False
        Me.DataGridViewOversigt.AllowUserToResizeRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewOversigt.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridViewOversigt.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewOversigt.ColumnHeadersVisible = False
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewOversigt.DefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridViewOversigt.Location = New System.Drawing.Point(12, 34)
        Me.DataGridViewOversigt.MultiSelect = False
        Me.DataGridViewOversigt.Name = "DataGridViewOversigt"
        Me.DataGridViewOversigt.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewOversigt.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridViewOversigt.RowHeadersVisible = False
        Me.DataGridViewOversigt.RowHeadersWidth = 62
        Me.DataGridViewOversigt.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridViewOversigt.Size = New System.Drawing.Size(141, 114)
        Me.DataGridViewOversigt.TabIndex = 1
        '
        'PersonDGV
        '
        Me.PersonDGV.AllowUserToAddRows = False
        Me.PersonDGV.AllowUserToDeleteRows = False
        Me.PersonDGV.AllowUserToResizeColumns = False
        Me.PersonDGV.AllowUserToResizeRows = False
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PersonDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.PersonDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.PersonDGV.ColumnHeadersVisible = False
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.PersonDGV.DefaultCellStyle = DataGridViewCellStyle5
        Me.PersonDGV.Location = New System.Drawing.Point(6, 6)
        Me.PersonDGV.MultiSelect = False
        Me.PersonDGV.Name = "PersonDGV"
        Me.PersonDGV.ReadOnly = True
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PersonDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.PersonDGV.RowHeadersVisible = False
        Me.PersonDGV.RowHeadersWidth = 62
        Me.PersonDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.PersonDGV.Size = New System.Drawing.Size(532, 324)
        Me.PersonDGV.TabIndex = 6
        '
        'AntalRul
        '
        Me.AntalRul.Enabled = False
        Me.AntalRul.Location = New System.Drawing.Point(269, 57)
        Me.AntalRul.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.AntalRul.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.AntalRul.Name = "AntalRul"
        Me.AntalRul.Size = New System.Drawing.Size(42, 26)
        Me.AntalRul.TabIndex = 7
        Me.AntalRul.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(208, 59)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 20)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Antal spor:"
        '
        'Rul
        '
        Me.Rul.AutoSize = True
        Me.Rul.Location = New System.Drawing.Point(527, 35)
        Me.Rul.Name = "Rul"
        Me.Rul.Size = New System.Drawing.Size(140, 24)
        Me.Rul.TabIndex = 9
        Me.Rul.Text = "Rul mellem spor"
        Me.Rul.UseVisualStyleBackColor = True
        '
        'RulIkke
        '
        Me.RulIkke.AutoSize = True
        Me.RulIkke.Location = New System.Drawing.Point(527, 58)
        Me.RulIkke.Name = "RulIkke"
        Me.RulIkke.Size = New System.Drawing.Size(180, 24)
        Me.RulIkke.TabIndex = 10
        Me.RulIkke.Text = "Rul IKKE mellem spor"
        Me.RulIkke.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(170, 83)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(143, 20)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Antal uger pr. spor:"
        '
        'AntalUger
        '
        Me.AntalUger.Enabled = False
        Me.AntalUger.Location = New System.Drawing.Point(269, 81)
        Me.AntalUger.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.AntalUger.Name = "AntalUger"
        Me.AntalUger.Size = New System.Drawing.Size(42, 26)
        Me.AntalUger.TabIndex = 11
        Me.AntalUger.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(220, 109)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 20)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Start rul:"
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.Location = New System.Drawing.Point(269, 120)
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.ShowWeekNumbers = True
        Me.MonthCalendar1.TabIndex = 15
        Me.MonthCalendar1.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.Enabled = False
        Me.TextBox1.Location = New System.Drawing.Point(269, 104)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(98, 26)
        Me.TextBox1.TabIndex = 16
        '
        'TextBox2
        '
        Me.TextBox2.Enabled = False
        Me.TextBox2.Location = New System.Drawing.Point(269, 33)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(193, 26)
        Me.TextBox2.TabIndex = 17
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(227, 38)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 20)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "Navn:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(317, 72)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(112, 20)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "Længde af rul:"
        '
        'LR
        '
        Me.LR.AutoSize = True
        Me.LR.Location = New System.Drawing.Point(390, 72)
        Me.LR.Name = "LR"
        Me.LR.Size = New System.Drawing.Size(30, 20)
        Me.LR.TabIndex = 22
        Me.LR.Text = "LR"
        '
        'Rulleplan
        '
        Me.Rulleplan.Controls.Add(Me.TabPage1)
        Me.Rulleplan.Controls.Add(Me.TabPage2)
        Me.Rulleplan.Controls.Add(Me.TabPage3)
        Me.Rulleplan.Controls.Add(Me.TabPage4)
        Me.Rulleplan.Enabled = False
        Me.Rulleplan.Location = New System.Drawing.Point(12, 155)
        Me.Rulleplan.Name = "Rulleplan"
        Me.Rulleplan.SelectedIndex = 0
        Me.Rulleplan.Size = New System.Drawing.Size(962, 381)
        Me.Rulleplan.TabIndex = 23
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.SplitContainer1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabPage1.Size = New System.Drawing.Size(954, 355)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Rulleplan"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer1.Location = New System.Drawing.Point(6, 6)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.DataGridView1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DataGridView2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.DataGridView3)
        Me.SplitContainer1.Size = New System.Drawing.Size(942, 343)
        Me.SplitContainer1.SplitterDistance = 209
        Me.SplitContainer1.TabIndex = 21
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle8
        Me.DataGridView1.Enabled = False
        Me.DataGridView1.EnableHeadersVisualStyles = False
        Me.DataGridView1.Location = New System.Drawing.Point(822, 3)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowHeadersWidth = 100
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView1.Size = New System.Drawing.Size(117, 279)
        Me.DataGridView1.TabIndex = 19
        '
        'DataGridView2
        '
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToDeleteRows = False
        Me.DataGridView2.AllowUserToResizeColumns = False
        Me.DataGridView2.AllowUserToResizeRows = False
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView2.DefaultCellStyle = DataGridViewCellStyle11
        Me.DataGridView2.EnableHeadersVisualStyles = False
        Me.DataGridView2.Location = New System.Drawing.Point(3, 3)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.ReadOnly = True
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView2.RowHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.DataGridView2.RowHeadersWidth = 150
        Me.DataGridView2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView2.Size = New System.Drawing.Size(759, 238)
        Me.DataGridView2.TabIndex = 5
        '
        'DataGridView3
        '
        Me.DataGridView3.AllowUserToAddRows = False
        Me.DataGridView3.AllowUserToDeleteRows = False
        Me.DataGridView3.AllowUserToResizeColumns = False
        Me.DataGridView3.AllowUserToResizeRows = False
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView3.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.DataGridView3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView3.DefaultCellStyle = DataGridViewCellStyle14
        Me.DataGridView3.EnableHeadersVisualStyles = False
        Me.DataGridView3.Location = New System.Drawing.Point(3, 3)
        Me.DataGridView3.MultiSelect = False
        Me.DataGridView3.Name = "DataGridView3"
        Me.DataGridView3.ReadOnly = True
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView3.RowHeadersDefaultCellStyle = DataGridViewCellStyle15
        Me.DataGridView3.RowHeadersWidth = 100
        Me.DataGridView3.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView3.Size = New System.Drawing.Size(759, 99)
        Me.DataGridView3.TabIndex = 20
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.RedigerPersonale)
        Me.TabPage2.Controls.Add(Me.GroupBoxPerson)
        Me.TabPage2.Controls.Add(Me.TilFojPerson)
        Me.TabPage2.Controls.Add(Me.PersonDGV)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabPage2.Size = New System.Drawing.Size(954, 355)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Tilknyt personer"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'RedigerPersonale
        '
        Me.RedigerPersonale.Location = New System.Drawing.Point(545, 35)
        Me.RedigerPersonale.Name = "RedigerPersonale"
        Me.RedigerPersonale.Size = New System.Drawing.Size(65, 23)
        Me.RedigerPersonale.TabIndex = 20
        Me.RedigerPersonale.Text = "Rediger"
        Me.RedigerPersonale.UseVisualStyleBackColor = True
        '
        'GroupBoxPerson
        '
        Me.GroupBoxPerson.Controls.Add(Me.Slet)
        Me.GroupBoxPerson.Controls.Add(Me.Id1)
        Me.GroupBoxPerson.Controls.Add(Me.Button2)
        Me.GroupBoxPerson.Controls.Add(Me.GemPerson)
        Me.GroupBoxPerson.Controls.Add(Me.DateTimePicker1)
        Me.GroupBoxPerson.Controls.Add(Me.Label9)
        Me.GroupBoxPerson.Controls.Add(Me.DateTimePicker2)
        Me.GroupBoxPerson.Controls.Add(Me.Label8)
        Me.GroupBoxPerson.Controls.Add(Me.ComboBoxRul)
        Me.GroupBoxPerson.Controls.Add(Me.Label7)
        Me.GroupBoxPerson.Controls.Add(Me.ComboBoxMedarbejder)
        Me.GroupBoxPerson.Controls.Add(Me.Label6)
        Me.GroupBoxPerson.Location = New System.Drawing.Point(544, 64)
        Me.GroupBoxPerson.Name = "GroupBoxPerson"
        Me.GroupBoxPerson.Size = New System.Drawing.Size(404, 166)
        Me.GroupBoxPerson.TabIndex = 19
        Me.GroupBoxPerson.TabStop = False
        '
        'Slet
        '
        Me.Slet.Location = New System.Drawing.Point(329, 127)
        Me.Slet.Name = "Slet"
        Me.Slet.Size = New System.Drawing.Size(65, 23)
        Me.Slet.TabIndex = 24
        Me.Slet.Text = "Slet"
        Me.Slet.UseVisualStyleBackColor = True
        '
        'Id1
        '
        Me.Id1.Location = New System.Drawing.Point(347, 10)
        Me.Id1.Name = "Id1"
        Me.Id1.Size = New System.Drawing.Size(51, 26)
        Me.Id1.TabIndex = 23
        Me.Id1.Visible = False
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(198, 127)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(65, 23)
        Me.Button2.TabIndex = 22
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'GemPerson
        '
        Me.GemPerson.Location = New System.Drawing.Point(127, 127)
        Me.GemPerson.Name = "GemPerson"
        Me.GemPerson.Size = New System.Drawing.Size(65, 23)
        Me.GemPerson.TabIndex = 21
        Me.GemPerson.Text = "Gem"
        Me.GemPerson.UseVisualStyleBackColor = True
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Location = New System.Drawing.Point(76, 84)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(152, 26)
        Me.DateTimePicker1.TabIndex = 8
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(239, 68)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(28, 20)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "Til:"
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.Location = New System.Drawing.Point(242, 84)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Size = New System.Drawing.Size(152, 26)
        Me.DateTimePicker2.TabIndex = 9
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(73, 68)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(37, 20)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "Fra:"
        '
        'ComboBoxRul
        '
        Me.ComboBoxRul.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxRul.FormattingEnabled = True
        Me.ComboBoxRul.Location = New System.Drawing.Point(12, 33)
        Me.ComboBoxRul.Name = "ComboBoxRul"
        Me.ComboBoxRul.Size = New System.Drawing.Size(55, 21)
        Me.ComboBoxRul.TabIndex = 10
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(70, 17)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(49, 20)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Navn:"
        '
        'ComboBoxMedarbejder
        '
        Me.ComboBoxMedarbejder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMedarbejder.FormattingEnabled = True
        Me.ComboBoxMedarbejder.Location = New System.Drawing.Point(73, 33)
        Me.ComboBoxMedarbejder.Name = "ComboBoxMedarbejder"
        Me.ComboBoxMedarbejder.Size = New System.Drawing.Size(152, 21)
        Me.ComboBoxMedarbejder.TabIndex = 11
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(9, 17)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(47, 20)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Spor:"
        '
        'TilFojPerson
        '
        Me.TilFojPerson.Location = New System.Drawing.Point(544, 6)
        Me.TilFojPerson.Name = "TilFojPerson"
        Me.TilFojPerson.Size = New System.Drawing.Size(65, 23)
        Me.TilFojPerson.TabIndex = 7
        Me.TilFojPerson.Text = "Tilføj"
        Me.TilFojPerson.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.FunktionCheckedListBox)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabPage3.Size = New System.Drawing.Size(954, 355)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Tilknyt funktioner"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'FunktionCheckedListBox
        '
        Me.FunktionCheckedListBox.CheckOnClick = True
        Me.FunktionCheckedListBox.FormattingEnabled = True
        Me.FunktionCheckedListBox.Location = New System.Drawing.Point(16, 7)
        Me.FunktionCheckedListBox.Name = "FunktionCheckedListBox"
        Me.FunktionCheckedListBox.Size = New System.Drawing.Size(511, 130)
        Me.FunktionCheckedListBox.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.DataGridView4)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabPage4.Size = New System.Drawing.Size(954, 355)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Rediger Rul"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'DataGridView4
        '
        Me.DataGridView4.AllowUserToAddRows = False
        Me.DataGridView4.AllowUserToDeleteRows = False
        Me.DataGridView4.AllowUserToResizeColumns = False
        Me.DataGridView4.AllowUserToResizeRows = False
        Me.DataGridView4.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle16.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle16.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView4.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle16
        Me.DataGridView4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle17.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView4.DefaultCellStyle = DataGridViewCellStyle17
        Me.DataGridView4.EnableHeadersVisualStyles = False
        Me.DataGridView4.Location = New System.Drawing.Point(6, 6)
        Me.DataGridView4.Name = "DataGridView4"
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle18.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView4.RowHeadersDefaultCellStyle = DataGridViewCellStyle18
        Me.DataGridView4.RowHeadersVisible = False
        Me.DataGridView4.RowHeadersWidth = 150
        Me.DataGridView4.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView4.Size = New System.Drawing.Size(334, 343)
        Me.DataGridView4.TabIndex = 6
        '
        'PanelNorm
        '
        Me.PanelNorm.Controls.Add(Me.TimerIRul)
        Me.PanelNorm.Controls.Add(Me.Ballance)
        Me.PanelNorm.Location = New System.Drawing.Point(854, 138)
        Me.PanelNorm.Name = "PanelNorm"
        Me.PanelNorm.Size = New System.Drawing.Size(116, 32)
        Me.PanelNorm.TabIndex = 28
        '
        'TimerIRul
        '
        Me.TimerIRul.AutoSize = True
        Me.TimerIRul.Location = New System.Drawing.Point(1, 1)
        Me.TimerIRul.Name = "TimerIRul"
        Me.TimerIRul.Size = New System.Drawing.Size(79, 20)
        Me.TimerIRul.TabIndex = 26
        Me.TimerIRul.Text = "Norm i rul:"
        '
        'Ballance
        '
        Me.Ballance.AutoSize = True
        Me.Ballance.Location = New System.Drawing.Point(4, 14)
        Me.Ballance.Name = "Ballance"
        Me.Ballance.Size = New System.Drawing.Size(71, 20)
        Me.Ballance.TabIndex = 27
        Me.Ballance.Text = "Balance:"
        '
        'KodePanel
        '
        Me.KodePanel.Controls.Add(Me.DataGridViewProject)
        Me.KodePanel.Controls.Add(Me.ComboBox1)
        Me.KodePanel.Controls.Add(Me.DGVSaldi)
        Me.KodePanel.Controls.Add(Me.NormtimerLabel)
        Me.KodePanel.Controls.Add(Me.NormLabel)
        Me.KodePanel.Controls.Add(Me.TextBox3)
        Me.KodePanel.Controls.Add(Me.MTTKoderRetteDGV1)
        Me.KodePanel.Controls.Add(Me.Id1Row)
        Me.KodePanel.Controls.Add(Me.AlleKoderLabel)
        Me.KodePanel.Controls.Add(Me.Label12)
        Me.KodePanel.Controls.Add(Me.Label11)
        Me.KodePanel.Controls.Add(Me.GroupBox1)
        Me.KodePanel.Controls.Add(Me.MTTKoderRetteDGV)
        Me.KodePanel.Controls.Add(Me.Label10)
        Me.KodePanel.Controls.Add(Me.FunktionDGV)
        Me.KodePanel.Controls.Add(Me.NameLabel)
        Me.KodePanel.Controls.Add(Me.DateToShow)
        Me.KodePanel.Location = New System.Drawing.Point(592, 109)
        Me.KodePanel.Name = "KodePanel"
        Me.KodePanel.Size = New System.Drawing.Size(561, 267)
        Me.KodePanel.TabIndex = 20
        Me.KodePanel.Visible = False
        '
        'DataGridViewProject
        '
        Me.DataGridViewProject.AllowUserToAddRows = False
        Me.DataGridViewProject.AllowUserToDeleteRows = False
        Me.DataGridViewProject.AllowUserToResizeRows = False
        Me.DataGridViewProject.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridViewProject.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewProject.ColumnHeadersVisible = False
        Me.DataGridViewProject.Location = New System.Drawing.Point(145, 136)
        Me.DataGridViewProject.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.DataGridViewProject.Name = "DataGridViewProject"
        Me.DataGridViewProject.ReadOnly = True
        Me.DataGridViewProject.RowHeadersVisible = False
        Me.DataGridViewProject.RowHeadersWidth = 62
        Me.DataGridViewProject.RowTemplate.Height = 28
        Me.DataGridViewProject.Size = New System.Drawing.Size(403, 82)
        Me.DataGridViewProject.TabIndex = 73
        Me.DataGridViewProject.Visible = False
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(395, 11)
        Me.ComboBox1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(155, 21)
        Me.ComboBox1.TabIndex = 55
        '
        'DGVSaldi
        '
        Me.DGVSaldi.AllowUserToAddRows = False
        Me.DGVSaldi.AllowUserToDeleteRows = False
        Me.DGVSaldi.AllowUserToResizeColumns = False
        Me.DGVSaldi.AllowUserToResizeRows = False
        DataGridViewCellStyle19.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGVSaldi.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle19
        Me.DGVSaldi.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DGVSaldi.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle20.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVSaldi.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle20
        Me.DGVSaldi.ColumnHeadersHeight = 34
        Me.DGVSaldi.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle21.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle21.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle21.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle21.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle21.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle21.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGVSaldi.DefaultCellStyle = DataGridViewCellStyle21
        Me.DGVSaldi.Location = New System.Drawing.Point(396, 47)
        Me.DGVSaldi.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.DGVSaldi.Name = "DGVSaldi"
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle22.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle22.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle22.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle22.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle22.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle22.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVSaldi.RowHeadersDefaultCellStyle = DataGridViewCellStyle22
        Me.DGVSaldi.RowHeadersVisible = False
        Me.DGVSaldi.RowHeadersWidth = 62
        Me.DGVSaldi.RowTemplate.Height = 28
        Me.DGVSaldi.Size = New System.Drawing.Size(153, 84)
        Me.DGVSaldi.TabIndex = 52
        Me.DGVSaldi.Visible = False
        '
        'NormtimerLabel
        '
        Me.NormtimerLabel.AutoSize = True
        Me.NormtimerLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NormtimerLabel.Location = New System.Drawing.Point(460, 34)
        Me.NormtimerLabel.Name = "NormtimerLabel"
        Me.NormtimerLabel.Size = New System.Drawing.Size(22, 13)
        Me.NormtimerLabel.TabIndex = 51
        Me.NormtimerLabel.Text = "--:--"
        '
        'NormLabel
        '
        Me.NormLabel.AutoSize = True
        Me.NormLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NormLabel.Location = New System.Drawing.Point(393, 34)
        Me.NormLabel.Name = "NormLabel"
        Me.NormLabel.Size = New System.Drawing.Size(67, 13)
        Me.NormLabel.TabIndex = 50
        Me.NormLabel.Text = "Normtimer:"
        '
        'TextBox3
        '
        Me.TextBox3.Enabled = False
        Me.TextBox3.Location = New System.Drawing.Point(13, 196)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.Size = New System.Drawing.Size(172, 26)
        Me.TextBox3.TabIndex = 31
        '
        'MTTKoderRetteDGV1
        '
        Me.MTTKoderRetteDGV1.AllowUserToAddRows = False
        Me.MTTKoderRetteDGV1.AllowUserToDeleteRows = False
        Me.MTTKoderRetteDGV1.AllowUserToResizeColumns = False
        Me.MTTKoderRetteDGV1.AllowUserToResizeRows = False
        Me.MTTKoderRetteDGV1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle23.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle23.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle23.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle23.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle23.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.MTTKoderRetteDGV1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle23
        Me.MTTKoderRetteDGV1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.MTTKoderRetteDGV1.ColumnHeadersVisible = False
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle24.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle24.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle24.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle24.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle24.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.MTTKoderRetteDGV1.DefaultCellStyle = DataGridViewCellStyle24
        Me.MTTKoderRetteDGV1.Location = New System.Drawing.Point(247, 142)
        Me.MTTKoderRetteDGV1.Name = "MTTKoderRetteDGV1"
        DataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle25.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle25.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle25.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle25.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle25.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.MTTKoderRetteDGV1.RowHeadersDefaultCellStyle = DataGridViewCellStyle25
        Me.MTTKoderRetteDGV1.RowHeadersVisible = False
        Me.MTTKoderRetteDGV1.RowHeadersWidth = 62
        Me.MTTKoderRetteDGV1.Size = New System.Drawing.Size(247, 74)
        Me.MTTKoderRetteDGV1.TabIndex = 30
        Me.MTTKoderRetteDGV1.Visible = False
        '
        'Id1Row
        '
        Me.Id1Row.Location = New System.Drawing.Point(322, 25)
        Me.Id1Row.Name = "Id1Row"
        Me.Id1Row.ReadOnly = True
        Me.Id1Row.Size = New System.Drawing.Size(42, 26)
        Me.Id1Row.TabIndex = 29
        Me.Id1Row.Visible = False
        '
        'AlleKoderLabel
        '
        Me.AlleKoderLabel.AutoSize = True
        Me.AlleKoderLabel.Location = New System.Drawing.Point(145, 150)
        Me.AlleKoderLabel.Name = "AlleKoderLabel"
        Me.AlleKoderLabel.Size = New System.Drawing.Size(83, 20)
        Me.AlleKoderLabel.TabIndex = 28
        Me.AlleKoderLabel.Text = "Alle koder:"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(145, 31)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(226, 20)
        Me.Label12.TabIndex = 27
        Me.Label12.Text = "Koder for den enkelte funktion:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(10, 31)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(146, 20)
        Me.Label11.TabIndex = 26
        Me.Label11.Text = "Indsæt i funktioner:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GemKoder)
        Me.GroupBox1.Controls.Add(Me.CancelKoder)
        Me.GroupBox1.Location = New System.Drawing.Point(145, 211)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(169, 38)
        Me.GroupBox1.TabIndex = 25
        Me.GroupBox1.TabStop = False
        '
        'GemKoder
        '
        Me.GemKoder.Location = New System.Drawing.Point(6, 12)
        Me.GemKoder.Name = "GemKoder"
        Me.GemKoder.Size = New System.Drawing.Size(75, 23)
        Me.GemKoder.TabIndex = 3
        Me.GemKoder.Text = "Gem"
        Me.GemKoder.UseVisualStyleBackColor = True
        '
        'CancelKoder
        '
        Me.CancelKoder.Location = New System.Drawing.Point(87, 12)
        Me.CancelKoder.Name = "CancelKoder"
        Me.CancelKoder.Size = New System.Drawing.Size(75, 23)
        Me.CancelKoder.TabIndex = 4
        Me.CancelKoder.Text = "Cancel"
        Me.CancelKoder.UseVisualStyleBackColor = True
        '
        'MTTKoderRetteDGV
        '
        Me.MTTKoderRetteDGV.AllowUserToDeleteRows = False
        Me.MTTKoderRetteDGV.AllowUserToResizeColumns = False
        Me.MTTKoderRetteDGV.AllowUserToResizeRows = False
        Me.MTTKoderRetteDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle26.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle26.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle26.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle26.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle26.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.MTTKoderRetteDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle26
        Me.MTTKoderRetteDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.MTTKoderRetteDGV.ColumnHeadersVisible = False
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle27.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle27.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle27.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle27.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle27.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.MTTKoderRetteDGV.DefaultCellStyle = DataGridViewCellStyle27
        Me.MTTKoderRetteDGV.Location = New System.Drawing.Point(145, 47)
        Me.MTTKoderRetteDGV.Name = "MTTKoderRetteDGV"
        DataGridViewCellStyle28.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle28.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle28.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle28.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle28.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle28.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.MTTKoderRetteDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle28
        Me.MTTKoderRetteDGV.RowHeadersVisible = False
        Me.MTTKoderRetteDGV.RowHeadersWidth = 62
        Me.MTTKoderRetteDGV.Size = New System.Drawing.Size(247, 88)
        Me.MTTKoderRetteDGV.TabIndex = 2
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(145, 136)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(83, 20)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "Alle koder:"
        '
        'FunktionDGV
        '
        Me.FunktionDGV.AllowUserToAddRows = False
        Me.FunktionDGV.AllowUserToDeleteRows = False
        Me.FunktionDGV.AllowUserToResizeColumns = False
        Me.FunktionDGV.AllowUserToResizeRows = False
        Me.FunktionDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle29.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle29.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle29.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle29.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle29.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle29.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.FunktionDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle29
        Me.FunktionDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FunktionDGV.ColumnHeadersVisible = False
        DataGridViewCellStyle30.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle30.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle30.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle30.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle30.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle30.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.FunktionDGV.DefaultCellStyle = DataGridViewCellStyle30
        Me.FunktionDGV.Location = New System.Drawing.Point(13, 47)
        Me.FunktionDGV.Name = "FunktionDGV"
        Me.FunktionDGV.ReadOnly = True
        DataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle31.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle31.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle31.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle31.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle31.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.FunktionDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle31
        Me.FunktionDGV.RowHeadersVisible = False
        Me.FunktionDGV.RowHeadersWidth = 62
        Me.FunktionDGV.Size = New System.Drawing.Size(126, 161)
        Me.FunktionDGV.TabIndex = 0
        '
        'NameLabel
        '
        Me.NameLabel.AutoSize = True
        Me.NameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NameLabel.Location = New System.Drawing.Point(299, 0)
        Me.NameLabel.Name = "NameLabel"
        Me.NameLabel.Size = New System.Drawing.Size(39, 13)
        Me.NameLabel.TabIndex = 53
        Me.NameLabel.Text = "Name"
        '
        'DateToShow
        '
        Me.DateToShow.AutoSize = True
        Me.DateToShow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateToShow.Location = New System.Drawing.Point(450, -1)
        Me.DateToShow.Name = "DateToShow"
        Me.DateToShow.Size = New System.Drawing.Size(80, 13)
        Me.DateToShow.TabIndex = 54
        Me.DateToShow.Text = "DateToShow"
        '
        'BGWorker
        '
        Me.BGWorker.WorkerSupportsCancellation = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FilToolStripMenuItem, Me.RedigerToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(5, 1, 0, 1)
        Me.MenuStrip1.Size = New System.Drawing.Size(1141, 24)
        Me.MenuStrip1.TabIndex = 99
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FilToolStripMenuItem
        '
        Me.FilToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LukToolStripMenuItem})
        Me.FilToolStripMenuItem.Name = "FilToolStripMenuItem"
        Me.FilToolStripMenuItem.Size = New System.Drawing.Size(31, 22)
        Me.FilToolStripMenuItem.Text = "Fil"
        '
        'LukToolStripMenuItem
        '
        Me.LukToolStripMenuItem.Name = "LukToolStripMenuItem"
        Me.LukToolStripMenuItem.Size = New System.Drawing.Size(93, 22)
        Me.LukToolStripMenuItem.Text = "Luk"
        '
        'RedigerToolStripMenuItem
        '
        Me.RedigerToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.KopierToolStripMenuItem, Me.PasteToolStripMenuItem, Me.KopiereCellerToolStripMenuItem, Me.ToolStripMenuItem3, Me.OpretNytRulToolStripMenuItem, Me.ToolStripMenuItem2, Me.OpretRulleplanFraNorneTixToolStripMenuItem})
        Me.RedigerToolStripMenuItem.Name = "RedigerToolStripMenuItem"
        Me.RedigerToolStripMenuItem.ShowShortcutKeys = False
        Me.RedigerToolStripMenuItem.Size = New System.Drawing.Size(68, 22)
        Me.RedigerToolStripMenuItem.Text = "Rediger..."
        '
        'KopierToolStripMenuItem
        '
        Me.KopierToolStripMenuItem.Name = "KopierToolStripMenuItem"
        Me.KopierToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.KopierToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.KopierToolStripMenuItem.Text = "Kopier"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Enabled = False
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.PasteToolStripMenuItem.Text = "Indsæt"
        '
        'KopiereCellerToolStripMenuItem
        '
        Me.KopiereCellerToolStripMenuItem.Name = "KopiereCellerToolStripMenuItem"
        Me.KopiereCellerToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.KopiereCellerToolStripMenuItem.Text = "Kopiere Celler"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(215, 22)
        Me.ToolStripMenuItem3.Text = "___________________"
        '
        'OpretNytRulToolStripMenuItem
        '
        Me.OpretNytRulToolStripMenuItem.Name = "OpretNytRulToolStripMenuItem"
        Me.OpretNytRulToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.OpretNytRulToolStripMenuItem.Text = "Opret nyt rul..."
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(215, 22)
        Me.ToolStripMenuItem2.Text = "___________________"
        '
        'OpretRulleplanFraNorneTixToolStripMenuItem
        '
        Me.OpretRulleplanFraNorneTixToolStripMenuItem.Name = "OpretRulleplanFraNorneTixToolStripMenuItem"
        Me.OpretRulleplanFraNorneTixToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.OpretRulleplanFraNorneTixToolStripMenuItem.Text = "Opret rulleplan fra NorneTix"
        Me.OpretRulleplanFraNorneTixToolStripMenuItem.Visible = False
        '
        'Checkarbejdstidsregler
        '
        Me.Checkarbejdstidsregler.AutoSize = True
        Me.Checkarbejdstidsregler.Location = New System.Drawing.Point(527, 84)
        Me.Checkarbejdstidsregler.Name = "Checkarbejdstidsregler"
        Me.Checkarbejdstidsregler.Size = New System.Drawing.Size(194, 24)
        Me.Checkarbejdstidsregler.TabIndex = 100
        Me.Checkarbejdstidsregler.Text = "Check arbejdstidsregler"
        Me.Checkarbejdstidsregler.UseVisualStyleBackColor = True
        '
        'DateTimePicker3
        '
        Me.DateTimePicker3.Location = New System.Drawing.Point(719, 81)
        Me.DateTimePicker3.Name = "DateTimePicker3"
        Me.DateTimePicker3.Size = New System.Drawing.Size(155, 26)
        Me.DateTimePicker3.TabIndex = 101
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(670, 85)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(73, 20)
        Me.Label13.TabIndex = 102
        Me.Label13.Text = "Fra dato:"
        '
        'TrackBar1
        '
        Me.TrackBar1.Location = New System.Drawing.Point(583, 124)
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(207, 45)
        Me.TrackBar1.TabIndex = 103
        '
        'RadioButtonSorterRul
        '
        Me.RadioButtonSorterRul.AutoSize = True
        Me.RadioButtonSorterRul.Checked = True
        Me.RadioButtonSorterRul.Location = New System.Drawing.Point(11, 6)
        Me.RadioButtonSorterRul.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.RadioButtonSorterRul.Name = "RadioButtonSorterRul"
        Me.RadioButtonSorterRul.Size = New System.Drawing.Size(165, 24)
        Me.RadioButtonSorterRul.TabIndex = 106
        Me.RadioButtonSorterRul.TabStop = True
        Me.RadioButtonSorterRul.Text = "Sorter efter spor nr."
        Me.RadioButtonSorterRul.UseVisualStyleBackColor = True
        '
        'RadioButtonSorterNavn
        '
        Me.RadioButtonSorterNavn.AutoSize = True
        Me.RadioButtonSorterNavn.Location = New System.Drawing.Point(140, 6)
        Me.RadioButtonSorterNavn.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.RadioButtonSorterNavn.Name = "RadioButtonSorterNavn"
        Me.RadioButtonSorterNavn.Size = New System.Drawing.Size(146, 24)
        Me.RadioButtonSorterNavn.TabIndex = 107
        Me.RadioButtonSorterNavn.Text = "Sorter efter navn"
        Me.RadioButtonSorterNavn.UseVisualStyleBackColor = True
        '
        'RadioButtonSorterOpsaetning
        '
        Me.RadioButtonSorterOpsaetning.AutoSize = True
        Me.RadioButtonSorterOpsaetning.Location = New System.Drawing.Point(263, 6)
        Me.RadioButtonSorterOpsaetning.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.RadioButtonSorterOpsaetning.Name = "RadioButtonSorterOpsaetning"
        Me.RadioButtonSorterOpsaetning.Size = New System.Drawing.Size(188, 24)
        Me.RadioButtonSorterOpsaetning.TabIndex = 108
        Me.RadioButtonSorterOpsaetning.Text = "Sorter efter opsætning"
        Me.RadioButtonSorterOpsaetning.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RadioButtonSorterOpsaetning)
        Me.GroupBox2.Controls.Add(Me.RadioButtonSorterRul)
        Me.GroupBox2.Controls.Add(Me.RadioButtonSorterNavn)
        Me.GroupBox2.Location = New System.Drawing.Point(158, 124)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.GroupBox2.Size = New System.Drawing.Size(403, 25)
        Me.GroupBox2.TabIndex = 20
        Me.GroupBox2.TabStop = False
        '
        'PanelOpretrul
        '
        Me.PanelOpretrul.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOpretrul.Controls.Add(Me.Button3)
        Me.PanelOpretrul.Controls.Add(Me.Button1)
        Me.PanelOpretrul.Controls.Add(Me.CheckedListBoxOpretrul)
        Me.PanelOpretrul.Controls.Add(Me.Label16)
        Me.PanelOpretrul.Controls.Add(Me.NumericUpDownOpretrul)
        Me.PanelOpretrul.Controls.Add(Me.Label15)
        Me.PanelOpretrul.Controls.Add(Me.DateTimePickerOpretrul)
        Me.PanelOpretrul.Controls.Add(Me.Label14)
        Me.PanelOpretrul.Controls.Add(Me.TextBoxOpretrul)
        Me.PanelOpretrul.Location = New System.Drawing.Point(580, 110)
        Me.PanelOpretrul.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.PanelOpretrul.Name = "PanelOpretrul"
        Me.PanelOpretrul.Size = New System.Drawing.Size(255, 488)
        Me.PanelOpretrul.TabIndex = 104
        Me.PanelOpretrul.Visible = False
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(169, 73)
        Me.Button3.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 26)
        Me.Button3.TabIndex = 108
        Me.Button3.Text = "Afbryd"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(169, 21)
        Me.Button1.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 47)
        Me.Button1.TabIndex = 107
        Me.Button1.Text = "Opret rullleplan"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'CheckedListBoxOpretrul
        '
        Me.CheckedListBoxOpretrul.CheckOnClick = True
        Me.CheckedListBoxOpretrul.FormattingEnabled = True
        Me.CheckedListBoxOpretrul.Location = New System.Drawing.Point(10, 107)
        Me.CheckedListBoxOpretrul.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.CheckedListBoxOpretrul.Name = "CheckedListBoxOpretrul"
        Me.CheckedListBoxOpretrul.Size = New System.Drawing.Size(234, 277)
        Me.CheckedListBoxOpretrul.TabIndex = 106
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(18, 79)
        Me.Label16.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(148, 20)
        Me.Label16.TabIndex = 105
        Me.Label16.Text = "Importer antal uger:"
        '
        'NumericUpDownOpretrul
        '
        Me.NumericUpDownOpretrul.Location = New System.Drawing.Point(121, 78)
        Me.NumericUpDownOpretrul.Name = "NumericUpDownOpretrul"
        Me.NumericUpDownOpretrul.Size = New System.Drawing.Size(42, 26)
        Me.NumericUpDownOpretrul.TabIndex = 104
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(9, 40)
        Me.Label15.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(132, 20)
        Me.Label15.TabIndex = 103
        Me.Label15.Text = "Importer fra dato:"
        '
        'DateTimePickerOpretrul
        '
        Me.DateTimePickerOpretrul.Location = New System.Drawing.Point(10, 55)
        Me.DateTimePickerOpretrul.Name = "DateTimePickerOpretrul"
        Me.DateTimePickerOpretrul.Size = New System.Drawing.Size(155, 26)
        Me.DateTimePickerOpretrul.TabIndex = 102
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(9, 8)
        Me.Label14.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(92, 20)
        Me.Label14.TabIndex = 1
        Me.Label14.Text = "Navn på rul:"
        '
        'TextBoxOpretrul
        '
        Me.TextBoxOpretrul.Location = New System.Drawing.Point(10, 21)
        Me.TextBoxOpretrul.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.TextBoxOpretrul.Name = "TextBoxOpretrul"
        Me.TextBoxOpretrul.Size = New System.Drawing.Size(155, 26)
        Me.TextBoxOpretrul.TabIndex = 0
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(371, 105)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(515, 20)
        Me.Label17.TabIndex = 105
        Me.Label17.Text = "(Her starter rullet første gang. Bør ikke ændres efter opsætning af rullet)"
        '
        'SletteRul
        '
        Me.SletteRul.Location = New System.Drawing.Point(465, 33)
        Me.SletteRul.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.SletteRul.Name = "SletteRul"
        Me.SletteRul.Size = New System.Drawing.Size(56, 19)
        Me.SletteRul.TabIndex = 106
        Me.SletteRul.Text = "Slet"
        Me.SletteRul.UseVisualStyleBackColor = True
        '
        'Udrul_Admin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1141, 681)
        Me.Controls.Add(Me.KodePanel)
        Me.Controls.Add(Me.SletteRul)
        Me.Controls.Add(Me.PanelOpretrul)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.MonthCalendar1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.TrackBar1)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.DateTimePicker3)
        Me.Controls.Add(Me.Checkarbejdstidsregler)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.PanelNorm)
        Me.Controls.Add(Me.Rulleplan)
        Me.Controls.Add(Me.LR)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.AntalUger)
        Me.Controls.Add(Me.RulIkke)
        Me.Controls.Add(Me.Rul)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.AntalRul)
        Me.Controls.Add(Me.DataGridViewOversigt)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Udrul_Admin"
        Me.Text = "Udrul Admin"
        CType(Me.DataGridViewOversigt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PersonDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AntalRul, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AntalUger, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Rulleplan.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBoxPerson.ResumeLayout(False)
        Me.GroupBoxPerson.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        CType(Me.DataGridView4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelNorm.ResumeLayout(False)
        Me.PanelNorm.PerformLayout()
        Me.KodePanel.ResumeLayout(False)
        Me.KodePanel.PerformLayout()
        CType(Me.DataGridViewProject, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVSaldi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MTTKoderRetteDGV1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.MTTKoderRetteDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FunktionDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.PanelOpretrul.ResumeLayout(False)
        Me.PanelOpretrul.PerformLayout()
        CType(Me.NumericUpDownOpretrul, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
