Partial Class Plan_Wish_Planner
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
        Me.Periode = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.CheckKoder = New System.Windows.Forms.CheckBox()
        Me.Timer_Normtimer_begin_dowork = New System.Windows.Forms.Timer(Me.components)
        Me.BGWorker = New System.ComponentModel.BackgroundWorker()
        Me.Frem = New System.Windows.Forms.Button()
        Me.Tilbage = New System.Windows.Forms.Button()
        Me.ValgPeriodePanel = New System.Windows.Forms.Panel()
        Me.LabelValgPeriode = New System.Windows.Forms.Label()
        Me.PeriodeDGV = New System.Windows.Forms.DataGridView()
        Me.FarveFunktionChecked = New System.Windows.Forms.CheckBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FilToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AdminToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AdminPerioderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ÅbenPeriodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedigerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KopierToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KlipToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KopiereAltTilUdklipsholderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RækkefølgeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TrækOverførteUgerTilbageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GenberegnNormtimerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OverføreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OverførePlanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RulleplanerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UdrulRulleplanerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedigerRulleplanerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UdrulFraSkabelonToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HjælpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManualArbejdsplanerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SeOpdateringerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimerCheckUser = New System.Windows.Forms.Timer(Me.components)
        Me.VisOptaelling = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.OverenskomstCombo = New System.Windows.Forms.ComboBox()
        Me.ComboBoxGruppe = New System.Windows.Forms.ComboBox()
        Me.ComboBoxMedarbejder = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.NulstilKnap = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.VisOprindeligOnske = New System.Windows.Forms.CheckBox()
        Me.SortTime = New System.Windows.Forms.CheckBox()
        Me.Sigma = New System.Windows.Forms.Button()
        Me.MinutInterval = New System.Windows.Forms.CheckBox()
        Me.VisEnDag = New System.Windows.Forms.CheckBox()
        Me.MinRows = New System.Windows.Forms.CheckBox()
        Me.SorterCheckbox = New System.Windows.Forms.CheckBox()
        Me.VisTimeloennedeCheckBox = New System.Windows.Forms.CheckBox()
        Me.PictureBox10 = New System.Windows.Forms.PictureBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.VisAvanceretoptælling = New System.Windows.Forms.CheckBox()
        Me.CheckBoxNOrmThisPeriod = New System.Windows.Forms.CheckBox()
        Me.ButtonOverview_Planner = New System.Windows.Forms.Button()
        Me.ButtonPlanner_Overview = New System.Windows.Forms.Button()
        Me.ButtonOpNed = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ToolTip4 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PanelText = New System.Windows.Forms.Panel()
        Me.OverforBox = New System.Windows.Forms.CheckBox()
        Me.ErIfunkTionerLabel = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Datolabel = New System.Windows.Forms.Label()
        Me.AfbrydPanelText = New System.Windows.Forms.Button()
        Me.GemPanelText = New System.Windows.Forms.Button()
        Me.NavnLabel = New System.Windows.Forms.Label()
        Me.TextBox = New System.Windows.Forms.TextBox()
        Me.ShortnameCheckbox = New System.Windows.Forms.CheckBox()
        Me.ID = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Timer_Norm_Working = New System.Windows.Forms.Timer(Me.components)
        Me.VisSaldi = New System.Windows.Forms.Button()
        Me.VisOptalling = New System.Windows.Forms.Button()
        Me.FolgCheckbox = New System.Windows.Forms.CheckBox()
        Me.PictureBox11 = New System.Windows.Forms.PictureBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.PanelTraektilbage = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TextBoxTraektil = New System.Windows.Forms.TextBox()
        Me.TextBoxTraekfra = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Oplaas = New System.Windows.Forms.Label()
        Me.TimerUpdates = New System.Windows.Forms.Timer(Me.components)
        Me.SaldiPanel = New System.Windows.Forms.Panel()
        Me.OmsSeniorButton = New System.Windows.Forms.Button()
        Me.Fe6Button = New System.Windows.Forms.Button()
        Me.FeButton = New System.Windows.Forms.Button()
        Me.AfspButton = New System.Windows.Forms.Button()
        Me.ClosedgvSaldiBig = New System.Windows.Forms.Label()
        Me.dgvSaldiBig = New NORNETIX.ClassFastDataGridView()
        Me.DataGridView3 = New NORNETIX.ClassFastDataGridView()
        Me.DataGridView1 = New NORNETIX.ClassFastDataGridView()
        Me.SHFSaldi = New System.Windows.Forms.Button()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ValgPeriodePanel.SuspendLayout()
        CType(Me.PeriodeDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelText.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelTraektilbage.SuspendLayout()
        Me.SaldiPanel.SuspendLayout()
        CType(Me.dgvSaldiBig, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Periode
        '
        Me.Periode.AutoSize = True
        Me.Periode.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Periode.Location = New System.Drawing.Point(282, 29)
        Me.Periode.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Periode.Name = "Periode"
        Me.Periode.Size = New System.Drawing.Size(57, 20)
        Me.Periode.TabIndex = 5
        Me.Periode.Text = "Label2"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(218, 29)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 20)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Periode:"
        '
        'TrackBar1
        '
        Me.TrackBar1.Location = New System.Drawing.Point(216, 72)
        Me.TrackBar1.Maximum = 150
        Me.TrackBar1.Minimum = 26
        Me.TrackBar1.Value = 70
        Me.TrackBar1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(310, 69)
        Me.TrackBar1.TabIndex = 15
        '
        'CheckKoder
        '
        Me.CheckKoder.AutoSize = True
        Me.CheckKoder.Location = New System.Drawing.Point(18, 52)
        Me.CheckKoder.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckKoder.Name = "CheckKoder"
        Me.CheckKoder.Size = New System.Drawing.Size(144, 24)
        Me.CheckKoder.TabIndex = 17
        Me.CheckKoder.Text = "Vis arbejdstider"
        Me.CheckKoder.UseVisualStyleBackColor = True
        '
        'BGWorker
        '
        Me.BGWorker.WorkerSupportsCancellation = True
        '
        'Frem
        '
        Me.Frem.BackgroundImage = My.Resources.Resources.Redo
        Me.Frem.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Frem.Enabled = False
        Me.Frem.Location = New System.Drawing.Point(621, 86)
        Me.Frem.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Frem.Name = "Frem"
        Me.Frem.Size = New System.Drawing.Size(38, 35)
        Me.Frem.TabIndex = 22
        Me.Frem.UseVisualStyleBackColor = True
        '
        'Tilbage
        '
        Me.Tilbage.BackgroundImage = My.Resources.Resources.undo
        Me.Tilbage.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Tilbage.Enabled = False
        Me.Tilbage.Location = New System.Drawing.Point(574, 86)
        Me.Tilbage.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tilbage.Name = "Tilbage"
        Me.Tilbage.Size = New System.Drawing.Size(38, 35)
        Me.Tilbage.TabIndex = 21
        Me.Tilbage.UseVisualStyleBackColor = True
        '
        'ValgPeriodePanel
        '
        Me.ValgPeriodePanel.Controls.Add(Me.LabelValgPeriode)
        Me.ValgPeriodePanel.Controls.Add(Me.PeriodeDGV)
        Me.ValgPeriodePanel.Location = New System.Drawing.Point(18, 208)
        Me.ValgPeriodePanel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ValgPeriodePanel.Name = "ValgPeriodePanel"
        Me.ValgPeriodePanel.Size = New System.Drawing.Size(660, 274)
        Me.ValgPeriodePanel.TabIndex = 31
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
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PeriodeDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.PeriodeDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PeriodeDGV.DefaultCellStyle = DataGridViewCellStyle2
        Me.PeriodeDGV.EnableHeadersVisualStyles = False
        Me.PeriodeDGV.Location = New System.Drawing.Point(4, 42)
        Me.PeriodeDGV.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PeriodeDGV.MultiSelect = False
        Me.PeriodeDGV.Name = "PeriodeDGV"
        Me.PeriodeDGV.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PeriodeDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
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
        Me.FarveFunktionChecked.Location = New System.Drawing.Point(1196, 31)
        Me.FarveFunktionChecked.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.FarveFunktionChecked.Name = "FarveFunktionChecked"
        Me.FarveFunktionChecked.Size = New System.Drawing.Size(185, 24)
        Me.FarveFunktionChecked.TabIndex = 32
        Me.FarveFunktionChecked.Text = "Vis farver for funktion"
        Me.FarveFunktionChecked.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.GripMargin = New System.Windows.Forms.Padding(2, 2, 0, 2)
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FilToolStripMenuItem, Me.ÅbenPeriodeToolStripMenuItem, Me.RedigerToolStripMenuItem, Me.OverføreToolStripMenuItem, Me.RulleplanerToolStripMenuItem, Me.HjælpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(2464, 33)
        Me.MenuStrip1.TabIndex = 33
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FilToolStripMenuItem
        '
        Me.FilToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AdminToolStripMenuItem, Me.AdminPerioderToolStripMenuItem})
        Me.FilToolStripMenuItem.Name = "FilToolStripMenuItem"
        Me.FilToolStripMenuItem.Size = New System.Drawing.Size(45, 29)
        Me.FilToolStripMenuItem.Text = "Fil"
        '
        'AdminToolStripMenuItem
        '
        Me.AdminToolStripMenuItem.Name = "AdminToolStripMenuItem"
        Me.AdminToolStripMenuItem.Size = New System.Drawing.Size(241, 34)
        Me.AdminToolStripMenuItem.Text = "Admin Funktion"
        '
        'AdminPerioderToolStripMenuItem
        '
        Me.AdminPerioderToolStripMenuItem.Name = "AdminPerioderToolStripMenuItem"
        Me.AdminPerioderToolStripMenuItem.Size = New System.Drawing.Size(241, 34)
        Me.AdminPerioderToolStripMenuItem.Text = "Admin Perioder"
        '
        'ÅbenPeriodeToolStripMenuItem
        '
        Me.ÅbenPeriodeToolStripMenuItem.Name = "ÅbenPeriodeToolStripMenuItem"
        Me.ÅbenPeriodeToolStripMenuItem.Size = New System.Drawing.Size(127, 29)
        Me.ÅbenPeriodeToolStripMenuItem.Text = "Vis Periode..."
        '
        'RedigerToolStripMenuItem
        '
        Me.RedigerToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.KopierToolStripMenuItem, Me.PasteToolStripMenuItem, Me.KlipToolStripMenuItem, Me.KopiereAltTilUdklipsholderToolStripMenuItem, Me.RækkefølgeToolStripMenuItem, Me.TrækOverførteUgerTilbageToolStripMenuItem, Me.GenberegnNormtimerToolStripMenuItem})
        Me.RedigerToolStripMenuItem.Enabled = False
        Me.RedigerToolStripMenuItem.Name = "RedigerToolStripMenuItem"
        Me.RedigerToolStripMenuItem.Size = New System.Drawing.Size(100, 29)
        Me.RedigerToolStripMenuItem.Text = "Rediger..."
        '
        'KopierToolStripMenuItem
        '
        Me.KopierToolStripMenuItem.Name = "KopierToolStripMenuItem"
        Me.KopierToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.KopierToolStripMenuItem.Size = New System.Drawing.Size(366, 34)
        Me.KopierToolStripMenuItem.Text = "Kopier"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Enabled = False
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(366, 34)
        Me.PasteToolStripMenuItem.Text = "Indsæt"
        '
        'KlipToolStripMenuItem
        '
        Me.KlipToolStripMenuItem.Name = "KlipToolStripMenuItem"
        Me.KlipToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.KlipToolStripMenuItem.Size = New System.Drawing.Size(366, 34)
        Me.KlipToolStripMenuItem.Text = "Klip"
        '
        'KopiereAltTilUdklipsholderToolStripMenuItem
        '
        Me.KopiereAltTilUdklipsholderToolStripMenuItem.Name = "KopiereAltTilUdklipsholderToolStripMenuItem"
        Me.KopiereAltTilUdklipsholderToolStripMenuItem.Size = New System.Drawing.Size(366, 34)
        Me.KopiereAltTilUdklipsholderToolStripMenuItem.Text = "Kopiere 'View2' til udklipsholder"
        '
        'RækkefølgeToolStripMenuItem
        '
        Me.RækkefølgeToolStripMenuItem.Name = "RækkefølgeToolStripMenuItem"
        Me.RækkefølgeToolStripMenuItem.Size = New System.Drawing.Size(366, 34)
        Me.RækkefølgeToolStripMenuItem.Text = "Sorter rækkefølge (Personale)"
        '
        'TrækOverførteUgerTilbageToolStripMenuItem
        '
        Me.TrækOverførteUgerTilbageToolStripMenuItem.Name = "TrækOverførteUgerTilbageToolStripMenuItem"
        Me.TrækOverførteUgerTilbageToolStripMenuItem.Size = New System.Drawing.Size(366, 34)
        Me.TrækOverførteUgerTilbageToolStripMenuItem.Text = "Træk overførte uger tilbage"
        '
        'GenberegnNormtimerToolStripMenuItem
        '
        Me.GenberegnNormtimerToolStripMenuItem.Name = "GenberegnNormtimerToolStripMenuItem"
        Me.GenberegnNormtimerToolStripMenuItem.Size = New System.Drawing.Size(366, 34)
        Me.GenberegnNormtimerToolStripMenuItem.Text = "Genberegn normtimer"
        '
        'OverføreToolStripMenuItem
        '
        Me.OverføreToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OverførePlanToolStripMenuItem})
        Me.OverføreToolStripMenuItem.Enabled = False
        Me.OverføreToolStripMenuItem.Name = "OverføreToolStripMenuItem"
        Me.OverføreToolStripMenuItem.Size = New System.Drawing.Size(89, 29)
        Me.OverføreToolStripMenuItem.Text = "Overfør"
        '
        'OverførePlanToolStripMenuItem
        '
        Me.OverførePlanToolStripMenuItem.Name = "OverførePlanToolStripMenuItem"
        Me.OverførePlanToolStripMenuItem.Size = New System.Drawing.Size(226, 34)
        Me.OverførePlanToolStripMenuItem.Text = "Overfør plan..."
        '
        'RulleplanerToolStripMenuItem
        '
        Me.RulleplanerToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UdrulRulleplanerToolStripMenuItem, Me.RedigerRulleplanerToolStripMenuItem, Me.UdrulFraSkabelonToolStripMenuItem})
        Me.RulleplanerToolStripMenuItem.Enabled = False
        Me.RulleplanerToolStripMenuItem.Name = "RulleplanerToolStripMenuItem"
        Me.RulleplanerToolStripMenuItem.Size = New System.Drawing.Size(127, 29)
        Me.RulleplanerToolStripMenuItem.Text = "Rulleplaner..."
        '
        'UdrulRulleplanerToolStripMenuItem
        '
        Me.UdrulRulleplanerToolStripMenuItem.Name = "UdrulRulleplanerToolStripMenuItem"
        Me.UdrulRulleplanerToolStripMenuItem.Size = New System.Drawing.Size(273, 34)
        Me.UdrulRulleplanerToolStripMenuItem.Text = "Udrul rulleplaner..."
        '
        'RedigerRulleplanerToolStripMenuItem
        '
        Me.RedigerRulleplanerToolStripMenuItem.Name = "RedigerRulleplanerToolStripMenuItem"
        Me.RedigerRulleplanerToolStripMenuItem.Size = New System.Drawing.Size(273, 34)
        Me.RedigerRulleplanerToolStripMenuItem.Text = "Rediger rulleplaner..."
        '
        'UdrulFraSkabelonToolStripMenuItem
        '
        Me.UdrulFraSkabelonToolStripMenuItem.Name = "UdrulFraSkabelonToolStripMenuItem"
        Me.UdrulFraSkabelonToolStripMenuItem.Size = New System.Drawing.Size(273, 34)
        Me.UdrulFraSkabelonToolStripMenuItem.Text = "Udrul fra skabelon"
        Me.UdrulFraSkabelonToolStripMenuItem.Visible = False
        '
        'HjælpToolStripMenuItem
        '
        Me.HjælpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ManualArbejdsplanerToolStripMenuItem, Me.SeOpdateringerToolStripMenuItem})
        Me.HjælpToolStripMenuItem.Name = "HjælpToolStripMenuItem"
        Me.HjælpToolStripMenuItem.Size = New System.Drawing.Size(87, 29)
        Me.HjælpToolStripMenuItem.Text = "Hjælp..."
        '
        'ManualArbejdsplanerToolStripMenuItem
        '
        Me.ManualArbejdsplanerToolStripMenuItem.Name = "ManualArbejdsplanerToolStripMenuItem"
        Me.ManualArbejdsplanerToolStripMenuItem.Size = New System.Drawing.Size(261, 34)
        Me.ManualArbejdsplanerToolStripMenuItem.Text = "Manual Ønskeplan"
        '
        'SeOpdateringerToolStripMenuItem
        '
        Me.SeOpdateringerToolStripMenuItem.Name = "SeOpdateringerToolStripMenuItem"
        Me.SeOpdateringerToolStripMenuItem.Size = New System.Drawing.Size(261, 34)
        Me.SeOpdateringerToolStripMenuItem.Text = "Se opdateringer"
        '
        'TimerCheckUser
        '
        Me.TimerCheckUser.Interval = 60000
        '
        'VisOptaelling
        '
        Me.VisOptaelling.AutoSize = True
        Me.VisOptaelling.Location = New System.Drawing.Point(18, 102)
        Me.VisOptaelling.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.VisOptaelling.Name = "VisOptaelling"
        Me.VisOptaelling.Size = New System.Drawing.Size(126, 24)
        Me.VisOptaelling.TabIndex = 34
        Me.VisOptaelling.Text = "Vis optælling"
        Me.VisOptaelling.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(484, 15)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(119, 20)
        Me.Label2.TabIndex = 37
        Me.Label2.Text = "Vis kun gruppe:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(722, 15)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(168, 20)
        Me.Label3.TabIndex = 38
        Me.Label3.Text = "Vis kun overenskomst:"
        '
        'OverenskomstCombo
        '
        Me.OverenskomstCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.OverenskomstCombo.FormattingEnabled = True
        Me.OverenskomstCombo.Location = New System.Drawing.Point(726, 40)
        Me.OverenskomstCombo.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.OverenskomstCombo.Name = "OverenskomstCombo"
        Me.OverenskomstCombo.Size = New System.Drawing.Size(222, 28)
        Me.OverenskomstCombo.TabIndex = 39
        '
        'ComboBoxGruppe
        '
        Me.ComboBoxGruppe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGruppe.FormattingEnabled = True
        Me.ComboBoxGruppe.Location = New System.Drawing.Point(489, 40)
        Me.ComboBoxGruppe.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboBoxGruppe.Name = "ComboBoxGruppe"
        Me.ComboBoxGruppe.Size = New System.Drawing.Size(226, 28)
        Me.ComboBoxGruppe.TabIndex = 40
        '
        'ComboBoxMedarbejder
        '
        Me.ComboBoxMedarbejder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMedarbejder.FormattingEnabled = True
        Me.ComboBoxMedarbejder.Location = New System.Drawing.Point(309, 40)
        Me.ComboBoxMedarbejder.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboBoxMedarbejder.Name = "ComboBoxMedarbejder"
        Me.ComboBoxMedarbejder.Size = New System.Drawing.Size(169, 28)
        Me.ComboBoxMedarbejder.TabIndex = 42
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(304, 15)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(158, 20)
        Me.Label4.TabIndex = 41
        Me.Label4.Text = "Vis kun medarbejder:"
        '
        'NulstilKnap
        '
        Me.NulstilKnap.Location = New System.Drawing.Point(9, 40)
        Me.NulstilKnap.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NulstilKnap.Name = "NulstilKnap"
        Me.NulstilKnap.Size = New System.Drawing.Size(87, 35)
        Me.NulstilKnap.TabIndex = 43
        Me.NulstilKnap.Text = "Nulstil"
        Me.NulstilKnap.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.VisOprindeligOnske)
        Me.GroupBox1.Controls.Add(Me.SortTime)
        Me.GroupBox1.Controls.Add(Me.Sigma)
        Me.GroupBox1.Controls.Add(Me.MinutInterval)
        Me.GroupBox1.Controls.Add(Me.VisEnDag)
        Me.GroupBox1.Controls.Add(Me.MinRows)
        Me.GroupBox1.Controls.Add(Me.SorterCheckbox)
        Me.GroupBox1.Controls.Add(Me.VisTimeloennedeCheckBox)
        Me.GroupBox1.Controls.Add(Me.PictureBox10)
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Controls.Add(Me.NulstilKnap)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.ComboBoxMedarbejder)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.OverenskomstCombo)
        Me.GroupBox1.Controls.Add(Me.ComboBoxGruppe)
        Me.GroupBox1.Controls.Add(Me.FarveFunktionChecked)
        Me.GroupBox1.Controls.Add(Me.VisAvanceretoptælling)
        Me.GroupBox1.Location = New System.Drawing.Point(670, 42)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Size = New System.Drawing.Size(1692, 85)
        Me.GroupBox1.TabIndex = 44
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Sorter"
        Me.GroupBox1.Visible = False
        '
        'VisOprindeligOnske
        '
        Me.VisOprindeligOnske.AutoSize = True
        Me.VisOprindeligOnske.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.VisOprindeligOnske.Location = New System.Drawing.Point(1381, 6)
        Me.VisOprindeligOnske.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.VisOprindeligOnske.Name = "VisOprindeligOnske"
        Me.VisOprindeligOnske.Size = New System.Drawing.Size(181, 24)
        Me.VisOprindeligOnske.TabIndex = 140
        Me.VisOprindeligOnske.Text = "Vis oprindeligt ønske"
        Me.VisOprindeligOnske.UseVisualStyleBackColor = True
        '
        'SortTime
        '
        Me.SortTime.AutoSize = True
        Me.SortTime.Location = New System.Drawing.Point(1448, 52)
        Me.SortTime.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SortTime.Name = "SortTime"
        Me.SortTime.Size = New System.Drawing.Size(137, 24)
        Me.SortTime.TabIndex = 119
        Me.SortTime.Text = "Sorter efter tid"
        Me.SortTime.UseVisualStyleBackColor = True
        Me.SortTime.Visible = False
        '
        'Sigma
        '
        Me.Sigma.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Sigma.Location = New System.Drawing.Point(952, 38)
        Me.Sigma.Name = "Sigma"
        Me.Sigma.Size = New System.Drawing.Size(38, 37)
        Me.Sigma.TabIndex = 139
        Me.Sigma.Text = "Σ"
        Me.Sigma.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Sigma.UseVisualStyleBackColor = True
        Me.Sigma.Visible = False
        '
        'MinutInterval
        '
        Me.MinutInterval.AutoSize = True
        Me.MinutInterval.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.MinutInterval.Location = New System.Drawing.Point(1304, 52)
        Me.MinutInterval.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MinutInterval.Name = "MinutInterval"
        Me.MinutInterval.Size = New System.Drawing.Size(136, 24)
        Me.MinutInterval.TabIndex = 104
        Me.MinutInterval.Text = "15 min interval"
        Me.MinutInterval.UseVisualStyleBackColor = True
        Me.MinutInterval.Visible = False
        '
        'VisEnDag
        '
        Me.VisEnDag.AutoSize = True
        Me.VisEnDag.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.VisEnDag.Location = New System.Drawing.Point(1196, 52)
        Me.VisEnDag.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.VisEnDag.Name = "VisEnDag"
        Me.VisEnDag.Size = New System.Drawing.Size(110, 24)
        Me.VisEnDag.TabIndex = 103
        Me.VisEnDag.Text = "Vis en dag"
        Me.VisEnDag.UseVisualStyleBackColor = True
        '
        'MinRows
        '
        Me.MinRows.AutoSize = True
        Me.MinRows.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.MinRows.Location = New System.Drawing.Point(1196, 6)
        Me.MinRows.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MinRows.Name = "MinRows"
        Me.MinRows.Size = New System.Drawing.Size(144, 24)
        Me.MinRows.TabIndex = 102
        Me.MinRows.Text = "Minimer rækker"
        Me.MinRows.UseVisualStyleBackColor = True
        '
        'SorterCheckbox
        '
        Me.SorterCheckbox.AutoSize = True
        Me.SorterCheckbox.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.SorterCheckbox.Location = New System.Drawing.Point(1000, 6)
        Me.SorterCheckbox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SorterCheckbox.Name = "SorterCheckbox"
        Me.SorterCheckbox.Size = New System.Drawing.Size(196, 24)
        Me.SorterCheckbox.TabIndex = 101
        Me.SorterCheckbox.Text = "Sorter efter opsætning"
        Me.SorterCheckbox.UseVisualStyleBackColor = True
        '
        'VisTimeloennedeCheckBox
        '
        Me.VisTimeloennedeCheckBox.AutoSize = True
        Me.VisTimeloennedeCheckBox.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.VisTimeloennedeCheckBox.Location = New System.Drawing.Point(1000, 29)
        Me.VisTimeloennedeCheckBox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.VisTimeloennedeCheckBox.Name = "VisTimeloennedeCheckBox"
        Me.VisTimeloennedeCheckBox.Size = New System.Drawing.Size(148, 24)
        Me.VisTimeloennedeCheckBox.TabIndex = 50
        Me.VisTimeloennedeCheckBox.Text = "Vis timelønnede"
        Me.VisTimeloennedeCheckBox.UseVisualStyleBackColor = True
        '
        'PictureBox10
        '
        Me.PictureBox10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox10.Image = My.Resources.Resources.filter
        Me.PictureBox10.Location = New System.Drawing.Point(266, 45)
        Me.PictureBox10.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(24, 25)
        Me.PictureBox10.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox10.TabIndex = 100
        Me.PictureBox10.TabStop = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(110, 42)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(148, 26)
        Me.TextBox1.TabIndex = 44
        '
        'VisAvanceretoptælling
        '
        Me.VisAvanceretoptælling.AutoSize = True
        Me.VisAvanceretoptælling.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.VisAvanceretoptælling.Location = New System.Drawing.Point(1000, 54)
        Me.VisAvanceretoptælling.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.VisAvanceretoptælling.Name = "VisAvanceretoptælling"
        Me.VisAvanceretoptælling.Size = New System.Drawing.Size(200, 24)
        Me.VisAvanceretoptælling.TabIndex = 120
        Me.VisAvanceretoptælling.Text = "Vis avanceret optælling"
        Me.VisAvanceretoptælling.UseVisualStyleBackColor = True
        '
        'CheckBoxNOrmThisPeriod
        '
        Me.CheckBoxNOrmThisPeriod.AutoSize = True
        Me.CheckBoxNOrmThisPeriod.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CheckBoxNOrmThisPeriod.Location = New System.Drawing.Point(18, 26)
        Me.CheckBoxNOrmThisPeriod.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckBoxNOrmThisPeriod.Name = "CheckBoxNOrmThisPeriod"
        Me.CheckBoxNOrmThisPeriod.Size = New System.Drawing.Size(260, 24)
        Me.CheckBoxNOrmThisPeriod.TabIndex = 103
        Me.CheckBoxNOrmThisPeriod.Text = "Tæl kun timer for denne periode"
        Me.CheckBoxNOrmThisPeriod.UseVisualStyleBackColor = True
        '
        'ButtonOverview_Planner
        '
        Me.ButtonOverview_Planner.Location = New System.Drawing.Point(68, 38)
        Me.ButtonOverview_Planner.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonOverview_Planner.Name = "ButtonOverview_Planner"
        Me.ButtonOverview_Planner.Size = New System.Drawing.Size(51, 31)
        Me.ButtonOverview_Planner.TabIndex = 45
        Me.ButtonOverview_Planner.UseVisualStyleBackColor = True
        '
        'ButtonPlanner_Overview
        '
        Me.ButtonPlanner_Overview.Location = New System.Drawing.Point(68, 5)
        Me.ButtonPlanner_Overview.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonPlanner_Overview.Name = "ButtonPlanner_Overview"
        Me.ButtonPlanner_Overview.Size = New System.Drawing.Size(51, 31)
        Me.ButtonPlanner_Overview.TabIndex = 46
        Me.ButtonPlanner_Overview.UseVisualStyleBackColor = True
        '
        'ButtonOpNed
        '
        Me.ButtonOpNed.Location = New System.Drawing.Point(36, 5)
        Me.ButtonOpNed.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonOpNed.Name = "ButtonOpNed"
        Me.ButtonOpNed.Size = New System.Drawing.Size(30, 62)
        Me.ButtonOpNed.TabIndex = 47
        Me.ButtonOpNed.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.ButtonOverview_Planner)
        Me.Panel1.Controls.Add(Me.ButtonOpNed)
        Me.Panel1.Controls.Add(Me.ButtonPlanner_Overview)
        Me.Panel1.Location = New System.Drawing.Point(2235, 52)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(123, 69)
        Me.Panel1.TabIndex = 48
        Me.Panel1.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Yellow
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Location = New System.Drawing.Point(2, 34)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.TabIndex = 48
        Me.PictureBox1.TabStop = False
        '
        'PanelText
        '
        Me.PanelText.Controls.Add(Me.OverforBox)
        Me.PanelText.Controls.Add(Me.ErIfunkTionerLabel)
        Me.PanelText.Controls.Add(Me.Label5)
        Me.PanelText.Controls.Add(Me.Datolabel)
        Me.PanelText.Controls.Add(Me.AfbrydPanelText)
        Me.PanelText.Controls.Add(Me.GemPanelText)
        Me.PanelText.Controls.Add(Me.NavnLabel)
        Me.PanelText.Controls.Add(Me.TextBox)
        Me.PanelText.Location = New System.Drawing.Point(1137, 195)
        Me.PanelText.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PanelText.Name = "PanelText"
        Me.PanelText.Size = New System.Drawing.Size(480, 205)
        Me.PanelText.TabIndex = 49
        Me.PanelText.Visible = False
        '
        'OverforBox
        '
        Me.OverforBox.AutoSize = True
        Me.OverforBox.Location = New System.Drawing.Point(300, 126)
        Me.OverforBox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.OverforBox.Name = "OverforBox"
        Me.OverforBox.Size = New System.Drawing.Size(126, 24)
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
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(304, 5)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(126, 20)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Er i Funktion(er):"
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
        Me.AfbrydPanelText.Location = New System.Drawing.Point(158, 158)
        Me.AfbrydPanelText.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.AfbrydPanelText.Name = "AfbrydPanelText"
        Me.AfbrydPanelText.Size = New System.Drawing.Size(93, 35)
        Me.AfbrydPanelText.TabIndex = 4
        Me.AfbrydPanelText.Text = "Afbryd"
        Me.AfbrydPanelText.UseVisualStyleBackColor = True
        '
        'GemPanelText
        '
        Me.GemPanelText.Location = New System.Drawing.Point(39, 158)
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
        Me.TextBox.Size = New System.Drawing.Size(289, 122)
        Me.TextBox.TabIndex = 0
        '
        'ShortnameCheckbox
        '
        Me.ShortnameCheckbox.AutoSize = True
        Me.ShortnameCheckbox.Location = New System.Drawing.Point(18, 78)
        Me.ShortnameCheckbox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ShortnameCheckbox.Name = "ShortnameCheckbox"
        Me.ShortnameCheckbox.Size = New System.Drawing.Size(126, 24)
        Me.ShortnameCheckbox.TabIndex = 54
        Me.ShortnameCheckbox.Text = "Vis kort navn"
        Me.ShortnameCheckbox.UseVisualStyleBackColor = True
        '
        'ID
        '
        Me.ID.AutoSize = True
        Me.ID.Location = New System.Drawing.Point(1576, 674)
        Me.ID.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ID.Name = "ID"
        Me.ID.Size = New System.Drawing.Size(18, 20)
        Me.ID.TabIndex = 55
        Me.ID.Text = "1"
        Me.ID.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.TextBox3)
        Me.Panel2.Controls.Add(Me.TextBox2)
        Me.Panel2.Controls.Add(Me.Button2)
        Me.Panel2.Controls.Add(Me.Button1)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Location = New System.Drawing.Point(1534, 434)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(270, 122)
        Me.Panel2.TabIndex = 56
        Me.Panel2.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(126, 38)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(14, 20)
        Me.Label7.TabIndex = 60
        Me.Label7.Text = "-"
        Me.Label7.Visible = False
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(152, 31)
        Me.TextBox3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(102, 26)
        Me.TextBox3.TabIndex = 59
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(9, 31)
        Me.TextBox2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(102, 26)
        Me.TextBox2.TabIndex = 58
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(140, 71)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(93, 35)
        Me.Button2.TabIndex = 9
        Me.Button2.Text = "Afbryd"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(36, 71)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(94, 35)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "Åben"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(4, 6)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(205, 20)
        Me.Label6.TabIndex = 57
        Me.Label6.Text = "Åben ØnskePlan i perioden:"
        '
        'Timer_Norm_Working
        '
        Me.Timer_Norm_Working.Interval = 1000
        '
        'VisSaldi
        '
        Me.VisSaldi.Location = New System.Drawing.Point(128, 138)
        Me.VisSaldi.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.VisSaldi.Name = "VisSaldi"
        Me.VisSaldi.Size = New System.Drawing.Size(96, 42)
        Me.VisSaldi.TabIndex = 130
        Me.VisSaldi.Text = "Saldi"
        Me.VisSaldi.UseVisualStyleBackColor = True
        '
        'VisOptalling
        '
        Me.VisOptalling.Location = New System.Drawing.Point(22, 138)
        Me.VisOptalling.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.VisOptalling.Name = "VisOptalling"
        Me.VisOptalling.Size = New System.Drawing.Size(96, 42)
        Me.VisOptalling.TabIndex = 129
        Me.VisOptalling.Text = "Optælling"
        Me.VisOptalling.UseVisualStyleBackColor = True
        '
        'FolgCheckbox
        '
        Me.FolgCheckbox.AutoSize = True
        Me.FolgCheckbox.Location = New System.Drawing.Point(496, 52)
        Me.FolgCheckbox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.FolgCheckbox.Name = "FolgCheckbox"
        Me.FolgCheckbox.Size = New System.Drawing.Size(66, 24)
        Me.FolgCheckbox.TabIndex = 131
        Me.FolgCheckbox.Text = "Følg"
        Me.FolgCheckbox.UseVisualStyleBackColor = True
        '
        'PictureBox11
        '
        Me.PictureBox11.BackgroundImage = My.Resources.Resources.update
        Me.PictureBox11.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox11.Location = New System.Drawing.Point(536, 88)
        Me.PictureBox11.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(30, 31)
        Me.PictureBox11.TabIndex = 134
        Me.PictureBox11.TabStop = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(304, 62)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(18, 20)
        Me.Label8.TabIndex = 103
        Me.Label8.Text = "1"
        Me.Label8.Visible = False
        '
        'PanelTraektilbage
        '
        Me.PanelTraektilbage.Controls.Add(Me.Label9)
        Me.PanelTraektilbage.Controls.Add(Me.TextBoxTraektil)
        Me.PanelTraektilbage.Controls.Add(Me.TextBoxTraekfra)
        Me.PanelTraektilbage.Controls.Add(Me.Button3)
        Me.PanelTraektilbage.Controls.Add(Me.Button4)
        Me.PanelTraektilbage.Controls.Add(Me.Oplaas)
        Me.PanelTraektilbage.Location = New System.Drawing.Point(690, 178)
        Me.PanelTraektilbage.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PanelTraektilbage.Name = "PanelTraektilbage"
        Me.PanelTraektilbage.Size = New System.Drawing.Size(270, 122)
        Me.PanelTraektilbage.TabIndex = 61
        Me.PanelTraektilbage.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(126, 38)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(14, 20)
        Me.Label9.TabIndex = 60
        Me.Label9.Text = "-"
        Me.Label9.Visible = False
        '
        'TextBoxTraektil
        '
        Me.TextBoxTraektil.Location = New System.Drawing.Point(152, 31)
        Me.TextBoxTraektil.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TextBoxTraektil.Name = "TextBoxTraektil"
        Me.TextBoxTraektil.Size = New System.Drawing.Size(102, 26)
        Me.TextBoxTraektil.TabIndex = 59
        '
        'TextBoxTraekfra
        '
        Me.TextBoxTraekfra.Location = New System.Drawing.Point(9, 31)
        Me.TextBoxTraekfra.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TextBoxTraekfra.Name = "TextBoxTraekfra"
        Me.TextBoxTraekfra.Size = New System.Drawing.Size(102, 26)
        Me.TextBoxTraekfra.TabIndex = 58
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(140, 71)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(93, 35)
        Me.Button3.TabIndex = 9
        Me.Button3.Text = "Afbryd"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(36, 71)
        Me.Button4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(94, 35)
        Me.Button4.TabIndex = 9
        Me.Button4.Text = "OK"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Oplaas
        '
        Me.Oplaas.AutoSize = True
        Me.Oplaas.Location = New System.Drawing.Point(4, 6)
        Me.Oplaas.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Oplaas.Name = "Oplaas"
        Me.Oplaas.Size = New System.Drawing.Size(178, 20)
        Me.Oplaas.TabIndex = 57
        Me.Oplaas.Text = "Træk disse uger tilbage:"
        '
        'TimerUpdates
        '
        Me.TimerUpdates.Interval = 5000
        '
        'SaldiPanel
        '
        Me.SaldiPanel.Controls.Add(Me.SHFSaldi)
        Me.SaldiPanel.Controls.Add(Me.OmsSeniorButton)
        Me.SaldiPanel.Controls.Add(Me.Fe6Button)
        Me.SaldiPanel.Controls.Add(Me.FeButton)
        Me.SaldiPanel.Controls.Add(Me.AfspButton)
        Me.SaldiPanel.Location = New System.Drawing.Point(1664, 131)
        Me.SaldiPanel.Name = "SaldiPanel"
        Me.SaldiPanel.Size = New System.Drawing.Size(401, 48)
        Me.SaldiPanel.TabIndex = 140
        Me.SaldiPanel.Visible = False
        '
        'OmsSeniorButton
        '
        Me.OmsSeniorButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OmsSeniorButton.Location = New System.Drawing.Point(214, 5)
        Me.OmsSeniorButton.Name = "OmsSeniorButton"
        Me.OmsSeniorButton.Size = New System.Drawing.Size(104, 35)
        Me.OmsSeniorButton.TabIndex = 141
        Me.OmsSeniorButton.Text = "Oms/senior"
        Me.OmsSeniorButton.UseVisualStyleBackColor = True
        '
        'Fe6Button
        '
        Me.Fe6Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Fe6Button.Location = New System.Drawing.Point(146, 5)
        Me.Fe6Button.Name = "Fe6Button"
        Me.Fe6Button.Size = New System.Drawing.Size(64, 35)
        Me.Fe6Button.TabIndex = 140
        Me.Fe6Button.Text = "6.fe."
        Me.Fe6Button.UseVisualStyleBackColor = True
        '
        'FeButton
        '
        Me.FeButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FeButton.Location = New System.Drawing.Point(76, 6)
        Me.FeButton.Name = "FeButton"
        Me.FeButton.Size = New System.Drawing.Size(64, 35)
        Me.FeButton.TabIndex = 139
        Me.FeButton.Text = "Fe."
        Me.FeButton.UseVisualStyleBackColor = True
        '
        'AfspButton
        '
        Me.AfspButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AfspButton.Location = New System.Drawing.Point(8, 6)
        Me.AfspButton.Name = "AfspButton"
        Me.AfspButton.Size = New System.Drawing.Size(64, 35)
        Me.AfspButton.TabIndex = 138
        Me.AfspButton.Text = "Afsp"
        Me.AfspButton.UseVisualStyleBackColor = True
        '
        'ClosedgvSaldiBig
        '
        Me.ClosedgvSaldiBig.AutoSize = True
        Me.ClosedgvSaldiBig.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ClosedgvSaldiBig.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ClosedgvSaldiBig.Location = New System.Drawing.Point(1436, 131)
        Me.ClosedgvSaldiBig.Name = "ClosedgvSaldiBig"
        Me.ClosedgvSaldiBig.Size = New System.Drawing.Size(20, 20)
        Me.ClosedgvSaldiBig.TabIndex = 141
        Me.ClosedgvSaldiBig.Text = "X"
        '
        'dgvSaldiBig
        '
        Me.dgvSaldiBig.AllowUserToAddRows = False
        Me.dgvSaldiBig.AllowUserToDeleteRows = False
        Me.dgvSaldiBig.AllowUserToResizeColumns = False
        Me.dgvSaldiBig.AllowUserToResizeRows = False
        Me.dgvSaldiBig.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSaldiBig.EnableHeadersVisualStyles = False
        Me.dgvSaldiBig.Location = New System.Drawing.Point(1390, 131)
        Me.dgvSaldiBig.Name = "dgvSaldiBig"
        Me.dgvSaldiBig.ReadOnly = True
        Me.dgvSaldiBig.RowHeadersVisible = False
        Me.dgvSaldiBig.RowHeadersWidth = 62
        Me.dgvSaldiBig.RowTemplate.Height = 28
        Me.dgvSaldiBig.Size = New System.Drawing.Size(40, 754)
        Me.dgvSaldiBig.TabIndex = 135
        Me.dgvSaldiBig.Visible = False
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
        Me.DataGridView3.Location = New System.Drawing.Point(18, 908)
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
        Me.DataGridView3.TabIndex = 53
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.DataGridView1.ColumnHeadersHeight = 34
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle8
        Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.DataGridView1.EnableHeadersVisualStyles = False
        Me.DataGridView1.Location = New System.Drawing.Point(18, 131)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.DataGridView1.Name = "DataGridView1"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.DataGridView1.RowHeadersWidth = 62
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView1.ShowCellToolTips = False
        Me.DataGridView1.Size = New System.Drawing.Size(1366, 768)
        Me.DataGridView1.TabIndex = 16
        '
        'SHFSaldi
        '
        Me.SHFSaldi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SHFSaldi.Location = New System.Drawing.Point(324, 5)
        Me.SHFSaldi.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SHFSaldi.Name = "SHFSaldi"
        Me.SHFSaldi.Size = New System.Drawing.Size(71, 35)
        Me.SHFSaldi.TabIndex = 143
        Me.SHFSaldi.Text = "SHF"
        Me.SHFSaldi.UseVisualStyleBackColor = True
        Me.SHFSaldi.Visible = False
        '
        'Plan_Wish_Planner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(2464, 1048)
        Me.Controls.Add(Me.PanelText)
        Me.Controls.Add(Me.ClosedgvSaldiBig)
        Me.Controls.Add(Me.SaldiPanel)
        Me.Controls.Add(Me.dgvSaldiBig)
        Me.Controls.Add(Me.PanelTraektilbage)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.CheckBoxNOrmThisPeriod)
        Me.Controls.Add(Me.FolgCheckbox)
        Me.Controls.Add(Me.VisSaldi)
        Me.Controls.Add(Me.VisOptalling)
        Me.Controls.Add(Me.ID)
        Me.Controls.Add(Me.ValgPeriodePanel)
        Me.Controls.Add(Me.ShortnameCheckbox)
        Me.Controls.Add(Me.DataGridView3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.VisOptaelling)
        Me.Controls.Add(Me.CheckKoder)
        Me.Controls.Add(Me.Frem)
        Me.Controls.Add(Me.Tilbage)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.TrackBar1)
        Me.Controls.Add(Me.Periode)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.PictureBox11)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "Plan_Wish_Planner"
        Me.Text = "NorneTix ØnskePlan View1"
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ValgPeriodePanel.ResumeLayout(False)
        Me.ValgPeriodePanel.PerformLayout()
        CType(Me.PeriodeDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelText.ResumeLayout(False)
        Me.PanelText.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelTraektilbage.ResumeLayout(False)
        Me.PanelTraektilbage.PerformLayout()
        Me.SaldiPanel.ResumeLayout(False)
        CType(Me.dgvSaldiBig, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
