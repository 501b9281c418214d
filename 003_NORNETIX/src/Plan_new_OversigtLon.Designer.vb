Partial Class Plan_new_OversigtLon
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Plan_new_OversigtLon))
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
        Me.Fejl1 = New System.Windows.Forms.Label()
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        Me.Datotop = New System.Windows.Forms.TextBox()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.FarveFunktionChecked = New System.Windows.Forms.CheckBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FilToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LukToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Redigermenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.KopierToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Planrediger = New System.Windows.Forms.ToolStripMenuItem()
        Me.GodkendTilLønToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RulleplanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UdrulToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedigerRulleplanerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UdrulLukkeperioderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VagtkoderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProjektNrAdminToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NormperiodeOpgørelseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RapporterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PersonUpdateFromSDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OverføreNormtimerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VagtsedlerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NormPerioderAdminToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ForespørgselOmFrihedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedigerDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpretFiktivMedarbejderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GenereltToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintPersonligPlanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ØnskeplanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SorterRækkefølgeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UniTestConvertToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GenberegnNormtimerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TilUdklipsholderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BytKnap = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.GaaTilKodeButton = New System.Windows.Forms.Button()
        Me.Cancel = New System.Windows.Forms.Button()
        Me.Gem = New System.Windows.Forms.Button()
        Me.LabelFunk = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.VisKomp = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.DataGridViewProject = New System.Windows.Forms.DataGridView()
        Me.SHFButton = New System.Windows.Forms.Button()
        Me.DGVSaldi = New System.Windows.Forms.DataGridView()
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
        Me.ADDrow = New System.Windows.Forms.Button()
        Me.GaaTilFunkButton = New System.Windows.Forms.Button()
        Me.TimerUpdateFromPlan_new = New System.Windows.Forms.Timer(Me.components)
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.TimerUpdateEvery1min = New System.Windows.Forms.Timer(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TimerLocked = New System.Windows.Forms.Timer(Me.components)
        Me.BackgroundWorkerLocked = New System.ComponentModel.BackgroundWorker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBoxGrupper = New System.Windows.Forms.ComboBox()
        Me.Timer_WorkinRules_begin_dowork = New System.Windows.Forms.Timer(Me.components)
        Me.BGWorker = New System.ComponentModel.BackgroundWorker()
        Me.ToolTip4 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.VisArbejdstider = New System.Windows.Forms.CheckBox()
        Me.VisFarverForArbejdstid = New System.Windows.Forms.CheckBox()
        Me.SogBox = New System.Windows.Forms.TextBox()
        Me.SorterChecked = New System.Windows.Forms.CheckBox()
        Me.VisOptalling = New System.Windows.Forms.Button()
        Me.FunktionCheckBox = New System.Windows.Forms.CheckBox()
        Me.PanelFOF = New System.Windows.Forms.Panel()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Indlaser = New System.Windows.Forms.Label()
        Me.PanelKnap2 = New System.Windows.Forms.Panel()
        Me.Sigma = New System.Windows.Forms.Button()
        Me.SortTime = New System.Windows.Forms.CheckBox()
        Me.VisEnDag = New System.Windows.Forms.CheckBox()
        Me.VisOptaelling = New System.Windows.Forms.CheckBox()
        Me.VisVagtkoder = New System.Windows.Forms.CheckBox()
        Me.VisFunktioner = New System.Windows.Forms.CheckBox()
        Me.Tilbage = New System.Windows.Forms.Button()
        Me.Frem = New System.Windows.Forms.Button()
        Me.MinutInterval = New System.Windows.Forms.CheckBox()
        Me.Panelknap1 = New System.Windows.Forms.Panel()
        Me.Print = New System.Windows.Forms.Button()
        Me.MD = New System.Windows.Forms.CheckBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.TypePanel = New System.Windows.Forms.Panel()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.TypeListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.printPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
        Me.printDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.Tilpasskaermbredde = New System.Windows.Forms.CheckBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Uge6 = New System.Windows.Forms.PictureBox()
        Me.Uge5 = New System.Windows.Forms.PictureBox()
        Me.Uge4 = New System.Windows.Forms.PictureBox()
        Me.Uge3 = New System.Windows.Forms.PictureBox()
        Me.Uge2 = New System.Windows.Forms.PictureBox()
        Me.Uge0 = New System.Windows.Forms.PictureBox()
        Me.Uge1 = New System.Windows.Forms.PictureBox()
        Me.PrintDGV = New System.Windows.Forms.DataGridView()
        Me.BGWorkerRules = New System.ComponentModel.BackgroundWorker()
        Me.Timer_Normtimer_begin_dowork = New System.Windows.Forms.Timer(Me.components)
        Me.VisSaldi = New System.Windows.Forms.Button()
        Me.TimerBringMeToFront = New System.Windows.Forms.Timer(Me.components)
        Me.TransCodePanel = New System.Windows.Forms.Panel()
        Me.EndOpenAbcens = New System.Windows.Forms.Button()
        Me.FravarPanel = New System.Windows.Forms.Panel()
        Me.CheckBoxOpenAbcens = New System.Windows.Forms.CheckBox()
        Me.SletAabenstaaendeFravar = New System.Windows.Forms.Button()
        Me.AabenstId1 = New System.Windows.Forms.TextBox()
        Me.GemAabenstaaende = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.NumericUpDownDaysForward = New System.Windows.Forms.NumericUpDown()
        Me.Afbryd = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.DateTimePickerFrom = New System.Windows.Forms.DateTimePicker()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.TextBoxTransCode = New System.Windows.Forms.TextBox()
        Me.ListViewTransCode = New System.Windows.Forms.ListView()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TextBoxNormFremTil = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ClosedgvSaldiBig = New System.Windows.Forms.Label()
        Me.SaldiPanel = New System.Windows.Forms.Panel()
        Me.SHFSaldi = New System.Windows.Forms.Button()
        Me.OmsSeniorButton = New System.Windows.Forms.Button()
        Me.Fe6Button = New System.Windows.Forms.Button()
        Me.FeButton = New System.Windows.Forms.Button()
        Me.AfspButton = New System.Windows.Forms.Button()
        Me.Typebox = New System.Windows.Forms.PictureBox()
        Me.TimerWeekChange = New System.Windows.Forms.Timer(Me.components)
        Me.TimerScroll = New System.Windows.Forms.Timer(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.PanelKnap5 = New System.Windows.Forms.Panel()
        Me.RadioButtonKont = New System.Windows.Forms.RadioButton()
        Me.RadioButtonVagtkoder = New System.Windows.Forms.RadioButton()
        Me.RadioButtonAktiviteter = New System.Windows.Forms.RadioButton()
        Me.MTTKoderRetteDGV = New NORNETIX.MyDataGridView1()
        Me.DataGridView2 = New NORNETIX.ClassFastDataGridView()
        Me.DataGridView1 = New NORNETIX.ClassFastDataGridView()
        Me.dgvSaldiBig = New NORNETIX.ClassFastDataGridView()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.DataGridViewProject, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVSaldi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVkoder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelFOF.SuspendLayout()
        Me.PanelKnap2.SuspendLayout()
        Me.Panelknap1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.TypePanel.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.Uge6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PrintDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TransCodePanel.SuspendLayout()
        Me.FravarPanel.SuspendLayout()
        CType(Me.NumericUpDownDaysForward, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SaldiPanel.SuspendLayout()
        CType(Me.Typebox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelKnap5.SuspendLayout()
        CType(Me.MTTKoderRetteDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvSaldiBig, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Fejl1
        '
        Me.Fejl1.AutoSize = True
        Me.Fejl1.Location = New System.Drawing.Point(39, 44)
        Me.Fejl1.Name = "Fejl1"
        Me.Fejl1.Size = New System.Drawing.Size(0, 13)
        Me.Fejl1.TabIndex = 86
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.FirstDayOfWeek = System.Windows.Forms.Day.Monday
        Me.MonthCalendar1.Location = New System.Drawing.Point(21, 29)
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.ShowWeekNumbers = True
        Me.MonthCalendar1.TabIndex = 89
        Me.MonthCalendar1.Visible = False
        '
        'Datotop
        '
        Me.Datotop.Location = New System.Drawing.Point(56, 27)
        Me.Datotop.Name = "Datotop"
        Me.Datotop.ReadOnly = True
        Me.Datotop.Size = New System.Drawing.Size(113, 20)
        Me.Datotop.TabIndex = 88
        Me.Datotop.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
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
        'FarveFunktionChecked
        '
        Me.FarveFunktionChecked.AutoSize = True
        Me.FarveFunktionChecked.Location = New System.Drawing.Point(146, 17)
        Me.FarveFunktionChecked.Name = "FarveFunktionChecked"
        Me.FarveFunktionChecked.Size = New System.Drawing.Size(126, 17)
        Me.FarveFunktionChecked.TabIndex = 95
        Me.FarveFunktionChecked.Text = "Vis farver for funktion"
        Me.FarveFunktionChecked.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FilToolStripMenuItem, Me.Redigermenu, Me.ExportToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(6, 1, 0, 1)
        Me.MenuStrip1.Size = New System.Drawing.Size(1709, 24)
        Me.MenuStrip1.TabIndex = 98
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FilToolStripMenuItem
        '
        Me.FilToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LukToolStripMenuItem})
        Me.FilToolStripMenuItem.Name = "FilToolStripMenuItem"
        Me.FilToolStripMenuItem.Size = New System.Drawing.Size(31, 14)
        Me.FilToolStripMenuItem.Text = "Fil"
        '
        'LukToolStripMenuItem
        '
        Me.LukToolStripMenuItem.Name = "LukToolStripMenuItem"
        Me.LukToolStripMenuItem.Size = New System.Drawing.Size(93, 22)
        Me.LukToolStripMenuItem.Text = "Luk"
        '
        'Redigermenu
        '
        Me.Redigermenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.KopierToolStripMenuItem, Me.PasteToolStripMenuItem, Me.Planrediger, Me.SorterRækkefølgeToolStripMenuItem, Me.UniTestConvertToolStripMenuItem, Me.GenberegnNormtimerToolStripMenuItem})
        Me.Redigermenu.Name = "Redigermenu"
        Me.Redigermenu.Size = New System.Drawing.Size(68, 14)
        Me.Redigermenu.Text = "Rediger..."
        '
        'KopierToolStripMenuItem
        '
        Me.KopierToolStripMenuItem.Name = "KopierToolStripMenuItem"
        Me.KopierToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.KopierToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.KopierToolStripMenuItem.Text = "Kopier"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Enabled = False
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.PasteToolStripMenuItem.Text = "Indsæt"
        '
        'Planrediger
        '
        Me.Planrediger.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GodkendTilLønToolStripMenuItem1, Me.RulleplanToolStripMenuItem, Me.VagtkoderToolStripMenuItem, Me.ProjektNrAdminToolStripMenuItem, Me.NormperiodeOpgørelseToolStripMenuItem, Me.RapporterToolStripMenuItem, Me.PersonUpdateFromSDToolStripMenuItem, Me.OverføreNormtimerToolStripMenuItem, Me.VagtsedlerToolStripMenuItem, Me.NormPerioderAdminToolStripMenuItem, Me.ForespørgselOmFrihedToolStripMenuItem, Me.RedigerDataToolStripMenuItem, Me.OpretFiktivMedarbejderToolStripMenuItem, Me.GenereltToolStripMenuItem, Me.PrintToolStripMenuItem1, Me.ØnskeplanToolStripMenuItem})
        Me.Planrediger.Name = "Planrediger"
        Me.Planrediger.Size = New System.Drawing.Size(192, 22)
        Me.Planrediger.Text = "Plan rediger->"
        Me.Planrediger.Visible = False
        '
        'GodkendTilLønToolStripMenuItem1
        '
        Me.GodkendTilLønToolStripMenuItem1.Name = "GodkendTilLønToolStripMenuItem1"
        Me.GodkendTilLønToolStripMenuItem1.Size = New System.Drawing.Size(212, 22)
        Me.GodkendTilLønToolStripMenuItem1.Text = "Godkend til løn..."
        Me.GodkendTilLønToolStripMenuItem1.Visible = False
        '
        'RulleplanToolStripMenuItem
        '
        Me.RulleplanToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UdrulToolStripMenuItem, Me.RedigerRulleplanerToolStripMenuItem, Me.UdrulLukkeperioderToolStripMenuItem})
        Me.RulleplanToolStripMenuItem.Name = "RulleplanToolStripMenuItem"
        Me.RulleplanToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.RulleplanToolStripMenuItem.Text = "Rulleplan..."
        '
        'UdrulToolStripMenuItem
        '
        Me.UdrulToolStripMenuItem.Name = "UdrulToolStripMenuItem"
        Me.UdrulToolStripMenuItem.Size = New System.Drawing.Size(182, 22)
        Me.UdrulToolStripMenuItem.Text = "Udrul rulleplaner..."
        '
        'RedigerRulleplanerToolStripMenuItem
        '
        Me.RedigerRulleplanerToolStripMenuItem.Name = "RedigerRulleplanerToolStripMenuItem"
        Me.RedigerRulleplanerToolStripMenuItem.Size = New System.Drawing.Size(182, 22)
        Me.RedigerRulleplanerToolStripMenuItem.Text = "Rediger rulleplaner..."
        '
        'UdrulLukkeperioderToolStripMenuItem
        '
        Me.UdrulLukkeperioderToolStripMenuItem.Name = "UdrulLukkeperioderToolStripMenuItem"
        Me.UdrulLukkeperioderToolStripMenuItem.Size = New System.Drawing.Size(182, 22)
        Me.UdrulLukkeperioderToolStripMenuItem.Text = "Udrul perioder..."
        '
        'VagtkoderToolStripMenuItem
        '
        Me.VagtkoderToolStripMenuItem.Name = "VagtkoderToolStripMenuItem"
        Me.VagtkoderToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.VagtkoderToolStripMenuItem.Text = "Vagtkoder"
        '
        'ProjektNrAdminToolStripMenuItem
        '
        Me.ProjektNrAdminToolStripMenuItem.Name = "ProjektNrAdminToolStripMenuItem"
        Me.ProjektNrAdminToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.ProjektNrAdminToolStripMenuItem.Text = "Konterings admin"
        '
        'NormperiodeOpgørelseToolStripMenuItem
        '
        Me.NormperiodeOpgørelseToolStripMenuItem.Name = "NormperiodeOpgørelseToolStripMenuItem"
        Me.NormperiodeOpgørelseToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.NormperiodeOpgørelseToolStripMenuItem.Text = "Normperiode opgørelse..."
        '
        'RapporterToolStripMenuItem
        '
        Me.RapporterToolStripMenuItem.Name = "RapporterToolStripMenuItem"
        Me.RapporterToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.RapporterToolStripMenuItem.Text = "Rapporter"
        '
        'PersonUpdateFromSDToolStripMenuItem
        '
        Me.PersonUpdateFromSDToolStripMenuItem.Name = "PersonUpdateFromSDToolStripMenuItem"
        Me.PersonUpdateFromSDToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.PersonUpdateFromSDToolStripMenuItem.Text = "PersonUpdateFromSD"
        '
        'OverføreNormtimerToolStripMenuItem
        '
        Me.OverføreNormtimerToolStripMenuItem.Name = "OverføreNormtimerToolStripMenuItem"
        Me.OverføreNormtimerToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.OverføreNormtimerToolStripMenuItem.Text = "Overføre Normtimer..."
        '
        'VagtsedlerToolStripMenuItem
        '
        Me.VagtsedlerToolStripMenuItem.Name = "VagtsedlerToolStripMenuItem"
        Me.VagtsedlerToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.VagtsedlerToolStripMenuItem.Text = "Vagtsedler..."
        '
        'NormPerioderAdminToolStripMenuItem
        '
        Me.NormPerioderAdminToolStripMenuItem.Name = "NormPerioderAdminToolStripMenuItem"
        Me.NormPerioderAdminToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.NormPerioderAdminToolStripMenuItem.Text = "Norm perioder admin..."
        '
        'ForespørgselOmFrihedToolStripMenuItem
        '
        Me.ForespørgselOmFrihedToolStripMenuItem.Name = "ForespørgselOmFrihedToolStripMenuItem"
        Me.ForespørgselOmFrihedToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.ForespørgselOmFrihedToolStripMenuItem.Text = "Forespørgsel om frihed"
        Me.ForespørgselOmFrihedToolStripMenuItem.Visible = False
        '
        'RedigerDataToolStripMenuItem
        '
        Me.RedigerDataToolStripMenuItem.Name = "RedigerDataToolStripMenuItem"
        Me.RedigerDataToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.RedigerDataToolStripMenuItem.Text = "Rediger data"
        '
        'OpretFiktivMedarbejderToolStripMenuItem
        '
        Me.OpretFiktivMedarbejderToolStripMenuItem.Name = "OpretFiktivMedarbejderToolStripMenuItem"
        Me.OpretFiktivMedarbejderToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.OpretFiktivMedarbejderToolStripMenuItem.Text = "Opret fiktiv medarbejder..."
        '
        'GenereltToolStripMenuItem
        '
        Me.GenereltToolStripMenuItem.Name = "GenereltToolStripMenuItem"
        Me.GenereltToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.GenereltToolStripMenuItem.Text = "Generelt..."
        Me.GenereltToolStripMenuItem.Visible = False
        '
        'PrintToolStripMenuItem1
        '
        Me.PrintToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintPersonligPlanToolStripMenuItem})
        Me.PrintToolStripMenuItem1.Name = "PrintToolStripMenuItem1"
        Me.PrintToolStripMenuItem1.Size = New System.Drawing.Size(212, 22)
        Me.PrintToolStripMenuItem1.Text = "Print"
        '
        'PrintPersonligPlanToolStripMenuItem
        '
        Me.PrintPersonligPlanToolStripMenuItem.Name = "PrintPersonligPlanToolStripMenuItem"
        Me.PrintPersonligPlanToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.PrintPersonligPlanToolStripMenuItem.Text = "Print personlig plan"
        '
        'ØnskeplanToolStripMenuItem
        '
        Me.ØnskeplanToolStripMenuItem.Name = "ØnskeplanToolStripMenuItem"
        Me.ØnskeplanToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.ØnskeplanToolStripMenuItem.Text = "Ønskeplan..."
        Me.ØnskeplanToolStripMenuItem.Visible = False
        '
        'SorterRækkefølgeToolStripMenuItem
        '
        Me.SorterRækkefølgeToolStripMenuItem.Name = "SorterRækkefølgeToolStripMenuItem"
        Me.SorterRækkefølgeToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.SorterRækkefølgeToolStripMenuItem.Text = "Sorter rækkefølge..."
        '
        'UniTestConvertToolStripMenuItem
        '
        Me.UniTestConvertToolStripMenuItem.Enabled = False
        Me.UniTestConvertToolStripMenuItem.Name = "UniTestConvertToolStripMenuItem"
        Me.UniTestConvertToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.UniTestConvertToolStripMenuItem.Text = "UniTest Convert"
        Me.UniTestConvertToolStripMenuItem.Visible = False
        '
        'GenberegnNormtimerToolStripMenuItem
        '
        Me.GenberegnNormtimerToolStripMenuItem.Name = "GenberegnNormtimerToolStripMenuItem"
        Me.GenberegnNormtimerToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.GenberegnNormtimerToolStripMenuItem.Text = "Genberegn normtimer"
        Me.GenberegnNormtimerToolStripMenuItem.Visible = False
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TilUdklipsholderToolStripMenuItem, Me.PrintToolStripMenuItem})
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(77, 14)
        Me.ExportToolStripMenuItem.Text = "Eksporter..."
        '
        'TilUdklipsholderToolStripMenuItem
        '
        Me.TilUdklipsholderToolStripMenuItem.Name = "TilUdklipsholderToolStripMenuItem"
        Me.TilUdklipsholderToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.TilUdklipsholderToolStripMenuItem.Text = "Til udklipsholder"
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.PrintToolStripMenuItem.Text = "Print"
        '
        'BytKnap
        '
        Me.BytKnap.Location = New System.Drawing.Point(65, 4)
        Me.BytKnap.Name = "BytKnap"
        Me.BytKnap.Size = New System.Drawing.Size(45, 23)
        Me.BytKnap.TabIndex = 99
        Me.BytKnap.Text = "Byt"
        Me.BytKnap.UseVisualStyleBackColor = True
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
        Me.Panel1.Location = New System.Drawing.Point(845, 444)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(345, 317)
        Me.Panel1.TabIndex = 100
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
        Me.VisKomp.Size = New System.Drawing.Size(126, 17)
        Me.VisKomp.TabIndex = 0
        Me.VisKomp.Text = "Vis kun kompetencer"
        Me.VisKomp.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.LightSalmon
        Me.Panel2.Controls.Add(Me.DataGridViewProject)
        Me.Panel2.Controls.Add(Me.SHFButton)
        Me.Panel2.Controls.Add(Me.DGVSaldi)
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
        Me.Panel2.Location = New System.Drawing.Point(1281, 422)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(628, 302)
        Me.Panel2.TabIndex = 101
        Me.Panel2.Visible = False
        '
        'DataGridViewProject
        '
        Me.DataGridViewProject.AllowUserToAddRows = False
        Me.DataGridViewProject.AllowUserToDeleteRows = False
        Me.DataGridViewProject.AllowUserToResizeRows = False
        Me.DataGridViewProject.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridViewProject.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewProject.ColumnHeadersVisible = False
        Me.DataGridViewProject.Location = New System.Drawing.Point(7, 196)
        Me.DataGridViewProject.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.DataGridViewProject.Name = "DataGridViewProject"
        Me.DataGridViewProject.ReadOnly = True
        Me.DataGridViewProject.RowHeadersVisible = False
        Me.DataGridViewProject.RowHeadersWidth = 62
        Me.DataGridViewProject.RowTemplate.Height = 28
        Me.DataGridViewProject.Size = New System.Drawing.Size(438, 102)
        Me.DataGridViewProject.TabIndex = 73
        Me.DataGridViewProject.Visible = False
        '
        'SHFButton
        '
        Me.SHFButton.Location = New System.Drawing.Point(400, 106)
        Me.SHFButton.Name = "SHFButton"
        Me.SHFButton.Size = New System.Drawing.Size(28, 22)
        Me.SHFButton.TabIndex = 50
        Me.SHFButton.Text = "SHF"
        Me.SHFButton.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.SHFButton.UseVisualStyleBackColor = True
        Me.SHFButton.Visible = False
        '
        'DGVSaldi
        '
        Me.DGVSaldi.AllowUserToAddRows = False
        Me.DGVSaldi.AllowUserToDeleteRows = False
        Me.DGVSaldi.AllowUserToResizeColumns = False
        Me.DGVSaldi.AllowUserToResizeRows = False
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGVSaldi.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DGVSaldi.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DGVSaldi.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVSaldi.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DGVSaldi.ColumnHeadersHeight = 34
        Me.DGVSaldi.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGVSaldi.DefaultCellStyle = DataGridViewCellStyle3
        Me.DGVSaldi.Location = New System.Drawing.Point(434, 95)
        Me.DGVSaldi.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.DGVSaldi.Name = "DGVSaldi"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVSaldi.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DGVSaldi.RowHeadersVisible = False
        Me.DGVSaldi.RowHeadersWidth = 62
        Me.DGVSaldi.RowTemplate.Height = 28
        Me.DGVSaldi.Size = New System.Drawing.Size(153, 84)
        Me.DGVSaldi.TabIndex = 49
        Me.DGVSaldi.Visible = False
        '
        'NormtimerLabel
        '
        Me.NormtimerLabel.AutoSize = True
        Me.NormtimerLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NormtimerLabel.Location = New System.Drawing.Point(498, 81)
        Me.NormtimerLabel.Name = "NormtimerLabel"
        Me.NormtimerLabel.Size = New System.Drawing.Size(22, 13)
        Me.NormtimerLabel.TabIndex = 48
        Me.NormtimerLabel.Text = "--:--"
        '
        'NormLabel
        '
        Me.NormLabel.AutoSize = True
        Me.NormLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NormLabel.Location = New System.Drawing.Point(431, 81)
        Me.NormLabel.Name = "NormLabel"
        Me.NormLabel.Size = New System.Drawing.Size(67, 13)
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
        Me.Dag.Size = New System.Drawing.Size(30, 13)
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
        Me.AfvigendeBetaler.Size = New System.Drawing.Size(109, 17)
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
        Me.HighlightMTT.Location = New System.Drawing.Point(281, 163)
        Me.HighlightMTT.Name = "HighlightMTT"
        Me.HighlightMTT.Size = New System.Drawing.Size(139, 17)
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
        Me.Log_se.Location = New System.Drawing.Point(449, 195)
        Me.Log_se.Name = "Log_se"
        Me.Log_se.Size = New System.Drawing.Size(25, 13)
        Me.Log_se.TabIndex = 38
        Me.Log_se.Text = "Log"
        '
        'Send_kode_til_bruger
        '
        Me.Send_kode_til_bruger.AutoSize = True
        Me.Send_kode_til_bruger.Location = New System.Drawing.Point(281, 179)
        Me.Send_kode_til_bruger.Name = "Send_kode_til_bruger"
        Me.Send_kode_til_bruger.Size = New System.Drawing.Size(203, 17)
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
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVkoder.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.DGVkoder.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGVkoder.DefaultCellStyle = DataGridViewCellStyle6
        Me.DGVkoder.Location = New System.Drawing.Point(7, 195)
        Me.DGVkoder.MultiSelect = False
        Me.DGVkoder.Name = "DGVkoder"
        Me.DGVkoder.ReadOnly = True
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVkoder.RowHeadersDefaultCellStyle = DataGridViewCellStyle7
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
        Me.Label7.Size = New System.Drawing.Size(148, 13)
        Me.Label7.TabIndex = 34
        Me.Label7.Text = "Kommentar til ændringer:"
        '
        'TextBox_andringer
        '
        Me.TextBox_andringer.Location = New System.Drawing.Point(434, 39)
        Me.TextBox_andringer.MaxLength = 400
        Me.TextBox_andringer.Multiline = True
        Me.TextBox_andringer.Name = "TextBox_andringer"
        Me.TextBox_andringer.Size = New System.Drawing.Size(154, 40)
        Me.TextBox_andringer.TabIndex = 33
        '
        'Navn_der_rettes
        '
        Me.Navn_der_rettes.AutoSize = True
        Me.Navn_der_rettes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Navn_der_rettes.Location = New System.Drawing.Point(4, 23)
        Me.Navn_der_rettes.Name = "Navn_der_rettes"
        Me.Navn_der_rettes.Size = New System.Drawing.Size(41, 13)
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
        'TimerUpdateFromPlan_new
        '
        Me.TimerUpdateFromPlan_new.Interval = 500
        '
        'TimerUpdateEvery1min
        '
        Me.TimerUpdateEvery1min.Interval = 60000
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
        Me.Button1.Location = New System.Drawing.Point(316, 29)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(64, 22)
        Me.Button1.TabIndex = 103
        Me.Button1.Text = "Opdater"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TimerLocked
        '
        Me.TimerLocked.Interval = 30000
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
        'BGWorker
        '
        Me.BGWorker.WorkerSupportsCancellation = True
        '
        'TrackBar1
        '
        Me.TrackBar1.Location = New System.Drawing.Point(648, 23)
        Me.TrackBar1.Maximum = 12
        Me.TrackBar1.Minimum = 3
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(146, 45)
        Me.TrackBar1.TabIndex = 107
        Me.TrackBar1.Value = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(651, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 13)
        Me.Label2.TabIndex = 108
        Me.Label2.Text = "Kolonnebredde:"
        '
        'VisArbejdstider
        '
        Me.VisArbejdstider.AutoSize = True
        Me.VisArbejdstider.Location = New System.Drawing.Point(272, 1)
        Me.VisArbejdstider.Name = "VisArbejdstider"
        Me.VisArbejdstider.Size = New System.Drawing.Size(120, 17)
        Me.VisArbejdstider.TabIndex = 109
        Me.VisArbejdstider.Text = "Vis arbejdstidskoder"
        Me.VisArbejdstider.UseVisualStyleBackColor = True
        '
        'VisFarverForArbejdstid
        '
        Me.VisFarverForArbejdstid.AutoSize = True
        Me.VisFarverForArbejdstid.Location = New System.Drawing.Point(272, 17)
        Me.VisFarverForArbejdstid.Name = "VisFarverForArbejdstid"
        Me.VisFarverForArbejdstid.Size = New System.Drawing.Size(133, 17)
        Me.VisFarverForArbejdstid.TabIndex = 110
        Me.VisFarverForArbejdstid.Text = "Vis farver for arbejdstid"
        Me.VisFarverForArbejdstid.UseVisualStyleBackColor = True
        '
        'SogBox
        '
        Me.SogBox.Location = New System.Drawing.Point(104, 16)
        Me.SogBox.Name = "SogBox"
        Me.SogBox.Size = New System.Drawing.Size(94, 20)
        Me.SogBox.TabIndex = 111
        '
        'SorterChecked
        '
        Me.SorterChecked.AutoSize = True
        Me.SorterChecked.Location = New System.Drawing.Point(411, 17)
        Me.SorterChecked.Name = "SorterChecked"
        Me.SorterChecked.Size = New System.Drawing.Size(131, 17)
        Me.SorterChecked.TabIndex = 112
        Me.SorterChecked.Text = "Sorter efter opsætning"
        Me.SorterChecked.UseVisualStyleBackColor = True
        '
        'VisOptalling
        '
        Me.VisOptalling.Location = New System.Drawing.Point(16, 55)
        Me.VisOptalling.Name = "VisOptalling"
        Me.VisOptalling.Size = New System.Drawing.Size(65, 23)
        Me.VisOptalling.TabIndex = 113
        Me.VisOptalling.Text = "Optælling"
        Me.VisOptalling.UseVisualStyleBackColor = True
        '
        'FunktionCheckBox
        '
        Me.FunktionCheckBox.AutoSize = True
        Me.FunktionCheckBox.Location = New System.Drawing.Point(203, 5)
        Me.FunktionCheckBox.Name = "FunktionCheckBox"
        Me.FunktionCheckBox.Size = New System.Drawing.Size(106, 17)
        Me.FunktionCheckBox.TabIndex = 114
        Me.FunktionCheckBox.Text = "Aktivitetsoversigt"
        Me.FunktionCheckBox.UseVisualStyleBackColor = True
        '
        'PanelFOF
        '
        Me.PanelFOF.Controls.Add(Me.TextBox2)
        Me.PanelFOF.Controls.Add(Me.Label4)
        Me.PanelFOF.Location = New System.Drawing.Point(222, 215)
        Me.PanelFOF.Name = "PanelFOF"
        Me.PanelFOF.Size = New System.Drawing.Size(359, 130)
        Me.PanelFOF.TabIndex = 115
        Me.PanelFOF.Visible = False
        '
        'TextBox2
        '
        Me.TextBox2.Enabled = False
        Me.TextBox2.Location = New System.Drawing.Point(11, 27)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(341, 102)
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
        'Indlaser
        '
        Me.Indlaser.AutoSize = True
        Me.Indlaser.BackColor = System.Drawing.Color.Red
        Me.Indlaser.Font = New System.Drawing.Font("Microsoft Sans Serif", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Indlaser.Location = New System.Drawing.Point(542, 281)
        Me.Indlaser.Name = "Indlaser"
        Me.Indlaser.Size = New System.Drawing.Size(182, 39)
        Me.Indlaser.TabIndex = 116
        Me.Indlaser.Text = "Indlæser..."
        Me.Indlaser.Visible = False
        '
        'PanelKnap2
        '
        Me.PanelKnap2.Controls.Add(Me.Sigma)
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
        Me.PanelKnap2.Location = New System.Drawing.Point(800, 22)
        Me.PanelKnap2.Name = "PanelKnap2"
        Me.PanelKnap2.Size = New System.Drawing.Size(807, 34)
        Me.PanelKnap2.TabIndex = 117
        '
        'Sigma
        '
        Me.Sigma.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Sigma.Location = New System.Drawing.Point(115, 4)
        Me.Sigma.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.Sigma.Name = "Sigma"
        Me.Sigma.Size = New System.Drawing.Size(25, 23)
        Me.Sigma.TabIndex = 137
        Me.Sigma.Text = "Σ"
        Me.Sigma.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Sigma.UseVisualStyleBackColor = True
        Me.Sigma.Visible = False
        '
        'SortTime
        '
        Me.SortTime.AutoSize = True
        Me.SortTime.Location = New System.Drawing.Point(717, 18)
        Me.SortTime.Name = "SortTime"
        Me.SortTime.Size = New System.Drawing.Size(92, 17)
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
        Me.VisEnDag.Size = New System.Drawing.Size(76, 17)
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
        Me.VisOptaelling.Size = New System.Drawing.Size(124, 17)
        Me.VisOptaelling.TabIndex = 115
        Me.VisOptaelling.Text = "Vis optælling nederst"
        Me.VisOptaelling.UseVisualStyleBackColor = True
        '
        'VisVagtkoder
        '
        Me.VisVagtkoder.AutoSize = True
        Me.VisVagtkoder.Location = New System.Drawing.Point(411, 1)
        Me.VisVagtkoder.Name = "VisVagtkoder"
        Me.VisVagtkoder.Size = New System.Drawing.Size(91, 17)
        Me.VisVagtkoder.TabIndex = 114
        Me.VisVagtkoder.Text = "Vis vagtkoder"
        Me.VisVagtkoder.UseVisualStyleBackColor = True
        '
        'VisFunktioner
        '
        Me.VisFunktioner.AutoSize = True
        Me.VisFunktioner.Location = New System.Drawing.Point(146, 1)
        Me.VisFunktioner.Name = "VisFunktioner"
        Me.VisFunktioner.Size = New System.Drawing.Size(93, 17)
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
        'MinutInterval
        '
        Me.MinutInterval.AutoSize = True
        Me.MinutInterval.Location = New System.Drawing.Point(625, 18)
        Me.MinutInterval.Name = "MinutInterval"
        Me.MinutInterval.Size = New System.Drawing.Size(94, 17)
        Me.MinutInterval.TabIndex = 117
        Me.MinutInterval.Text = "15 min interval"
        Me.MinutInterval.UseVisualStyleBackColor = True
        Me.MinutInterval.Visible = False
        '
        'Panelknap1
        '
        Me.Panelknap1.Controls.Add(Me.Label3)
        Me.Panelknap1.Controls.Add(Me.ComboBoxGrupper)
        Me.Panelknap1.Controls.Add(Me.SogBox)
        Me.Panelknap1.Location = New System.Drawing.Point(445, 12)
        Me.Panelknap1.Name = "Panelknap1"
        Me.Panelknap1.Size = New System.Drawing.Size(204, 39)
        Me.Panelknap1.TabIndex = 118
        '
        'Print
        '
        Me.Print.Location = New System.Drawing.Point(315, 1)
        Me.Print.Name = "Print"
        Me.Print.Size = New System.Drawing.Size(64, 22)
        Me.Print.TabIndex = 119
        Me.Print.Text = "Print"
        Me.Print.UseVisualStyleBackColor = True
        '
        'MD
        '
        Me.MD.AutoSize = True
        Me.MD.Location = New System.Drawing.Point(385, 32)
        Me.MD.Name = "MD"
        Me.MD.Size = New System.Drawing.Size(52, 17)
        Me.MD.TabIndex = 120
        Me.MD.Text = "1 md."
        Me.MD.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Controls.Add(Me.NumericUpDown1)
        Me.Panel3.Location = New System.Drawing.Point(191, 27)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(129, 27)
        Me.Panel3.TabIndex = 121
        '
        'TypePanel
        '
        Me.TypePanel.BackColor = System.Drawing.Color.LightGray
        Me.TypePanel.Controls.Add(Me.CheckBox1)
        Me.TypePanel.Controls.Add(Me.TypeListBox1)
        Me.TypePanel.Location = New System.Drawing.Point(383, 55)
        Me.TypePanel.Name = "TypePanel"
        Me.TypePanel.Size = New System.Drawing.Size(157, 168)
        Me.TypePanel.TabIndex = 123
        Me.TypePanel.Visible = False
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(8, 4)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(59, 17)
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
        Me.TypeListBox1.Size = New System.Drawing.Size(151, 124)
        Me.TypeListBox1.TabIndex = 64
        '
        'printPreviewDialog1
        '
        Me.printPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.printPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.printPreviewDialog1.ClientSize = New System.Drawing.Size(359, 211)
        Me.printPreviewDialog1.Enabled = True
        Me.printPreviewDialog1.Icon = CType(resources.GetObject("printPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.printPreviewDialog1.Name = "printPreviewDialog1"
        Me.printPreviewDialog1.Visible = False
        '
        'Tilpasskaermbredde
        '
        Me.Tilpasskaermbredde.AutoSize = True
        Me.Tilpasskaermbredde.Location = New System.Drawing.Point(735, 10)
        Me.Tilpasskaermbredde.Name = "Tilpasskaermbredde"
        Me.Tilpasskaermbredde.Size = New System.Drawing.Size(90, 17)
        Me.Tilpasskaermbredde.TabIndex = 125
        Me.Tilpasskaermbredde.Text = "Tilpas bredde"
        Me.Tilpasskaermbredde.UseVisualStyleBackColor = True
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
        Me.Panel4.Location = New System.Drawing.Point(824, -3)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(215, 27)
        Me.Panel4.TabIndex = 126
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
        'PrintDGV
        '
        Me.PrintDGV.AllowUserToAddRows = False
        Me.PrintDGV.AllowUserToDeleteRows = False
        Me.PrintDGV.AllowUserToResizeColumns = False
        Me.PrintDGV.AllowUserToResizeRows = False
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PrintDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.PrintDGV.ColumnHeadersHeight = 34
        Me.PrintDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PrintDGV.DefaultCellStyle = DataGridViewCellStyle9
        Me.PrintDGV.EnableHeadersVisualStyles = False
        Me.PrintDGV.Location = New System.Drawing.Point(1259, 64)
        Me.PrintDGV.Name = "PrintDGV"
        Me.PrintDGV.ReadOnly = True
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PrintDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.PrintDGV.RowHeadersWidth = 62
        Me.PrintDGV.ShowCellToolTips = False
        Me.PrintDGV.Size = New System.Drawing.Size(83, 490)
        Me.PrintDGV.TabIndex = 127
        Me.PrintDGV.Visible = False
        '
        'BGWorkerRules
        '
        Me.BGWorkerRules.WorkerSupportsCancellation = True
        '
        'VisSaldi
        '
        Me.VisSaldi.Location = New System.Drawing.Point(86, 55)
        Me.VisSaldi.Name = "VisSaldi"
        Me.VisSaldi.Size = New System.Drawing.Size(64, 23)
        Me.VisSaldi.TabIndex = 128
        Me.VisSaldi.Text = "Saldi"
        Me.VisSaldi.UseVisualStyleBackColor = True
        '
        'TimerBringMeToFront
        '
        Me.TimerBringMeToFront.Enabled = True
        '
        'TransCodePanel
        '
        Me.TransCodePanel.BackColor = System.Drawing.Color.OliveDrab
        Me.TransCodePanel.Controls.Add(Me.EndOpenAbcens)
        Me.TransCodePanel.Controls.Add(Me.FravarPanel)
        Me.TransCodePanel.Controls.Add(Me.Afbryd)
        Me.TransCodePanel.Controls.Add(Me.Label6)
        Me.TransCodePanel.Controls.Add(Me.DateTimePickerFrom)
        Me.TransCodePanel.Controls.Add(Me.ListView1)
        Me.TransCodePanel.Controls.Add(Me.DateTimePicker2)
        Me.TransCodePanel.Controls.Add(Me.TextBoxTransCode)
        Me.TransCodePanel.Controls.Add(Me.ListViewTransCode)
        Me.TransCodePanel.Controls.Add(Me.Label9)
        Me.TransCodePanel.Controls.Add(Me.Button5)
        Me.TransCodePanel.Location = New System.Drawing.Point(1330, 140)
        Me.TransCodePanel.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.TransCodePanel.Name = "TransCodePanel"
        Me.TransCodePanel.Size = New System.Drawing.Size(371, 299)
        Me.TransCodePanel.TabIndex = 129
        Me.TransCodePanel.Visible = False
        '
        'EndOpenAbcens
        '
        Me.EndOpenAbcens.Enabled = False
        Me.EndOpenAbcens.Location = New System.Drawing.Point(285, 123)
        Me.EndOpenAbcens.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.EndOpenAbcens.Name = "EndOpenAbcens"
        Me.EndOpenAbcens.Size = New System.Drawing.Size(85, 22)
        Me.EndOpenAbcens.TabIndex = 76
        Me.EndOpenAbcens.Text = "Afslut d.d."
        Me.EndOpenAbcens.UseVisualStyleBackColor = True
        '
        'FravarPanel
        '
        Me.FravarPanel.Controls.Add(Me.CheckBoxOpenAbcens)
        Me.FravarPanel.Controls.Add(Me.SletAabenstaaendeFravar)
        Me.FravarPanel.Controls.Add(Me.AabenstId1)
        Me.FravarPanel.Controls.Add(Me.GemAabenstaaende)
        Me.FravarPanel.Controls.Add(Me.Label8)
        Me.FravarPanel.Controls.Add(Me.NumericUpDownDaysForward)
        Me.FravarPanel.Location = New System.Drawing.Point(187, 151)
        Me.FravarPanel.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.FravarPanel.Name = "FravarPanel"
        Me.FravarPanel.Size = New System.Drawing.Size(196, 123)
        Me.FravarPanel.TabIndex = 76
        Me.FravarPanel.Visible = False
        '
        'CheckBoxOpenAbcens
        '
        Me.CheckBoxOpenAbcens.AutoSize = True
        Me.CheckBoxOpenAbcens.BackColor = System.Drawing.Color.Turquoise
        Me.CheckBoxOpenAbcens.Location = New System.Drawing.Point(61, 3)
        Me.CheckBoxOpenAbcens.Name = "CheckBoxOpenAbcens"
        Me.CheckBoxOpenAbcens.Size = New System.Drawing.Size(123, 17)
        Me.CheckBoxOpenAbcens.TabIndex = 66
        Me.CheckBoxOpenAbcens.Text = "Åbenstående fravær"
        Me.CheckBoxOpenAbcens.UseVisualStyleBackColor = False
        '
        'SletAabenstaaendeFravar
        '
        Me.SletAabenstaaendeFravar.Enabled = False
        Me.SletAabenstaaendeFravar.Location = New System.Drawing.Point(139, 58)
        Me.SletAabenstaaendeFravar.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.SletAabenstaaendeFravar.Name = "SletAabenstaaendeFravar"
        Me.SletAabenstaaendeFravar.Size = New System.Drawing.Size(42, 22)
        Me.SletAabenstaaendeFravar.TabIndex = 75
        Me.SletAabenstaaendeFravar.Text = "Slet"
        Me.SletAabenstaaendeFravar.UseVisualStyleBackColor = True
        '
        'AabenstId1
        '
        Me.AabenstId1.Location = New System.Drawing.Point(3, 90)
        Me.AabenstId1.MaxLength = 400
        Me.AabenstId1.Name = "AabenstId1"
        Me.AabenstId1.ReadOnly = True
        Me.AabenstId1.Size = New System.Drawing.Size(34, 20)
        Me.AabenstId1.TabIndex = 74
        Me.AabenstId1.Visible = False
        '
        'GemAabenstaaende
        '
        Me.GemAabenstaaende.Enabled = False
        Me.GemAabenstaaende.Location = New System.Drawing.Point(67, 99)
        Me.GemAabenstaaende.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GemAabenstaaende.Name = "GemAabenstaaende"
        Me.GemAabenstaaende.Size = New System.Drawing.Size(57, 22)
        Me.GemAabenstaaende.TabIndex = 73
        Me.GemAabenstaaende.Text = "Gem"
        Me.GemAabenstaaende.UseVisualStyleBackColor = True
        Me.GemAabenstaaende.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Enabled = False
        Me.Label8.Location = New System.Drawing.Point(71, 23)
        Me.Label8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(66, 13)
        Me.Label8.TabIndex = 69
        Me.Label8.Text = "Frem: fra d.d"
        '
        'NumericUpDownDaysForward
        '
        Me.NumericUpDownDaysForward.Enabled = False
        Me.NumericUpDownDaysForward.Location = New System.Drawing.Point(139, 21)
        Me.NumericUpDownDaysForward.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.NumericUpDownDaysForward.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.NumericUpDownDaysForward.Name = "NumericUpDownDaysForward"
        Me.NumericUpDownDaysForward.Size = New System.Drawing.Size(42, 20)
        Me.NumericUpDownDaysForward.TabIndex = 70
        Me.NumericUpDownDaysForward.Value = New Decimal(New Integer() {7, 0, 0, 0})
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
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Enabled = False
        Me.Label6.Location = New System.Drawing.Point(185, 75)
        Me.Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(25, 13)
        Me.Label6.TabIndex = 67
        Me.Label6.Text = "Fra:"
        '
        'DateTimePickerFrom
        '
        Me.DateTimePickerFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePickerFrom.Location = New System.Drawing.Point(187, 90)
        Me.DateTimePickerFrom.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.DateTimePickerFrom.Name = "DateTimePickerFrom"
        Me.DateTimePickerFrom.Size = New System.Drawing.Size(93, 20)
        Me.DateTimePickerFrom.TabIndex = 68
        '
        'ListView1
        '
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(190, 224)
        Me.ListView1.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(99, 157)
        Me.ListView1.TabIndex = 3
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.Visible = False
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker2.Location = New System.Drawing.Point(187, 123)
        Me.DateTimePicker2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Size = New System.Drawing.Size(95, 20)
        Me.DateTimePicker2.TabIndex = 72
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
        Me.ListViewTransCode.Size = New System.Drawing.Size(180, 257)
        Me.ListViewTransCode.TabIndex = 1
        Me.ListViewTransCode.UseCompatibleStateImageBehavior = False
        Me.ListViewTransCode.View = System.Windows.Forms.View.Details
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Enabled = False
        Me.Label9.Location = New System.Drawing.Point(185, 109)
        Me.Label9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(67, 13)
        Me.Label9.TabIndex = 71
        Me.Label9.Text = "Aktiv frem til:"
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
        'PictureBox3
        '
        Me.PictureBox3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox3.Image = My.Resources.Resources.downarrow
        Me.PictureBox3.Location = New System.Drawing.Point(26, 32)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(13, 13)
        Me.PictureBox3.TabIndex = 93
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox2.Image = My.Resources.Resources.rightarrow
        Me.PictureBox2.Location = New System.Drawing.Point(172, 32)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(13, 13)
        Me.PictureBox2.TabIndex = 92
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Image = My.Resources.Resources.leftarrow
        Me.PictureBox1.Location = New System.Drawing.Point(40, 32)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(13, 13)
        Me.PictureBox1.TabIndex = 91
        Me.PictureBox1.TabStop = False
        '
        'TextBoxNormFremTil
        '
        Me.TextBoxNormFremTil.Location = New System.Drawing.Point(97, 79)
        Me.TextBoxNormFremTil.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.TextBoxNormFremTil.Name = "TextBoxNormFremTil"
        Me.TextBoxNormFremTil.Size = New System.Drawing.Size(50, 20)
        Me.TextBoxNormFremTil.TabIndex = 131
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(28, 82)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(68, 13)
        Me.Label5.TabIndex = 132
        Me.Label5.Text = "Norm frem til:"
        '
        'ClosedgvSaldiBig
        '
        Me.ClosedgvSaldiBig.AutoSize = True
        Me.ClosedgvSaldiBig.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ClosedgvSaldiBig.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ClosedgvSaldiBig.Location = New System.Drawing.Point(1623, 43)
        Me.ClosedgvSaldiBig.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.ClosedgvSaldiBig.Name = "ClosedgvSaldiBig"
        Me.ClosedgvSaldiBig.Size = New System.Drawing.Size(14, 13)
        Me.ClosedgvSaldiBig.TabIndex = 137
        Me.ClosedgvSaldiBig.Text = "X"
        '
        'SaldiPanel
        '
        Me.SaldiPanel.Controls.Add(Me.SHFSaldi)
        Me.SaldiPanel.Controls.Add(Me.OmsSeniorButton)
        Me.SaldiPanel.Controls.Add(Me.Fe6Button)
        Me.SaldiPanel.Controls.Add(Me.FeButton)
        Me.SaldiPanel.Controls.Add(Me.AfspButton)
        Me.SaldiPanel.Location = New System.Drawing.Point(940, 55)
        Me.SaldiPanel.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.SaldiPanel.Name = "SaldiPanel"
        Me.SaldiPanel.Size = New System.Drawing.Size(273, 31)
        Me.SaldiPanel.TabIndex = 138
        Me.SaldiPanel.Visible = False
        '
        'SHFSaldi
        '
        Me.SHFSaldi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SHFSaldi.Location = New System.Drawing.Point(216, 4)
        Me.SHFSaldi.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.SHFSaldi.Name = "SHFSaldi"
        Me.SHFSaldi.Size = New System.Drawing.Size(47, 23)
        Me.SHFSaldi.TabIndex = 142
        Me.SHFSaldi.Text = "SHF"
        Me.SHFSaldi.UseVisualStyleBackColor = True
        Me.SHFSaldi.Visible = False
        '
        'OmsSeniorButton
        '
        Me.OmsSeniorButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OmsSeniorButton.Location = New System.Drawing.Point(143, 3)
        Me.OmsSeniorButton.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.OmsSeniorButton.Name = "OmsSeniorButton"
        Me.OmsSeniorButton.Size = New System.Drawing.Size(69, 23)
        Me.OmsSeniorButton.TabIndex = 141
        Me.OmsSeniorButton.Text = "Oms/senior"
        Me.OmsSeniorButton.UseVisualStyleBackColor = True
        '
        'Fe6Button
        '
        Me.Fe6Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Fe6Button.Location = New System.Drawing.Point(97, 3)
        Me.Fe6Button.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.Fe6Button.Name = "Fe6Button"
        Me.Fe6Button.Size = New System.Drawing.Size(43, 23)
        Me.Fe6Button.TabIndex = 140
        Me.Fe6Button.Text = "6.fe."
        Me.Fe6Button.UseVisualStyleBackColor = True
        '
        'FeButton
        '
        Me.FeButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FeButton.Location = New System.Drawing.Point(51, 4)
        Me.FeButton.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.FeButton.Name = "FeButton"
        Me.FeButton.Size = New System.Drawing.Size(43, 23)
        Me.FeButton.TabIndex = 139
        Me.FeButton.Text = "Fe."
        Me.FeButton.UseVisualStyleBackColor = True
        '
        'AfspButton
        '
        Me.AfspButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AfspButton.Location = New System.Drawing.Point(5, 4)
        Me.AfspButton.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.AfspButton.Name = "AfspButton"
        Me.AfspButton.Size = New System.Drawing.Size(43, 23)
        Me.AfspButton.TabIndex = 138
        Me.AfspButton.Text = "Afsp"
        Me.AfspButton.UseVisualStyleBackColor = True
        '
        'Typebox
        '
        Me.Typebox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Typebox.Image = CType(resources.GetObject("Typebox.Image"), System.Drawing.Image)
        Me.Typebox.Location = New System.Drawing.Point(385, 5)
        Me.Typebox.Name = "Typebox"
        Me.Typebox.Size = New System.Drawing.Size(16, 17)
        Me.Typebox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Typebox.TabIndex = 122
        Me.Typebox.TabStop = False
        Me.Typebox.Visible = False
        '
        'TimerWeekChange
        '
        Me.TimerWeekChange.Interval = 400
        '
        'TimerScroll
        '
        Me.TimerScroll.Interval = 700
        '
        'PanelKnap5
        '
        Me.PanelKnap5.Controls.Add(Me.RadioButtonKont)
        Me.PanelKnap5.Controls.Add(Me.RadioButtonVagtkoder)
        Me.PanelKnap5.Controls.Add(Me.RadioButtonAktiviteter)
        Me.PanelKnap5.Location = New System.Drawing.Point(448, 53)
        Me.PanelKnap5.Name = "PanelKnap5"
        Me.PanelKnap5.Size = New System.Drawing.Size(204, 39)
        Me.PanelKnap5.TabIndex = 119
        Me.PanelKnap5.Visible = False
        '
        'RadioButtonKont
        '
        Me.RadioButtonKont.AutoSize = True
        Me.RadioButtonKont.Location = New System.Drawing.Point(98, 16)
        Me.RadioButtonKont.Name = "RadioButtonKont"
        Me.RadioButtonKont.Size = New System.Drawing.Size(95, 17)
        Me.RadioButtonKont.TabIndex = 143
        Me.RadioButtonKont.TabStop = True
        Me.RadioButtonKont.Text = "Se Konteringer"
        Me.RadioButtonKont.UseVisualStyleBackColor = True
        '
        'RadioButtonVagtkoder
        '
        Me.RadioButtonVagtkoder.AutoSize = True
        Me.RadioButtonVagtkoder.Location = New System.Drawing.Point(4, 16)
        Me.RadioButtonVagtkoder.Name = "RadioButtonVagtkoder"
        Me.RadioButtonVagtkoder.Size = New System.Drawing.Size(90, 17)
        Me.RadioButtonVagtkoder.TabIndex = 142
        Me.RadioButtonVagtkoder.TabStop = True
        Me.RadioButtonVagtkoder.Text = "Se Vagtkoder"
        Me.RadioButtonVagtkoder.UseVisualStyleBackColor = True
        '
        'RadioButtonAktiviteter
        '
        Me.RadioButtonAktiviteter.AutoSize = True
        Me.RadioButtonAktiviteter.Checked = True
        Me.RadioButtonAktiviteter.Location = New System.Drawing.Point(4, 0)
        Me.RadioButtonAktiviteter.Name = "RadioButtonAktiviteter"
        Me.RadioButtonAktiviteter.Size = New System.Drawing.Size(88, 17)
        Me.RadioButtonAktiviteter.TabIndex = 141
        Me.RadioButtonAktiviteter.TabStop = True
        Me.RadioButtonAktiviteter.Text = "Se Aktiviteter"
        Me.RadioButtonAktiviteter.UseVisualStyleBackColor = True
        '
        'MTTKoderRetteDGV
        '
        Me.MTTKoderRetteDGV.AllowUserToAddRows = False
        Me.MTTKoderRetteDGV.AllowUserToDeleteRows = False
        Me.MTTKoderRetteDGV.AllowUserToResizeColumns = False
        Me.MTTKoderRetteDGV.AllowUserToResizeRows = False
        Me.MTTKoderRetteDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.MTTKoderRetteDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.MTTKoderRetteDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.MTTKoderRetteDGV.ColumnHeadersVisible = False
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Verdana", 7.0!)
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.MTTKoderRetteDGV.DefaultCellStyle = DataGridViewCellStyle12
        Me.MTTKoderRetteDGV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.MTTKoderRetteDGV.Location = New System.Drawing.Point(7, 39)
        Me.MTTKoderRetteDGV.MultiSelect = False
        Me.MTTKoderRetteDGV.Name = "MTTKoderRetteDGV"
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.MTTKoderRetteDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.MTTKoderRetteDGV.RowHeadersVisible = False
        Me.MTTKoderRetteDGV.RowHeadersWidth = 62
        Me.MTTKoderRetteDGV.Size = New System.Drawing.Size(388, 118)
        Me.MTTKoderRetteDGV.TabIndex = 29
        '
        'DataGridView2
        '
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToDeleteRows = False
        Me.DataGridView2.AllowUserToResizeColumns = False
        Me.DataGridView2.AllowUserToResizeRows = False
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Arial Narrow", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.DataGridView2.ColumnHeadersHeight = 20
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView2.ColumnHeadersVisible = False
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.Color.LightGray
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.Color.Azure
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.Color.LightGray
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView2.DefaultCellStyle = DataGridViewCellStyle15
        Me.DataGridView2.EnableHeadersVisualStyles = False
        Me.DataGridView2.Location = New System.Drawing.Point(12, 562)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.ReadOnly = True
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle16.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle16.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView2.RowHeadersDefaultCellStyle = DataGridViewCellStyle16
        Me.DataGridView2.RowHeadersWidth = 62
        Me.DataGridView2.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.DataGridView2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView2.Size = New System.Drawing.Size(1209, 48)
        Me.DataGridView2.TabIndex = 124
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        DataGridViewCellStyle17.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle17
        Me.DataGridView1.ColumnHeadersHeight = 34
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle18.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle18
        Me.DataGridView1.EnableHeadersVisualStyles = False
        Me.DataGridView1.Location = New System.Drawing.Point(12, 55)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle19.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle19.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle19.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle19.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle19.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle19
        Me.DataGridView1.RowHeadersWidth = 62
        Me.DataGridView1.ShowCellToolTips = False
        Me.DataGridView1.Size = New System.Drawing.Size(1209, 490)
        Me.DataGridView1.TabIndex = 0
        '
        'dgvSaldiBig
        '
        Me.dgvSaldiBig.AllowUserToAddRows = False
        Me.dgvSaldiBig.AllowUserToDeleteRows = False
        Me.dgvSaldiBig.AllowUserToResizeColumns = False
        Me.dgvSaldiBig.AllowUserToResizeRows = False
        Me.dgvSaldiBig.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSaldiBig.EnableHeadersVisualStyles = False
        Me.dgvSaldiBig.Location = New System.Drawing.Point(1227, 55)
        Me.dgvSaldiBig.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.dgvSaldiBig.Name = "dgvSaldiBig"
        Me.dgvSaldiBig.ReadOnly = True
        Me.dgvSaldiBig.RowHeadersVisible = False
        Me.dgvSaldiBig.RowHeadersWidth = 62
        Me.dgvSaldiBig.RowTemplate.Height = 28
        Me.dgvSaldiBig.Size = New System.Drawing.Size(27, 490)
        Me.dgvSaldiBig.TabIndex = 133
        Me.dgvSaldiBig.Visible = False
        '
        'Plan_new_OversigtLon
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1709, 924)
        Me.Controls.Add(Me.PanelKnap5)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.SaldiPanel)
        Me.Controls.Add(Me.ClosedgvSaldiBig)
        Me.Controls.Add(Me.MonthCalendar1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TextBoxNormFremTil)
        Me.Controls.Add(Me.TransCodePanel)
        Me.Controls.Add(Me.VisSaldi)
        Me.Controls.Add(Me.PrintDGV)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Tilpasskaermbredde)
        Me.Controls.Add(Me.DataGridView2)
        Me.Controls.Add(Me.TypePanel)
        Me.Controls.Add(Me.Typebox)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.MD)
        Me.Controls.Add(Me.Print)
        Me.Controls.Add(Me.Panelknap1)
        Me.Controls.Add(Me.Indlaser)
        Me.Controls.Add(Me.PanelFOF)
        Me.Controls.Add(Me.FunktionCheckBox)
        Me.Controls.Add(Me.VisOptalling)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Datotop)
        Me.Controls.Add(Me.Fejl1)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.TrackBar1)
        Me.Controls.Add(Me.PanelKnap2)
        Me.Controls.Add(Me.dgvSaldiBig)
        Me.KeyPreview = True
        Me.Name = "Plan_new_OversigtLon"
        Me.Text = "Oversigt"
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.DataGridViewProject, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVSaldi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVkoder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelFOF.ResumeLayout(False)
        Me.PanelFOF.PerformLayout()
        Me.PanelKnap2.ResumeLayout(False)
        Me.PanelKnap2.PerformLayout()
        Me.Panelknap1.ResumeLayout(False)
        Me.Panelknap1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.TypePanel.ResumeLayout(False)
        Me.TypePanel.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        CType(Me.Uge6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PrintDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TransCodePanel.ResumeLayout(False)
        Me.TransCodePanel.PerformLayout()
        Me.FravarPanel.ResumeLayout(False)
        Me.FravarPanel.PerformLayout()
        CType(Me.NumericUpDownDaysForward, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SaldiPanel.ResumeLayout(False)
        CType(Me.Typebox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelKnap5.ResumeLayout(False)
        Me.PanelKnap5.PerformLayout()
        CType(Me.MTTKoderRetteDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvSaldiBig, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


End Class
