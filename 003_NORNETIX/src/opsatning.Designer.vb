Partial Class opsatning
    Inherits System.Windows.Forms.Form

    'VIGTIGT: Den følgende procedure kræves af Windows Form Designer
    'Windows Form Designer kan bruges til at redigere den.
    'Brug ikke kodeeditoren til at redigere den.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel_Profil = New System.Windows.Forms.Panel()
        Me.Label_Profil = New System.Windows.Forms.Label()
        Me.ComboBox_Profil = New System.Windows.Forms.ComboBox()
        Me.Button_NyProfil = New System.Windows.Forms.Button()
        Me.Button_OmdoebProfil = New System.Windows.Forms.Button()
        Me.Button_SletProfil = New System.Windows.Forms.Button()
        Me.Button_Indstillinger = New System.Windows.Forms.Button()
        Me.PanelMaster = New System.Windows.Forms.Panel()
        Me.Label_Vagter = New System.Windows.Forms.Label()
        Me.ListBox_Vagter = New System.Windows.Forms.ListBox()
        Me.Button_NyVagt = New System.Windows.Forms.Button()
        Me.Button_SletVagt = New System.Windows.Forms.Button()
        Me.Button_FlytOp = New System.Windows.Forms.Button()
        Me.Button_FlytNed = New System.Windows.Forms.Button()
        Me.PanelDetail = New System.Windows.Forms.Panel()
        Me.ScrollPanel = New System.Windows.Forms.Panel()
        Me.GroupBox_Grund = New System.Windows.Forms.GroupBox()
        Me.Button_ConfigureDayGroups = New System.Windows.Forms.Button()
        Me.CheckBox_Activ = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CheckBox_BalanceDay = New System.Windows.Forms.CheckBox()
        Me.CheckBox_HeavyDuty = New System.Windows.Forms.CheckBox()
        Me.ComboBoxFunktion = New System.Windows.Forms.ComboBox()
        Me.CheckBox_IndlaesBemanding = New System.Windows.Forms.CheckBox()
        Me.Label_Navn = New System.Windows.Forms.Label()
        Me.TextBox_Navn = New System.Windows.Forms.TextBox()
        Me.Label_Farve = New System.Windows.Forms.Label()
        Me.Panel_FarvePreview = New System.Windows.Forms.Panel()
        Me.Button_VaelgFarve = New System.Windows.Forms.Button()
        Me.CheckBox_PairShift = New System.Windows.Forms.CheckBox()
        Me.GroupBox_Tid = New System.Windows.Forms.GroupBox()
        Me.Tid1 = New System.Windows.Forms.TextBox()
        Me.Tid2 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label_Start = New System.Windows.Forms.Label()
        Me.GroupBox_Ugedage = New System.Windows.Forms.GroupBox()
        Me.TableLayout_Ugedage = New System.Windows.Forms.TableLayoutPanel()
        Me.CheckBox_ToUger = New System.Windows.Forms.CheckBox()
        Me.CheckBox_SammeKodeAlleDage = New System.Windows.Forms.CheckBox()
        Me.Label_UgeplanKode = New System.Windows.Forms.Label()
        Me.ComboBox_UgeplanKode = New System.Windows.Forms.ComboBox()
        Me.Panel_UgeplanKoder = New System.Windows.Forms.Panel()
        Me.Label_UgeplanKode_Man = New System.Windows.Forms.Label()
        Me.ComboBox_UgeplanKode_Man = New System.Windows.Forms.ComboBox()
        Me.Label_UgeplanKode_Tir = New System.Windows.Forms.Label()
        Me.ComboBox_UgeplanKode_Tir = New System.Windows.Forms.ComboBox()
        Me.Label_UgeplanKode_Ons = New System.Windows.Forms.Label()
        Me.ComboBox_UgeplanKode_Ons = New System.Windows.Forms.ComboBox()
        Me.Label_UgeplanKode_Tor = New System.Windows.Forms.Label()
        Me.ComboBox_UgeplanKode_Tor = New System.Windows.Forms.ComboBox()
        Me.Label_UgeplanKode_Fre = New System.Windows.Forms.Label()
        Me.ComboBox_UgeplanKode_Fre = New System.Windows.Forms.ComboBox()
        Me.Label_UgeplanKode_Lor = New System.Windows.Forms.Label()
        Me.ComboBox_UgeplanKode_Lor = New System.Windows.Forms.ComboBox()
        Me.Label_UgeplanKode_Son = New System.Windows.Forms.Label()
        Me.ComboBox_UgeplanKode_Son = New System.Windows.Forms.ComboBox()
        Me.GroupBox_Regler = New System.Windows.Forms.GroupBox()
        Me.CheckBox_NextDayOff = New System.Windows.Forms.CheckBox()
        Me.CheckBox_BFFriBefore = New System.Windows.Forms.CheckBox()
        Me.CheckBox_BFMonAfter = New System.Windows.Forms.CheckBox()
        Me.GroupBox_KompetenceNiveau = New System.Windows.Forms.GroupBox()
        Me.Label_KompetenceInfo = New System.Windows.Forms.Label()
        Me.ListBox_KompetenceNiveau = New System.Windows.Forms.ListBox()
        Me.Button_TilfoejKompetenceNiveau = New System.Windows.Forms.Button()
        Me.Button_RedigerKompetenceNiveau = New System.Windows.Forms.Button()
        Me.Button_SletKompetenceNiveau = New System.Windows.Forms.Button()
        Me.Button_FlytKompetenceOp = New System.Windows.Forms.Button()
        Me.Button_FlytKompetenceNed = New System.Windows.Forms.Button()
        Me.CheckBox_AllowFallback = New System.Windows.Forms.CheckBox()
        Me.Button_Gem = New System.Windows.Forms.Button()
        Me.Button_Fortryd = New System.Windows.Forms.Button()
        Me.Button_PatternRegler = New System.Windows.Forms.Button()
        Me.Button_BlockPreferences = New System.Windows.Forms.Button()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.Panel_Profil.SuspendLayout()
        Me.PanelMaster.SuspendLayout()
        Me.PanelDetail.SuspendLayout()
        Me.ScrollPanel.SuspendLayout()
        Me.GroupBox_Grund.SuspendLayout()
        Me.GroupBox_Tid.SuspendLayout()
        Me.GroupBox_Ugedage.SuspendLayout()
        Me.Panel_UgeplanKoder.SuspendLayout()
        Me.GroupBox_Regler.SuspendLayout()
        Me.GroupBox_KompetenceNiveau.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel_Profil
        '
        Me.Panel_Profil.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_Profil.Controls.Add(Me.Label_Profil)
        Me.Panel_Profil.Controls.Add(Me.ComboBox_Profil)
        Me.Panel_Profil.Controls.Add(Me.Button_NyProfil)
        Me.Panel_Profil.Controls.Add(Me.Button_OmdoebProfil)
        Me.Panel_Profil.Controls.Add(Me.Button_SletProfil)
        Me.Panel_Profil.Controls.Add(Me.Button_Indstillinger)
        Me.Panel_Profil.Controls.Add(Me.Button_PatternRegler)
        Me.Panel_Profil.Controls.Add(Me.Button_BlockPreferences)
        Me.Panel_Profil.Location = New System.Drawing.Point(10, 10)
        Me.Panel_Profil.Name = "Panel_Profil"
        Me.Panel_Profil.Size = New System.Drawing.Size(1200, 50)
        Me.Panel_Profil.TabIndex = 0
        '
        'Label_Profil
        '
        Me.Label_Profil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label_Profil.Location = New System.Drawing.Point(10, 15)
        Me.Label_Profil.Name = "Label_Profil"
        Me.Label_Profil.Size = New System.Drawing.Size(80, 20)
        Me.Label_Profil.TabIndex = 0
        Me.Label_Profil.Text = "Vagt-profil:"
        '
        'ComboBox_Profil
        '
        Me.ComboBox_Profil.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Profil.Location = New System.Drawing.Point(100, 12)
        Me.ComboBox_Profil.Name = "ComboBox_Profil"
        Me.ComboBox_Profil.Size = New System.Drawing.Size(250, 28)
        Me.ComboBox_Profil.TabIndex = 1
        '
        'Button_NyProfil
        '
        Me.Button_NyProfil.Location = New System.Drawing.Point(360, 11)
        Me.Button_NyProfil.Name = "Button_NyProfil"
        Me.Button_NyProfil.Size = New System.Drawing.Size(100, 30)
        Me.Button_NyProfil.TabIndex = 2
        Me.Button_NyProfil.Text = "+ Ny profil"
        '
        'Button_OmdoebProfil
        '
        Me.Button_OmdoebProfil.Location = New System.Drawing.Point(470, 11)
        Me.Button_OmdoebProfil.Name = "Button_OmdoebProfil"
        Me.Button_OmdoebProfil.Size = New System.Drawing.Size(100, 30)
        Me.Button_OmdoebProfil.TabIndex = 3
        Me.Button_OmdoebProfil.Text = "Omdøb"
        '
        'Button_SletProfil
        '
        Me.Button_SletProfil.Location = New System.Drawing.Point(580, 11)
        Me.Button_SletProfil.Name = "Button_SletProfil"
        Me.Button_SletProfil.Size = New System.Drawing.Size(100, 30)
        Me.Button_SletProfil.TabIndex = 4
        Me.Button_SletProfil.Text = "- Slet profil"
        '
        'Button_Indstillinger
        '
        Me.Button_Indstillinger.Location = New System.Drawing.Point(700, 11)
        Me.Button_Indstillinger.Name = "Button_Indstillinger"
        Me.Button_Indstillinger.Size = New System.Drawing.Size(120, 30)
        Me.Button_Indstillinger.TabIndex = 5
        Me.Button_Indstillinger.Text = "Planindstillinger"
        '
        'PanelMaster
        '
        Me.PanelMaster.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelMaster.Controls.Add(Me.Label_Vagter)
        Me.PanelMaster.Controls.Add(Me.ListBox_Vagter)
        Me.PanelMaster.Controls.Add(Me.Button_NyVagt)
        Me.PanelMaster.Controls.Add(Me.Button_SletVagt)
        Me.PanelMaster.Controls.Add(Me.Button_FlytOp)
        Me.PanelMaster.Controls.Add(Me.Button_FlytNed)
        Me.PanelMaster.Location = New System.Drawing.Point(10, 70)
        Me.PanelMaster.Name = "PanelMaster"
        Me.PanelMaster.Size = New System.Drawing.Size(200, 646)
        Me.PanelMaster.TabIndex = 0
        '
        'Label_Vagter
        '
        Me.Label_Vagter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label_Vagter.Location = New System.Drawing.Point(5, 5)
        Me.Label_Vagter.Name = "Label_Vagter"
        Me.Label_Vagter.Size = New System.Drawing.Size(190, 20)
        Me.Label_Vagter.TabIndex = 0
        Me.Label_Vagter.Text = "Vagter:"
        '
        'ListBox_Vagter
        '
        Me.ListBox_Vagter.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ListBox_Vagter.ItemHeight = 20
        Me.ListBox_Vagter.Location = New System.Drawing.Point(5, 30)
        Me.ListBox_Vagter.Name = "ListBox_Vagter"
        Me.ListBox_Vagter.Size = New System.Drawing.Size(190, 384)
        Me.ListBox_Vagter.TabIndex = 1
        '
        'Button_NyVagt
        '
        Me.Button_NyVagt.Location = New System.Drawing.Point(5, 440)
        Me.Button_NyVagt.Name = "Button_NyVagt"
        Me.Button_NyVagt.Size = New System.Drawing.Size(90, 30)
        Me.Button_NyVagt.TabIndex = 2
        Me.Button_NyVagt.Text = "+ Ny vagt"
        '
        'Button_SletVagt
        '
        Me.Button_SletVagt.Location = New System.Drawing.Point(105, 440)
        Me.Button_SletVagt.Name = "Button_SletVagt"
        Me.Button_SletVagt.Size = New System.Drawing.Size(90, 30)
        Me.Button_SletVagt.TabIndex = 3
        Me.Button_SletVagt.Text = "- Slet"
        '
        'Button_FlytOp
        '
        Me.Button_FlytOp.Location = New System.Drawing.Point(5, 480)
        Me.Button_FlytOp.Name = "Button_FlytOp"
        Me.Button_FlytOp.Size = New System.Drawing.Size(90, 30)
        Me.Button_FlytOp.TabIndex = 4
        Me.Button_FlytOp.Text = "↑ Flyt op"
        '
        'Button_FlytNed
        '
        Me.Button_FlytNed.Location = New System.Drawing.Point(105, 480)
        Me.Button_FlytNed.Name = "Button_FlytNed"
        Me.Button_FlytNed.Size = New System.Drawing.Size(90, 30)
        Me.Button_FlytNed.TabIndex = 5
        Me.Button_FlytNed.Text = "↓ Flyt ned"
        '
        'PanelDetail
        '
        Me.PanelDetail.AutoScroll = True
        Me.PanelDetail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelDetail.Controls.Add(Me.ScrollPanel)
        Me.PanelDetail.Location = New System.Drawing.Point(220, 70)
        Me.PanelDetail.Name = "PanelDetail"
        Me.PanelDetail.Size = New System.Drawing.Size(1320, 953)
        Me.PanelDetail.TabIndex = 1
        '
        'ScrollPanel
        '
        Me.ScrollPanel.Controls.Add(Me.GroupBox_Grund)
        Me.ScrollPanel.Controls.Add(Me.GroupBox_Tid)
        Me.ScrollPanel.Controls.Add(Me.GroupBox_Ugedage)
        Me.ScrollPanel.Controls.Add(Me.CheckBox_SammeKodeAlleDage)
        Me.ScrollPanel.Controls.Add(Me.Label_UgeplanKode)
        Me.ScrollPanel.Controls.Add(Me.ComboBox_UgeplanKode)
        Me.ScrollPanel.Controls.Add(Me.Panel_UgeplanKoder)
        Me.ScrollPanel.Controls.Add(Me.GroupBox_Regler)
        Me.ScrollPanel.Controls.Add(Me.GroupBox_KompetenceNiveau)
        Me.ScrollPanel.Controls.Add(Me.Button_Gem)
        Me.ScrollPanel.Controls.Add(Me.Button_Fortryd)
        Me.ScrollPanel.Location = New System.Drawing.Point(0, 0)
        Me.ScrollPanel.Name = "ScrollPanel"
        Me.ScrollPanel.Size = New System.Drawing.Size(1300, 851)
        Me.ScrollPanel.TabIndex = 0
        '
        'GroupBox_Grund
        '
        Me.GroupBox_Grund.Controls.Add(Me.Button_ConfigureDayGroups)
        Me.GroupBox_Grund.Controls.Add(Me.CheckBox_Activ)
        Me.GroupBox_Grund.Controls.Add(Me.Label1)
        Me.GroupBox_Grund.Controls.Add(Me.CheckBox_BalanceDay)
        Me.GroupBox_Grund.Controls.Add(Me.CheckBox_HeavyDuty)
        Me.GroupBox_Grund.Controls.Add(Me.ComboBoxFunktion)
        Me.GroupBox_Grund.Controls.Add(Me.CheckBox_IndlaesBemanding)
        Me.GroupBox_Grund.Controls.Add(Me.Label_Navn)
        Me.GroupBox_Grund.Controls.Add(Me.TextBox_Navn)
        Me.GroupBox_Grund.Controls.Add(Me.Label_Farve)
        Me.GroupBox_Grund.Controls.Add(Me.Panel_FarvePreview)
        Me.GroupBox_Grund.Controls.Add(Me.Button_VaelgFarve)
        Me.GroupBox_Grund.Controls.Add(Me.CheckBox_PairShift)
        Me.GroupBox_Grund.Location = New System.Drawing.Point(10, 10)
        Me.GroupBox_Grund.Name = "GroupBox_Grund"
        Me.GroupBox_Grund.Size = New System.Drawing.Size(960, 120)
        Me.GroupBox_Grund.TabIndex = 0
        Me.GroupBox_Grund.TabStop = False
        Me.GroupBox_Grund.Text = "▼ Grundlæggende indstillinger"
        '
        'Button_ConfigureDayGroups
        '
        Me.Button_ConfigureDayGroups.Location = New System.Drawing.Point(227, 82)
        Me.Button_ConfigureDayGroups.Name = "Button_ConfigureDayGroups"
        Me.Button_ConfigureDayGroups.Size = New System.Drawing.Size(75, 23)
        Me.Button_ConfigureDayGroups.TabIndex = 8
        Me.Button_ConfigureDayGroups.Text = "Pair"
        Me.Button_ConfigureDayGroups.UseVisualStyleBackColor = True
        '
        'CheckBox_Activ
        '
        Me.CheckBox_Activ.Checked = True
        Me.CheckBox_Activ.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_Activ.Location = New System.Drawing.Point(320, 85)
        Me.CheckBox_Activ.Name = "CheckBox_Activ"
        Me.CheckBox_Activ.Size = New System.Drawing.Size(120, 20)
        Me.CheckBox_Activ.TabIndex = 7
        Me.CheckBox_Activ.Text = "Aktiv"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(320, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 20)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Funktion:"
        '
        'CheckBox_BalanceDay
        '
        Me.CheckBox_BalanceDay.Location = New System.Drawing.Point(554, 85)
        Me.CheckBox_BalanceDay.Name = "CheckBox_BalanceDay"
        Me.CheckBox_BalanceDay.Size = New System.Drawing.Size(400, 20)
        Me.CheckBox_BalanceDay.TabIndex = 3
        Me.CheckBox_BalanceDay.Text = "Balancer fordeling over ugedage"
        '
        'CheckBox_HeavyDuty
        '
        Me.CheckBox_HeavyDuty.Location = New System.Drawing.Point(554, 54)
        Me.CheckBox_HeavyDuty.Name = "CheckBox_HeavyDuty"
        Me.CheckBox_HeavyDuty.Size = New System.Drawing.Size(220, 20)
        Me.CheckBox_HeavyDuty.TabIndex = 7
        Me.CheckBox_HeavyDuty.Text = "Tung vagt (kræver pause)"
        '
        'ComboBoxFunktion
        '
        Me.ComboBoxFunktion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFunktion.Location = New System.Drawing.Point(402, 22)
        Me.ComboBoxFunktion.Name = "ComboBoxFunktion"
        Me.ComboBoxFunktion.Size = New System.Drawing.Size(108, 28)
        Me.ComboBoxFunktion.TabIndex = 5
        '
        'CheckBox_IndlaesBemanding
        '
        Me.CheckBox_IndlaesBemanding.Location = New System.Drawing.Point(320, 52)
        Me.CheckBox_IndlaesBemanding.Name = "CheckBox_IndlaesBemanding"
        Me.CheckBox_IndlaesBemanding.Size = New System.Drawing.Size(190, 25)
        Me.CheckBox_IndlaesBemanding.TabIndex = 6
        Me.CheckBox_IndlaesBemanding.Text = "Brug funktion bemanding"
        '
        'Label_Navn
        '
        Me.Label_Navn.Location = New System.Drawing.Point(10, 25)
        Me.Label_Navn.Name = "Label_Navn"
        Me.Label_Navn.Size = New System.Drawing.Size(80, 20)
        Me.Label_Navn.TabIndex = 0
        Me.Label_Navn.Text = "Navn:"
        '
        'TextBox_Navn
        '
        Me.TextBox_Navn.Location = New System.Drawing.Point(100, 22)
        Me.TextBox_Navn.Name = "TextBox_Navn"
        Me.TextBox_Navn.Size = New System.Drawing.Size(200, 20)
        Me.TextBox_Navn.TabIndex = 1
        '
        'Label_Farve
        '
        Me.Label_Farve.Location = New System.Drawing.Point(10, 55)
        Me.Label_Farve.Name = "Label_Farve"
        Me.Label_Farve.Size = New System.Drawing.Size(80, 20)
        Me.Label_Farve.TabIndex = 2
        Me.Label_Farve.Text = "Farve:"
        '
        'Panel_FarvePreview
        '
        Me.Panel_FarvePreview.BackColor = System.Drawing.Color.White
        Me.Panel_FarvePreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_FarvePreview.Location = New System.Drawing.Point(100, 52)
        Me.Panel_FarvePreview.Name = "Panel_FarvePreview"
        Me.Panel_FarvePreview.Size = New System.Drawing.Size(40, 25)
        Me.Panel_FarvePreview.TabIndex = 3
        '
        'Button_VaelgFarve
        '
        Me.Button_VaelgFarve.Location = New System.Drawing.Point(150, 52)
        Me.Button_VaelgFarve.Name = "Button_VaelgFarve"
        Me.Button_VaelgFarve.Size = New System.Drawing.Size(150, 25)
        Me.Button_VaelgFarve.TabIndex = 4
        Me.Button_VaelgFarve.Text = "Vælg farve..."
        '
        'CheckBox_PairShift
        '
        Me.CheckBox_PairShift.Location = New System.Drawing.Point(100, 85)
        Me.CheckBox_PairShift.Name = "CheckBox_PairShift"
        Me.CheckBox_PairShift.Size = New System.Drawing.Size(200, 20)
        Me.CheckBox_PairShift.TabIndex = 5
        Me.CheckBox_PairShift.Text = "gruppe vagter"
        '
        'GroupBox_Tid
        '
        Me.GroupBox_Tid.Controls.Add(Me.Tid1)
        Me.GroupBox_Tid.Controls.Add(Me.Tid2)
        Me.GroupBox_Tid.Controls.Add(Me.Label2)
        Me.GroupBox_Tid.Controls.Add(Me.Label_Start)
        Me.GroupBox_Tid.Location = New System.Drawing.Point(10, 140)
        Me.GroupBox_Tid.Name = "GroupBox_Tid"
        Me.GroupBox_Tid.Size = New System.Drawing.Size(960, 80)
        Me.GroupBox_Tid.TabIndex = 1
        Me.GroupBox_Tid.TabStop = False
        Me.GroupBox_Tid.Text = "▼ Tidspunkt"
        '
        'Tid1
        '
        Me.Tid1.Location = New System.Drawing.Point(65, 27)
        Me.Tid1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tid1.Name = "Tid1"
        Me.Tid1.Size = New System.Drawing.Size(84, 20)
        Me.Tid1.TabIndex = 45
        '
        'Tid2
        '
        Me.Tid2.Location = New System.Drawing.Point(274, 27)
        Me.Tid2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tid2.Name = "Tid2"
        Me.Tid2.Size = New System.Drawing.Size(84, 20)
        Me.Tid2.TabIndex = 46
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(227, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 20)
        Me.Label2.TabIndex = 47
        Me.Label2.Text = "Slut:"
        '
        'Label_Start
        '
        Me.Label_Start.Location = New System.Drawing.Point(10, 30)
        Me.Label_Start.Name = "Label_Start"
        Me.Label_Start.Size = New System.Drawing.Size(60, 20)
        Me.Label_Start.TabIndex = 0
        Me.Label_Start.Text = "Start:"
        '
        'GroupBox_Ugedage
        '
        Me.GroupBox_Ugedage.Controls.Add(Me.TableLayout_Ugedage)
        Me.GroupBox_Ugedage.Controls.Add(Me.CheckBox_ToUger)
        Me.GroupBox_Ugedage.Location = New System.Drawing.Point(10, 230)
        Me.GroupBox_Ugedage.Name = "GroupBox_Ugedage"
        Me.GroupBox_Ugedage.Size = New System.Drawing.Size(1280, 180)
        Me.GroupBox_Ugedage.TabIndex = 2
        Me.GroupBox_Ugedage.TabStop = False
        Me.GroupBox_Ugedage.Text = "▼ Antal vagter per dag"
        '
        'TableLayout_Ugedage
        '
        Me.TableLayout_Ugedage.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayout_Ugedage.ColumnCount = 15
        Me.TableLayout_Ugedage.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayout_Ugedage.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.14!))
        Me.TableLayout_Ugedage.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.14!))
        Me.TableLayout_Ugedage.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.14!))
        Me.TableLayout_Ugedage.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.14!))
        Me.TableLayout_Ugedage.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.14!))
        Me.TableLayout_Ugedage.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.14!))
        Me.TableLayout_Ugedage.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.14!))
        Me.TableLayout_Ugedage.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.14!))
        Me.TableLayout_Ugedage.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.14!))
        Me.TableLayout_Ugedage.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.14!))
        Me.TableLayout_Ugedage.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.14!))
        Me.TableLayout_Ugedage.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.14!))
        Me.TableLayout_Ugedage.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.14!))
        Me.TableLayout_Ugedage.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.16!))
        Me.TableLayout_Ugedage.Location = New System.Drawing.Point(10, 25)
        Me.TableLayout_Ugedage.Name = "TableLayout_Ugedage"
        Me.TableLayout_Ugedage.RowCount = 3
        Me.TableLayout_Ugedage.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayout_Ugedage.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayout_Ugedage.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayout_Ugedage.Size = New System.Drawing.Size(950, 102)
        Me.TableLayout_Ugedage.TabIndex = 0
        '
        'CheckBox_ToUger
        '
        Me.CheckBox_ToUger.AutoSize = True
        Me.CheckBox_ToUger.Location = New System.Drawing.Point(15, 135)
        Me.CheckBox_ToUger.Name = "CheckBox_ToUger"
        Me.CheckBox_ToUger.Size = New System.Drawing.Size(144, 21)
        Me.CheckBox_ToUger.TabIndex = 1
        Me.CheckBox_ToUger.Text = "Vis mønster over 2 uger"
        Me.CheckBox_ToUger.UseVisualStyleBackColor = True
        '
        'CheckBox_SammeKodeAlleDage
        '
        Me.CheckBox_SammeKodeAlleDage.Checked = True
        Me.CheckBox_SammeKodeAlleDage.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_SammeKodeAlleDage.Location = New System.Drawing.Point(20, 408)
        Me.CheckBox_SammeKodeAlleDage.Name = "CheckBox_SammeKodeAlleDage"
        Me.CheckBox_SammeKodeAlleDage.Size = New System.Drawing.Size(200, 24)
        Me.CheckBox_SammeKodeAlleDage.TabIndex = 10
        Me.CheckBox_SammeKodeAlleDage.Text = "Samme kode alle dage"
        '
        'Label_UgeplanKode
        '
        Me.Label_UgeplanKode.Location = New System.Drawing.Point(40, 436)
        Me.Label_UgeplanKode.Name = "Label_UgeplanKode"
        Me.Label_UgeplanKode.Size = New System.Drawing.Size(100, 20)
        Me.Label_UgeplanKode.TabIndex = 11
        Me.Label_UgeplanKode.Text = "Ugeplan kode:"
        '
        'ComboBox_UgeplanKode
        '
        Me.ComboBox_UgeplanKode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_UgeplanKode.Location = New System.Drawing.Point(150, 433)
        Me.ComboBox_UgeplanKode.Name = "ComboBox_UgeplanKode"
        Me.ComboBox_UgeplanKode.Size = New System.Drawing.Size(250, 28)
        Me.ComboBox_UgeplanKode.TabIndex = 12
        '
        'Panel_UgeplanKoder
        '
        Me.Panel_UgeplanKoder.Controls.Add(Me.Label_UgeplanKode_Man)
        Me.Panel_UgeplanKoder.Controls.Add(Me.ComboBox_UgeplanKode_Man)
        Me.Panel_UgeplanKoder.Controls.Add(Me.Label_UgeplanKode_Tir)
        Me.Panel_UgeplanKoder.Controls.Add(Me.ComboBox_UgeplanKode_Tir)
        Me.Panel_UgeplanKoder.Controls.Add(Me.Label_UgeplanKode_Ons)
        Me.Panel_UgeplanKoder.Controls.Add(Me.ComboBox_UgeplanKode_Ons)
        Me.Panel_UgeplanKoder.Controls.Add(Me.Label_UgeplanKode_Tor)
        Me.Panel_UgeplanKoder.Controls.Add(Me.ComboBox_UgeplanKode_Tor)
        Me.Panel_UgeplanKoder.Controls.Add(Me.Label_UgeplanKode_Fre)
        Me.Panel_UgeplanKoder.Controls.Add(Me.ComboBox_UgeplanKode_Fre)
        Me.Panel_UgeplanKoder.Controls.Add(Me.Label_UgeplanKode_Lor)
        Me.Panel_UgeplanKoder.Controls.Add(Me.ComboBox_UgeplanKode_Lor)
        Me.Panel_UgeplanKoder.Controls.Add(Me.Label_UgeplanKode_Son)
        Me.Panel_UgeplanKoder.Controls.Add(Me.ComboBox_UgeplanKode_Son)
        Me.Panel_UgeplanKoder.Location = New System.Drawing.Point(44, 433)
        Me.Panel_UgeplanKoder.Name = "Panel_UgeplanKoder"
        Me.Panel_UgeplanKoder.Size = New System.Drawing.Size(500, 245)
        Me.Panel_UgeplanKoder.TabIndex = 13
        Me.Panel_UgeplanKoder.Visible = False
        '
        'Label_UgeplanKode_Man
        '
        Me.Label_UgeplanKode_Man.Location = New System.Drawing.Point(5, 5)
        Me.Label_UgeplanKode_Man.Name = "Label_UgeplanKode_Man"
        Me.Label_UgeplanKode_Man.Size = New System.Drawing.Size(70, 20)
        Me.Label_UgeplanKode_Man.TabIndex = 0
        Me.Label_UgeplanKode_Man.Text = "Mandag:"
        '
        'ComboBox_UgeplanKode_Man
        '
        Me.ComboBox_UgeplanKode_Man.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_UgeplanKode_Man.Location = New System.Drawing.Point(80, 3)
        Me.ComboBox_UgeplanKode_Man.Name = "ComboBox_UgeplanKode_Man"
        Me.ComboBox_UgeplanKode_Man.Size = New System.Drawing.Size(180, 28)
        Me.ComboBox_UgeplanKode_Man.TabIndex = 1
        '
        'Label_UgeplanKode_Tir
        '
        Me.Label_UgeplanKode_Tir.Location = New System.Drawing.Point(5, 38)
        Me.Label_UgeplanKode_Tir.Name = "Label_UgeplanKode_Tir"
        Me.Label_UgeplanKode_Tir.Size = New System.Drawing.Size(70, 20)
        Me.Label_UgeplanKode_Tir.TabIndex = 2
        Me.Label_UgeplanKode_Tir.Text = "Tirsdag:"
        '
        'ComboBox_UgeplanKode_Tir
        '
        Me.ComboBox_UgeplanKode_Tir.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_UgeplanKode_Tir.Location = New System.Drawing.Point(80, 36)
        Me.ComboBox_UgeplanKode_Tir.Name = "ComboBox_UgeplanKode_Tir"
        Me.ComboBox_UgeplanKode_Tir.Size = New System.Drawing.Size(180, 28)
        Me.ComboBox_UgeplanKode_Tir.TabIndex = 3
        '
        'Label_UgeplanKode_Ons
        '
        Me.Label_UgeplanKode_Ons.Location = New System.Drawing.Point(5, 71)
        Me.Label_UgeplanKode_Ons.Name = "Label_UgeplanKode_Ons"
        Me.Label_UgeplanKode_Ons.Size = New System.Drawing.Size(70, 20)
        Me.Label_UgeplanKode_Ons.TabIndex = 4
        Me.Label_UgeplanKode_Ons.Text = "Onsdag:"
        '
        'ComboBox_UgeplanKode_Ons
        '
        Me.ComboBox_UgeplanKode_Ons.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_UgeplanKode_Ons.Location = New System.Drawing.Point(80, 69)
        Me.ComboBox_UgeplanKode_Ons.Name = "ComboBox_UgeplanKode_Ons"
        Me.ComboBox_UgeplanKode_Ons.Size = New System.Drawing.Size(180, 28)
        Me.ComboBox_UgeplanKode_Ons.TabIndex = 5
        '
        'Label_UgeplanKode_Tor
        '
        Me.Label_UgeplanKode_Tor.Location = New System.Drawing.Point(5, 104)
        Me.Label_UgeplanKode_Tor.Name = "Label_UgeplanKode_Tor"
        Me.Label_UgeplanKode_Tor.Size = New System.Drawing.Size(70, 20)
        Me.Label_UgeplanKode_Tor.TabIndex = 6
        Me.Label_UgeplanKode_Tor.Text = "Torsdag:"
        '
        'ComboBox_UgeplanKode_Tor
        '
        Me.ComboBox_UgeplanKode_Tor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_UgeplanKode_Tor.Location = New System.Drawing.Point(80, 102)
        Me.ComboBox_UgeplanKode_Tor.Name = "ComboBox_UgeplanKode_Tor"
        Me.ComboBox_UgeplanKode_Tor.Size = New System.Drawing.Size(180, 28)
        Me.ComboBox_UgeplanKode_Tor.TabIndex = 7
        '
        'Label_UgeplanKode_Fre
        '
        Me.Label_UgeplanKode_Fre.Location = New System.Drawing.Point(5, 137)
        Me.Label_UgeplanKode_Fre.Name = "Label_UgeplanKode_Fre"
        Me.Label_UgeplanKode_Fre.Size = New System.Drawing.Size(70, 20)
        Me.Label_UgeplanKode_Fre.TabIndex = 8
        Me.Label_UgeplanKode_Fre.Text = "Fredag:"
        '
        'ComboBox_UgeplanKode_Fre
        '
        Me.ComboBox_UgeplanKode_Fre.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_UgeplanKode_Fre.Location = New System.Drawing.Point(80, 135)
        Me.ComboBox_UgeplanKode_Fre.Name = "ComboBox_UgeplanKode_Fre"
        Me.ComboBox_UgeplanKode_Fre.Size = New System.Drawing.Size(180, 28)
        Me.ComboBox_UgeplanKode_Fre.TabIndex = 9
        '
        'Label_UgeplanKode_Lor
        '
        Me.Label_UgeplanKode_Lor.Location = New System.Drawing.Point(5, 170)
        Me.Label_UgeplanKode_Lor.Name = "Label_UgeplanKode_Lor"
        Me.Label_UgeplanKode_Lor.Size = New System.Drawing.Size(70, 20)
        Me.Label_UgeplanKode_Lor.TabIndex = 10
        Me.Label_UgeplanKode_Lor.Text = "Lørdag:"
        '
        'ComboBox_UgeplanKode_Lor
        '
        Me.ComboBox_UgeplanKode_Lor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_UgeplanKode_Lor.Location = New System.Drawing.Point(80, 168)
        Me.ComboBox_UgeplanKode_Lor.Name = "ComboBox_UgeplanKode_Lor"
        Me.ComboBox_UgeplanKode_Lor.Size = New System.Drawing.Size(180, 28)
        Me.ComboBox_UgeplanKode_Lor.TabIndex = 11
        '
        'Label_UgeplanKode_Son
        '
        Me.Label_UgeplanKode_Son.Location = New System.Drawing.Point(5, 203)
        Me.Label_UgeplanKode_Son.Name = "Label_UgeplanKode_Son"
        Me.Label_UgeplanKode_Son.Size = New System.Drawing.Size(70, 20)
        Me.Label_UgeplanKode_Son.TabIndex = 12
        Me.Label_UgeplanKode_Son.Text = "Søndag:"
        '
        'ComboBox_UgeplanKode_Son
        '
        Me.ComboBox_UgeplanKode_Son.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_UgeplanKode_Son.Location = New System.Drawing.Point(80, 201)
        Me.ComboBox_UgeplanKode_Son.Name = "ComboBox_UgeplanKode_Son"
        Me.ComboBox_UgeplanKode_Son.Size = New System.Drawing.Size(180, 28)
        Me.ComboBox_UgeplanKode_Son.TabIndex = 13
        '
        'GroupBox_Regler
        '
        Me.GroupBox_Regler.Controls.Add(Me.CheckBox_NextDayOff)
        Me.GroupBox_Regler.Controls.Add(Me.CheckBox_BFFriBefore)
        Me.GroupBox_Regler.Controls.Add(Me.CheckBox_BFMonAfter)
        Me.GroupBox_Regler.Location = New System.Drawing.Point(39, 684)
        Me.GroupBox_Regler.Name = "GroupBox_Regler"
        Me.GroupBox_Regler.Size = New System.Drawing.Size(520, 120)
        Me.GroupBox_Regler.TabIndex = 3
        Me.GroupBox_Regler.TabStop = False
        Me.GroupBox_Regler.Text = "▼ Regler"
        Me.GroupBox_Regler.Visible = False
        '
        'CheckBox_NextDayOff
        '
        Me.CheckBox_NextDayOff.Location = New System.Drawing.Point(20, 30)
        Me.CheckBox_NextDayOff.Name = "CheckBox_NextDayOff"
        Me.CheckBox_NextDayOff.Size = New System.Drawing.Size(400, 20)
        Me.CheckBox_NextDayOff.TabIndex = 0
        Me.CheckBox_NextDayOff.Text = "Kræver fri dagen efter"
        '
        'CheckBox_BFFriBefore
        '
        Me.CheckBox_BFFriBefore.Location = New System.Drawing.Point(20, 60)
        Me.CheckBox_BFFriBefore.Name = "CheckBox_BFFriBefore"
        Me.CheckBox_BFFriBefore.Size = New System.Drawing.Size(400, 20)
        Me.CheckBox_BFFriBefore.TabIndex = 1
        Me.CheckBox_BFFriBefore.Text = "Kræver BF/fri før (kun par-vagt)"
        '
        'CheckBox_BFMonAfter
        '
        Me.CheckBox_BFMonAfter.Location = New System.Drawing.Point(20, 90)
        Me.CheckBox_BFMonAfter.Name = "CheckBox_BFMonAfter"
        Me.CheckBox_BFMonAfter.Size = New System.Drawing.Size(400, 20)
        Me.CheckBox_BFMonAfter.TabIndex = 2
        Me.CheckBox_BFMonAfter.Text = "Kræver BF mandag efter (kun par-vagt)"
        '
        'GroupBox_KompetenceNiveau
        '
        Me.GroupBox_KompetenceNiveau.Controls.Add(Me.Label_KompetenceInfo)
        Me.GroupBox_KompetenceNiveau.Controls.Add(Me.ListBox_KompetenceNiveau)
        Me.GroupBox_KompetenceNiveau.Controls.Add(Me.Button_TilfoejKompetenceNiveau)
        Me.GroupBox_KompetenceNiveau.Controls.Add(Me.Button_RedigerKompetenceNiveau)
        Me.GroupBox_KompetenceNiveau.Controls.Add(Me.Button_SletKompetenceNiveau)
        Me.GroupBox_KompetenceNiveau.Controls.Add(Me.Button_FlytKompetenceOp)
        Me.GroupBox_KompetenceNiveau.Controls.Add(Me.Button_FlytKompetenceNed)
        Me.GroupBox_KompetenceNiveau.Controls.Add(Me.CheckBox_AllowFallback)
        Me.GroupBox_KompetenceNiveau.Location = New System.Drawing.Point(565, 408)
        Me.GroupBox_KompetenceNiveau.Name = "GroupBox_KompetenceNiveau"
        Me.GroupBox_KompetenceNiveau.Size = New System.Drawing.Size(420, 270)
        Me.GroupBox_KompetenceNiveau.TabIndex = 14
        Me.GroupBox_KompetenceNiveau.TabStop = False
        Me.GroupBox_KompetenceNiveau.Text = "▼ Erfarings-niveau krav"
        '
        'Label_KompetenceInfo
        '
        Me.Label_KompetenceInfo.Location = New System.Drawing.Point(10, 20)
        Me.Label_KompetenceInfo.Name = "Label_KompetenceInfo"
        Me.Label_KompetenceInfo.Size = New System.Drawing.Size(400, 35)
        Me.Label_KompetenceInfo.TabIndex = 0
        Me.Label_KompetenceInfo.Text = "Angiv hvilke kompetencer der kræves i prioriteret rækkefølge." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Først" &
    "e = højeste niveau (kan substituere lavere niveauer)."
        '
        'ListBox_KompetenceNiveau
        '
        Me.ListBox_KompetenceNiveau.FormattingEnabled = True
        Me.ListBox_KompetenceNiveau.ItemHeight = 20
        Me.ListBox_KompetenceNiveau.Location = New System.Drawing.Point(10, 60)
        Me.ListBox_KompetenceNiveau.Name = "ListBox_KompetenceNiveau"
        Me.ListBox_KompetenceNiveau.Size = New System.Drawing.Size(280, 144)
        Me.ListBox_KompetenceNiveau.TabIndex = 1
        '
        'Button_TilfoejKompetenceNiveau
        '
        Me.Button_TilfoejKompetenceNiveau.Location = New System.Drawing.Point(300, 60)
        Me.Button_TilfoejKompetenceNiveau.Name = "Button_TilfoejKompetenceNiveau"
        Me.Button_TilfoejKompetenceNiveau.Size = New System.Drawing.Size(110, 25)
        Me.Button_TilfoejKompetenceNiveau.TabIndex = 2
        Me.Button_TilfoejKompetenceNiveau.Text = "+ Tilføj"
        '
        'Button_RedigerKompetenceNiveau
        '
        Me.Button_RedigerKompetenceNiveau.Location = New System.Drawing.Point(300, 90)
        Me.Button_RedigerKompetenceNiveau.Name = "Button_RedigerKompetenceNiveau"
        Me.Button_RedigerKompetenceNiveau.Size = New System.Drawing.Size(110, 25)
        Me.Button_RedigerKompetenceNiveau.TabIndex = 3
        Me.Button_RedigerKompetenceNiveau.Text = "Rediger"
        '
        'Button_SletKompetenceNiveau
        '
        Me.Button_SletKompetenceNiveau.Location = New System.Drawing.Point(300, 120)
        Me.Button_SletKompetenceNiveau.Name = "Button_SletKompetenceNiveau"
        Me.Button_SletKompetenceNiveau.Size = New System.Drawing.Size(110, 25)
        Me.Button_SletKompetenceNiveau.TabIndex = 4
        Me.Button_SletKompetenceNiveau.Text = "- Slet"
        '
        'Button_FlytKompetenceOp
        '
        Me.Button_FlytKompetenceOp.Location = New System.Drawing.Point(300, 160)
        Me.Button_FlytKompetenceOp.Name = "Button_FlytKompetenceOp"
        Me.Button_FlytKompetenceOp.Size = New System.Drawing.Size(110, 25)
        Me.Button_FlytKompetenceOp.TabIndex = 5
        Me.Button_FlytKompetenceOp.Text = "↑ Flyt op"
        '
        'Button_FlytKompetenceNed
        '
        Me.Button_FlytKompetenceNed.Location = New System.Drawing.Point(300, 190)
        Me.Button_FlytKompetenceNed.Name = "Button_FlytKompetenceNed"
        Me.Button_FlytKompetenceNed.Size = New System.Drawing.Size(110, 25)
        Me.Button_FlytKompetenceNed.TabIndex = 6
        Me.Button_FlytKompetenceNed.Text = "↓ Flyt ned"
        '
        'CheckBox_AllowFallback
        '
        Me.CheckBox_AllowFallback.AutoSize = True
        Me.CheckBox_AllowFallback.Location = New System.Drawing.Point(10, 230)
        Me.CheckBox_AllowFallback.Name = "CheckBox_AllowFallback"
        Me.CheckBox_AllowFallback.Size = New System.Drawing.Size(261, 21)
        Me.CheckBox_AllowFallback.TabIndex = 7
        Me.CheckBox_AllowFallback.Text = "Tillad fallback (højere niveau kan udfylde lavere)"
        Me.CheckBox_AllowFallback.UseVisualStyleBackColor = True
        '
        'Button_Gem
        '
        Me.Button_Gem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Button_Gem.Location = New System.Drawing.Point(229, 810)
        Me.Button_Gem.Name = "Button_Gem"
        Me.Button_Gem.Size = New System.Drawing.Size(110, 35)
        Me.Button_Gem.TabIndex = 4
        Me.Button_Gem.Text = "Gem"
        '
        'Button_Fortryd
        '
        Me.Button_Fortryd.Location = New System.Drawing.Point(349, 810)
        Me.Button_Fortryd.Name = "Button_Fortryd"
        Me.Button_Fortryd.Size = New System.Drawing.Size(110, 35)
        Me.Button_Fortryd.TabIndex = 5
        Me.Button_Fortryd.Text = "Fortryd"
        '
        'Button_PatternRegler
        '
        Me.Button_PatternRegler.Location = New System.Drawing.Point(835, 11)
        Me.Button_PatternRegler.Name = "Button_PatternRegler"
        Me.Button_PatternRegler.Size = New System.Drawing.Size(155, 30)
        Me.Button_PatternRegler.TabIndex = 6
        Me.Button_PatternRegler.Text = "Mønster Regler..."
        Me.Button_PatternRegler.UseVisualStyleBackColor = True
        '
        'Button_BlockPreferences
        '
        Me.Button_BlockPreferences.Location = New System.Drawing.Point(1000, 11)
        Me.Button_BlockPreferences.Name = "Button_BlockPreferences"
        Me.Button_BlockPreferences.Size = New System.Drawing.Size(175, 30)
        Me.Button_BlockPreferences.TabIndex = 7
        Me.Button_BlockPreferences.Text = "Blokeringspræferencer..."
        Me.Button_BlockPreferences.UseVisualStyleBackColor = True
        '
        'opsatning
        '
        Me.ClientSize = New System.Drawing.Size(1455, 1050)
        Me.Controls.Add(Me.Panel_Profil)
        Me.Controls.Add(Me.PanelMaster)
        Me.Controls.Add(Me.PanelDetail)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "opsatning"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Vagt Konfiguration"
        Me.Panel_Profil.ResumeLayout(False)
        Me.PanelMaster.ResumeLayout(False)
        Me.PanelDetail.ResumeLayout(False)
        Me.ScrollPanel.ResumeLayout(False)
        Me.GroupBox_Grund.ResumeLayout(False)
        Me.GroupBox_Grund.PerformLayout()
        Me.GroupBox_Tid.ResumeLayout(False)
        Me.GroupBox_Tid.PerformLayout()
        Me.GroupBox_Ugedage.ResumeLayout(False)
        Me.GroupBox_Ugedage.PerformLayout()
        Me.Panel_UgeplanKoder.ResumeLayout(False)
        Me.GroupBox_Regler.ResumeLayout(False)
        Me.GroupBox_KompetenceNiveau.ResumeLayout(False)
        Me.GroupBox_KompetenceNiveau.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
