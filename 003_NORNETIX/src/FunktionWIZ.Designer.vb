Partial Class FunktionWIZ
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FunktionWIZ))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GB2 = New System.Windows.Forms.GroupBox()
        Me.Kortnavn = New System.Windows.Forms.TextBox()
        Me.Label99 = New System.Windows.Forms.Label()
        Me.Label95 = New System.Windows.Forms.Label()
        Me.Bold = New System.Windows.Forms.CheckBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.TypeListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.ImportGroupbox = New System.Windows.Forms.GroupBox()
        Me.ConvertImportCode = New System.Windows.Forms.CheckBox()
        Me.OpretAutoTimeloennet = New System.Windows.Forms.CheckBox()
        Me.RadioImportPerson = New System.Windows.Forms.RadioButton()
        Me.RadioImportFunktion = New System.Windows.Forms.RadioButton()
        Me.ImporterVikar = New System.Windows.Forms.CheckBox()
        Me.Import_min_antal = New System.Windows.Forms.TextBox()
        Me.ComboBoxVælgPlan = New System.Windows.Forms.ComboBox()
        Me.ComboBoxVælgFunktion = New System.Windows.Forms.ComboBox()
        Me.ImportFunktion = New System.Windows.Forms.CheckBox()
        Me.Navn = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Kl = New System.Windows.Forms.TextBox()
        Me.Tlf = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Naste2 = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.datefra = New System.Windows.Forms.DateTimePicker()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.datetil = New System.Windows.Forms.DateTimePicker()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GB3 = New System.Windows.Forms.GroupBox()
        Me.ProdLabel = New System.Windows.Forms.Label()
        Me.ProdNummer = New System.Windows.Forms.TextBox()
        Me.ShowCommentFieldNews = New System.Windows.Forms.CheckBox()
        Me.KunPlanlagger = New System.Windows.Forms.CheckBox()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.InsertTimeBox = New System.Windows.Forms.ComboBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.Kan_rettes_af_alle_checkbox = New System.Windows.Forms.CheckBox()
        Me.SlutTil1 = New System.Windows.Forms.NumericUpDown()
        Me.SlutFra1 = New System.Windows.Forms.NumericUpDown()
        Me.StartTil1 = New System.Windows.Forms.NumericUpDown()
        Me.StartFra1 = New System.Windows.Forms.NumericUpDown()
        Me.Avanceret_forklaring = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.dgvCombo = New System.Windows.Forms.ComboBox()
        Me.Tid1 = New System.Windows.Forms.TextBox()
        Me.Tid2 = New System.Windows.Forms.TextBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GB4 = New System.Windows.Forms.GroupBox()
        Me.CheckedListCount = New System.Windows.Forms.CheckedListBox()
        Me.CheckedboxSammentael = New System.Windows.Forms.CheckBox()
        Me.DifAntal = New System.Windows.Forms.CheckBox()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.ComboBoxDates = New System.Windows.Forms.ComboBox()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.HideFunction = New System.Windows.Forms.CheckBox()
        Me.Dif_modetider = New System.Windows.Forms.CheckBox()
        Me.Bemanding1box = New System.Windows.Forms.GroupBox()
        Me.DifantalBox1 = New System.Windows.Forms.GroupBox()
        Me.Label96 = New System.Windows.Forms.Label()
        Me.dag7Max = New System.Windows.Forms.NumericUpDown()
        Me.dag4Max = New System.Windows.Forms.NumericUpDown()
        Me.dag2Max = New System.Windows.Forms.NumericUpDown()
        Me.dag3Max = New System.Windows.Forms.NumericUpDown()
        Me.dag5Max = New System.Windows.Forms.NumericUpDown()
        Me.dag6Max = New System.Windows.Forms.NumericUpDown()
        Me.dag1Max = New System.Windows.Forms.NumericUpDown()
        Me.Avanceret_moedetider_GB1 = New System.Windows.Forms.GroupBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.son_fra_1 = New System.Windows.Forms.TextBox()
        Me.man_fra_1 = New System.Windows.Forms.TextBox()
        Me.son_til_1 = New System.Windows.Forms.TextBox()
        Me.man_til_1 = New System.Windows.Forms.TextBox()
        Me.lor_fra_1 = New System.Windows.Forms.TextBox()
        Me.tir_til_1 = New System.Windows.Forms.TextBox()
        Me.lor_til_1 = New System.Windows.Forms.TextBox()
        Me.tir_fra_1 = New System.Windows.Forms.TextBox()
        Me.fre_fra_1 = New System.Windows.Forms.TextBox()
        Me.ons_til_1 = New System.Windows.Forms.TextBox()
        Me.fre_til_1 = New System.Windows.Forms.TextBox()
        Me.ons_fra_1 = New System.Windows.Forms.TextBox()
        Me.tor_fra_1 = New System.Windows.Forms.TextBox()
        Me.tor_til_1 = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dag7 = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.dag4 = New System.Windows.Forms.NumericUpDown()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.dag2 = New System.Windows.Forms.NumericUpDown()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.dag3 = New System.Windows.Forms.NumericUpDown()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.dag5 = New System.Windows.Forms.NumericUpDown()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.dag6 = New System.Windows.Forms.NumericUpDown()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.dag1 = New System.Windows.Forms.NumericUpDown()
        Me.EnUge = New System.Windows.Forms.RadioButton()
        Me.ToUger = New System.Windows.Forms.RadioButton()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Bemanding2box = New System.Windows.Forms.GroupBox()
        Me.DifantalBox2 = New System.Windows.Forms.GroupBox()
        Me.Label97 = New System.Windows.Forms.Label()
        Me.Uge2Dag7Max = New System.Windows.Forms.NumericUpDown()
        Me.Uge2Dag4Max = New System.Windows.Forms.NumericUpDown()
        Me.Uge2Dag2max = New System.Windows.Forms.NumericUpDown()
        Me.Uge2Dag3Max = New System.Windows.Forms.NumericUpDown()
        Me.Uge2Dag5Max = New System.Windows.Forms.NumericUpDown()
        Me.Uge2Dag6Max = New System.Windows.Forms.NumericUpDown()
        Me.Uge2Dag1max = New System.Windows.Forms.NumericUpDown()
        Me.Avanceret_moedetider_GB2 = New System.Windows.Forms.GroupBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.son_fra_2 = New System.Windows.Forms.TextBox()
        Me.man_fra_2 = New System.Windows.Forms.TextBox()
        Me.son_til_2 = New System.Windows.Forms.TextBox()
        Me.man_til_2 = New System.Windows.Forms.TextBox()
        Me.lor_fra_2 = New System.Windows.Forms.TextBox()
        Me.tir_til_2 = New System.Windows.Forms.TextBox()
        Me.lor_til_2 = New System.Windows.Forms.TextBox()
        Me.tir_fra_2 = New System.Windows.Forms.TextBox()
        Me.fre_fra_2 = New System.Windows.Forms.TextBox()
        Me.ons_til_2 = New System.Windows.Forms.TextBox()
        Me.fre_til_2 = New System.Windows.Forms.TextBox()
        Me.ons_fra_2 = New System.Windows.Forms.TextBox()
        Me.tor_fra_2 = New System.Windows.Forms.TextBox()
        Me.tor_til_2 = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Uge2Dag7 = New System.Windows.Forms.NumericUpDown()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Uge2Dag4 = New System.Windows.Forms.NumericUpDown()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Uge2Dag2 = New System.Windows.Forms.NumericUpDown()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Uge2Dag3 = New System.Windows.Forms.NumericUpDown()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Uge2Dag5 = New System.Windows.Forms.NumericUpDown()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Uge2Dag6 = New System.Windows.Forms.NumericUpDown()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Uge2Dag1 = New System.Windows.Forms.NumericUpDown()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.GB5 = New System.Windows.Forms.GroupBox()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.mtt = New System.Windows.Forms.CheckBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Kodepanel = New System.Windows.Forms.Panel()
        Me.Kodebox = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.GB6 = New System.Windows.Forms.GroupBox()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.PanelForetrukne = New System.Windows.Forms.Panel()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Foretrukne_listbox = New System.Windows.Forms.CheckedListBox()
        Me.FortrukneKoder = New System.Windows.Forms.Label()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.GB7 = New System.Windows.Forms.GroupBox()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Standard = New System.Windows.Forms.TabControl()
        Me.TabPage11 = New System.Windows.Forms.TabPage()
        Me.PanelBeskrivelse = New System.Windows.Forms.Panel()
        Me.Beskrivelse_link = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Funktionsbeskrivelse = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.TabPage12 = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Panel_beksriv_ulige_uger = New System.Windows.Forms.Panel()
        Me.uligeuger = New System.Windows.Forms.Label()
        Me.u1 = New System.Windows.Forms.TextBox()
        Me.u2 = New System.Windows.Forms.TextBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.u3 = New System.Windows.Forms.TextBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.u4 = New System.Windows.Forms.TextBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.u5 = New System.Windows.Forms.TextBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.u6 = New System.Windows.Forms.TextBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.u7 = New System.Windows.Forms.TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Beskrivelse_ens_alle_uger = New System.Windows.Forms.RadioButton()
        Me.Beskrivelse_forskel_paa_uger = New System.Windows.Forms.RadioButton()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Ligeuger = New System.Windows.Forms.Label()
        Me.l7 = New System.Windows.Forms.TextBox()
        Me.l6 = New System.Windows.Forms.TextBox()
        Me.l5 = New System.Windows.Forms.TextBox()
        Me.l4 = New System.Windows.Forms.TextBox()
        Me.l3 = New System.Windows.Forms.TextBox()
        Me.l2 = New System.Windows.Forms.TextBox()
        Me.l1 = New System.Windows.Forms.TextBox()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.GB8 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label100 = New System.Windows.Forms.Label()
        Me.infoListBox = New System.Windows.Forms.CheckedListBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label98 = New System.Windows.Forms.Label()
        Me.LookBackDays = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ShowAsGroup = New System.Windows.Forms.CheckBox()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.GroupBoxGenerelt = New System.Windows.Forms.GroupBox()
        Me.DoNotAutoFordel = New System.Windows.Forms.CheckBox()
        Me.Ejfjern = New System.Windows.Forms.CheckBox()
        Me.Label93 = New System.Windows.Forms.Label()
        Me.EjFjernPanel = New System.Windows.Forms.Panel()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.Ej6 = New System.Windows.Forms.CheckBox()
        Me.Ej5 = New System.Windows.Forms.CheckBox()
        Me.Ej4 = New System.Windows.Forms.CheckBox()
        Me.Ej3 = New System.Windows.Forms.CheckBox()
        Me.Ej2 = New System.Windows.Forms.CheckBox()
        Me.Ej1 = New System.Windows.Forms.CheckBox()
        Me.Ej0 = New System.Windows.Forms.CheckBox()
        Me.MedPaaDagoversigten = New System.Windows.Forms.CheckBox()
        Me.Aktuelbemanding = New System.Windows.Forms.CheckBox()
        Me.Print = New System.Windows.Forms.CheckBox()
        Me.MedPaaNavneOversigt = New System.Windows.Forms.CheckBox()
        Me.AutofordelingBox = New System.Windows.Forms.GroupBox()
        Me.FordelLigeligtDage = New System.Windows.Forms.CheckBox()
        Me.SkalIndsaette = New System.Windows.Forms.CheckBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Funktions_regler = New System.Windows.Forms.ComboBox()
        Me.AntalDageITræk = New System.Windows.Forms.NumericUpDown()
        Me.FordelLigeligt = New System.Windows.Forms.CheckBox()
        Me.StatPanel = New System.Windows.Forms.Panel()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.StatRegnAntalFoer = New System.Windows.Forms.NumericUpDown()
        Me.StatRegnAntalEfter = New System.Windows.Forms.NumericUpDown()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.MaxFarve = New System.Windows.Forms.PictureBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Farve_baggrund_funktion = New System.Windows.Forms.PictureBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.MF = New System.Windows.Forms.PictureBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.C = New System.Windows.Forms.PictureBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.B = New System.Windows.Forms.PictureBox()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.GB9 = New System.Windows.Forms.GroupBox()
        Me.gem = New System.Windows.Forms.Button()
        Me.Printdgv1 = New System.Windows.Forms.DataGridView()
        Me.Printdgv2 = New System.Windows.Forms.DataGridView()
        Me.Sorter2 = New System.Windows.Forms.RadioButton()
        Me.Sorter1 = New System.Windows.Forms.RadioButton()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Down1 = New NORNETIX.RepeatButton()
        Me.Up1 = New NORNETIX.RepeatButton()
        Me.TabPage10 = New System.Windows.Forms.TabPage()
        Me.GB10 = New System.Windows.Forms.GroupBox()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.CheckedListIndsaetFunctioner = New System.Windows.Forms.CheckedListBox()
        Me.Button91 = New System.Windows.Forms.Button()
        Me.TabPage13 = New System.Windows.Forms.TabPage()
        Me.GB11 = New System.Windows.Forms.GroupBox()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Label94 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.ComboBoxGrupper = New System.Windows.Forms.ComboBox()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.FunktionKompetencestyrendePanel = New System.Windows.Forms.Panel()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.FunktionListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.LigeEnsAlleDage = New System.Windows.Forms.Panel()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.ComboFL1 = New System.Windows.Forms.ComboBox()
        Me.ComboFL2 = New System.Windows.Forms.ComboBox()
        Me.ComboFL3 = New System.Windows.Forms.ComboBox()
        Me.ComboFL6 = New System.Windows.Forms.ComboBox()
        Me.ComboFL4 = New System.Windows.Forms.ComboBox()
        Me.ComboFL5 = New System.Windows.Forms.ComboBox()
        Me.UligePanel = New System.Windows.Forms.Panel()
        Me.UligeEnsAlleDage = New System.Windows.Forms.Panel()
        Me.ComboFU4 = New System.Windows.Forms.ComboBox()
        Me.ComboFU1 = New System.Windows.Forms.ComboBox()
        Me.ComboFU3 = New System.Windows.Forms.ComboBox()
        Me.ComboFU5 = New System.Windows.Forms.ComboBox()
        Me.ComboFU6 = New System.Windows.Forms.ComboBox()
        Me.ComboFU2 = New System.Windows.Forms.ComboBox()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.ComboFU0 = New System.Windows.Forms.ComboBox()
        Me.SpcKomEnsUger = New System.Windows.Forms.CheckBox()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.SpcKomEnsAlleDage = New System.Windows.Forms.CheckBox()
        Me.ComboFL0 = New System.Windows.Forms.ComboBox()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.TabPage14 = New System.Windows.Forms.TabPage()
        Me.GB14 = New System.Windows.Forms.GroupBox()
        Me.AutofordelRegelDGV = New System.Windows.Forms.DataGridView()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ForstFraGruppe = New System.Windows.Forms.GroupBox()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.Gruppebox = New System.Windows.Forms.ComboBox()
        Me.Vagtkodebox = New System.Windows.Forms.GroupBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.VagtkodefordelTextBox = New System.Windows.Forms.TextBox()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.GemRegel = New System.Windows.Forms.Button()
        Me.MandagRegel = New System.Windows.Forms.CheckBox()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.NumericUpDown5 = New System.Windows.Forms.NumericUpDown()
        Me.TirsdagRegel = New System.Windows.Forms.CheckBox()
        Me.TorsdagRegel = New System.Windows.Forms.CheckBox()
        Me.AllDay = New System.Windows.Forms.CheckBox()
        Me.OnsdagRegel = New System.Windows.Forms.CheckBox()
        Me.FredagRegel = New System.Windows.Forms.CheckBox()
        Me.LordagRegel = New System.Windows.Forms.CheckBox()
        Me.TidBox = New System.Windows.Forms.GroupBox()
        Me.RegelTidTil2 = New System.Windows.Forms.NumericUpDown()
        Me.RegelTidTil0 = New System.Windows.Forms.NumericUpDown()
        Me.RegelTidFra2 = New System.Windows.Forms.NumericUpDown()
        Me.RegelTidFra0 = New System.Windows.Forms.NumericUpDown()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.RegelTidFra1 = New System.Windows.Forms.TextBox()
        Me.RegelTidTil1 = New System.Windows.Forms.TextBox()
        Me.SondagRegel = New System.Windows.Forms.CheckBox()
        Me.NyRegel = New System.Windows.Forms.Button()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Opretny = New System.Windows.Forms.Button()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.TabCtlHidden = New System.Windows.Forms.TabControl()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Gem1 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Gem2 = New System.Windows.Forms.Button()
        Me.contextMenuForColumn2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.UdgaaetFunktioner = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GB2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ImportGroupbox.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GB3.SuspendLayout()
        CType(Me.SlutTil1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SlutFra1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StartTil1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StartFra1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.GB4.SuspendLayout()
        Me.Bemanding1box.SuspendLayout()
        Me.DifantalBox1.SuspendLayout()
        CType(Me.dag7Max, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dag4Max, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dag2Max, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dag3Max, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dag5Max, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dag6Max, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dag1Max, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Avanceret_moedetider_GB1.SuspendLayout()
        CType(Me.dag7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dag4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dag2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dag3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dag5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dag6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dag1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Bemanding2box.SuspendLayout()
        Me.DifantalBox2.SuspendLayout()
        CType(Me.Uge2Dag7Max, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge2Dag4Max, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge2Dag2max, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge2Dag3Max, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge2Dag5Max, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge2Dag6Max, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge2Dag1max, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Avanceret_moedetider_GB2.SuspendLayout()
        CType(Me.Uge2Dag7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge2Dag4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge2Dag2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge2Dag3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge2Dag5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge2Dag6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge2Dag1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.GB5.SuspendLayout()
        Me.Kodepanel.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.GB6.SuspendLayout()
        Me.PanelForetrukne.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.GB7.SuspendLayout()
        Me.Standard.SuspendLayout()
        Me.TabPage11.SuspendLayout()
        Me.PanelBeskrivelse.SuspendLayout()
        Me.TabPage12.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel_beksriv_ulige_uger.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.GB8.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.LookBackDays, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBoxGenerelt.SuspendLayout()
        Me.EjFjernPanel.SuspendLayout()
        Me.AutofordelingBox.SuspendLayout()
        CType(Me.AntalDageITræk, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatPanel.SuspendLayout()
        CType(Me.StatRegnAntalFoer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatRegnAntalEfter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.MaxFarve, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Farve_baggrund_funktion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.B, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage9.SuspendLayout()
        Me.GB9.SuspendLayout()
        CType(Me.Printdgv1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Printdgv2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage10.SuspendLayout()
        Me.GB10.SuspendLayout()
        Me.TabPage13.SuspendLayout()
        Me.GB11.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.FunktionKompetencestyrendePanel.SuspendLayout()
        Me.LigeEnsAlleDage.SuspendLayout()
        Me.UligePanel.SuspendLayout()
        Me.UligeEnsAlleDage.SuspendLayout()
        Me.TabPage14.SuspendLayout()
        Me.GB14.SuspendLayout()
        CType(Me.AutofordelRegelDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.ForstFraGruppe.SuspendLayout()
        Me.Vagtkodebox.SuspendLayout()
        CType(Me.NumericUpDown5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TidBox.SuspendLayout()
        CType(Me.RegelTidTil2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RegelTidTil0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RegelTidFra2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RegelTidFra0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Controls.Add(Me.TabPage9)
        Me.TabControl1.Controls.Add(Me.TabPage10)
        Me.TabControl1.Controls.Add(Me.TabPage13)
        Me.TabControl1.Controls.Add(Me.TabPage14)
        Me.TabControl1.Location = New System.Drawing.Point(344, 18)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1346, 525)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GB2)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 29)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage2.Size = New System.Drawing.Size(1338, 492)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Tekst & Dato"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GB2
        '
        Me.GB2.Controls.Add(Me.Kortnavn)
        Me.GB2.Controls.Add(Me.Label99)
        Me.GB2.Controls.Add(Me.Label95)
        Me.GB2.Controls.Add(Me.Bold)
        Me.GB2.Controls.Add(Me.PictureBox1)
        Me.GB2.Controls.Add(Me.Label72)
        Me.GB2.Controls.Add(Me.PictureBox7)
        Me.GB2.Controls.Add(Me.TypeListBox1)
        Me.GB2.Controls.Add(Me.ImportGroupbox)
        Me.GB2.Controls.Add(Me.ImportFunktion)
        Me.GB2.Controls.Add(Me.Navn)
        Me.GB2.Controls.Add(Me.Label14)
        Me.GB2.Controls.Add(Me.Kl)
        Me.GB2.Controls.Add(Me.Tlf)
        Me.GB2.Controls.Add(Me.Label3)
        Me.GB2.Controls.Add(Me.Naste2)
        Me.GB2.Controls.Add(Me.Label5)
        Me.GB2.Controls.Add(Me.Label7)
        Me.GB2.Controls.Add(Me.datefra)
        Me.GB2.Controls.Add(Me.Label6)
        Me.GB2.Controls.Add(Me.datetil)
        Me.GB2.Controls.Add(Me.Label74)
        Me.GB2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GB2.Enabled = False
        Me.GB2.Location = New System.Drawing.Point(4, 5)
        Me.GB2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GB2.Name = "GB2"
        Me.GB2.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GB2.Size = New System.Drawing.Size(1330, 482)
        Me.GB2.TabIndex = 35
        Me.GB2.TabStop = False
        '
        'Kortnavn
        '
        Me.Kortnavn.Location = New System.Drawing.Point(154, 315)
        Me.Kortnavn.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Kortnavn.Multiline = True
        Me.Kortnavn.Name = "Kortnavn"
        Me.Kortnavn.Size = New System.Drawing.Size(236, 26)
        Me.Kortnavn.TabIndex = 99
        Me.Kortnavn.Visible = False
        '
        'Label99
        '
        Me.Label99.AutoSize = True
        Me.Label99.Location = New System.Drawing.Point(150, 292)
        Me.Label99.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(80, 20)
        Me.Label99.TabIndex = 100
        Me.Label99.Text = "Kort navn:"
        Me.Label99.Visible = False
        '
        'Label95
        '
        Me.Label95.AutoSize = True
        Me.Label95.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label95.Location = New System.Drawing.Point(177, 425)
        Me.Label95.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(40, 20)
        Me.Label95.TabIndex = 98
        Me.Label95.Text = "Fed"
        '
        'Bold
        '
        Me.Bold.AutoSize = True
        Me.Bold.Location = New System.Drawing.Point(154, 422)
        Me.Bold.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Bold.Name = "Bold"
        Me.Bold.Size = New System.Drawing.Size(221, 24)
        Me.Bold.TabIndex = 97
        Me.Bold.Text = "        skrift i hele funktionen"
        Me.Bold.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Image = My.Resources.Resources.T
        Me.PictureBox1.Location = New System.Drawing.Point(1018, 429)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 95
        Me.PictureBox1.TabStop = False
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(1016, 25)
        Me.Label72.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(174, 40)
        Me.Label72.TabIndex = 94
        Me.Label72.Text = "Denne funktion tilhører " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "disse typer:"
        '
        'PictureBox7
        '
        Me.PictureBox7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox7.Image = My.Resources.Resources.T
        Me.PictureBox7.Location = New System.Drawing.Point(983, 28)
        Me.PictureBox7.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(24, 25)
        Me.PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox7.TabIndex = 93
        Me.PictureBox7.TabStop = False
        '
        'TypeListBox1
        '
        Me.TypeListBox1.CheckOnClick = True
        Me.TypeListBox1.FormattingEnabled = True
        Me.TypeListBox1.Location = New System.Drawing.Point(984, 69)
        Me.TypeListBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TypeListBox1.Name = "TypeListBox1"
        Me.TypeListBox1.Size = New System.Drawing.Size(211, 280)
        Me.TypeListBox1.TabIndex = 64
        '
        'ImportGroupbox
        '
        Me.ImportGroupbox.Controls.Add(Me.ConvertImportCode)
        Me.ImportGroupbox.Controls.Add(Me.OpretAutoTimeloennet)
        Me.ImportGroupbox.Controls.Add(Me.RadioImportPerson)
        Me.ImportGroupbox.Controls.Add(Me.RadioImportFunktion)
        Me.ImportGroupbox.Controls.Add(Me.ImporterVikar)
        Me.ImportGroupbox.Controls.Add(Me.Import_min_antal)
        Me.ImportGroupbox.Controls.Add(Me.ComboBoxVælgPlan)
        Me.ImportGroupbox.Controls.Add(Me.ComboBoxVælgFunktion)
        Me.ImportGroupbox.Location = New System.Drawing.Point(442, 240)
        Me.ImportGroupbox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ImportGroupbox.Name = "ImportGroupbox"
        Me.ImportGroupbox.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ImportGroupbox.Size = New System.Drawing.Size(509, 238)
        Me.ImportGroupbox.TabIndex = 38
        Me.ImportGroupbox.TabStop = False
        Me.ImportGroupbox.Visible = False
        '
        'ConvertImportCode
        '
        Me.ConvertImportCode.AutoSize = True
        Me.ConvertImportCode.Location = New System.Drawing.Point(14, 192)
        Me.ConvertImportCode.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ConvertImportCode.Name = "ConvertImportCode"
        Me.ConvertImportCode.Size = New System.Drawing.Size(442, 44)
        Me.ConvertImportCode.TabIndex = 44
        Me.ConvertImportCode.Text = "Indlånte medarbejdere er kun tilgængelige på denne plan " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "i udlånsfunktionens tid" &
    "srum "
        Me.ConvertImportCode.UseVisualStyleBackColor = True
        '
        'OpretAutoTimeloennet
        '
        Me.OpretAutoTimeloennet.AutoSize = True
        Me.OpretAutoTimeloennet.Location = New System.Drawing.Point(260, 131)
        Me.OpretAutoTimeloennet.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.OpretAutoTimeloennet.Name = "OpretAutoTimeloennet"
        Me.OpretAutoTimeloennet.Size = New System.Drawing.Size(249, 64)
        Me.OpretAutoTimeloennet.TabIndex = 43
        Me.OpretAutoTimeloennet.Text = "Opret automatisk alle som " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "timelønnede/lånemedarbejder " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "der kommer i denn" &
    "e funktion"
        Me.OpretAutoTimeloennet.UseVisualStyleBackColor = True
        Me.OpretAutoTimeloennet.Visible = False
        '
        'RadioImportPerson
        '
        Me.RadioImportPerson.AutoSize = True
        Me.RadioImportPerson.Location = New System.Drawing.Point(165, 15)
        Me.RadioImportPerson.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioImportPerson.Name = "RadioImportPerson"
        Me.RadioImportPerson.Size = New System.Drawing.Size(133, 24)
        Me.RadioImportPerson.TabIndex = 42
        Me.RadioImportPerson.TabStop = True
        Me.RadioImportPerson.Text = "Import person"
        Me.RadioImportPerson.UseVisualStyleBackColor = True
        '
        'RadioImportFunktion
        '
        Me.RadioImportFunktion.AutoSize = True
        Me.RadioImportFunktion.Location = New System.Drawing.Point(14, 15)
        Me.RadioImportFunktion.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioImportFunktion.Name = "RadioImportFunktion"
        Me.RadioImportFunktion.Size = New System.Drawing.Size(141, 24)
        Me.RadioImportFunktion.TabIndex = 41
        Me.RadioImportFunktion.TabStop = True
        Me.RadioImportFunktion.Text = "Import funktion"
        Me.RadioImportFunktion.UseVisualStyleBackColor = True
        '
        'ImporterVikar
        '
        Me.ImporterVikar.AutoSize = True
        Me.ImporterVikar.Location = New System.Drawing.Point(14, 131)
        Me.ImporterVikar.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ImporterVikar.Name = "ImporterVikar"
        Me.ImporterVikar.Size = New System.Drawing.Size(245, 64)
        Me.ImporterVikar.TabIndex = 39
        Me.ImporterVikar.Text = "Importer ansatte som" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "timelønnede/lånemedarbejder" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "fr" &
    "a denne funktion"
        Me.ImporterVikar.UseVisualStyleBackColor = True
        '
        'Import_min_antal
        '
        Me.Import_min_antal.Location = New System.Drawing.Point(146, 135)
        Me.Import_min_antal.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Import_min_antal.Name = "Import_min_antal"
        Me.Import_min_antal.Size = New System.Drawing.Size(236, 26)
        Me.Import_min_antal.TabIndex = 40
        Me.Import_min_antal.Visible = False
        '
        'ComboBoxVælgPlan
        '
        Me.ComboBoxVælgPlan.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxVælgPlan.FormattingEnabled = True
        Me.ComboBoxVælgPlan.Location = New System.Drawing.Point(14, 55)
        Me.ComboBoxVælgPlan.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboBoxVælgPlan.Name = "ComboBoxVælgPlan"
        Me.ComboBoxVælgPlan.Size = New System.Drawing.Size(368, 28)
        Me.ComboBoxVælgPlan.TabIndex = 36
        '
        'ComboBoxVælgFunktion
        '
        Me.ComboBoxVælgFunktion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxVælgFunktion.FormattingEnabled = True
        Me.ComboBoxVælgFunktion.Location = New System.Drawing.Point(14, 98)
        Me.ComboBoxVælgFunktion.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboBoxVælgFunktion.Name = "ComboBoxVælgFunktion"
        Me.ComboBoxVælgFunktion.Size = New System.Drawing.Size(368, 28)
        Me.ComboBoxVælgFunktion.TabIndex = 37
        '
        'ImportFunktion
        '
        Me.ImportFunktion.AutoSize = True
        Me.ImportFunktion.Location = New System.Drawing.Point(442, 218)
        Me.ImportFunktion.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ImportFunktion.Name = "ImportFunktion"
        Me.ImportFunktion.Size = New System.Drawing.Size(315, 24)
        Me.ImportFunktion.TabIndex = 35
        Me.ImportFunktion.Text = "Importer funktion/person fra anden plan"
        Me.ImportFunktion.UseVisualStyleBackColor = True
        '
        'Navn
        '
        Me.Navn.Location = New System.Drawing.Point(154, 92)
        Me.Navn.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Navn.Multiline = True
        Me.Navn.Name = "Navn"
        Me.Navn.Size = New System.Drawing.Size(236, 126)
        Me.Navn.TabIndex = 22
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(150, 231)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(52, 20)
        Me.Label14.TabIndex = 34
        Me.Label14.Text = "Tlf.nr.:"
        '
        'Kl
        '
        Me.Kl.Location = New System.Drawing.Point(154, 369)
        Me.Kl.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Kl.Name = "Kl"
        Me.Kl.Size = New System.Drawing.Size(236, 26)
        Me.Kl.TabIndex = 23
        Me.Kl.Visible = False
        '
        'Tlf
        '
        Me.Tlf.Location = New System.Drawing.Point(154, 254)
        Me.Tlf.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tlf.Name = "Tlf"
        Me.Tlf.Size = New System.Drawing.Size(236, 26)
        Me.Tlf.TabIndex = 33
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(150, 69)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(121, 20)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "Funktion / Rum:"
        '
        'Naste2
        '
        Me.Naste2.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Naste2.Location = New System.Drawing.Point(1203, 15)
        Me.Naste2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Naste2.Name = "Naste2"
        Me.Naste2.Size = New System.Drawing.Size(112, 442)
        Me.Naste2.TabIndex = 32
        Me.Naste2.Text = "N" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "æ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "s" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "t" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "e" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Naste2.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(150, 348)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(26, 20)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "Kl:"
        Me.Label5.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(438, 69)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(143, 20)
        Me.Label7.TabIndex = 31
        Me.Label7.Text = "Skal være aktiv fra:"
        '
        'datefra
        '
        Me.datefra.Location = New System.Drawing.Point(442, 92)
        Me.datefra.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.datefra.Name = "datefra"
        Me.datefra.Size = New System.Drawing.Size(298, 26)
        Me.datefra.TabIndex = 28
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(438, 151)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(299, 20)
        Me.Label6.TabIndex = 30
        Me.Label6.Text = "Skal være aktiv indtil: (Er aktiv i hele uger)"
        '
        'datetil
        '
        Me.datetil.Location = New System.Drawing.Point(442, 172)
        Me.datetil.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.datetil.Name = "datetil"
        Me.datetil.Size = New System.Drawing.Size(298, 26)
        Me.datetil.TabIndex = 29
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label74.Location = New System.Drawing.Point(1035, 429)
        Me.Label74.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(103, 20)
        Me.Label74.TabIndex = 96
        Me.Label74.Text = "Opret ny type"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Enabled = False
        Me.Label4.Location = New System.Drawing.Point(1095, 418)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(81, 20)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "Gruppenr:"
        Me.Label4.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Enabled = False
        Me.Label2.Location = New System.Drawing.Point(1095, 378)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 20)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "Nr:"
        Me.Label2.Visible = False
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GB3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 29)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage3.Size = New System.Drawing.Size(1338, 492)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Arbejdstid & Kategori"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GB3
        '
        Me.GB3.Controls.Add(Me.ProdLabel)
        Me.GB3.Controls.Add(Me.ProdNummer)
        Me.GB3.Controls.Add(Me.ShowCommentFieldNews)
        Me.GB3.Controls.Add(Me.KunPlanlagger)
        Me.GB3.Controls.Add(Me.Button9)
        Me.GB3.Controls.Add(Me.InsertTimeBox)
        Me.GB3.Controls.Add(Me.Label64)
        Me.GB3.Controls.Add(Me.Kan_rettes_af_alle_checkbox)
        Me.GB3.Controls.Add(Me.SlutTil1)
        Me.GB3.Controls.Add(Me.SlutFra1)
        Me.GB3.Controls.Add(Me.StartTil1)
        Me.GB3.Controls.Add(Me.StartFra1)
        Me.GB3.Controls.Add(Me.Avanceret_forklaring)
        Me.GB3.Controls.Add(Me.Button2)
        Me.GB3.Controls.Add(Me.Label32)
        Me.GB3.Controls.Add(Me.Label38)
        Me.GB3.Controls.Add(Me.Label37)
        Me.GB3.Controls.Add(Me.dgvCombo)
        Me.GB3.Controls.Add(Me.Tid1)
        Me.GB3.Controls.Add(Me.Tid2)
        Me.GB3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GB3.Enabled = False
        Me.GB3.Location = New System.Drawing.Point(4, 5)
        Me.GB3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GB3.Name = "GB3"
        Me.GB3.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GB3.Size = New System.Drawing.Size(1330, 482)
        Me.GB3.TabIndex = 43
        Me.GB3.TabStop = False
        '
        'ProdLabel
        '
        Me.ProdLabel.AutoSize = True
        Me.ProdLabel.Location = New System.Drawing.Point(542, 222)
        Me.ProdLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ProdLabel.Name = "ProdLabel"
        Me.ProdLabel.Size = New System.Drawing.Size(108, 20)
        Me.ProdLabel.TabIndex = 66
        Me.ProdLabel.Text = "Prod.nummer:"
        '
        'ProdNummer
        '
        Me.ProdNummer.Location = New System.Drawing.Point(544, 246)
        Me.ProdNummer.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.ProdNummer.Name = "ProdNummer"
        Me.ProdNummer.Size = New System.Drawing.Size(338, 26)
        Me.ProdNummer.TabIndex = 65
        '
        'ShowCommentFieldNews
        '
        Me.ShowCommentFieldNews.AutoSize = True
        Me.ShowCommentFieldNews.Location = New System.Drawing.Point(759, 142)
        Me.ShowCommentFieldNews.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ShowCommentFieldNews.Name = "ShowCommentFieldNews"
        Me.ShowCommentFieldNews.Size = New System.Drawing.Size(298, 24)
        Me.ShowCommentFieldNews.TabIndex = 64
        Me.ShowCommentFieldNews.Text = "Hurtig tilgang fra 'Nyheder' -> 'Gå til...'"
        Me.ShowCommentFieldNews.UseVisualStyleBackColor = True
        Me.ShowCommentFieldNews.Visible = False
        '
        'KunPlanlagger
        '
        Me.KunPlanlagger.AutoSize = True
        Me.KunPlanlagger.Location = New System.Drawing.Point(927, 118)
        Me.KunPlanlagger.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.KunPlanlagger.Name = "KunPlanlagger"
        Me.KunPlanlagger.Size = New System.Drawing.Size(194, 24)
        Me.KunPlanlagger.TabIndex = 63
        Me.KunPlanlagger.Text = "Kun ses af planlægger"
        Me.KunPlanlagger.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button9.Location = New System.Drawing.Point(1203, 391)
        Me.Button9.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(112, 68)
        Me.Button9.TabIndex = 62
        Me.Button9.Text = "<"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'InsertTimeBox
        '
        Me.InsertTimeBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.InsertTimeBox.FormattingEnabled = True
        Me.InsertTimeBox.Location = New System.Drawing.Point(544, 178)
        Me.InsertTimeBox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.InsertTimeBox.Name = "InsertTimeBox"
        Me.InsertTimeBox.Size = New System.Drawing.Size(346, 28)
        Me.InsertTimeBox.TabIndex = 61
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(540, 152)
        Me.Label64.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(208, 20)
        Me.Label64.TabIndex = 60
        Me.Label64.Text = "Indsæt mødetidspunkt, hvis:"
        '
        'Kan_rettes_af_alle_checkbox
        '
        Me.Kan_rettes_af_alle_checkbox.AutoSize = True
        Me.Kan_rettes_af_alle_checkbox.Location = New System.Drawing.Point(760, 118)
        Me.Kan_rettes_af_alle_checkbox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Kan_rettes_af_alle_checkbox.Name = "Kan_rettes_af_alle_checkbox"
        Me.Kan_rettes_af_alle_checkbox.Size = New System.Drawing.Size(154, 24)
        Me.Kan_rettes_af_alle_checkbox.TabIndex = 59
        Me.Kan_rettes_af_alle_checkbox.Text = "Kan rettes af alle"
        Me.Kan_rettes_af_alle_checkbox.UseVisualStyleBackColor = True
        Me.Kan_rettes_af_alle_checkbox.Visible = False
        '
        'SlutTil1
        '
        Me.SlutTil1.Location = New System.Drawing.Point(468, 111)
        Me.SlutTil1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SlutTil1.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.SlutTil1.Name = "SlutTil1"
        Me.SlutTil1.Size = New System.Drawing.Size(60, 26)
        Me.SlutTil1.TabIndex = 58
        Me.SlutTil1.Visible = False
        '
        'SlutFra1
        '
        Me.SlutFra1.Location = New System.Drawing.Point(315, 111)
        Me.SlutFra1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SlutFra1.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.SlutFra1.Name = "SlutFra1"
        Me.SlutFra1.Size = New System.Drawing.Size(60, 26)
        Me.SlutFra1.TabIndex = 57
        Me.SlutFra1.Visible = False
        '
        'StartTil1
        '
        Me.StartTil1.Location = New System.Drawing.Point(246, 111)
        Me.StartTil1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.StartTil1.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.StartTil1.Name = "StartTil1"
        Me.StartTil1.Size = New System.Drawing.Size(60, 26)
        Me.StartTil1.TabIndex = 56
        Me.StartTil1.Visible = False
        '
        'StartFra1
        '
        Me.StartFra1.Location = New System.Drawing.Point(87, 111)
        Me.StartFra1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.StartFra1.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.StartFra1.Name = "StartFra1"
        Me.StartFra1.Size = New System.Drawing.Size(60, 26)
        Me.StartFra1.TabIndex = 55
        Me.StartFra1.Visible = False
        '
        'Avanceret_forklaring
        '
        Me.Avanceret_forklaring.AutoSize = True
        Me.Avanceret_forklaring.BackColor = System.Drawing.Color.Silver
        Me.Avanceret_forklaring.Location = New System.Drawing.Point(32, 278)
        Me.Avanceret_forklaring.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Avanceret_forklaring.Name = "Avanceret_forklaring"
        Me.Avanceret_forklaring.Size = New System.Drawing.Size(840, 120)
        Me.Avanceret_forklaring.TabIndex = 54
        Me.Avanceret_forklaring.Text = resources.GetString("Avanceret_forklaring.Text")
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(1203, 15)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(112, 366)
        Me.Button2.TabIndex = 33
        Me.Button2.Text = "N" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "æ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "s" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "t" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "e"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(148, 86)
        Me.Label32.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(106, 20)
        Me.Label32.TabIndex = 46
        Me.Label32.Text = "Fra kl. (07:00)"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(536, 82)
        Me.Label38.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(72, 20)
        Me.Label38.TabIndex = 48
        Me.Label38.Text = "Kategori:"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(375, 86)
        Me.Label37.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(97, 20)
        Me.Label37.TabIndex = 47
        Me.Label37.Text = "Til kl. (15:00)"
        '
        'dgvCombo
        '
        Me.dgvCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.dgvCombo.FormattingEnabled = True
        Me.dgvCombo.Location = New System.Drawing.Point(540, 111)
        Me.dgvCombo.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.dgvCombo.Name = "dgvCombo"
        Me.dgvCombo.Size = New System.Drawing.Size(180, 28)
        Me.dgvCombo.TabIndex = 45
        '
        'Tid1
        '
        Me.Tid1.Location = New System.Drawing.Point(153, 111)
        Me.Tid1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tid1.Name = "Tid1"
        Me.Tid1.Size = New System.Drawing.Size(84, 26)
        Me.Tid1.TabIndex = 43
        '
        'Tid2
        '
        Me.Tid2.Location = New System.Drawing.Point(380, 111)
        Me.Tid2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tid2.Name = "Tid2"
        Me.Tid2.Size = New System.Drawing.Size(84, 26)
        Me.Tid2.TabIndex = 44
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.GB4)
        Me.TabPage4.Location = New System.Drawing.Point(4, 29)
        Me.TabPage4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage4.Size = New System.Drawing.Size(1338, 492)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Antal"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GB4
        '
        Me.GB4.Controls.Add(Me.CheckedListCount)
        Me.GB4.Controls.Add(Me.CheckedboxSammentael)
        Me.GB4.Controls.Add(Me.DifAntal)
        Me.GB4.Controls.Add(Me.Label75)
        Me.GB4.Controls.Add(Me.ComboBoxDates)
        Me.GB4.Controls.Add(Me.Button10)
        Me.GB4.Controls.Add(Me.HideFunction)
        Me.GB4.Controls.Add(Me.Dif_modetider)
        Me.GB4.Controls.Add(Me.Bemanding1box)
        Me.GB4.Controls.Add(Me.EnUge)
        Me.GB4.Controls.Add(Me.ToUger)
        Me.GB4.Controls.Add(Me.Button3)
        Me.GB4.Controls.Add(Me.Bemanding2box)
        Me.GB4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GB4.Enabled = False
        Me.GB4.Location = New System.Drawing.Point(4, 5)
        Me.GB4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GB4.Name = "GB4"
        Me.GB4.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GB4.Size = New System.Drawing.Size(1330, 482)
        Me.GB4.TabIndex = 38
        Me.GB4.TabStop = False
        '
        'CheckedListCount
        '
        Me.CheckedListCount.CheckOnClick = True
        Me.CheckedListCount.FormattingEnabled = True
        Me.CheckedListCount.Location = New System.Drawing.Point(944, 48)
        Me.CheckedListCount.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckedListCount.Name = "CheckedListCount"
        Me.CheckedListCount.Size = New System.Drawing.Size(234, 395)
        Me.CheckedListCount.TabIndex = 67
        Me.CheckedListCount.Visible = False
        '
        'CheckedboxSammentael
        '
        Me.CheckedboxSammentael.AutoSize = True
        Me.CheckedboxSammentael.Location = New System.Drawing.Point(946, 18)
        Me.CheckedboxSammentael.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckedboxSammentael.Name = "CheckedboxSammentael"
        Me.CheckedboxSammentael.Size = New System.Drawing.Size(239, 24)
        Me.CheckedboxSammentael.TabIndex = 68
        Me.CheckedboxSammentael.Text = "Sammentælling af funktioner"
        Me.CheckedboxSammentael.UseVisualStyleBackColor = True
        '
        'DifAntal
        '
        Me.DifAntal.AutoSize = True
        Me.DifAntal.Location = New System.Drawing.Point(448, 42)
        Me.DifAntal.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.DifAntal.Name = "DifAntal"
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()

    End Sub

End Class
