Partial Class Lon
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Lon))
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
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Uge6 = New System.Windows.Forms.PictureBox()
        Me.Uge5 = New System.Windows.Forms.PictureBox()
        Me.Uge4 = New System.Windows.Forms.PictureBox()
        Me.Uge3 = New System.Windows.Forms.PictureBox()
        Me.Uge2 = New System.Windows.Forms.PictureBox()
        Me.Uge0 = New System.Windows.Forms.PictureBox()
        Me.Uge1 = New System.Windows.Forms.PictureBox()
        Me.Tilpasskaermbredde = New System.Windows.Forms.CheckBox()
        Me.Typebox = New System.Windows.Forms.PictureBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.MD = New System.Windows.Forms.CheckBox()
        Me.Print = New System.Windows.Forms.Button()
        Me.Panelknap1 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBoxGrupper = New System.Windows.Forms.ComboBox()
        Me.SogBox = New System.Windows.Forms.TextBox()
        Me.FunktionCheckBox = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FilToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LukToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedigerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KopierToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SorterRækkefølgeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UniTestConvertToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LønInberetningToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TilUdklipsholderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Datotop = New System.Windows.Forms.TextBox()
        Me.Fejl1 = New System.Windows.Forms.Label()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.PanelKnap2 = New System.Windows.Forms.Panel()
        Me.SortTime = New System.Windows.Forms.CheckBox()
        Me.VisEnDag = New System.Windows.Forms.CheckBox()
        Me.VisOptaelling = New System.Windows.Forms.CheckBox()
        Me.SorterChecked = New System.Windows.Forms.CheckBox()
        Me.VisVagtkoder = New System.Windows.Forms.CheckBox()
        Me.FarveFunktionChecked = New System.Windows.Forms.CheckBox()
        Me.VisFarverForArbejdstid = New System.Windows.Forms.CheckBox()
        Me.VisArbejdstider = New System.Windows.Forms.CheckBox()
        Me.VisFunktioner = New System.Windows.Forms.CheckBox()
        Me.Tilbage = New System.Windows.Forms.Button()
        Me.Frem = New System.Windows.Forms.Button()
        Me.BytKnap = New System.Windows.Forms.Button()
        Me.MinutInterval = New System.Windows.Forms.CheckBox()
        Me.TransCodePanel = New System.Windows.Forms.Panel()
        Me.Afbryd = New System.Windows.Forms.Button()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.TextBoxTransCode = New System.Windows.Forms.TextBox()
        Me.ListViewTransCode = New System.Windows.Forms.ListView()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.PrintDGV = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.GaaTilKodeButton = New System.Windows.Forms.Button()
        Me.Cancel = New System.Windows.Forms.Button()
        Me.Gem = New System.Windows.Forms.Button()
        Me.LabelFunk = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.VisKomp = New System.Windows.Forms.CheckBox()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.TypePanel = New System.Windows.Forms.Panel()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.TypeListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.Indlaser = New System.Windows.Forms.Label()
        Me.PanelFOF = New System.Windows.Forms.Panel()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.NormtimerLabel = New System.Windows.Forms.Label()
        Me.NormLabel = New System.Windows.Forms.Label()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Dag = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.AddRowBefore = New System.Windows.Forms.Button()
        Me.AfvigendeBetaler = New System.Windows.Forms.CheckBox()
        Me.GemKoder1 = New System.Windows.Forms.Button()
        Me.HighlightMTT = New System.Windows.Forms.CheckBox()
        Me.Log_textbox = New System.Windows.Forms.TextBox()
        Me.Log_se = New System.Windows.Forms.Label()
        Me.Send_kode_til_bruger = New System.Windows.Forms.CheckBox()
        Me.ForvalgMTTkoder = New System.Windows.Forms.ComboBox()
        Me.Indsat_foretrukne = New System.Windows.Forms.Label()
        Me.DGVkoder = New System.Windows.Forms.DataGridView()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBox_andringer = New System.Windows.Forms.TextBox()
        Me.Navn_der_rettes = New System.Windows.Forms.Label()
        Me.CancelKoder = New System.Windows.Forms.Button()
        Me.MTTKoderRetteDGV = New NORNETIX.MyDataGridView1()
        Me.ADDrow = New System.Windows.Forms.Button()
        Me.GaaTilFunkButton = New System.Windows.Forms.Button()
        Me.DataGridView1 = New NORNETIX.ClassFastDataGridView()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TimerUpdateFromPlan_new = New System.Windows.Forms.Timer(Me.components)
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.TimerUpdateEvery1min = New System.Windows.Forms.Timer(Me.components)
        Me.TimerLocked = New System.Windows.Forms.Timer(Me.components)
        Me.BackgroundWorkerLocked = New System.ComponentModel.BackgroundWorker()
        Me.Timer_WorkinRules_begin_dowork = New System.Windows.Forms.Timer(Me.components)
        Me.BGWorker = New System.ComponentModel.BackgroundWorker()
        Me.ToolTip4 = New System.Windows.Forms.ToolTip(Me.components)
        Me.printPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
        Me.printDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.BGWorkerRules = New System.ComponentModel.BackgroundWorker()
        Me.Timer_Normtimer_begin_dowork = New System.Windows.Forms.Timer(Me.components)
        Me.TimerBringMeToFront = New System.Windows.Forms.Timer(Me.components)
        Me.Panel4.SuspendLayout()
        CType(Me.Uge6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Typebox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panelknap1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelKnap2.SuspendLayout()
        Me.TransCodePanel.SuspendLayout()
        CType(Me.PrintDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TypePanel.SuspendLayout()
        Me.PanelFOF.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.DGVkoder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MTTKoderRetteDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.FirstDayOfWeek = System.Windows.Forms.Day.Monday
        Me.MonthCalendar1.Location = New System.Drawing.Point(8, 44)
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.ShowWeekNumbers = True
        Me.MonthCalendar1.TabIndex = 129
        Me.MonthCalendar1.Visible = False
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Uge6)
        Me.Panel4.Controls.Add(Me.Uge5)
        Me.Panel4.Controls.Add(Me.Uge4)
        Me.Panel4.Controls.Add(Me.Uge3)
        Me.Panel4.Controls.Add(Me.Uge2)
        Me.Panel4.Controls.Add(Me.Uge0)
        Me.Panel4.Controls.Add(Me.Uge1)
        Me.Panel4.Location = New System.Drawing.Point(807, -3)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(215, 27)
        Me.Panel4.TabIndex = 144
        '
        'Uge6
        '
        Me.Uge6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Uge6.Image = CType(resources.GetObject("Uge6.Image"), System.Drawing.Image)
        Me.Uge6.Location = New System.Drawing.Point(182, 3)
        Me.Uge6.Name = "Uge6"
        Me.Uge6.Size = New System.Drawing.Size(24, 25)
        Me.Uge6.TabIndex = 7
        Me.Uge6.TabStop = False
        '
        'Uge5
        '
        Me.Uge5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Uge5.Image = CType(resources.GetObject("Uge5.Image"), System.Drawing.Image)
        Me.Uge5.Location = New System.Drawing.Point(153, 3)
        Me.Uge5.Name = "Uge5"
        Me.Uge5.Size = New System.Drawing.Size(24, 25)
        Me.Uge5.TabIndex = 6
        Me.Uge5.TabStop = False
        '
        'Uge4
        '
        Me.Uge4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Uge4.Image = CType(resources.GetObject("Uge4.Image"), System.Drawing.Image)
        Me.Uge4.Location = New System.Drawing.Point(123, 3)
        Me.Uge4.Name = "Uge4"
        Me.Uge4.Size = New System.Drawing.Size(24, 25)
        Me.Uge4.TabIndex = 5
        Me.Uge4.TabStop = False
        '
        'Uge3
        '
        Me.Uge3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Uge3.Image = CType(resources.GetObject("Uge3.Image"), System.Drawing.Image)
        Me.Uge3.Location = New System.Drawing.Point(92, 3)
        Me.Uge3.Name = "Uge3"
        Me.Uge3.Size = New System.Drawing.Size(24, 25)
        Me.Uge3.TabIndex = 4
        Me.Uge3.TabStop = False
        '
        'Uge2
        '
        Me.Uge2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Uge2.Image = CType(resources.GetObject("Uge2.Image"), System.Drawing.Image)
        Me.Uge2.Location = New System.Drawing.Point(63, 3)
        Me.Uge2.Name = "Uge2"
        Me.Uge2.Size = New System.Drawing.Size(24, 25)
        Me.Uge2.TabIndex = 3
        Me.Uge2.TabStop = False
        '
        'Uge0
        '
        Me.Uge0.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Uge0.Image = CType(resources.GetObject("Uge0.Image"), System.Drawing.Image)
        Me.Uge0.Location = New System.Drawing.Point(3, 3)
        Me.Uge0.Name = "Uge0"
        Me.Uge0.Size = New System.Drawing.Size(24, 25)
        Me.Uge0.TabIndex = 2
        Me.Uge0.TabStop = False
        '
        'Uge1
        '
        Me.Uge1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Uge1.Image = CType(resources.GetObject("Uge1.Image"), System.Drawing.Image)
        Me.Uge1.Location = New System.Drawing.Point(33, 3)
        Me.Uge1.Name = "Uge1"
        Me.Uge1.Size = New System.Drawing.Size(24, 25)
        Me.Uge1.TabIndex = 1
        Me.Uge1.TabStop = False
        '
        'Tilpasskaermbredde
        '
        Me.Tilpasskaermbredde.AutoSize = True
        Me.Tilpasskaermbredde.Location = New System.Drawing.Point(718, 10)
        Me.Tilpasskaermbredde.Name = "Tilpasskaermbredde"
        Me.Tilpasskaermbredde.Size = New System.Drawing.Size(97, 21)
        Me.Tilpasskaermbredde.TabIndex = 143
        Me.Tilpasskaermbredde.Text = "Tilpas bredde"
        Me.Tilpasskaermbredde.UseVisualStyleBackColor = True
        '
        'Typebox
        '
        Me.Typebox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Typebox.Image = CType(resources.GetObject("Typebox.Image"), System.Drawing.Image)
        Me.Typebox.Location = New System.Drawing.Point(368, 5)
        Me.Typebox.Name = "Typebox"
        Me.Typebox.Size = New System.Drawing.Size(16, 17)
        Me.Typebox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Typebox.TabIndex = 142
        Me.Typebox.TabStop = False
        Me.Typebox.Visible = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Controls.Add(Me.Button1)
        Me.Panel3.Controls.Add(Me.NumericUpDown1)
        Me.Panel3.Location = New System.Drawing.Point(174, 27)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(190, 27)
        Me.Panel3.TabIndex = 141
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 13)
        Me.Label1.TabIndex = 102
        Me.Label1.Text = "Vis antal uger:"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(124, 1)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(64, 22)
        Me.Button1.TabIndex = 103
        Me.Button1.Text = "Opdater"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(77, 3)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {14, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(48, 20)
        Me.NumericUpDown1.TabIndex = 94
        Me.NumericUpDown1.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'MD
        '
        Me.MD.AutoSize = True
        Me.MD.Location = New System.Drawing.Point(368, 32)
        Me.MD.Name = "MD"
        Me.MD.Size = New System.Drawing.Size(59, 21)
        Me.MD.TabIndex = 140
        Me.MD.Text = "1 md."
        Me.MD.UseVisualStyleBackColor = True
        '
        'Print
        '
        Me.Print.Location = New System.Drawing.Point(298, 1)
        Me.Print.Name = "Print"
        Me.Print.Size = New System.Drawing.Size(64, 22)
        Me.Print.TabIndex = 139
        Me.Print.Text = "Print"
        Me.Print.UseVisualStyleBackColor = True
        '
        'Panelknap1
        '
        Me.Panelknap1.Controls.Add(Me.Label3)
        Me.Panelknap1.Controls.Add(Me.ComboBoxGrupper)
        Me.Panelknap1.Controls.Add(Me.SogBox)
        Me.Panelknap1.Location = New System.Drawing.Point(428, 12)
        Me.Panelknap1.Name = "Panelknap1"
        Me.Panelknap1.Size = New System.Drawing.Size(204, 39)
        Me.Panelknap1.TabIndex = 138
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 13)
        Me.Label3.TabIndex = 106
        Me.Label3.Text = "Vælg gruppe:"
        '
        'ComboBoxGrupper
        '
        Me.ComboBoxGrupper.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGrupper.DropDownWidth = 190
        Me.ComboBoxGrupper.FormattingEnabled = True
        Me.ComboBoxGrupper.Location = New System.Drawing.Point(3, 14)
        Me.ComboBoxGrupper.Name = "ComboBoxGrupper"
        Me.ComboBoxGrupper.Size = New System.Drawing.Size(95, 21)
        Me.ComboBoxGrupper.TabIndex = 105
        '
        'SogBox
        '
        Me.SogBox.Location = New System.Drawing.Point(104, 16)
        Me.SogBox.Name = "SogBox"
        Me.SogBox.Size = New System.Drawing.Size(94, 20)
        Me.SogBox.TabIndex = 111
        '
        'FunktionCheckBox
        '
        Me.FunktionCheckBox.AutoSize = True
        Me.FunktionCheckBox.Location = New System.Drawing.Point(186, 5)
        Me.FunktionCheckBox.Name = "FunktionCheckBox"
        Me.FunktionCheckBox.Size = New System.Drawing.Size(116, 21)
        Me.FunktionCheckBox.TabIndex = 136
        Me.FunktionCheckBox.Text = "Funktionsoversigt"
        Me.FunktionCheckBox.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(634, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 13)
        Me.Label2.TabIndex = 135
        Me.Label2.Text = "Kolonne brede:"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.GripMargin = New System.Windows.Forms.Padding(2, 2, 0, 2)
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FilToolStripMenuItem, Me.RedigerToolStripMenuItem, Me.ExportToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(6, 1, 0, 1)
        Me.MenuStrip1.Size = New System.Drawing.Size(2217, 31)
        Me.MenuStrip1.TabIndex = 133
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FilToolStripMenuItem
        '
        Me.FilToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LukToolStripMenuItem})
        Me.FilToolStripMenuItem.Name = "FilToolStripMenuItem"
        Me.FilToolStripMenuItem.Size = New System.Drawing.Size(45, 29)
        Me.FilToolStripMenuItem.Text = "Fil"
        '
        'LukToolStripMenuItem
        '
        Me.LukToolStripMenuItem.Name = "LukToolStripMenuItem"
        Me.LukToolStripMenuItem.Size = New System.Drawing.Size(141, 34)
        Me.LukToolStripMenuItem.Text = "Luk"
        '
        'RedigerToolStripMenuItem
        '
        Me.RedigerToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.KopierToolStripMenuItem, Me.PasteToolStripMenuItem, Me.SorterRækkefølgeToolStripMenuItem, Me.UniTestConvertToolStripMenuItem, Me.LønInberetningToolStripMenuItem})
        Me.RedigerToolStripMenuItem.Name = "RedigerToolStripMenuItem"
        Me.RedigerToolStripMenuItem.Size = New System.Drawing.Size(100, 29)
        Me.RedigerToolStripMenuItem.Text = "Rediger..."
        '
        'KopierToolStripMenuItem
        '
        Me.KopierToolStripMenuItem.Name = "KopierToolStripMenuItem"
        Me.KopierToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.KopierToolStripMenuItem.Size = New System.Drawing.Size(270, 34)
        Me.KopierToolStripMenuItem.Text = "Kopier"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Enabled = False
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(270, 34)
        Me.PasteToolStripMenuItem.Text = "Indsæt"
        '
        'SorterRækkefølgeToolStripMenuItem
        '
        Me.SorterRækkefølgeToolStripMenuItem.Name = "SorterRækkefølgeToolStripMenuItem"
        Me.SorterRækkefølgeToolStripMenuItem.Size = New System.Drawing.Size(270, 34)
        Me.SorterRækkefølgeToolStripMenuItem.Text = "Sorter rækkefølge..."
        '
        'UniTestConvertToolStripMenuItem
        '
        Me.UniTestConvertToolStripMenuItem.Name = "UniTestConvertToolStripMenuItem"
        Me.UniTestConvertToolStripMenuItem.Size = New System.Drawing.Size(270, 34)
        Me.UniTestConvertToolStripMenuItem.Text = "UniTest Convert"
        Me.UniTestConvertToolStripMenuItem.Visible = False
        '
        'LønInberetningToolStripMenuItem
        '
        Me.LønInberetningToolStripMenuItem.Name = "LønInberetningToolStripMenuItem"
        Me.LønInberetningToolStripMenuItem.Size = New System.Drawing.Size(270, 34)
        Me.LønInberetningToolStripMenuItem.Text = "Godkend til løn..."
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TilUdklipsholderToolStripMenuItem, Me.PrintToolStripMenuItem})
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(115, 29)
        Me.ExportToolStripMenuItem.Text = "Eksporter..."
        '
        'TilUdklipsholderToolStripMenuItem
        '
        Me.TilUdklipsholderToolStripMenuItem.Name = "TilUdklipsholderToolStripMenuItem"
        Me.TilUdklipsholderToolStripMenuItem.Size = New System.Drawing.Size(244, 34)
        Me.TilUdklipsholderToolStripMenuItem.Text = "Til udklipsholder"
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(244, 34)
        Me.PrintToolStripMenuItem.Text = "Print"
        '
        'PictureBox3
        '
        Me.PictureBox3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox3.Image = My.Resources.Resources.downarrow
        Me.PictureBox3.Location = New System.Drawing.Point(9, 32)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(13, 13)
        Me.PictureBox3.TabIndex = 132
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox2.Image = My.Resources.Resources.rightarrow
        Me.PictureBox2.Location = New System.Drawing.Point(155, 32)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(13, 13)
        Me.PictureBox2.TabIndex = 131
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Image = My.Resources.Resources.leftarrow
        Me.PictureBox1.Location = New System.Drawing.Point(23, 32)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(13, 13)
        Me.PictureBox1.TabIndex = 130
        Me.PictureBox1.TabStop = False
        '
        'Datotop
        '
        Me.Datotop.Location = New System.Drawing.Point(39, 27)
        Me.Datotop.Name = "Datotop"
        Me.Datotop.ReadOnly = True
        Me.Datotop.Size = New System.Drawing.Size(113, 20)
        Me.Datotop.TabIndex = 128
        Me.Datotop.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Fejl1
        '
        Me.Fejl1.AutoSize = True
        Me.Fejl1.Location = New System.Drawing.Point(22, 44)
        Me.Fejl1.Name = "Fejl1"
        Me.Fejl1.Size = New System.Drawing.Size(0, 13)
        Me.Fejl1.TabIndex = 127
        '
        'TrackBar1
        '
        Me.TrackBar1.Location = New System.Drawing.Point(631, 23)
        Me.TrackBar1.Maximum = 12
        Me.TrackBar1.Minimum = 3
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(146, 69)
        Me.TrackBar1.TabIndex = 134
        Me.TrackBar1.Value = 7
        '
        'PanelKnap2
        '
        Me.PanelKnap2.Controls.Add(Me.SortTime)
        Me.PanelKnap2.Controls.Add(Me.VisEnDag)
        Me.PanelKnap2.Controls.Add(Me.VisOptaelling)
        Me.PanelKnap2.Controls.Add(Me.SorterChecked)
        Me.PanelKnap2.Controls.Add(Me.VisVagtkoder)
        Me.PanelKnap2.Controls.Add(Me.FarveFunktionChecked)
        Me.PanelKnap2.Controls.Add(Me.VisFarverForArbejdstid)
        Me.PanelKnap2.Controls.Add(Me.VisArbejdstider)
        Me.PanelKnap2.Controls.Add(Me.VisFunktioner)
        Me.PanelKnap2.Controls.Add(Me.Tilbage)
        Me.PanelKnap2.Controls.Add(Me.Frem)
        Me.PanelKnap2.Controls.Add(Me.BytKnap)
        Me.PanelKnap2.Controls.Add(Me.MinutInterval)
        Me.PanelKnap2.Location = New System.Drawing.Point(783, 22)
        Me.PanelKnap2.Name = "PanelKnap2"
        Me.PanelKnap2.Size = New System.Drawing.Size(807, 34)
        Me.PanelKnap2.TabIndex = 137
        '
        'SortTime
        '
        Me.SortTime.AutoSize = True
        Me.SortTime.Location = New System.Drawing.Point(717, 18)
        Me.SortTime.Name = "SortTime"
        Me.SortTime.Size = New System.Drawing.Size(99, 21)
        Me.SortTime.TabIndex = 118
        Me.SortTime.Text = "Sorter efter tid"
        Me.SortTime.UseVisualStyleBackColor = True
        Me.SortTime.Visible = False
        '
        'VisEnDag
        '
        Me.VisEnDag.AutoSize = True
        Me.VisEnDag.Location = New System.Drawing.Point(548, 18)
        Me.VisEnDag.Name = "VisEnDag"
        Me.VisEnDag.Size = New System.Drawing.Size(83, 21)
        Me.VisEnDag.TabIndex = 116
        Me.VisEnDag.Text = "Vis en dag"
        Me.VisEnDag.UseVisualStyleBackColor = True
        '
        'VisOptaelling
        '
        Me.VisOptaelling.AutoSize = True
        Me.VisOptaelling.Checked = True
        Me.VisOptaelling.CheckState = System.Windows.Forms.CheckState.Checked
        Me.VisOptaelling.Location = New System.Drawing.Point(548, 1)
        Me.VisOptaelling.Name = "VisOptaelling"
        Me.VisOptaelling.Size = New System.Drawing.Size(131, 21)
        Me.VisOptaelling.TabIndex = 115
        Me.VisOptaelling.Text = "Vis optælling nederst"
        Me.VisOptaelling.UseVisualStyleBackColor = True
        '
        'SorterChecked
        '
        Me.SorterChecked.AutoSize = True
        Me.SorterChecked.Location = New System.Drawing.Point(411, 17)
        Me.SorterChecked.Name = "SorterChecked"
        Me.SorterChecked.Size = New System.Drawing.Size(138, 21)
        Me.SorterChecked.TabIndex = 112
        Me.SorterChecked.Text = "Sorter efter opsætning"
        Me.SorterChecked.UseVisualStyleBackColor = True
        '
        'VisVagtkoder
        '
        Me.VisVagtkoder.AutoSize = True
        Me.VisVagtkoder.Location = New System.Drawing.Point(411, 1)
        Me.VisVagtkoder.Name = "VisVagtkoder"
        Me.VisVagtkoder.Size = New System.Drawing.Size(98, 21)
        Me.VisVagtkoder.TabIndex = 114
        Me.VisVagtkoder.Text = "Vis vagtkoder"
        Me.VisVagtkoder.UseVisualStyleBackColor = True
        '
        'FarveFunktionChecked
        '
        Me.FarveFunktionChecked.AutoSize = True
        Me.FarveFunktionChecked.Location = New System.Drawing.Point(146, 17)
        Me.FarveFunktionChecked.Name = "FarveFunktionChecked"
        Me.FarveFunktionChecked.Size = New System.Drawing.Size(133, 21)
        Me.FarveFunktionChecked.TabIndex = 95
        Me.FarveFunktionChecked.Text = "Vis farver for funktion"
        Me.FarveFunktionChecked.UseVisualStyleBackColor = True
        '
        'VisFarverForArbejdstid
        '
        Me.VisFarverForArbejdstid.AutoSize = True
        Me.VisFarverForArbejdstid.Location = New System.Drawing.Point(272, 17)
        Me.VisFarverForArbejdstid.Name = "VisFarverForArbejdstid"
        Me.VisFarverForArbejdstid.Size = New System.Drawing.Size(140, 21)
        Me.VisFarverForArbejdstid.TabIndex = 110
        Me.VisFarverForArbejdstid.Text = "Vis farver for arbejdstid"
        Me.VisFarverForArbejdstid.UseVisualStyleBackColor = True
        '
        'VisArbejdstider
        '
        Me.VisArbejdstider.AutoSize = True
        Me.VisArbejdstider.Location = New System.Drawing.Point(272, 1)
        Me.VisArbejdstider.Name = "VisArbejdstider"
        Me.VisArbejdstider.Size = New System.Drawing.Size(127, 21)
        Me.VisArbejdstider.TabIndex = 109
        Me.VisArbejdstider.Text = "Vis arbejdstidskoder"
        Me.VisArbejdstider.UseVisualStyleBackColor = True
        '
        'VisFunktioner
        '
        Me.VisFunktioner.AutoSize = True
        Me.VisFunktioner.Location = New System.Drawing.Point(146, 1)
        Me.VisFunktioner.Name = "VisFunktioner"
        Me.VisFunktioner.Size = New System.Drawing.Size(100, 21)
        Me.VisFunktioner.TabIndex = 113
        Me.VisFunktioner.Text = "Vis Funktioner"
        Me.VisFunktioner.UseVisualStyleBackColor = True
        '
        'Tilbage
        '
        Me.Tilbage.BackgroundImage = My.Resources.Resources.undo
        Me.Tilbage.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Tilbage.Enabled = False
        Me.Tilbage.Location = New System.Drawing.Point(3, 4)
        Me.Tilbage.Name = "Tilbage"
        Me.Tilbage.Size = New System.Drawing.Size(25, 23)
        Me.Tilbage.TabIndex = 96
        Me.Tilbage.UseVisualStyleBackColor = True
        '
        'Frem
        '
        Me.Frem.BackgroundImage = My.Resources.Resources.Redo
        Me.Frem.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Frem.Enabled = False
        Me.Frem.Location = New System.Drawing.Point(34, 4)
        Me.Frem.Name = "Frem"
        Me.Frem.Size = New System.Drawing.Size(25, 23)
        Me.Frem.TabIndex = 97
        Me.Frem.UseVisualStyleBackColor = True
        '
        'BytKnap
        '
        Me.BytKnap.Location = New System.Drawing.Point(65, 4)
        Me.BytKnap.Name = "BytKnap"
        Me.BytKnap.Size = New System.Drawing.Size(75, 23)
        Me.BytKnap.TabIndex = 99
        Me.BytKnap.Text = "Byt"
        Me.BytKnap.UseVisualStyleBackColor = True
        '
        'MinutInterval
        '
        Me.MinutInterval.AutoSize = True
        Me.MinutInterval.Location = New System.Drawing.Point(625, 18)
        Me.MinutInterval.Name = "MinutInterval"
        Me.MinutInterval.Size = New System.Drawing.Size(101, 21)
        Me.MinutInterval.TabIndex = 117
        Me.MinutInterval.Text = "15 min interval"
        Me.MinutInterval.UseVisualStyleBackColor = True
        Me.MinutInterval.Visible = False
        '
        'TransCodePanel
        '
        Me.TransCodePanel.BackColor = System.Drawing.Color.OliveDrab
        Me.TransCodePanel.Controls.Add(Me.Afbryd)
        Me.TransCodePanel.Controls.Add(Me.ListView1)
        Me.TransCodePanel.Controls.Add(Me.TextBoxTransCode)
        Me.TransCodePanel.Controls.Add(Me.ListViewTransCode)
        Me.TransCodePanel.Controls.Add(Me.Button5)
        Me.TransCodePanel.Location = New System.Drawing.Point(1375, 150)
        Me.TransCodePanel.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.TransCodePanel.Name = "TransCodePanel"
        Me.TransCodePanel.Size = New System.Drawing.Size(289, 229)
        Me.TransCodePanel.TabIndex = 153
        Me.TransCodePanel.Visible = False
        '
        'Afbryd
        '
        Me.Afbryd.Location = New System.Drawing.Point(185, 40)
        Me.Afbryd.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.Afbryd.Name = "Afbryd"
        Me.Afbryd.Size = New System.Drawing.Size(103, 25)
        Me.Afbryd.TabIndex = 4
        Me.Afbryd.Text = "Afbryd"
        Me.Afbryd.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(185, 72)
        Me.ListView1.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(99, 191)
        Me.ListView1.TabIndex = 3
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.Visible = False
        '
        'TextBoxTransCode
        '
        Me.TextBoxTransCode.Location = New System.Drawing.Point(2, 10)
        Me.TextBoxTransCode.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.TextBoxTransCode.Name = "TextBoxTransCode"
        Me.TextBoxTransCode.Size = New System.Drawing.Size(180, 20)
        Me.TextBoxTransCode.TabIndex = 2
        '
        'ListViewTransCode
        '
        Me.ListViewTransCode.FullRowSelect = True
        Me.ListViewTransCode.HideSelection = False
        Me.ListViewTransCode.HoverSelection = True
        Me.ListViewTransCode.Location = New System.Drawing.Point(2, 31)
        Me.ListViewTransCode.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.ListViewTransCode.MultiSelect = False
        Me.ListViewTransCode.Name = "ListViewTransCode"
        Me.ListViewTransCode.Size = New System.Drawing.Size(180, 198)
        Me.ListViewTransCode.TabIndex = 1
        Me.ListViewTransCode.UseCompatibleStateImageBehavior = False
        Me.ListViewTransCode.View = System.Windows.Forms.View.Details
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(185, 10)
        Me.Button5.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(103, 25)
        Me.Button5.TabIndex = 0
        Me.Button5.Text = "Omkod"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'PrintDGV
        '
        Me.PrintDGV.AllowUserToAddRows = False
        Me.PrintDGV.AllowUserToDeleteRows = False
        Me.PrintDGV.AllowUserToResizeColumns = False
        Me.PrintDGV.AllowUserToResizeRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PrintDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.PrintDGV.ColumnHeadersHeight = 34
        Me.PrintDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PrintDGV.DefaultCellStyle = DataGridViewCellStyle2
        Me.PrintDGV.EnableHeadersVisualStyles = False
        Me.PrintDGV.Location = New System.Drawing.Point(1255, 71)
        Me.PrintDGV.Name = "PrintDGV"
        Me.PrintDGV.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PrintDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.PrintDGV.RowHeadersWidth = 62
        Me.PrintDGV.ShowCellToolTips = False
        Me.PrintDGV.Size = New System.Drawing.Size(83, 490)
        Me.PrintDGV.TabIndex = 152
        Me.PrintDGV.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.MediumTurquoise
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.GaaTilKodeButton)
        Me.Panel1.Controls.Add(Me.Cancel)
        Me.Panel1.Controls.Add(Me.Gem)
        Me.Panel1.Controls.Add(Me.LabelFunk)
        Me.Panel1.Controls.Add(Me.TextBox1)
        Me.Panel1.Controls.Add(Me.VisKomp)
        Me.Panel1.Location = New System.Drawing.Point(329, 325)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(345, 317)
        Me.Panel1.TabIndex = 146
        Me.Panel1.Visible = False
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(217, 280)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(129, 22)
        Me.Button3.TabIndex = 6
        Me.Button3.Text = "Gem og gå til koder >>"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'GaaTilKodeButton
        '
        Me.GaaTilKodeButton.Location = New System.Drawing.Point(283, 259)
        Me.GaaTilKodeButton.Name = "GaaTilKodeButton"
        Me.GaaTilKodeButton.Size = New System.Drawing.Size(62, 22)
        Me.GaaTilKodeButton.TabIndex = 5
        Me.GaaTilKodeButton.Text = "Koder >>"
        Me.GaaTilKodeButton.UseVisualStyleBackColor = True
        '
        'Cancel
        '
        Me.Cancel.Location = New System.Drawing.Point(177, 259)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(68, 22)
        Me.Cancel.TabIndex = 4
        Me.Cancel.Text = "Cancel"
        Me.Cancel.UseVisualStyleBackColor = True
        '
        'Gem
        '
        Me.Gem.Location = New System.Drawing.Point(103, 259)
        Me.Gem.Name = "Gem"
        Me.Gem.Size = New System.Drawing.Size(68, 22)
        Me.Gem.TabIndex = 3
        Me.Gem.Text = "Gem"
        Me.Gem.UseVisualStyleBackColor = True
        '
        'LabelFunk
        '
        Me.LabelFunk.AutoSize = True
        Me.LabelFunk.Location = New System.Drawing.Point(3, 243)
        Me.LabelFunk.Name = "LabelFunk"
        Me.LabelFunk.Size = New System.Drawing.Size(31, 13)
        Me.LabelFunk.TabIndex = 2
        Me.LabelFunk.Text = "Funk"
        '
        'TextBox1
        '
        Me.TextBox1.Enabled = False
        Me.TextBox1.Location = New System.Drawing.Point(84, 239)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(182, 20)
        Me.TextBox1.TabIndex = 1
        '
        'VisKomp
        '
        Me.VisKomp.AutoSize = True
        Me.VisKomp.Checked = True
        Me.VisKomp.CheckState = System.Windows.Forms.CheckState.Checked
        Me.VisKomp.Location = New System.Drawing.Point(5, 1)
        Me.VisKomp.Name = "VisKomp"
        Me.VisKomp.Size = New System.Drawing.Size(133, 21)
        Me.VisKomp.TabIndex = 0
        Me.VisKomp.Text = "Vis kun kompetencer"
        Me.VisKomp.UseVisualStyleBackColor = True
        '
        'DataGridView2
        '
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToDeleteRows = False
        Me.DataGridView2.AllowUserToResizeColumns = False
        Me.DataGridView2.AllowUserToResizeRows = False
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Arial Narrow", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridView2.ColumnHeadersHeight = 20
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView2.ColumnHeadersVisible = False
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.LightGray
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.Azure
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.LightGray
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView2.DefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridView2.EnableHeadersVisualStyles = False
        Me.DataGridView2.Location = New System.Drawing.Point(8, 569)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.ReadOnly = True
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView2.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridView2.RowHeadersWidth = 62
        Me.DataGridView2.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.DataGridView2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView2.Size = New System.Drawing.Size(1209, 48)
        Me.DataGridView2.TabIndex = 151
        '
        'TypePanel
        '
        Me.TypePanel.BackColor = System.Drawing.Color.LightGray
        Me.TypePanel.Controls.Add(Me.CheckBox1)
        Me.TypePanel.Controls.Add(Me.TypeListBox1)
        Me.TypePanel.Location = New System.Drawing.Point(374, 67)
        Me.TypePanel.Name = "TypePanel"
        Me.TypePanel.Size = New System.Drawing.Size(157, 168)
        Me.TypePanel.TabIndex = 150
        Me.TypePanel.Visible = False
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(8, 4)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(66, 21)
        Me.CheckBox1.TabIndex = 65
        Me.CheckBox1.Text = "Vis alle"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'TypeListBox1
        '
        Me.TypeListBox1.CheckOnClick = True
        Me.TypeListBox1.FormattingEnabled = True
        Me.TypeListBox1.Location = New System.Drawing.Point(5, 20)
        Me.TypeListBox1.Name = "TypeListBox1"
        Me.TypeListBox1.Size = New System.Drawing.Size(366, 72)
        Me.TypeListBox1.TabIndex = 64
        '
        'Indlaser
        '
        Me.Indlaser.AutoSize = True
        Me.Indlaser.BackColor = System.Drawing.Color.Red
        Me.Indlaser.Font = New System.Drawing.Font("Microsoft Sans Serif", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Indlaser.Location = New System.Drawing.Point(538, 288)
        Me.Indlaser.Name = "Indlaser"
        Me.Indlaser.Size = New System.Drawing.Size(279, 61)
        Me.Indlaser.TabIndex = 149
        Me.Indlaser.Text = "Indlæser..."
        Me.Indlaser.Visible = False
        '
        'PanelFOF
        '
        Me.PanelFOF.Controls.Add(Me.TextBox2)
        Me.PanelFOF.Controls.Add(Me.Label4)
        Me.PanelFOF.Location = New System.Drawing.Point(218, 222)
        Me.PanelFOF.Name = "PanelFOF"
        Me.PanelFOF.Size = New System.Drawing.Size(260, 130)
        Me.PanelFOF.TabIndex = 148
        Me.PanelFOF.Visible = False
        '
        'TextBox2
        '
        Me.TextBox2.Enabled = False
        Me.TextBox2.Location = New System.Drawing.Point(11, 27)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(241, 102)
        Me.TextBox2.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 12)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Label4"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.LightSalmon
        Me.Panel2.Controls.Add(Me.NormtimerLabel)
        Me.Panel2.Controls.Add(Me.NormLabel)
        Me.Panel2.Controls.Add(Me.Button4)
        Me.Panel2.Controls.Add(Me.Dag)
        Me.Panel2.Controls.Add(Me.Button2)
        Me.Panel2.Controls.Add(Me.AddRowBefore)
        Me.Panel2.Controls.Add(Me.AfvigendeBetaler)
        Me.Panel2.Controls.Add(Me.GemKoder1)
        Me.Panel2.Controls.Add(Me.HighlightMTT)
        Me.Panel2.Controls.Add(Me.Log_textbox)
        Me.Panel2.Controls.Add(Me.Log_se)
        Me.Panel2.Controls.Add(Me.Send_kode_til_bruger)
        Me.Panel2.Controls.Add(Me.ForvalgMTTkoder)
        Me.Panel2.Controls.Add(Me.Indsat_foretrukne)
        Me.Panel2.Controls.Add(Me.DGVkoder)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.TextBox_andringer)
        Me.Panel2.Controls.Add(Me.Navn_der_rettes)
        Me.Panel2.Controls.Add(Me.CancelKoder)
        Me.Panel2.Controls.Add(Me.MTTKoderRetteDGV)
        Me.Panel2.Controls.Add(Me.ADDrow)
        Me.Panel2.Controls.Add(Me.GaaTilFunkButton)
        Me.Panel2.Location = New System.Drawing.Point(661, 86)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(628, 302)
        Me.Panel2.TabIndex = 147
        Me.Panel2.Visible = False
        '
        'NormtimerLabel
        '
        Me.NormtimerLabel.AutoSize = True
        Me.NormtimerLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NormtimerLabel.Location = New System.Drawing.Point(476, 129)
        Me.NormtimerLabel.Name = "NormtimerLabel"
        Me.NormtimerLabel.Size = New System.Drawing.Size(41, 20)
        Me.NormtimerLabel.TabIndex = 48
        Me.NormtimerLabel.Text = "0:00"
        '
        'NormLabel
        '
        Me.NormLabel.AutoSize = True
        Me.NormLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NormLabel.Location = New System.Drawing.Point(432, 129)
        Me.NormLabel.Name = "NormLabel"
        Me.NormLabel.Size = New System.Drawing.Size(103, 20)
        Me.NormLabel.TabIndex = 47
        Me.NormLabel.Text = "Normtimer:"
        '
        'Button4
        '
        Me.Button4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4.Location = New System.Drawing.Point(7, 163)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(69, 31)
        Me.Button4.TabIndex = 46
        Me.Button4.Text = "Juster tid i forhold til ansættelsegrad"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Dag
        '
        Me.Dag.AutoSize = True
        Me.Dag.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Dag.Location = New System.Drawing.Point(3, 4)
        Me.Dag.Name = "Dag"
        Me.Dag.Size = New System.Drawing.Size(43, 20)
        Me.Dag.TabIndex = 45
        Me.Dag.Text = "Dag"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(447, 277)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(141, 22)
        Me.Button2.TabIndex = 44
        Me.Button2.Text = "Gem og gå til funkt. >>"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'AddRowBefore
        '
        Me.AddRowBefore.Enabled = False
        Me.AddRowBefore.Location = New System.Drawing.Point(401, 38)
        Me.AddRowBefore.Name = "AddRowBefore"
        Me.AddRowBefore.Size = New System.Drawing.Size(28, 10)
        Me.AddRowBefore.TabIndex = 43
        Me.AddRowBefore.Text = "+"
        Me.AddRowBefore.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.AddRowBefore.UseVisualStyleBackColor = True
        '
        'AfvigendeBetaler
        '
        Me.AfvigendeBetaler.AutoSize = True
        Me.AfvigendeBetaler.Location = New System.Drawing.Point(51, 19)
        Me.AfvigendeBetaler.Name = "AfvigendeBetaler"
        Me.AfvigendeBetaler.Size = New System.Drawing.Size(116, 21)
        Me.AfvigendeBetaler.TabIndex = 42
        Me.AfvigendeBetaler.Text = "Afvigende betaler"
        Me.AfvigendeBetaler.UseVisualStyleBackColor = True
        Me.AfvigendeBetaler.Visible = False
        '
        'GemKoder1
        '
        Me.GemKoder1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GemKoder1.Location = New System.Drawing.Point(115, 163)
        Me.GemKoder1.Name = "GemKoder1"
        Me.GemKoder1.Size = New System.Drawing.Size(71, 31)
        Me.GemKoder1.TabIndex = 41
        Me.GemKoder1.Text = "Gem"
        Me.GemKoder1.UseVisualStyleBackColor = True
        '
        'HighlightMTT
        '
        Me.HighlightMTT.AutoSize = True
        Me.HighlightMTT.Location = New System.Drawing.Point(383, 163)
        Me.HighlightMTT.Name = "HighlightMTT"
        Me.HighlightMTT.Size = New System.Drawing.Size(146, 21)
        Me.HighlightMTT.TabIndex = 40
        Me.HighlightMTT.Text = "Fremhæv på MTT-listen"
        Me.HighlightMTT.UseVisualStyleBackColor = True
        '
        'Log_textbox
        '
        Me.Log_textbox.Location = New System.Drawing.Point(7, 195)
        Me.Log_textbox.Multiline = True
        Me.Log_textbox.Name = "Log_textbox"
        Me.Log_textbox.ReadOnly = True
        Me.Log_textbox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.Log_textbox.Size = New System.Drawing.Size(438, 104)
        Me.Log_textbox.TabIndex = 39
        Me.Log_textbox.Visible = False
        Me.Log_textbox.WordWrap = False
        '
        'Log_se
        '
        Me.Log_se.AutoSize = True
        Me.Log_se.BackColor = System.Drawing.Color.Yellow
        Me.Log_se.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Log_se.Location = New System.Drawing.Point(403, 96)
        Me.Log_se.Name = "Log_se"
        Me.Log_se.Size = New System.Drawing.Size(25, 13)
        Me.Log_se.TabIndex = 38
        Me.Log_se.Text = "Log"
        '
        'Send_kode_til_bruger
        '
        Me.Send_kode_til_bruger.AutoSize = True
        Me.Send_kode_til_bruger.Location = New System.Drawing.Point(383, 179)
        Me.Send_kode_til_bruger.Name = "Send_kode_til_bruger"
        Me.Send_kode_til_bruger.Size = New System.Drawing.Size(210, 21)
        Me.Send_kode_til_bruger.TabIndex = 37
        Me.Send_kode_til_bruger.Text = "Send besked til bruger om ændringen"
        Me.Send_kode_til_bruger.UseVisualStyleBackColor = True
        '
        'ForvalgMTTkoder
        '
        Me.ForvalgMTTkoder.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ForvalgMTTkoder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ForvalgMTTkoder.Location = New System.Drawing.Point(273, 16)
        Me.ForvalgMTTkoder.Name = "ForvalgMTTkoder"
        Me.ForvalgMTTkoder.Size = New System.Drawing.Size(121, 21)
        Me.ForvalgMTTkoder.TabIndex = 35
        '
        'Indsat_foretrukne
        '
        Me.Indsat_foretrukne.AutoSize = True
        Me.Indsat_foretrukne.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Indsat_foretrukne.Location = New System.Drawing.Point(232, 20)
        Me.Indsat_foretrukne.Name = "Indsat_foretrukne"
        Me.Indsat_foretrukne.Size = New System.Drawing.Size(43, 13)
        Me.Indsat_foretrukne.TabIndex = 36
        Me.Indsat_foretrukne.Text = "Indsæt:"
        '
        'DGVkoder
        '
        Me.DGVkoder.AllowUserToAddRows = False
        Me.DGVkoder.AllowUserToDeleteRows = False
        Me.DGVkoder.AllowUserToResizeColumns = False
        Me.DGVkoder.AllowUserToResizeRows = False
        Me.DGVkoder.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVkoder.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.DGVkoder.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGVkoder.DefaultCellStyle = DataGridViewCellStyle8
        Me.DGVkoder.Location = New System.Drawing.Point(7, 195)
        Me.DGVkoder.MultiSelect = False
        Me.DGVkoder.Name = "DGVkoder"
        Me.DGVkoder.ReadOnly = True
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVkoder.RowHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.DGVkoder.RowHeadersVisible = False
        Me.DGVkoder.RowHeadersWidth = 62
        Me.DGVkoder.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGVkoder.Size = New System.Drawing.Size(438, 104)
        Me.DGVkoder.TabIndex = 28
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(431, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(222, 20)
        Me.Label7.TabIndex = 34
        Me.Label7.Text = "Kommentar til ændringer:"
        '
        'TextBox_andringer
        '
        Me.TextBox_andringer.Location = New System.Drawing.Point(434, 39)
        Me.TextBox_andringer.Multiline = True
        Me.TextBox_andringer.Name = "TextBox_andringer"
        Me.TextBox_andringer.Size = New System.Drawing.Size(154, 73)
        Me.TextBox_andringer.TabIndex = 33
        '
        'Navn_der_rettes
        '
        Me.Navn_der_rettes.AutoSize = True
        Me.Navn_der_rettes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Navn_der_rettes.Location = New System.Drawing.Point(4, 23)
        Me.Navn_der_rettes.Name = "Navn_der_rettes"
        Me.Navn_der_rettes.Size = New System.Drawing.Size(57, 20)
        Me.Navn_der_rettes.TabIndex = 32
        Me.Navn_der_rettes.Text = "Navn:"
        '
        'CancelKoder
        '
        Me.CancelKoder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelKoder.Location = New System.Drawing.Point(192, 163)
        Me.CancelKoder.Name = "CancelKoder"
        Me.CancelKoder.Size = New System.Drawing.Size(71, 31)
        Me.CancelKoder.TabIndex = 30
        Me.CancelKoder.Text = "Cancel"
        Me.CancelKoder.UseVisualStyleBackColor = True
        '
        'MTTKoderRetteDGV
        '
        Me.MTTKoderRetteDGV.AllowUserToAddRows = False
        Me.MTTKoderRetteDGV.AllowUserToDeleteRows = False
        Me.MTTKoderRetteDGV.AllowUserToResizeColumns = False
        Me.MTTKoderRetteDGV.AllowUserToResizeRows = False
        Me.MTTKoderRetteDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.MTTKoderRetteDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.MTTKoderRetteDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.MTTKoderRetteDGV.ColumnHeadersVisible = False
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Verdana", 7.0!)
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.MTTKoderRetteDGV.DefaultCellStyle = DataGridViewCellStyle11
        Me.MTTKoderRetteDGV.Location = New System.Drawing.Point(7, 39)
        Me.MTTKoderRetteDGV.MultiSelect = False
        Me.MTTKoderRetteDGV.Name = "MTTKoderRetteDGV"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.MTTKoderRetteDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.MTTKoderRetteDGV.RowHeadersVisible = False
        Me.MTTKoderRetteDGV.RowHeadersWidth = 62
        Me.MTTKoderRetteDGV.Size = New System.Drawing.Size(388, 118)
        Me.MTTKoderRetteDGV.TabIndex = 29
        '
        'ADDrow
        '
        Me.ADDrow.Enabled = False
        Me.ADDrow.Location = New System.Drawing.Point(401, 52)
        Me.ADDrow.Name = "ADDrow"
        Me.ADDrow.Size = New System.Drawing.Size(28, 22)
        Me.ADDrow.TabIndex = 31
        Me.ADDrow.Text = "+"
        Me.ADDrow.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ADDrow.UseVisualStyleBackColor = True
        '
        'GaaTilFunkButton
        '
        Me.GaaTilFunkButton.Location = New System.Drawing.Point(526, 251)
        Me.GaaTilFunkButton.Name = "GaaTilFunkButton"
        Me.GaaTilFunkButton.Size = New System.Drawing.Size(62, 22)
        Me.GaaTilFunkButton.TabIndex = 6
        Me.GaaTilFunkButton.Text = "Funkt. >>"
        Me.GaaTilFunkButton.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.DataGridView1.ColumnHeadersHeight = 34
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle14
        Me.DataGridView1.EnableHeadersVisualStyles = False
        Me.DataGridView1.Location = New System.Drawing.Point(8, 62)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle15
        Me.DataGridView1.RowHeadersWidth = 62
        Me.DataGridView1.ShowCellToolTips = False
        Me.DataGridView1.Size = New System.Drawing.Size(1209, 490)
        Me.DataGridView1.TabIndex = 145
        '
        'TimerUpdateFromPlan_new
        '
        Me.TimerUpdateFromPlan_new.Interval = 500
        '
        'TimerUpdateEvery1min
        '
        Me.TimerUpdateEvery1min.Interval = 60000
        '
        'TimerLocked
        '
        Me.TimerLocked.Interval = 30000
        '
        'BGWorker
        '
        Me.BGWorker.WorkerSupportsCancellation = True
        '
        'printPreviewDialog1
        '
        Me.printPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.printPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.printPreviewDialog1.ClientSize = New System.Drawing.Size(363, 211)
        Me.printPreviewDialog1.Enabled = True
        Me.printPreviewDialog1.Icon = CType(resources.GetObject("printPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.printPreviewDialog1.Name = "printPreviewDialog1"
        Me.printPreviewDialog1.Visible = False
        '
        'BGWorkerRules
        '
        Me.BGWorkerRules.WorkerSupportsCancellation = True
        '
        'TimerBringMeToFront
        '
        Me.TimerBringMeToFront.Enabled = True
        '
        'Lon
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(2217, 1044)
        Me.Controls.Add(Me.MonthCalendar1)
        Me.Controls.Add(Me.TransCodePanel)
        Me.Controls.Add(Me.PrintDGV)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.DataGridView2)
        Me.Controls.Add(Me.TypePanel)
        Me.Controls.Add(Me.Indlaser)
        Me.Controls.Add(Me.PanelFOF)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Tilpasskaermbredde)
        Me.Controls.Add(Me.Typebox)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.MD)
        Me.Controls.Add(Me.Print)
        Me.Controls.Add(Me.Panelknap1)
        Me.Controls.Add(Me.FunktionCheckBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Datotop)
        Me.Controls.Add(Me.Fejl1)
        Me.Controls.Add(Me.TrackBar1)
        Me.Controls.Add(Me.PanelKnap2)
        Me.Name = "Lon"
        Me.Text = "Lon"
        Me.Panel4.ResumeLayout(False)
        CType(Me.Uge6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Typebox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panelknap1.ResumeLayout(False)
        Me.Panelknap1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelKnap2.ResumeLayout(False)
        Me.PanelKnap2.PerformLayout()
        Me.TransCodePanel.ResumeLayout(False)
        Me.TransCodePanel.PerformLayout()
        CType(Me.PrintDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TypePanel.ResumeLayout(False)
        Me.TypePanel.PerformLayout()
        Me.PanelFOF.ResumeLayout(False)
        Me.PanelFOF.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.DGVkoder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MTTKoderRetteDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
