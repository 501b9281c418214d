Partial Class AdminPlaner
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
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AdminPlaner))
        Me.RumOversigtDGV = New System.Windows.Forms.DataGridView()
        Me.FunktionListbox = New System.Windows.Forms.CheckedListBox()
        Me.NyRumPlan = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Tilpas_lokale = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Plan = New System.Windows.Forms.TextBox()
        Me.CheckAll = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.LokaleListBox = New System.Windows.Forms.CheckedListBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.PanelRette = New System.Windows.Forms.Panel()
        Me.RumCancel = New System.Windows.Forms.Button()
        Me.GemLokale = New System.Windows.Forms.Button()
        Me.PanelNytLokale = New System.Windows.Forms.Panel()
        Me.RumOpret = New System.Windows.Forms.Button()
        Me.RumCancel2 = New System.Windows.Forms.Button()
        Me.PanelRette_Nyt = New System.Windows.Forms.Panel()
        Me.RetteRum = New System.Windows.Forms.Button()
        Me.OpretLokale = New System.Windows.Forms.Button()
        Me.PanelRetteRum = New System.Windows.Forms.Panel()
        Me.RessourceListBox = New System.Windows.Forms.CheckedListBox()
        Me.LokaleTilhorerListbox = New System.Windows.Forms.CheckedListBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Lokale = New System.Windows.Forms.TextBox()
        Me.RumKommentar = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.RumNavnDGV = New System.Windows.Forms.DataGridView()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RumBox = New System.Windows.Forms.ListBox()
        Me.GemSon = New System.Windows.Forms.Button()
        Me.GemLor = New System.Windows.Forms.Button()
        Me.GemFre = New System.Windows.Forms.Button()
        Me.GemTor = New System.Windows.Forms.Button()
        Me.GemOns = New System.Windows.Forms.Button()
        Me.GemTir = New System.Windows.Forms.Button()
        Me.GemMan = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.sonDGV = New System.Windows.Forms.DataGridView()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lorDGV = New System.Windows.Forms.DataGridView()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.freDGV = New System.Windows.Forms.DataGridView()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.torsDGV = New System.Windows.Forms.DataGridView()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.onsDGV = New System.Windows.Forms.DataGridView()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tirsDGV = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ManDGV = New System.Windows.Forms.DataGridView()
        Me.Programmer = New System.Windows.Forms.TabPage()
        Me.Opret_Nyt_Program = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Ressourcer = New System.Windows.Forms.Label()
        Me.RessourceListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.Indsat_personale_fra_funktion = New System.Windows.Forms.CheckBox()
        Me.Cancel_program = New System.Windows.Forms.Button()
        Me.Program = New System.Windows.Forms.TextBox()
        Me.Personale = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.ArbPlan = New System.Windows.Forms.ComboBox()
        Me.Slet_Program = New System.Windows.Forms.Button()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.OK_Program = New System.Windows.Forms.Button()
        Me.Funktion = New System.Windows.Forms.ComboBox()
        Me.Lokale1 = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Redigere_Program = New System.Windows.Forms.Button()
        Me.ProgrammerDGV = New System.Windows.Forms.DataGridView()
        Me.Storskærm = New System.Windows.Forms.TabPage()
        Me.Navndisplay = New System.Windows.Forms.GroupBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Tal_tidslinie = New System.Windows.Forms.Panel()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Tekst_uden_pic_fed = New System.Windows.Forms.CheckBox()
        Me.Tekst_uden_pic_str = New System.Windows.Forms.NumericUpDown()
        Me.Tekst_uden_pic_color = New System.Windows.Forms.Panel()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.BgFarve = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Rum_fed = New System.Windows.Forms.CheckBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Program_fed = New System.Windows.Forms.CheckBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.BgFarve_enkelt = New System.Windows.Forms.Panel()
        Me.bg = New System.Windows.Forms.Panel()
        Me.enkeltfarve = New System.Windows.Forms.Panel()
        Me.Tal_tidslinie1 = New System.Windows.Forms.Label()
        Me.Tidslinie_farve2 = New System.Windows.Forms.Panel()
        Me.Tidslinie_farve1 = New System.Windows.Forms.Panel()
        Me.Pg_farve = New System.Windows.Forms.Label()
        Me.Rum_farve = New System.Windows.Forms.Label()
        Me.Farve_enkelt_person = New System.Windows.Forms.Panel()
        Me.Navn = New System.Windows.Forms.Label()
        Me.Rum_Tekst_farve = New System.Windows.Forms.Panel()
        Me.Navnstr = New System.Windows.Forms.NumericUpDown()
        Me.Program_farve = New System.Windows.Forms.Panel()
        Me.Navnfarve = New System.Windows.Forms.Panel()
        Me.Rum_tekst_str = New System.Windows.Forms.NumericUpDown()
        Me.Na = New System.Windows.Forms.Label()
        Me.Program_tekst_str = New System.Windows.Forms.NumericUpDown()
        Me.Bg_farve_enkelt_person = New System.Windows.Forms.Panel()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Tidslinie_farve = New System.Windows.Forms.Panel()
        Me.Gem_farvevalg = New System.Windows.Forms.Button()
        Me.OpstartCombo = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Opstart_skarm = New System.Windows.Forms.CheckBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        CType(Me.RumOversigtDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Tilpas_lokale.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.PanelRette.SuspendLayout()
        Me.PanelNytLokale.SuspendLayout()
        Me.PanelRette_Nyt.SuspendLayout()
        Me.PanelRetteRum.SuspendLayout()
        CType(Me.RumNavnDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.sonDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lorDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.freDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.torsDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.onsDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tirsDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ManDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Programmer.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.ProgrammerDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Storskærm.SuspendLayout()
        Me.Navndisplay.SuspendLayout()
        CType(Me.Tekst_uden_pic_str, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.bg.SuspendLayout()
        Me.enkeltfarve.SuspendLayout()
        Me.Farve_enkelt_person.SuspendLayout()
        CType(Me.Navnstr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Rum_tekst_str, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Program_tekst_str, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'RumOversigtDGV
        '
        Me.RumOversigtDGV.AllowUserToAddRows = False
        Me.RumOversigtDGV.AllowUserToDeleteRows = False
        Me.RumOversigtDGV.AllowUserToResizeColumns = False
        Me.RumOversigtDGV.AllowUserToResizeRows = False
        Me.RumOversigtDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.RumOversigtDGV.BackgroundColor = System.Drawing.SystemColors.ActiveBorder
        Me.RumOversigtDGV.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RumOversigtDGV.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.RumOversigtDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.RumOversigtDGV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.RumOversigtDGV.GridColor = System.Drawing.SystemColors.ActiveBorder
        Me.RumOversigtDGV.Location = New System.Drawing.Point(6, 32)
        Me.RumOversigtDGV.MultiSelect = False
        Me.RumOversigtDGV.Name = "RumOversigtDGV"
        Me.RumOversigtDGV.ReadOnly = True
        Me.RumOversigtDGV.RowHeadersVisible = False
        Me.RumOversigtDGV.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.RumOversigtDGV.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.RumOversigtDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.RumOversigtDGV.Size = New System.Drawing.Size(155, 293)
        Me.RumOversigtDGV.TabIndex = 11
        '
        'FunktionListbox
        '
        Me.FunktionListbox.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FunktionListbox.FormattingEnabled = True
        Me.FunktionListbox.Location = New System.Drawing.Point(428, 24)
        Me.FunktionListbox.Name = "FunktionListbox"
        Me.FunktionListbox.Size = New System.Drawing.Size(155, 633)
        Me.FunktionListbox.TabIndex = 12
        Me.FunktionListbox.ThreeDCheckBoxes = True
        '
        'NyRumPlan
        '
        Me.NyRumPlan.Location = New System.Drawing.Point(6, 3)
        Me.NyRumPlan.Name = "NyRumPlan"
        Me.NyRumPlan.Size = New System.Drawing.Size(75, 23)
        Me.NyRumPlan.TabIndex = 14
        Me.NyRumPlan.Text = "Tilføj ny plan"
        Me.NyRumPlan.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(185, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 13)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "Arbejdsplan:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(425, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(170, 13)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "Funktioner der skal tildeles Lokale:"
        '
        'Tilpas_lokale
        '
        Me.Tilpas_lokale.Controls.Add(Me.TabPage2)
        Me.Tilpas_lokale.Controls.Add(Me.TabPage1)
        Me.Tilpas_lokale.Controls.Add(Me.TabPage3)
        Me.Tilpas_lokale.Controls.Add(Me.Programmer)
        Me.Tilpas_lokale.Controls.Add(Me.Storskærm)
        Me.Tilpas_lokale.Location = New System.Drawing.Point(12, 12)
        Me.Tilpas_lokale.Name = "Tilpas_lokale"
        Me.Tilpas_lokale.SelectedIndex = 0
        Me.Tilpas_lokale.Size = New System.Drawing.Size(1184, 695)
        Me.Tilpas_lokale.TabIndex = 29
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Plan)
        Me.TabPage2.Controls.Add(Me.CheckAll)
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Controls.Add(Me.LokaleListBox)
        Me.TabPage2.Controls.Add(Me.NyRumPlan)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.RumOversigtDGV)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.FunktionListbox)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1176, 669)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Plan opsætning"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Plan
        '
        Me.Plan.Location = New System.Drawing.Point(188, 24)
        Me.Plan.Name = "Plan"
        Me.Plan.Size = New System.Drawing.Size(158, 20)
        Me.Plan.TabIndex = 37
        '
        'CheckAll
        '
        Me.CheckAll.AutoSize = True
        Me.CheckAll.Enabled = False
        Me.CheckAll.Location = New System.Drawing.Point(649, 336)
        Me.CheckAll.Name = "CheckAll"
        Me.CheckAll.Size = New System.Drawing.Size(106, 17)
        Me.CheckAll.TabIndex = 35
        Me.CheckAll.Text = "Tjek / untjek alle"
        Me.CheckAll.UseVisualStyleBackColor = True
        Me.CheckAll.Visible = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(643, 8)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(145, 13)
        Me.Label10.TabIndex = 34
        Me.Label10.Text = "Funktionen kan være i lokale"
        Me.Label10.Visible = False
        '
        'LokaleListBox
        '
        Me.LokaleListBox.CheckOnClick = True
        Me.LokaleListBox.Enabled = False
        Me.LokaleListBox.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LokaleListBox.FormattingEnabled = True
        Me.LokaleListBox.Location = New System.Drawing.Point(646, 24)
        Me.LokaleListBox.Name = "LokaleListBox"
        Me.LokaleListBox.Size = New System.Drawing.Size(238, 310)
        Me.LokaleListBox.TabIndex = 33
        Me.LokaleListBox.ThreeDCheckBoxes = True
        Me.LokaleListBox.Visible = False
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.PanelRette)
        Me.TabPage1.Controls.Add(Me.PanelNytLokale)
        Me.TabPage1.Controls.Add(Me.PanelRette_Nyt)
        Me.TabPage1.Controls.Add(Me.PanelRetteRum)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.RumNavnDGV)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1176, 669)
        Me.TabPage1.TabIndex = 2
        Me.TabPage1.Text = "Lokale opsætning"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'PanelRette
        '
        Me.PanelRette.Controls.Add(Me.RumCancel)
        Me.PanelRette.Controls.Add(Me.GemLokale)
        Me.PanelRette.Location = New System.Drawing.Point(6, 457)
        Me.PanelRette.Name = "PanelRette"
        Me.PanelRette.Size = New System.Drawing.Size(239, 29)
        Me.PanelRette.TabIndex = 28
        Me.PanelRette.Visible = False
        '
        'RumCancel
        '
        Me.RumCancel.Location = New System.Drawing.Point(119, 3)
        Me.RumCancel.Name = "RumCancel"
        Me.RumCancel.Size = New System.Drawing.Size(114, 23)
        Me.RumCancel.TabIndex = 24
        Me.RumCancel.Text = "Cancel"
        Me.RumCancel.UseVisualStyleBackColor = True
        '
        'GemLokale
        '
        Me.GemLokale.Location = New System.Drawing.Point(3, 3)
        Me.GemLokale.Name = "GemLokale"
        Me.GemLokale.Size = New System.Drawing.Size(114, 23)
        Me.GemLokale.TabIndex = 23
        Me.GemLokale.Text = "Gem"
        Me.GemLokale.UseVisualStyleBackColor = True
        '
        'PanelNytLokale
        '
        Me.PanelNytLokale.Controls.Add(Me.RumOpret)
        Me.PanelNytLokale.Controls.Add(Me.RumCancel2)
        Me.PanelNytLokale.Location = New System.Drawing.Point(717, 457)
        Me.PanelNytLokale.Name = "PanelNytLokale"
        Me.PanelNytLokale.Size = New System.Drawing.Size(239, 28)
        Me.PanelNytLokale.TabIndex = 27
        Me.PanelNytLokale.Visible = False
        '
        'RumOpret
        '
        Me.RumOpret.Location = New System.Drawing.Point(3, 3)
        Me.RumOpret.Name = "RumOpret"
        Me.RumOpret.Size = New System.Drawing.Size(114, 23)
        Me.RumOpret.TabIndex = 14
        Me.RumOpret.Text = "Opret"
        Me.RumOpret.UseVisualStyleBackColor = True
        '
        'RumCancel2
        '
        Me.RumCancel2.Location = New System.Drawing.Point(123, 3)
        Me.RumCancel2.Name = "RumCancel2"
        Me.RumCancel2.Size = New System.Drawing.Size(114, 23)
        Me.RumCancel2.TabIndex = 18
        Me.RumCancel2.Text = "Cancel"
        Me.RumCancel2.UseVisualStyleBackColor = True
        '
        'PanelRette_Nyt
        '
        Me.PanelRette_Nyt.Controls.Add(Me.RetteRum)
        Me.PanelRette_Nyt.Controls.Add(Me.OpretLokale)
        Me.PanelRette_Nyt.Location = New System.Drawing.Point(360, 457)
        Me.PanelRette_Nyt.Name = "PanelRette_Nyt"
        Me.PanelRette_Nyt.Size = New System.Drawing.Size(239, 28)
        Me.PanelRette_Nyt.TabIndex = 26
        '
        'RetteRum
        '
        Me.RetteRum.Location = New System.Drawing.Point(3, 3)
        Me.RetteRum.Name = "RetteRum"
        Me.RetteRum.Size = New System.Drawing.Size(114, 23)
        Me.RetteRum.TabIndex = 14
        Me.RetteRum.Text = "Rette"
        Me.RetteRum.UseVisualStyleBackColor = True
        '
        'OpretLokale
        '
        Me.OpretLokale.Location = New System.Drawing.Point(123, 3)
        Me.OpretLokale.Name = "OpretLokale"
        Me.OpretLokale.Size = New System.Drawing.Size(114, 23)
        Me.OpretLokale.TabIndex = 18
        Me.OpretLokale.Text = "Opret nyt lokale"
        Me.OpretLokale.UseVisualStyleBackColor = True
        '
        'PanelRetteRum
        '
        Me.PanelRetteRum.Controls.Add(Me.RessourceListBox)
        Me.PanelRetteRum.Controls.Add(Me.LokaleTilhorerListbox)
        Me.PanelRetteRum.Controls.Add(Me.Label11)
        Me.PanelRetteRum.Controls.Add(Me.Label6)
        Me.PanelRetteRum.Controls.Add(Me.Label8)
        Me.PanelRetteRum.Controls.Add(Me.Lokale)
        Me.PanelRetteRum.Controls.Add(Me.RumKommentar)
        Me.PanelRetteRum.Enabled = False
        Me.PanelRetteRum.Location = New System.Drawing.Point(89, 358)
        Me.PanelRetteRum.Name = "PanelRetteRum"
        Me.PanelRetteRum.Size = New System.Drawing.Size(966, 100)
        Me.PanelRetteRum.TabIndex = 22
        '
        'RessourceListBox
        '
        Me.RessourceListBox.CheckOnClick = True
        Me.RessourceListBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RessourceListBox.FormattingEnabled = True
        Me.RessourceListBox.Location = New System.Drawing.Point(767, 19)
        Me.RessourceListBox.Name = "RessourceListBox"
        Me.RessourceListBox.Size = New System.Drawing.Size(196, 64)
        Me.RessourceListBox.TabIndex = 30
        '
        'LokaleTilhorerListbox
        '
        Me.LokaleTilhorerListbox.CheckOnClick = True
        Me.LokaleTilhorerListbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LokaleTilhorerListbox.FormattingEnabled = True
        Me.LokaleTilhorerListbox.Location = New System.Drawing.Point(145, 19)
        Me.LokaleTilhorerListbox.Name = "LokaleTilhorerListbox"
        Me.LokaleTilhorerListbox.Size = New System.Drawing.Size(304, 64)
        Me.LokaleTilhorerListbox.TabIndex = 29
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(281, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(79, 13)
        Me.Label11.TabIndex = 23
        Me.Label11.Text = "Lokalet tilhører:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(42, 13)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Lokale:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(544, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(63, 13)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "Kommentar:"
        '
        'Lokale
        '
        Me.Lokale.Location = New System.Drawing.Point(6, 19)
        Me.Lokale.Name = "Lokale"
        Me.Lokale.Size = New System.Drawing.Size(133, 20)
        Me.Lokale.TabIndex = 15
        '
        'RumKommentar
        '
        Me.RumKommentar.Location = New System.Drawing.Point(455, 19)
        Me.RumKommentar.Multiline = True
        Me.RumKommentar.Name = "RumKommentar"
        Me.RumKommentar.Size = New System.Drawing.Size(306, 69)
        Me.RumKommentar.TabIndex = 17
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(388, 3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(211, 25)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Opsætning af lokaler"
        '
        'RumNavnDGV
        '
        Me.RumNavnDGV.AllowUserToAddRows = False
        Me.RumNavnDGV.AllowUserToDeleteRows = False
        Me.RumNavnDGV.AllowUserToResizeColumns = False
        Me.RumNavnDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.RumNavnDGV.BackgroundColor = System.Drawing.SystemColors.ActiveBorder
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.RumNavnDGV.DefaultCellStyle = DataGridViewCellStyle1
        Me.RumNavnDGV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.RumNavnDGV.GridColor = System.Drawing.SystemColors.ActiveBorder
        Me.RumNavnDGV.Location = New System.Drawing.Point(89, 31)
        Me.RumNavnDGV.MultiSelect = False
        Me.RumNavnDGV.Name = "RumNavnDGV"
        Me.RumNavnDGV.ReadOnly = True
        Me.RumNavnDGV.RowHeadersVisible = False
        Me.RumNavnDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.RumNavnDGV.Size = New System.Drawing.Size(966, 306)
        Me.RumNavnDGV.TabIndex = 12
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.RadioButton1)
        Me.TabPage3.Controls.Add(Me.RumBox)
        Me.TabPage3.Controls.Add(Me.GemSon)
        Me.TabPage3.Controls.Add(Me.GemLor)
        Me.TabPage3.Controls.Add(Me.GemFre)
        Me.TabPage3.Controls.Add(Me.GemTor)
        Me.TabPage3.Controls.Add(Me.GemOns)
        Me.TabPage3.Controls.Add(Me.GemTir)
        Me.TabPage3.Controls.Add(Me.GemMan)
        Me.TabPage3.Controls.Add(Me.Label17)
        Me.TabPage3.Controls.Add(Me.Label16)
        Me.TabPage3.Controls.Add(Me.sonDGV)
        Me.TabPage3.Controls.Add(Me.Label15)
        Me.TabPage3.Controls.Add(Me.lorDGV)
        Me.TabPage3.Controls.Add(Me.Label14)
        Me.TabPage3.Controls.Add(Me.freDGV)
        Me.TabPage3.Controls.Add(Me.Label13)
        Me.TabPage3.Controls.Add(Me.torsDGV)
        Me.TabPage3.Controls.Add(Me.Label7)
        Me.TabPage3.Controls.Add(Me.onsDGV)
        Me.TabPage3.Controls.Add(Me.Label2)
        Me.TabPage3.Controls.Add(Me.tirsDGV)
        Me.TabPage3.Controls.Add(Me.Label1)
        Me.TabPage3.Controls.Add(Me.ManDGV)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(1176, 669)
        Me.TabPage3.TabIndex = 3
        Me.TabPage3.Text = "Lokale tilladelser"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(1030, 70)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(52, 17)
        Me.RadioButton1.TabIndex = 42
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Ingen"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RumBox
        '
        Me.RumBox.FormattingEnabled = True
        Me.RumBox.Location = New System.Drawing.Point(990, 295)
        Me.RumBox.Name = "RumBox"
        Me.RumBox.Size = New System.Drawing.Size(177, 316)
        Me.RumBox.TabIndex = 41
        '
        'GemSon
        '
        Me.GemSon.Location = New System.Drawing.Point(962, 559)
        Me.GemSon.Name = "GemSon"
        Me.GemSon.Size = New System.Drawing.Size(22, 58)
        Me.GemSon.TabIndex = 40
        Me.GemSon.Text = "G" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "e" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "m"
        Me.GemSon.UseVisualStyleBackColor = True
        '
        'GemLor
        '
        Me.GemLor.Location = New System.Drawing.Point(962, 471)
        Me.GemLor.Name = "GemLor"
        Me.GemLor.Size = New System.Drawing.Size(22, 58)
        Me.GemLor.TabIndex = 39
        Me.GemLor.Text = "G" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "e" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "m"
        Me.GemLor.UseVisualStyleBackColor = True
        '
        'GemFre
        '
        Me.GemFre.Location = New System.Drawing.Point(962, 384)
        Me.GemFre.Name = "GemFre"
        Me.GemFre.Size = New System.Drawing.Size(22, 58)
        Me.GemFre.TabIndex = 38
        Me.GemFre.Text = "G" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "e" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "m"
        Me.GemFre.UseVisualStyleBackColor = True
        '
        'GemTor
        '
        Me.GemTor.Location = New System.Drawing.Point(962, 295)
        Me.GemTor.Name = "GemTor"
        Me.GemTor.Size = New System.Drawing.Size(22, 62)
        Me.GemTor.TabIndex = 37
        Me.GemTor.Text = "G" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "e" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "m"
        Me.GemTor.UseVisualStyleBackColor = True
        '
        'GemOns
        '
        Me.GemOns.Location = New System.Drawing.Point(962, 207)
        Me.GemOns.Name = "GemOns"
        Me.GemOns.Size = New System.Drawing.Size(22, 62)
        Me.GemOns.TabIndex = 36
        Me.GemOns.Text = "G" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "e" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "m"
        Me.GemOns.UseVisualStyleBackColor = True
        '
        'GemTir
        '
        Me.GemTir.Location = New System.Drawing.Point(962, 122)
        Me.GemTir.Name = "GemTir"
        Me.GemTir.Size = New System.Drawing.Size(22, 58)
        Me.GemTir.TabIndex = 35
        Me.GemTir.Text = "G" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "e" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "m"
        Me.GemTir.UseVisualStyleBackColor = True
        '
        'GemMan
        '
        Me.GemMan.Location = New System.Drawing.Point(962, 37)
        Me.GemMan.Name = "GemMan"
        Me.GemMan.Size = New System.Drawing.Size(22, 58)
        Me.GemMan.TabIndex = 34
        Me.GemMan.Text = "G" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "e" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "m"
        Me.GemMan.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(990, 37)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(148, 26)
        Me.Label17.TabIndex = 32
        Me.Label17.Text = "Hvem skal have adgang til at " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "autobooke?"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(7, 543)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(47, 13)
        Me.Label16.TabIndex = 24
        Me.Label16.Text = "Søndag:"
        '
        'sonDGV
        '
        Me.sonDGV.AllowUserToAddRows = False
        Me.sonDGV.AllowUserToDeleteRows = False
        Me.sonDGV.AllowUserToOrderColumns = True
        Me.sonDGV.AllowUserToResizeColumns = False
        Me.sonDGV.AllowUserToResizeRows = False
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.BottomCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.SkyBlue
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.sonDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.sonDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.SkyBlue
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.sonDGV.DefaultCellStyle = DataGridViewCellStyle3
        Me.sonDGV.Location = New System.Drawing.Point(6, 559)
        Me.sonDGV.Name = "sonDGV"
        Me.sonDGV.ReadOnly = True
        Me.sonDGV.RowHeadersVisible = False
        Me.sonDGV.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.sonDGV.Size = New System.Drawing.Size(950, 58)
        Me.sonDGV.TabIndex = 23
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(7, 455)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(43, 13)
        Me.Label15.TabIndex = 22
        Me.Label15.Text = "Lørdag:"
        '
        'lorDGV
        '
        Me.lorDGV.AllowUserToAddRows = False
        Me.lorDGV.AllowUserToDeleteRows = False
        Me.lorDGV.AllowUserToOrderColumns = True
        Me.lorDGV.AllowUserToResizeColumns = False
        Me.lorDGV.AllowUserToResizeRows = False
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.BottomCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!)
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.lorDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.lorDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.SkyBlue
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.lorDGV.DefaultCellStyle = DataGridViewCellStyle5
        Me.lorDGV.Location = New System.Drawing.Point(6, 471)
        Me.lorDGV.Name = "lorDGV"
        Me.lorDGV.ReadOnly = True
        Me.lorDGV.RowHeadersVisible = False
        Me.lorDGV.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.lorDGV.Size = New System.Drawing.Size(950, 58)
        Me.lorDGV.TabIndex = 21
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(7, 368)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(43, 13)
        Me.Label14.TabIndex = 20
        Me.Label14.Text = "Fredag:"
        '
        'freDGV
        '
        Me.freDGV.AllowUserToAddRows = False
        Me.freDGV.AllowUserToDeleteRows = False
        Me.freDGV.AllowUserToOrderColumns = True
        Me.freDGV.AllowUserToResizeColumns = False
        Me.freDGV.AllowUserToResizeRows = False
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.BottomCenter
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!)
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.freDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.freDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.Color.SkyBlue
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.freDGV.DefaultCellStyle = DataGridViewCellStyle7
        Me.freDGV.Location = New System.Drawing.Point(6, 384)
        Me.freDGV.Name = "freDGV"
        Me.freDGV.ReadOnly = True
        Me.freDGV.RowHeadersVisible = False
        Me.freDGV.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.freDGV.Size = New System.Drawing.Size(950, 58)
        Me.freDGV.TabIndex = 19
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(7, 279)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(49, 13)
        Me.Label13.TabIndex = 18
        Me.Label13.Text = "Torsdag:"
        '
        'torsDGV
        '
        Me.torsDGV.AllowUserToAddRows = False
        Me.torsDGV.AllowUserToDeleteRows = False
        Me.torsDGV.AllowUserToOrderColumns = True
        Me.torsDGV.AllowUserToResizeColumns = False
        Me.torsDGV.AllowUserToResizeRows = False
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.BottomCenter
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!)
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.torsDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.torsDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.Color.SkyBlue
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.torsDGV.DefaultCellStyle = DataGridViewCellStyle9
        Me.torsDGV.Location = New System.Drawing.Point(6, 295)
        Me.torsDGV.Name = "torsDGV"
        Me.torsDGV.ReadOnly = True
        Me.torsDGV.RowHeadersVisible = False
        Me.torsDGV.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.torsDGV.Size = New System.Drawing.Size(950, 58)
        Me.torsDGV.TabIndex = 17
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(7, 191)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(47, 13)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Onsdag:"
        '
        'onsDGV
        '
        Me.onsDGV.AllowUserToAddRows = False
        Me.onsDGV.AllowUserToDeleteRows = False
        Me.onsDGV.AllowUserToOrderColumns = True
        Me.onsDGV.AllowUserToResizeColumns = False
        Me.onsDGV.AllowUserToResizeRows = False
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.BottomCenter
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!)
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.onsDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.onsDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.Color.SkyBlue
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.onsDGV.DefaultCellStyle = DataGridViewCellStyle11
        Me.onsDGV.Location = New System.Drawing.Point(6, 207)
        Me.onsDGV.Name = "onsDGV"
        Me.onsDGV.ReadOnly = True
        Me.onsDGV.RowHeadersVisible = False
        Me.onsDGV.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.onsDGV.Size = New System.Drawing.Size(950, 62)
        Me.onsDGV.TabIndex = 15
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 106)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Tirsdag:"
        '
        'tirsDGV
        '
        Me.tirsDGV.AllowUserToAddRows = False
        Me.tirsDGV.AllowUserToDeleteRows = False
        Me.tirsDGV.AllowUserToOrderColumns = True
        Me.tirsDGV.AllowUserToResizeColumns = False
        Me.tirsDGV.AllowUserToResizeRows = False
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.BottomCenter
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!)
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.tirsDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.tirsDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.Color.SkyBlue
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.tirsDGV.DefaultCellStyle = DataGridViewCellStyle13
        Me.tirsDGV.Location = New System.Drawing.Point(6, 122)
        Me.tirsDGV.Name = "tirsDGV"
        Me.tirsDGV.ReadOnly = True
        Me.tirsDGV.RowHeadersVisible = False
        Me.tirsDGV.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.tirsDGV.Size = New System.Drawing.Size(950, 58)
        Me.tirsDGV.TabIndex = 13
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Mandag:"
        '
        'ManDGV
        '
        Me.ManDGV.AllowUserToAddRows = False
        Me.ManDGV.AllowUserToDeleteRows = False
        Me.ManDGV.AllowUserToOrderColumns = True
        Me.ManDGV.AllowUserToResizeColumns = False
        Me.ManDGV.AllowUserToResizeRows = False
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.BottomCenter
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!)
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ManDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.ManDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.Color.SkyBlue
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ManDGV.DefaultCellStyle = DataGridViewCellStyle15
        Me.ManDGV.Location = New System.Drawing.Point(6, 37)
        Me.ManDGV.Name = "ManDGV"
        Me.ManDGV.ReadOnly = True
        Me.ManDGV.RowHeadersVisible = False
        Me.ManDGV.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.ManDGV.Size = New System.Drawing.Size(950, 58)
        Me.ManDGV.TabIndex = 11
        '
        'Programmer
        '
        Me.Programmer.Controls.Add(Me.Opret_Nyt_Program)
        Me.Programmer.Controls.Add(Me.Panel1)
        Me.Programmer.Controls.Add(Me.Redigere_Program)
        Me.Programmer.Controls.Add(Me.ProgrammerDGV)
        Me.Programmer.Location = New System.Drawing.Point(4, 22)
        Me.Programmer.Name = "Programmer"
        Me.Programmer.Padding = New System.Windows.Forms.Padding(3)
        Me.Programmer.Size = New System.Drawing.Size(1176, 669)
        Me.Programmer.TabIndex = 4
        Me.Programmer.Text = "Programmer"
        Me.Programmer.UseVisualStyleBackColor = True
        '
        'Opret_Nyt_Program
        '
        Me.Opret_Nyt_Program.Location = New System.Drawing.Point(982, 477)
        Me.Opret_Nyt_Program.Name = "Opret_Nyt_Program"
        Me.Opret_Nyt_Program.Size = New System.Drawing.Size(75, 23)
        Me.Opret_Nyt_Program.TabIndex = 32
        Me.Opret_Nyt_Program.Text = "Opret nyt"
        Me.Opret_Nyt_Program.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Panel1.Controls.Add(Me.Ressourcer)
        Me.Panel1.Controls.Add(Me.RessourceListBox1)
        Me.Panel1.Controls.Add(Me.Indsat_personale_fra_funktion)
        Me.Panel1.Controls.Add(Me.Cancel_program)
        Me.Panel1.Controls.Add(Me.Program)
        Me.Panel1.Controls.Add(Me.Personale)
        Me.Panel1.Controls.Add(Me.Label23)
        Me.Panel1.Controls.Add(Me.Label18)
        Me.Panel1.Controls.Add(Me.Label22)
        Me.Panel1.Controls.Add(Me.CheckBox2)
        Me.Panel1.Controls.Add(Me.Label21)
        Me.Panel1.Controls.Add(Me.CheckBox1)
        Me.Panel1.Controls.Add(Me.ArbPlan)
        Me.Panel1.Controls.Add(Me.Slet_Program)
        Me.Panel1.Controls.Add(Me.Label20)
        Me.Panel1.Controls.Add(Me.OK_Program)
        Me.Panel1.Controls.Add(Me.Funktion)
        Me.Panel1.Controls.Add(Me.Lokale1)
        Me.Panel1.Controls.Add(Me.Label19)
        Me.Panel1.Enabled = False
        Me.Panel1.Location = New System.Drawing.Point(864, 6)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(209, 465)
        Me.Panel1.TabIndex = 31
        '
        'Ressourcer
        '
        Me.Ressourcer.AutoSize = True
        Me.Ressourcer.Location = New System.Drawing.Point(10, 261)
        Me.Ressourcer.Name = "Ressourcer"
        Me.Ressourcer.Size = New System.Drawing.Size(131, 26)
        Me.Ressourcer.TabIndex = 36
        Me.Ressourcer.Text = "Ressourcer der kræves til " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "dette program:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'RessourceListBox1
        '
        Me.RessourceListBox1.CheckOnClick = True
        Me.RessourceListBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RessourceListBox1.FormattingEnabled = True
        Me.RessourceListBox1.Location = New System.Drawing.Point(13, 290)
        Me.RessourceListBox1.Name = "RessourceListBox1"
        Me.RessourceListBox1.Size = New System.Drawing.Size(186, 94)
        Me.RessourceListBox1.TabIndex = 35
        '
        'Indsat_personale_fra_funktion
        '
        Me.Indsat_personale_fra_funktion.AutoSize = True
        Me.Indsat_personale_fra_funktion.Checked = True
        Me.Indsat_personale_fra_funktion.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Indsat_personale_fra_funktion.Location = New System.Drawing.Point(13, 118)
        Me.Indsat_personale_fra_funktion.Name = "Indsat_personale_fra_funktion"
        Me.Indsat_personale_fra_funktion.Size = New System.Drawing.Size(190, 17)
        Me.Indsat_personale_fra_funktion.TabIndex = 34
        Me.Indsat_personale_fra_funktion.Text = "Indsæt alt personale fra funktionen"
        Me.Indsat_personale_fra_funktion.UseVisualStyleBackColor = True
        '
        'Cancel_program
        '
        Me.Cancel_program.Location = New System.Drawing.Point(83, 414)
        Me.Cancel_program.Name = "Cancel_program"
        Me.Cancel_program.Size = New System.Drawing.Size(63, 23)
        Me.Cancel_program.TabIndex = 33
        Me.Cancel_program.Text = "Cancel"
        Me.Cancel_program.UseVisualStyleBackColor = True
        '
        'Program
        '
        Me.Program.Location = New System.Drawing.Point(76, 25)
        Me.Program.Name = "Program"
        Me.Program.ReadOnly = True
        Me.Program.Size = New System.Drawing.Size(121, 20)
        Me.Program.TabIndex = 17
        '
        'Personale
        '
        Me.Personale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Personale.Enabled = False
        Me.Personale.FormattingEnabled = True
        Me.Personale.Location = New System.Drawing.Point(76, 160)
        Me.Personale.Name = "Personale"
        Me.Personale.Size = New System.Drawing.Size(121, 21)
        Me.Personale.TabIndex = 30
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(49, 6)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(115, 16)
        Me.Label23.TabIndex = 16
        Me.Label23.Text = "Ændre program"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Enabled = False
        Me.Label18.Location = New System.Drawing.Point(10, 163)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(36, 13)
        Me.Label18.TabIndex = 29
        Me.Label18.Text = "Navn:"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(10, 28)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(49, 13)
        Me.Label22.TabIndex = 18
        Me.Label22.Text = "Program:"
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.Location = New System.Drawing.Point(13, 140)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(155, 17)
        Me.CheckBox2.TabIndex = 28
        Me.CheckBox2.Text = "Knyttes ikke til et personale"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(10, 68)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(65, 13)
        Me.Label21.TabIndex = 19
        Me.Label21.Text = "Arbejdsplan:"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(13, 187)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(137, 17)
        Me.CheckBox1.TabIndex = 27
        Me.CheckBox1.Text = "Knyttes ikke til et lokale"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'ArbPlan
        '
        Me.ArbPlan.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ArbPlan.FormattingEnabled = True
        Me.ArbPlan.Location = New System.Drawing.Point(76, 65)
        Me.ArbPlan.Name = "ArbPlan"
        Me.ArbPlan.Size = New System.Drawing.Size(121, 21)
        Me.ArbPlan.TabIndex = 20
        '
        'Slet_Program
        '
        Me.Slet_Program.Location = New System.Drawing.Point(152, 414)
        Me.Slet_Program.Name = "Slet_Program"
        Me.Slet_Program.Size = New System.Drawing.Size(43, 23)
        Me.Slet_Program.TabIndex = 26
        Me.Slet_Program.Text = "Slet"
        Me.Slet_Program.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(10, 95)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(51, 13)
        Me.Label20.TabIndex = 21
        Me.Label20.Text = "Funktion:"
        '
        'OK_Program
        '
        Me.OK_Program.Location = New System.Drawing.Point(11, 414)
        Me.OK_Program.Name = "OK_Program"
        Me.OK_Program.Size = New System.Drawing.Size(66, 23)
        Me.OK_Program.TabIndex = 25
        Me.OK_Program.Text = "OK"
        Me.OK_Program.UseVisualStyleBackColor = True
        '
        'Funktion
        '
        Me.Funktion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Funktion.FormattingEnabled = True
        Me.Funktion.Location = New System.Drawing.Point(76, 92)
        Me.Funktion.Name = "Funktion"
        Me.Funktion.Size = New System.Drawing.Size(121, 21)
        Me.Funktion.TabIndex = 22
        '
        'Lokale1
        '
        Me.Lokale1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Lokale1.Enabled = False
        Me.Lokale1.FormattingEnabled = True
        Me.Lokale1.Location = New System.Drawing.Point(78, 207)
        Me.Lokale1.Name = "Lokale1"
        Me.Lokale1.Size = New System.Drawing.Size(121, 21)
        Me.Lokale1.TabIndex = 24
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Enabled = False
        Me.Label19.Location = New System.Drawing.Point(12, 210)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(67, 13)
        Me.Label19.TabIndex = 23
        Me.Label19.Text = "Skal i lokale:"
        '
        'Redigere_Program
        '
        Me.Redigere_Program.Location = New System.Drawing.Point(901, 478)
        Me.Redigere_Program.Name = "Redigere_Program"
        Me.Redigere_Program.Size = New System.Drawing.Size(75, 23)
        Me.Redigere_Program.TabIndex = 31
        Me.Redigere_Program.Text = "Redigere"
        Me.Redigere_Program.UseVisualStyleBackColor = True
        '
        'ProgrammerDGV
        '
        Me.ProgrammerDGV.AllowUserToAddRows = False
        Me.ProgrammerDGV.AllowUserToDeleteRows = False
        Me.ProgrammerDGV.AllowUserToResizeColumns = False
        Me.ProgrammerDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.ProgrammerDGV.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.ProgrammerDGV.BackgroundColor = System.Drawing.SystemColors.ActiveBorder
        Me.ProgrammerDGV.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ProgrammerDGV.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.ProgrammerDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle16.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle16.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ProgrammerDGV.DefaultCellStyle = DataGridViewCellStyle16
        Me.ProgrammerDGV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.ProgrammerDGV.GridColor = System.Drawing.SystemColors.ActiveBorder
        Me.ProgrammerDGV.Location = New System.Drawing.Point(6, 6)
        Me.ProgrammerDGV.MultiSelect = False
        Me.ProgrammerDGV.Name = "ProgrammerDGV"
        Me.ProgrammerDGV.ReadOnly = True
        Me.ProgrammerDGV.RowHeadersVisible = False
        Me.ProgrammerDGV.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.ProgrammerDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.ProgrammerDGV.Size = New System.Drawing.Size(852, 657)
        Me.ProgrammerDGV.TabIndex = 13
        '
        'Storskærm
        '
        Me.Storskærm.Controls.Add(Me.Navndisplay)
        Me.Storskærm.Controls.Add(Me.Gem_farvevalg)
        Me.Storskærm.Controls.Add(Me.OpstartCombo)
        Me.Storskærm.Controls.Add(Me.GroupBox1)
        Me.Storskærm.Location = New System.Drawing.Point(4, 22)
        Me.Storskærm.Name = "Storskærm"
        Me.Storskærm.Padding = New System.Windows.Forms.Padding(3)
        Me.Storskærm.Size = New System.Drawing.Size(1176, 669)
        Me.Storskærm.TabIndex = 5
        Me.Storskærm.Text = "Storskærm"
        Me.Storskærm.UseVisualStyleBackColor = True
        '
        'Navndisplay
        '
        Me.Navndisplay.Controls.Add(Me.Label31)
        Me.Navndisplay.Controls.Add(Me.Tal_tidslinie)
        Me.Navndisplay.Controls.Add(Me.Label30)
        Me.Navndisplay.Controls.Add(Me.Label29)
        Me.Navndisplay.Controls.Add(Me.Tekst_uden_pic_fed)
        Me.Navndisplay.Controls.Add(Me.Tekst_uden_pic_str)
        Me.Navndisplay.Controls.Add(Me.Tekst_uden_pic_color)
        Me.Navndisplay.Controls.Add(Me.Label28)
        Me.Navndisplay.Controls.Add(Me.BgFarve)
        Me.Navndisplay.Controls.Add(Me.Label9)
        Me.Navndisplay.Controls.Add(Me.Label12)
        Me.Navndisplay.Controls.Add(Me.Rum_fed)
        Me.Navndisplay.Controls.Add(Me.Label24)
        Me.Navndisplay.Controls.Add(Me.Program_fed)
        Me.Navndisplay.Controls.Add(Me.Label25)
        Me.Navndisplay.Controls.Add(Me.BgFarve_enkelt)
        Me.Navndisplay.Controls.Add(Me.bg)
        Me.Navndisplay.Controls.Add(Me.Rum_Tekst_farve)
        Me.Navndisplay.Controls.Add(Me.Navnstr)
        Me.Navndisplay.Controls.Add(Me.Program_farve)
        Me.Navndisplay.Controls.Add(Me.Navnfarve)
        Me.Navndisplay.Controls.Add(Me.Rum_tekst_str)
        Me.Navndisplay.Controls.Add(Me.Na)
        Me.Navndisplay.Controls.Add(Me.Program_tekst_str)
        Me.Navndisplay.Controls.Add(Me.Bg_farve_enkelt_person)
        Me.Navndisplay.Controls.Add(Me.Label26)
        Me.Navndisplay.Controls.Add(Me.Label27)
        Me.Navndisplay.Controls.Add(Me.Tidslinie_farve)
        Me.Navndisplay.Location = New System.Drawing.Point(20, 137)
        Me.Navndisplay.Name = "Navndisplay"
        Me.Navndisplay.Size = New System.Drawing.Size(777, 285)
        Me.Navndisplay.TabIndex = 26
        Me.Navndisplay.TabStop = False
        Me.Navndisplay.Text = "Farve"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(112, 259)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(80, 13)
        Me.Label31.TabIndex = 31
        Me.Label31.Text = "Tal på tidslinien"
        '
        'Tal_tidslinie
        '
        Me.Tal_tidslinie.Location = New System.Drawing.Point(81, 251)
        Me.Tal_tidslinie.Name = "Tal_tidslinie"
        Me.Tal_tidslinie.Size = New System.Drawing.Size(25, 21)
        Me.Tal_tidslinie.TabIndex = 32
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(14, 16)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(23, 13)
        Me.Label30.TabIndex = 30
        Me.Label30.Text = "Str."
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(55, 16)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(25, 13)
        Me.Label29.TabIndex = 29
        Me.Label29.Text = "Fed"
        '
        'Tekst_uden_pic_fed
        '
        Me.Tekst_uden_pic_fed.AutoSize = True
        Me.Tekst_uden_pic_fed.Location = New System.Drawing.Point(58, 204)
        Me.Tekst_uden_pic_fed.Name = "Tekst_uden_pic_fed"
        Me.Tekst_uden_pic_fed.Size = New System.Drawing.Size(15, 14)
        Me.Tekst_uden_pic_fed.TabIndex = 28
        Me.Tekst_uden_pic_fed.UseVisualStyleBackColor = True
        '
        'Tekst_uden_pic_str
        '
        Me.Tekst_uden_pic_str.Location = New System.Drawing.Point(11, 198)
        Me.Tekst_uden_pic_str.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.Tekst_uden_pic_str.Minimum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.Tekst_uden_pic_str.Name = "Tekst_uden_pic_str"
        Me.Tekst_uden_pic_str.Size = New System.Drawing.Size(37, 20)
        Me.Tekst_uden_pic_str.TabIndex = 27
        Me.Tekst_uden_pic_str.Value = New Decimal(New Integer() {6, 0, 0, 0})
        '
        'Tekst_uden_pic_color
        '
        Me.Tekst_uden_pic_color.Location = New System.Drawing.Point(81, 197)
        Me.Tekst_uden_pic_color.Name = "Tekst_uden_pic_color"
        Me.Tekst_uden_pic_color.Size = New System.Drawing.Size(25, 21)
        Me.Tekst_uden_pic_color.TabIndex = 26
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(112, 205)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(94, 13)
        Me.Label28.TabIndex = 25
        Me.Label28.Text = "Tekst uden billede"
        '
        'BgFarve
        '
        Me.BgFarve.Location = New System.Drawing.Point(81, 35)
        Me.BgFarve.Name = "BgFarve"
        Me.BgFarve.Size = New System.Drawing.Size(25, 21)
        Me.BgFarve.TabIndex = 8
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(111, 43)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(82, 13)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Baggrundsfarve"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(111, 70)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(170, 13)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "Baggrundsfarve på enkelt funktion"
        '
        'Rum_fed
        '
        Me.Rum_fed.AutoSize = True
        Me.Rum_fed.Location = New System.Drawing.Point(58, 124)
        Me.Rum_fed.Name = "Rum_fed"
        Me.Rum_fed.Size = New System.Drawing.Size(15, 14)
        Me.Rum_fed.TabIndex = 24
        Me.Rum_fed.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(112, 125)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(78, 13)
        Me.Label24.TabIndex = 4
        Me.Label24.Text = "Rum / funktion"
        '
        'Program_fed
        '
        Me.Program_fed.AutoSize = True
        Me.Program_fed.Location = New System.Drawing.Point(58, 151)
        Me.Program_fed.Name = "Program_fed"
        Me.Program_fed.Size = New System.Drawing.Size(15, 14)
        Me.Program_fed.TabIndex = 23
        Me.Program_fed.UseVisualStyleBackColor = True
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(112, 152)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(73, 13)
        Me.Label25.TabIndex = 5
        Me.Label25.Text = "Program navn"
        '
        'BgFarve_enkelt
        '
        Me.BgFarve_enkelt.Location = New System.Drawing.Point(81, 62)
        Me.BgFarve_enkelt.Name = "BgFarve_enkelt"
        Me.BgFarve_enkelt.Size = New System.Drawing.Size(25, 21)
        Me.BgFarve_enkelt.TabIndex = 9
        '
        'bg
        '
        Me.bg.Controls.Add(Me.enkeltfarve)
        Me.bg.Location = New System.Drawing.Point(404, 35)
        Me.bg.Name = "bg"
        Me.bg.Size = New System.Drawing.Size(345, 198)
        Me.bg.TabIndex = 21
        '
        'enkeltfarve
        '
        Me.enkeltfarve.Controls.Add(Me.Tal_tidslinie1)
        Me.enkeltfarve.Controls.Add(Me.Tidslinie_farve2)
        Me.enkeltfarve.Controls.Add(Me.Tidslinie_farve1)
        Me.enkeltfarve.Controls.Add(Me.Pg_farve)
        Me.enkeltfarve.Controls.Add(Me.Rum_farve)
        Me.enkeltfarve.Controls.Add(Me.Farve_enkelt_person)
        Me.enkeltfarve.Location = New System.Drawing.Point(8, 8)
        Me.enkeltfarve.Name = "enkeltfarve"
        Me.enkeltfarve.Size = New System.Drawing.Size(205, 149)
        Me.enkeltfarve.TabIndex = 22
        '
        'Tal_tidslinie1
        '
        Me.Tal_tidslinie1.AutoSize = True
        Me.Tal_tidslinie1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tal_tidslinie1.Location = New System.Drawing.Point(64, 138)
        Me.Tal_tidslinie1.Name = "Tal_tidslinie1"
        Me.Tal_tidslinie1.Size = New System.Drawing.Size(15, 9)
        Me.Tal_tidslinie1.TabIndex = 26
        Me.Tal_tidslinie1.Text = "12"
        '
        'Tidslinie_farve2
        '
        Me.Tidslinie_farve2.Location = New System.Drawing.Point(75, 137)
        Me.Tidslinie_farve2.Name = "Tidslinie_farve2"
        Me.Tidslinie_farve2.Size = New System.Drawing.Size(37, 10)
        Me.Tidslinie_farve2.TabIndex = 25
        '
        'Tidslinie_farve1
        '
        Me.Tidslinie_farve1.Location = New System.Drawing.Point(25, 137)
        Me.Tidslinie_farve1.Name = "Tidslinie_farve1"
        Me.Tidslinie_farve1.Size = New System.Drawing.Size(37, 10)
        Me.Tidslinie_farve1.TabIndex = 24
        '
        'Pg_farve
        '
        Me.Pg_farve.AutoSize = True
        Me.Pg_farve.Location = New System.Drawing.Point(85, 15)
        Me.Pg_farve.Name = "Pg_farve"
        Me.Pg_farve.Size = New System.Drawing.Size(27, 13)
        Me.Pg_farve.TabIndex = 24
        Me.Pg_farve.Text = "Hvp"
        '
        'Rum_farve
        '
        Me.Rum_farve.AutoSize = True
        Me.Rum_farve.Location = New System.Drawing.Point(63, 2)
        Me.Rum_farve.Name = "Rum_farve"
        Me.Rum_farve.Size = New System.Drawing.Size(71, 13)
        Me.Rum_farve.TabIndex = 22
        Me.Rum_farve.Text = "Lokale 40 FG"
        '
        'Farve_enkelt_person
        '
        Me.Farve_enkelt_person.Controls.Add(Me.Navn)
        Me.Farve_enkelt_person.Location = New System.Drawing.Point(16, 35)
        Me.Farve_enkelt_person.Name = "Farve_enkelt_person"
        Me.Farve_enkelt_person.Size = New System.Drawing.Size(156, 60)
        Me.Farve_enkelt_person.TabIndex = 23
        '
        'Navn
        '
        Me.Navn.AutoSize = True
        Me.Navn.Location = New System.Drawing.Point(63, 29)
        Me.Navn.Name = "Navn"
        Me.Navn.Size = New System.Drawing.Size(33, 13)
        Me.Navn.TabIndex = 26
        Me.Navn.Text = "Navn"
        '
        'Rum_Tekst_farve
        '
        Me.Rum_Tekst_farve.Location = New System.Drawing.Point(81, 117)
        Me.Rum_Tekst_farve.Name = "Rum_Tekst_farve"
        Me.Rum_Tekst_farve.Size = New System.Drawing.Size(25, 21)
        Me.Rum_Tekst_farve.TabIndex = 10
        '
        'Navnstr
        '
        Me.Navnstr.Location = New System.Drawing.Point(11, 172)
        Me.Navnstr.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.Navnstr.Minimum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.Navnstr.Name = "Navnstr"
        Me.Navnstr.Size = New System.Drawing.Size(37, 20)
        Me.Navnstr.TabIndex = 20
        Me.Navnstr.Value = New Decimal(New Integer() {6, 0, 0, 0})
        '
        'Program_farve
        '
        Me.Program_farve.Location = New System.Drawing.Point(81, 144)
        Me.Program_farve.Name = "Program_farve"
        Me.Program_farve.Size = New System.Drawing.Size(25, 21)
        Me.Program_farve.TabIndex = 11
        '
        'Navnfarve
        '
        Me.Navnfarve.Location = New System.Drawing.Point(81, 171)
        Me.Navnfarve.Name = "Navnfarve"
        Me.Navnfarve.Size = New System.Drawing.Size(25, 21)
        Me.Navnfarve.TabIndex = 19
        '
        'Rum_tekst_str
        '
        Me.Rum_tekst_str.Location = New System.Drawing.Point(11, 118)
        Me.Rum_tekst_str.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.Rum_tekst_str.Minimum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.Rum_tekst_str.Name = "Rum_tekst_str"
        Me.Rum_tekst_str.Size = New System.Drawing.Size(37, 20)
        Me.Rum_tekst_str.TabIndex = 12
        Me.Rum_tekst_str.Value = New Decimal(New Integer() {6, 0, 0, 0})
        '
        'Na
        '
        Me.Na.AutoSize = True
        Me.Na.Location = New System.Drawing.Point(112, 179)
        Me.Na.Name = "Na"
        Me.Na.Size = New System.Drawing.Size(61, 13)
        Me.Na.TabIndex = 18
        Me.Na.Text = "Navn && titel"
        '
        'Program_tekst_str
        '
        Me.Program_tekst_str.Location = New System.Drawing.Point(11, 145)
        Me.Program_tekst_str.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.Program_tekst_str.Minimum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.Program_tekst_str.Name = "Program_tekst_str"
        Me.Program_tekst_str.Size = New System.Drawing.Size(37, 20)
        Me.Program_tekst_str.TabIndex = 13
        Me.Program_tekst_str.Value = New Decimal(New Integer() {6, 0, 0, 0})
        '
        'Bg_farve_enkelt_person
        '
        Me.Bg_farve_enkelt_person.Location = New System.Drawing.Point(81, 90)
        Me.Bg_farve_enkelt_person.Name = "Bg_farve_enkelt_person"
        Me.Bg_farve_enkelt_person.Size = New System.Drawing.Size(25, 21)
        Me.Bg_farve_enkelt_person.TabIndex = 17
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(112, 232)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(152, 13)
        Me.Label26.TabIndex = 14
        Me.Label26.Text = "Importeret bookinger i tidslinien"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(111, 98)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(164, 13)
        Me.Label27.TabIndex = 16
        Me.Label27.Text = "Baggrundsfarve på enkelt person"
        '
        'Tidslinie_farve
        '
        Me.Tidslinie_farve.Location = New System.Drawing.Point(81, 224)
        Me.Tidslinie_farve.Name = "Tidslinie_farve"
        Me.Tidslinie_farve.Size = New System.Drawing.Size(25, 21)
        Me.Tidslinie_farve.TabIndex = 15
        '
        'Gem_farvevalg
        '
        Me.Gem_farvevalg.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Gem_farvevalg.Location = New System.Drawing.Point(498, 451)
        Me.Gem_farvevalg.Name = "Gem_farvevalg"
        Me.Gem_farvevalg.Size = New System.Drawing.Size(231, 82)
        Me.Gem_farvevalg.TabIndex = 25
        Me.Gem_farvevalg.Text = "Opdater"
        Me.Gem_farvevalg.UseVisualStyleBackColor = True
        '
        'OpstartCombo
        '
        Me.OpstartCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.OpstartCombo.FormattingEnabled = True
        Me.OpstartCombo.Location = New System.Drawing.Point(385, 24)
        Me.OpstartCombo.Name = "OpstartCombo"
        Me.OpstartCombo.Size = New System.Drawing.Size(333, 21)
        Me.OpstartCombo.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Opstart_skarm)
        Me.GroupBox1.Location = New System.Drawing.Point(20, 84)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(298, 47)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Opstart"
        '
        'Opstart_skarm
        '
        Me.Opstart_skarm.AutoSize = True
        Me.Opstart_skarm.Location = New System.Drawing.Point(17, 19)
        Me.Opstart_skarm.Name = "Opstart_skarm"
        Me.Opstart_skarm.Size = New System.Drawing.Size(275, 17)
        Me.Opstart_skarm.TabIndex = 0
        Me.Opstart_skarm.Text = "Automatisk opstart på storskærm fra denne computer"
        Me.Opstart_skarm.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 1
        '
        'AdminPlaner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1211, 719)
        Me.Controls.Add(Me.Tilpas_lokale)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "AdminPlaner"
        Me.Text = "AdminPlaner"
        CType(Me.RumOversigtDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tilpas_lokale.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.PanelRette.ResumeLayout(False)
        Me.PanelNytLokale.ResumeLayout(False)
        Me.PanelRette_Nyt.ResumeLayout(False)
        Me.PanelRetteRum.ResumeLayout(False)
        Me.PanelRetteRum.PerformLayout()
        CType(Me.RumNavnDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.sonDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lorDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.freDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.torsDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.onsDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tirsDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ManDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Programmer.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.ProgrammerDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Storskærm.ResumeLayout(False)
        Me.Navndisplay.ResumeLayout(False)
        Me.Navndisplay.PerformLayout()
        CType(Me.Tekst_uden_pic_str, System.ComponentModel.ISupportInitialize).EndInit()
        Me.bg.ResumeLayout(False)
        Me.enkeltfarve.ResumeLayout(False)
        Me.enkeltfarve.PerformLayout()
        Me.Farve_enkelt_person.ResumeLayout(False)
        Me.Farve_enkelt_person.PerformLayout()
        CType(Me.Navnstr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Rum_tekst_str, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Program_tekst_str, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
