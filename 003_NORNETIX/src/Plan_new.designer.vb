Partial Class Plan_new
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Plan_new))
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
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle33 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle34 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle35 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle36 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle37 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle38 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle39 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle40 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle41 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle42 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Rmenu = New System.Windows.Forms.ContextMenuStrip(components)
        Fejl = New System.Windows.Forms.Label()
        Fejl1 = New System.Windows.Forms.Label()
        Fejlid = New System.Windows.Forms.RichTextBox()
        Datestart = New System.Windows.Forms.DateTimePicker()
        Dateslut = New System.Windows.Forms.DateTimePicker()
        ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Cballe = New System.Windows.Forms.CheckBox()
        uploadplanknap = New System.Windows.Forms.Button()
        Kommentar_label = New System.Windows.Forms.Label()
        Panelfrem = New System.Windows.Forms.Panel()
        DataGridView11 = New System.Windows.Forms.DataGridView()
        Nasteuge = New System.Windows.Forms.Label()
        PanelForrigeUge = New System.Windows.Forms.Panel()
        DataGridView10 = New System.Windows.Forms.DataGridView()
        ForrigeUge = New System.Windows.Forms.Label()
        Panel3 = New System.Windows.Forms.Panel()
        Kommentar_optaget_label = New System.Windows.Forms.Label()
        Kommentar_plan = New System.Windows.Forms.TextBox()
        CheckBoxVisKompIAntalIFunktion = New System.Windows.Forms.CheckBox()
        Standard = New System.Windows.Forms.Button()
        OptaelTimer = New System.Windows.Forms.CheckBox()
        PictureBox3 = New System.Windows.Forms.PictureBox()
        PictureBox2 = New System.Windows.Forms.PictureBox()
        PictureBox1 = New System.Windows.Forms.PictureBox()
        Fordelknap = New System.Windows.Forms.Button()
        Mandagrest = New System.Windows.Forms.Label()
        Onsdagrest = New System.Windows.Forms.Label()
        Torsdagrest = New System.Windows.Forms.Label()
        Fredagrest = New System.Windows.Forms.Label()
        Lordagrest = New System.Windows.Forms.Label()
        Sondagrest = New System.Windows.Forms.Label()
        Datotop = New System.Windows.Forms.TextBox()
        OK = New System.Windows.Forms.Button()
        ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Timer1 = New System.Windows.Forms.Timer(components)
        Sog = New System.Windows.Forms.TextBox()
        PrintForm1 = New Microsoft.VisualBasic.PowerPacks.Printing.PrintForm(components)
        PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Systray = New System.Windows.Forms.NotifyIcon(components)
        DirectorySearcher1 = New System.DirectoryServices.DirectorySearcher()
        MenuStrip1 = New System.Windows.Forms.MenuStrip()
        PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        SeTidligerePlanerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        SeFeriesaldoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        IndsætNyFeriesaldoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        FerieSaldo2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        SeFerieSaldo2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        IndsætNyFerieSaldo2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        SeAfspSaldoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        IndsætNyAfspSaldoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        NormTimeSaldoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        SeNormTimeSaldoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        IndsætNyNormTimeSaldoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        LukToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ImportSaldiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ShowLayoutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        RedigereToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        IDRumToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        RumToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        SletAccepteredeKonflikterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        SkabelonToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        SletAlleFelterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        SeLogForFordelingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        OnskePlanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        VerifyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        DetaljeretDagsplanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        RuleplanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        UdrulToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        RedigerRulleplanerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        LukkeperioderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CheckPersonaleIndToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        VagtkoderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        SeRettelserSidenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        OverføreNormtimerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ÆndreArbejdstiderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        TjekInudToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        GodkendToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        OpsætningToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        IndsætAnsatteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        PersonUpdateFromSDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        GodkendTilLønToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        RapporterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        AutoplanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        NormperiodeOpgørelseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ProjektNrAdminToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        GåTilToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        VagtsedlerToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        VagterTilSalgToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        tom = New System.Windows.Forms.ToolStripMenuItem()
        IndsaetAutmatiskVagterTilSalgToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        TimeoversigtToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        MTTListeToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        LønIndberetningToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        MTTListeRettelserToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        OptællingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        FileForSDlønToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        IntegrationToSDlønToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        PrintToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        PrintDenneUgeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        PrintPersonligPlanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        PrintDenneUgeTESTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        ManualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        SøgOnlineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ManualArbejdsplanerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        SeOpdateringerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        HastighedstestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        LokaleplanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        LokalePlanlægningToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        OversigtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        OversigtToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Label3 = New System.Windows.Forms.Label()
        Indlas = New System.Windows.Forms.Label()
        Dragdroptext = New System.Windows.Forms.TextBox()
        rettecelle = New System.Windows.Forms.Label()
        OpenFileDialogupload = New System.Windows.Forms.OpenFileDialog()
        ToolTip2 = New System.Windows.Forms.ToolTip(components)
        Andreliste = New System.Windows.Forms.TextBox()
        AndreListe1 = New System.Windows.Forms.TextBox()
        Forklaringbox = New System.Windows.Forms.GroupBox()
        Label5 = New System.Windows.Forms.Label()
        Label4 = New System.Windows.Forms.Label()
        Label1 = New System.Windows.Forms.Label()
        TextBox3 = New System.Windows.Forms.TextBox()
        TextBox2 = New System.Windows.Forms.TextBox()
        TextBox1 = New System.Windows.Forms.TextBox()
        TimerEndsession = New System.Windows.Forms.Timer(components)
        TextBox4 = New System.Windows.Forms.TextBox()
        Label6 = New System.Windows.Forms.Label()
        AndrelisteID = New System.Windows.Forms.TextBox()
        Panel1 = New System.Windows.Forms.Panel()
        DataGridViewProject = New System.Windows.Forms.DataGridView()
        AddRowBefore = New System.Windows.Forms.Button()
        ForvalgMTTkoder = New System.Windows.Forms.ComboBox()
        HighlightMTT = New System.Windows.Forms.CheckBox()
        Send_kode_til_bruger = New System.Windows.Forms.CheckBox()
        Label8 = New System.Windows.Forms.Label()
        Panel2 = New System.Windows.Forms.Panel()
        DGVkoder = New System.Windows.Forms.DataGridView()
        Label7 = New System.Windows.Forms.Label()
        TextBox_andringer = New System.Windows.Forms.TextBox()
        GemtLabel = New System.Windows.Forms.Label()
        MTTKoderDGV = New System.Windows.Forms.DataGridView()
        Navn_der_rettes = New System.Windows.Forms.Label()
        CancelKoder = New System.Windows.Forms.Button()
        GemKoder = New System.Windows.Forms.Button()
        MTTKoderRetteDGV = New MyDataGridView()
        ADDrow = New System.Windows.Forms.Button()
        DataGridView4 = New System.Windows.Forms.DataGridView()
        DataGridView2 = New System.Windows.Forms.DataGridView()
        BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        ToolTip3 = New System.Windows.Forms.ToolTip(components)
        BGWorker = New System.ComponentModel.BackgroundWorker()
        ListViewFiler = New System.Windows.Forms.ListView()
        BGWorkerHelligdage = New System.ComponentModel.BackgroundWorker()
        Hvem_er_ikke_indsat_box_new = New System.Windows.Forms.DataGridView()
        Me.Oversigt = New System.Windows.Forms.Button()
        ID = New System.Windows.Forms.Label()
        TextMouseOver = New System.Windows.Forms.TextBox()
        TimerFordelt_vagter = New System.Windows.Forms.Timer(components)
        Id1_for_enkelt_view = New System.Windows.Forms.TextBox()
        Panel4 = New System.Windows.Forms.Panel()
        Uge6 = New System.Windows.Forms.PictureBox()
        Uge5 = New System.Windows.Forms.PictureBox()
        Uge4 = New System.Windows.Forms.PictureBox()
        Uge3 = New System.Windows.Forms.PictureBox()
        Uge2 = New System.Windows.Forms.PictureBox()
        Uge0 = New System.Windows.Forms.PictureBox()
        Uge1 = New System.Windows.Forms.PictureBox()
        GroupBox1 = New System.Windows.Forms.GroupBox()
        OutlookLabel = New System.Windows.Forms.Label()
        ExchangePIX = New System.Windows.Forms.PictureBox()
        Skraldespand = New System.Windows.Forms.PictureBox()
        Label16 = New System.Windows.Forms.Label()
        CheckBoxKoder = New System.Windows.Forms.CheckBox()
        MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        NormPanel = New System.Windows.Forms.Panel()
        NormLabel = New System.Windows.Forms.Label()
        NormLabelStor = New System.Windows.Forms.Label()
        Normtimer_enkeltperson = New System.Windows.Forms.Label()
        Normtimer_enkelt = New System.Windows.Forms.Timer(components)
        Timer_Normtimer_begin_dowork = New System.Windows.Forms.Timer(components)
        PanelHelp = New System.Windows.Forms.Panel()
        PictureBox12 = New System.Windows.Forms.PictureBox()
        Label32 = New System.Windows.Forms.Label()
        GroupBox2 = New System.Windows.Forms.GroupBox()
        Label31 = New System.Windows.Forms.Label()
        Panel9 = New System.Windows.Forms.Panel()
        Label18 = New System.Windows.Forms.Label()
        Label25 = New System.Windows.Forms.Label()
        Panel8 = New System.Windows.Forms.Panel()
        Label24 = New System.Windows.Forms.Label()
        Label23 = New System.Windows.Forms.Label()
        Panel10 = New System.Windows.Forms.Panel()
        Label19 = New System.Windows.Forms.Label()
        Label22 = New System.Windows.Forms.Label()
        Panel11 = New System.Windows.Forms.Panel()
        Label20 = New System.Windows.Forms.Label()
        Label21 = New System.Windows.Forms.Label()
        Panel7 = New System.Windows.Forms.Panel()
        Label9 = New System.Windows.Forms.Label()
        Label29 = New System.Windows.Forms.Label()
        Panel12 = New System.Windows.Forms.Panel()
        PictureBox8 = New System.Windows.Forms.PictureBox()
        Label17 = New System.Windows.Forms.Label()
        Label15 = New System.Windows.Forms.Label()
        Label14 = New System.Windows.Forms.Label()
        Panel6 = New System.Windows.Forms.Panel()
        Label13 = New System.Windows.Forms.Label()
        Panel5 = New System.Windows.Forms.Panel()
        Label12 = New System.Windows.Forms.Label()
        PictureBox6 = New System.Windows.Forms.PictureBox()
        Label11 = New System.Windows.Forms.Label()
        PictureBox5 = New System.Windows.Forms.PictureBox()
        Label10 = New System.Windows.Forms.Label()
        PictureBox4 = New System.Windows.Forms.PictureBox()
        Helplabel = New System.Windows.Forms.Label()
        Beskrivelse_panel = New System.Windows.Forms.Panel()
        Beskrivelse_tekstbox = New System.Windows.Forms.WebBrowser()
        DGV_beskriv = New ClassFastDataGridView()
        Beskrivelse_Label_for_link = New System.Windows.Forms.Label()
        Beskrivelse_luk = New System.Windows.Forms.Label()
        Beskrivelse_link_label = New System.Windows.Forms.LinkLabel()
        ComboBoxGrupper = New System.Windows.Forms.ComboBox()
        Slet_sog = New System.Windows.Forms.Label()
        Exchange_Textbox = New System.Windows.Forms.TextBox()
        PanelAntalIFunktion = New System.Windows.Forms.Panel()
        Button4 = New System.Windows.Forms.Button()
        PanelGetSave = New System.Windows.Forms.Panel()
        SletSettings = New System.Windows.Forms.Button()
        LaesSavedListView = New System.Windows.Forms.ListView()
        GemOpsaetningText = New System.Windows.Forms.TextBox()
        ClosePanel = New System.Windows.Forms.Label()
        Label26 = New System.Windows.Forms.Label()
        Button1 = New System.Windows.Forms.Button()
        ComboboxPersonFunktion = New System.Windows.Forms.ComboBox()
        CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        Button3 = New System.Windows.Forms.Button()
        Label28 = New System.Windows.Forms.Label()
        OptaelKode = New System.Windows.Forms.TextBox()
        Label30 = New System.Windows.Forms.Label()
        CheckBoxGrupperOptael = New System.Windows.Forms.CheckBox()
        ComboBoxGrupperOptael = New System.Windows.Forms.ComboBox()
        Panel22 = New System.Windows.Forms.Panel()
        GetSaveWindowCount = New System.Windows.Forms.Label()
        OptaelLabel = New System.Windows.Forms.Label()
        Label2 = New System.Windows.Forms.Label()
        NumericUpDownVisAntal = New System.Windows.Forms.NumericUpDown()
        CheckBoxFolgUgeIAntalFunktion = New System.Windows.Forms.CheckBox()
        DateTimePickerTaelFunktionSlut = New System.Windows.Forms.DateTimePicker()
        DateTimePickerTaelFunktionStart = New System.Windows.Forms.DateTimePicker()
        DataGridViewAntalIFunktion = New System.Windows.Forms.DataGridView()
        Funktion = New System.Windows.Forms.RadioButton()
        Person = New System.Windows.Forms.RadioButton()
        OptaelMedregUgedage = New System.Windows.Forms.ComboBox()
        TaelTimerFra = New System.Windows.Forms.TextBox()
        LabelTaelTil = New System.Windows.Forms.Label()
        TaelTimerTil = New System.Windows.Forms.TextBox()
        LabelTaelFra = New System.Windows.Forms.Label()
        Timer_update_AntalIFunktion = New System.Windows.Forms.Timer(components)
        ForespoergselPanel = New System.Windows.Forms.Panel()
        PictureForspoerg = New System.Windows.Forms.PictureBox()
        ForespoergselLabel = New System.Windows.Forms.Label()
        Timer_updateForespoergselDGV = New System.Windows.Forms.Timer(components)
        PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        TimerKeepUserAlive = New System.Windows.Forms.Timer(components)
        TypePanel = New System.Windows.Forms.Panel()
        CheckBox1 = New System.Windows.Forms.CheckBox()
        TypeListBox1 = New System.Windows.Forms.CheckedListBox()
        BGWorkerRules = New System.ComponentModel.BackgroundWorker()
        Timer_WorkinRules_begin_dowork = New System.Windows.Forms.Timer(components)
        TimerScroll = New System.Windows.Forms.Timer(components)
        contextMenuForColumn2 = New System.Windows.Forms.ContextMenuStrip(components)
        ToolTip4 = New System.Windows.Forms.ToolTip(components)
        LogudPanel = New System.Windows.Forms.Panel()
        Button2 = New System.Windows.Forms.Button()
        LoggetUdLabel = New System.Windows.Forms.Label()
        TimerForespoergelBlink = New System.Windows.Forms.Timer(components)
        ListViewNormMinus = New System.Windows.Forms.ListView()
        CheckBoxFremmodte = New System.Windows.Forms.CheckBox()
        TimerCheckIn = New System.Windows.Forms.Timer(components)
        Tirsdagrest = New System.Windows.Forms.Label()
        TimerForUpdates = New System.Windows.Forms.Timer(components)
        ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        DataGridView3 = New System.Windows.Forms.DataGridView()
        PictureBox10 = New System.Windows.Forms.PictureBox()
        PictureBox7 = New System.Windows.Forms.PictureBox()
        Indsat_Streg = New System.Windows.Forms.PictureBox()
        PictureBox11 = New System.Windows.Forms.PictureBox()
        TimerBringMeToFront = New System.Windows.Forms.Timer(components)
        LedigVagtPanel = New System.Windows.Forms.Panel()
        TimerReload = New System.Windows.Forms.Timer(components)
        TjekTraad = New System.Windows.Forms.Button()
        TimerChangeWeek = New System.Windows.Forms.Timer(components)
        PrintDGV = New ClassFastDataGridView()
        DataGridView1 = New ClassFastDataGridView()
        Fejl22 = New MyCheckedListbox()
        Panelfrem.SuspendLayout()
        CType(DataGridView11, System.ComponentModel.ISupportInitialize).BeginInit()
        PanelForrigeUge.SuspendLayout()
        CType(DataGridView10, System.ComponentModel.ISupportInitialize).BeginInit()
        Panel3.SuspendLayout()
        CType(PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        MenuStrip1.SuspendLayout()
        Forklaringbox.SuspendLayout()
        Panel1.SuspendLayout()
        CType(DataGridViewProject, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(DGVkoder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(MTTKoderDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(MTTKoderRetteDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(DataGridView4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Hvem_er_ikke_indsat_box_new, System.ComponentModel.ISupportInitialize).BeginInit()
        Panel4.SuspendLayout()
        CType(Uge6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Uge5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Uge4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Uge3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Uge2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Uge0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Uge1, System.ComponentModel.ISupportInitialize).BeginInit()
        GroupBox1.SuspendLayout()
        CType(ExchangePIX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Skraldespand, System.ComponentModel.ISupportInitialize).BeginInit()
        NormPanel.SuspendLayout()
        PanelHelp.SuspendLayout()
        CType(PictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        GroupBox2.SuspendLayout()
        Panel9.SuspendLayout()
        Panel8.SuspendLayout()
        Panel10.SuspendLayout()
        Panel11.SuspendLayout()
        CType(PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Beskrivelse_panel.SuspendLayout()
        CType(DGV_beskriv, System.ComponentModel.ISupportInitialize).BeginInit()
        PanelAntalIFunktion.SuspendLayout()
        PanelGetSave.SuspendLayout()
        Panel22.SuspendLayout()
        CType(NumericUpDownVisAntal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(DataGridViewAntalIFunktion, System.ComponentModel.ISupportInitialize).BeginInit()
        ForespoergselPanel.SuspendLayout()
        CType(PictureForspoerg, System.ComponentModel.ISupportInitialize).BeginInit()
        TypePanel.SuspendLayout()
        LogudPanel.SuspendLayout()
        CType(DataGridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Indsat_Streg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PrintDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Rmenu
        '
        Rmenu.ImageScalingSize = New System.Drawing.Size(24, 24)
        Rmenu.Name = "Rmenu"
        Rmenu.Size = New System.Drawing.Size(61, 4)
        '
        'Fejl
        '
        Fejl.AutoSize = True
        Fejl.Location = New System.Drawing.Point(650, 42)
        Fejl.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Fejl.Name = "Fejl"
        Fejl.Size = New System.Drawing.Size(0, 20)
        Fejl.TabIndex = 1
        '
        'Fejl1
        '
        Fejl1.AutoSize = True
        Fejl1.Location = New System.Drawing.Point(22, 70)
        Fejl1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Fejl1.Name = "Fejl1"
        Fejl1.Size = New System.Drawing.Size(0, 20)
        Fejl1.TabIndex = 2
        '
        'Fejlid
        '
        Fejlid.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Fejlid.Location = New System.Drawing.Point(22, 122)
        Fejlid.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Fejlid.Name = "Fejlid"
        Fejlid.ReadOnly = True
        Fejlid.Size = New System.Drawing.Size(186, 50)
        Fejlid.TabIndex = 4
        Fejlid.Text = ""
        '
        'Datestart
        '
        Datestart.Location = New System.Drawing.Point(1618, 278)
        Datestart.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Datestart.Name = "Datestart"
        Datestart.Size = New System.Drawing.Size(298, 26)
        Datestart.TabIndex = 15
        Datestart.Value = New Date(1900, 1, 1, 0, 0, 0, 0)
        '
        'Dateslut
        '
        Dateslut.Location = New System.Drawing.Point(298, 338)
        Dateslut.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Dateslut.Name = "Dateslut"
        Dateslut.Size = New System.Drawing.Size(298, 26)
        Dateslut.TabIndex = 16
        '
        'ToolTip1
        '
        ToolTip1.AutomaticDelay = 100
        ToolTip1.AutoPopDelay = 8000
        ToolTip1.InitialDelay = 100
        ToolTip1.ReshowDelay = 0
        '
        'Cballe
        '
        Cballe.AutoSize = True
        Cballe.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Cballe.Location = New System.Drawing.Point(536, 46)
        Cballe.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Cballe.Name = "Cballe"
        Cballe.Size = New System.Drawing.Size(22, 21)
        Cballe.TabIndex = 40
        ToolTip1.SetToolTip(Cballe, "I alle rum")
        Cballe.UseVisualStyleBackColor = True
        '
        'uploadplanknap
        '
        uploadplanknap.Location = New System.Drawing.Point(1502, 0)
        uploadplanknap.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        uploadplanknap.Name = "uploadplanknap"
        uploadplanknap.Size = New System.Drawing.Size(38, 34)
        uploadplanknap.TabIndex = 50
        uploadplanknap.Text = "..."
        ToolTip1.SetToolTip(uploadplanknap, "Indsæt PDF plan")
        uploadplanknap.UseVisualStyleBackColor = True
        '
        'Kommentar_label
        '
        Kommentar_label.AutoSize = True
        Kommentar_label.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Kommentar_label.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Kommentar_label.Location = New System.Drawing.Point(2, 2)
        Kommentar_label.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Kommentar_label.Name = "Kommentar_label"
        Kommentar_label.Size = New System.Drawing.Size(19, 17)
        Kommentar_label.TabIndex = 1
        Kommentar_label.Text = "K"
        ToolTip1.SetToolTip(Kommentar_label, "Kommentar")
        '
        'Panelfrem
        '
        Panelfrem.BackColor = System.Drawing.Color.Khaki
        Panelfrem.Controls.Add(DataGridView11)
        Panelfrem.Controls.Add(Nasteuge)
        Panelfrem.Location = New System.Drawing.Point(1522, 190)
        Panelfrem.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Panelfrem.Name = "Panelfrem"
        Panelfrem.Size = New System.Drawing.Size(22, 154)
        Panelfrem.TabIndex = 60
        ToolTip1.SetToolTip(Panelfrem, "Se næste uge")
        '
        'DataGridView11
        '
        DataGridView11.AllowUserToAddRows = False
        DataGridView11.AllowUserToDeleteRows = False
        DataGridView11.AllowUserToResizeColumns = False
        DataGridView11.AllowUserToResizeRows = False
        DataGridView11.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        DataGridView11.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        DataGridView11.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridView11.Cursor = System.Windows.Forms.Cursors.Arrow
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        DataGridView11.DefaultCellStyle = DataGridViewCellStyle2
        DataGridView11.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        DataGridView11.ImeMode = System.Windows.Forms.ImeMode.NoControl
        DataGridView11.Location = New System.Drawing.Point(46, 6)
        DataGridView11.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        DataGridView11.MultiSelect = False
        DataGridView11.Name = "DataGridView11"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        DataGridView11.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        DataGridView11.RowHeadersVisible = False
        DataGridView11.RowHeadersWidth = 62
        DataGridView11.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        DataGridView11.Size = New System.Drawing.Size(282, 130)
        DataGridView11.TabIndex = 1
        '
        'Nasteuge
        '
        Nasteuge.AutoSize = True
        Nasteuge.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Nasteuge.Location = New System.Drawing.Point(2, 6)
        Nasteuge.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Nasteuge.Name = "Nasteuge"
        Nasteuge.Size = New System.Drawing.Size(20, 20)
        Nasteuge.TabIndex = 0
        Nasteuge.Text = ">"
        ToolTip1.SetToolTip(Nasteuge, "Se næste uge")
        '
        'PanelForrigeUge
        '
        PanelForrigeUge.BackColor = System.Drawing.Color.Khaki
        PanelForrigeUge.Controls.Add(DataGridView10)
        PanelForrigeUge.Controls.Add(ForrigeUge)
        PanelForrigeUge.Location = New System.Drawing.Point(0, 190)
        PanelForrigeUge.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        PanelForrigeUge.Name = "PanelForrigeUge"
        PanelForrigeUge.Size = New System.Drawing.Size(22, 154)
        PanelForrigeUge.TabIndex = 61
        ToolTip1.SetToolTip(PanelForrigeUge, "Se forrige uge")
        '
        'DataGridView10
        '
        DataGridView10.AllowUserToAddRows = False
        DataGridView10.AllowUserToDeleteRows = False
        DataGridView10.AllowUserToResizeColumns = False
        DataGridView10.AllowUserToResizeRows = False
        DataGridView10.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        DataGridView10.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        DataGridView10.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridView10.Cursor = System.Windows.Forms.Cursors.Arrow
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        DataGridView10.DefaultCellStyle = DataGridViewCellStyle5
        DataGridView10.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        DataGridView10.ImeMode = System.Windows.Forms.ImeMode.NoControl
        DataGridView10.Location = New System.Drawing.Point(46, 10)
        DataGridView10.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        DataGridView10.MultiSelect = False
        DataGridView10.Name = "DataGridView10"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        DataGridView10.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        DataGridView10.RowHeadersVisible = False
        DataGridView10.RowHeadersWidth = 62
        DataGridView10.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        DataGridView10.Size = New System.Drawing.Size(282, 130)
        DataGridView10.TabIndex = 1
        '
        'ForrigeUge
        '
        ForrigeUge.AutoSize = True
        ForrigeUge.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ForrigeUge.Location = New System.Drawing.Point(0, 0)
        ForrigeUge.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        ForrigeUge.Name = "ForrigeUge"
        ForrigeUge.Size = New System.Drawing.Size(20, 20)
        ForrigeUge.TabIndex = 0
        ForrigeUge.Text = "<"
        ToolTip1.SetToolTip(ForrigeUge, "Se forrige uge")
        '
        'Panel3
        '
        Panel3.BackColor = System.Drawing.Color.LightSteelBlue
        Panel3.Controls.Add(Kommentar_optaget_label)
        Panel3.Controls.Add(Kommentar_label)
        Panel3.Controls.Add(Kommentar_plan)
        Panel3.Cursor = System.Windows.Forms.Cursors.Hand
        Panel3.Location = New System.Drawing.Point(1522, 34)
        Panel3.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Panel3.Name = "Panel3"
        Panel3.Size = New System.Drawing.Size(22, 154)
        Panel3.TabIndex = 72
        ToolTip1.SetToolTip(Panel3, "Kommentar")
        '
        'Kommentar_optaget_label
        '
        Kommentar_optaget_label.AutoSize = True
        Kommentar_optaget_label.Location = New System.Drawing.Point(134, 0)
        Kommentar_optaget_label.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Kommentar_optaget_label.Name = "Kommentar_optaget_label"
        Kommentar_optaget_label.Size = New System.Drawing.Size(66, 20)
        Kommentar_optaget_label.TabIndex = 2
        Kommentar_optaget_label.Text = "Label10"
        '
        'Kommentar_plan
        '
        Kommentar_plan.Location = New System.Drawing.Point(34, 2)
        Kommentar_plan.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Kommentar_plan.Multiline = True
        Kommentar_plan.Name = "Kommentar_plan"
        Kommentar_plan.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Kommentar_plan.Size = New System.Drawing.Size(338, 142)
        Kommentar_plan.TabIndex = 0
        '
        'CheckBoxVisKompIAntalIFunktion
        '
        CheckBoxVisKompIAntalIFunktion.AutoSize = True
        CheckBoxVisKompIAntalIFunktion.Location = New System.Drawing.Point(2, 106)
        CheckBoxVisKompIAntalIFunktion.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        CheckBoxVisKompIAntalIFunktion.Name = "CheckBoxVisKompIAntalIFunktion"
        CheckBoxVisKompIAntalIFunktion.Size = New System.Drawing.Size(164, 24)
        CheckBoxVisKompIAntalIFunktion.TabIndex = 10
        CheckBoxVisKompIAntalIFunktion.Text = "Kun kompetencer."
        ToolTip1.SetToolTip(CheckBoxVisKompIAntalIFunktion, "Viser kun det personale der har kompetence til funktionen" & vbCrLf & "Viser alle dem som har kompetence til funktionen" & vbCrLf & " + hvis man har kompetencen i regler og skabelon")
        CheckBoxVisKompIAntalIFunktion.UseVisualStyleBackColor = True
        '
        'Standard
        '
        Standard.Location = New System.Drawing.Point(156, 490)
        Standard.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Standard.Name = "Standard"
        Standard.Size = New System.Drawing.Size(106, 34)
        Standard.TabIndex = 7
        Standard.Text = "Standard"
        ToolTip1.SetToolTip(Standard, "Sætter denne opsætning som standard (bliver gul i baggrunden)" & vbCrLf & "Første gang man åbner ""Optæl"", bruger den opsætning som er sat til standard.")
        Standard.UseVisualStyleBackColor = True
        '
        'OptaelTimer
        '
        OptaelTimer.AutoSize = True
        OptaelTimer.Location = New System.Drawing.Point(2, 168)
        OptaelTimer.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        OptaelTimer.Name = "OptaelTimer"
        OptaelTimer.Size = New System.Drawing.Size(101, 24)
        OptaelTimer.TabIndex = 90
        OptaelTimer.Text = "Tæl timer"
        ToolTip1.SetToolTip(OptaelTimer, "Viser kun det personale der har kompetence til funktionen" & vbCrLf & "Viser alle dem som har kompetence til funktionen" & vbCrLf & " + hvis man har kompetencen i regler og skabelon")
        OptaelTimer.UseVisualStyleBackColor = True
        '
        'PictureBox3
        '
        PictureBox3.Cursor = System.Windows.Forms.Cursors.Hand
        PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        PictureBox3.Location = New System.Drawing.Point(0, 50)
        PictureBox3.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        PictureBox3.Name = "PictureBox3"
        PictureBox3.Size = New System.Drawing.Size(22, 22)
        PictureBox3.TabIndex = 44
        PictureBox3.TabStop = False
        ToolTip1.SetToolTip(PictureBox3, "I dag")
        '
        'PictureBox2
        '
        PictureBox2.Cursor = System.Windows.Forms.Cursors.Hand
        PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        PictureBox2.Location = New System.Drawing.Point(218, 50)
        PictureBox2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        PictureBox2.Name = "PictureBox2"
        PictureBox2.Size = New System.Drawing.Size(22, 22)
        PictureBox2.TabIndex = 43
        PictureBox2.TabStop = False
        ToolTip1.SetToolTip(PictureBox2, "Uge frem")
        '
        'PictureBox1
        '
        PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        PictureBox1.Location = New System.Drawing.Point(22, 50)
        PictureBox1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        PictureBox1.Name = "PictureBox1"
        PictureBox1.Size = New System.Drawing.Size(22, 22)
        PictureBox1.TabIndex = 42
        PictureBox1.TabStop = False
        ToolTip1.SetToolTip(PictureBox1, "Uge tilbage")
        '
        'Fordelknap
        '
        Fordelknap.Location = New System.Drawing.Point(564, 38)
        Fordelknap.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Fordelknap.Name = "Fordelknap"
        Fordelknap.Size = New System.Drawing.Size(112, 34)
        Fordelknap.TabIndex = 19
        Fordelknap.Text = "Fordel i rum "
        Fordelknap.UseVisualStyleBackColor = True
        '
        'Mandagrest
        '
        Mandagrest.AutoSize = True
        Mandagrest.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Mandagrest.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Mandagrest.Location = New System.Drawing.Point(686, 38)
        Mandagrest.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Mandagrest.Name = "Mandagrest"
        Mandagrest.Size = New System.Drawing.Size(68, 20)
        Mandagrest.TabIndex = 20
        Mandagrest.Tag = "0"
        Mandagrest.Text = "Mandag"
        '
        'Onsdagrest
        '
        Onsdagrest.AutoSize = True
        Onsdagrest.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Onsdagrest.Location = New System.Drawing.Point(686, 78)
        Onsdagrest.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Onsdagrest.Name = "Onsdagrest"
        Onsdagrest.Size = New System.Drawing.Size(65, 20)
        Onsdagrest.TabIndex = 23
        Onsdagrest.Tag = "2"
        Onsdagrest.Text = "Onsdag"
        '
        'Torsdagrest
        '
        Torsdagrest.AutoSize = True
        Torsdagrest.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Torsdagrest.Location = New System.Drawing.Point(686, 98)
        Torsdagrest.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Torsdagrest.Name = "Torsdagrest"
        Torsdagrest.Size = New System.Drawing.Size(67, 20)
        Torsdagrest.TabIndex = 24
        Torsdagrest.Tag = "3"
        Torsdagrest.Text = "Torsdag"
        '
        'Fredagrest
        '
        Fredagrest.AutoSize = True
        Fredagrest.Cursor = System.Windows.Forms.Cursors.Default
        Fredagrest.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Fredagrest.Location = New System.Drawing.Point(686, 118)
        Fredagrest.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Fredagrest.Name = "Fredagrest"
        Fredagrest.Size = New System.Drawing.Size(60, 20)
        Fredagrest.TabIndex = 25
        Fredagrest.Tag = "4"
        Fredagrest.Text = "Fredag"
        '
        'Lordagrest
        '
        Lordagrest.AutoSize = True
        Lordagrest.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Lordagrest.Location = New System.Drawing.Point(686, 138)
        Lordagrest.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Lordagrest.Name = "Lordagrest"
        Lordagrest.Size = New System.Drawing.Size(59, 20)
        Lordagrest.TabIndex = 26
        Lordagrest.Tag = "5"
        Lordagrest.Text = "Lordag"
        '
        'Sondagrest
        '
        Sondagrest.AutoSize = True
        Sondagrest.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Sondagrest.Location = New System.Drawing.Point(686, 158)
        Sondagrest.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Sondagrest.Name = "Sondagrest"
        Sondagrest.Size = New System.Drawing.Size(65, 20)
        Sondagrest.TabIndex = 27
        Sondagrest.Tag = "6"
        Sondagrest.Text = "Sondag"
        '
        'Datotop
        '
        Datotop.Location = New System.Drawing.Point(46, 46)
        Datotop.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Datotop.Name = "Datotop"
        Datotop.ReadOnly = True
        Datotop.Size = New System.Drawing.Size(170, 26)
        Datotop.TabIndex = 29
        Datotop.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'OK
        '
        OK.Location = New System.Drawing.Point(510, 122)
        OK.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        OK.Name = "OK"
        OK.Size = New System.Drawing.Size(110, 34)
        OK.TabIndex = 31
        OK.Text = "OK"
        OK.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        ProgressBar1.Location = New System.Drawing.Point(470, 38)
        ProgressBar1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        ProgressBar1.Name = "ProgressBar1"
        ProgressBar1.Size = New System.Drawing.Size(212, 34)
        ProgressBar1.TabIndex = 33
        ProgressBar1.Visible = False
        '
        'Timer1
        '
        Timer1.Enabled = True
        Timer1.Interval = 50000
        '
        'Sog
        '
        Sog.Location = New System.Drawing.Point(46, 82)
        Sog.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Sog.Name = "Sog"
        Sog.Size = New System.Drawing.Size(126, 26)
        Sog.TabIndex = 35
        '
        'PrintForm1
        '
        PrintForm1.DocumentName = "document"
        PrintForm1.Form = Me
        PrintForm1.PrintAction = System.Drawing.Printing.PrintAction.PrintToPrinter
        PrintForm1.PrinterSettings = CType(resources.GetObject("PrintForm1.PrinterSettings"), System.Drawing.Printing.PrinterSettings)
        PrintForm1.PrintFileName = Nothing
        '
        'PrintDialog1
        '
        PrintDialog1.UseEXDialog = True
        '
        'Systray
        '
        Systray.BalloonTipText = "Klik her"
        Systray.BalloonTipTitle = "Hej"
        Systray.Text = "Plan"
        Systray.Visible = True
        '
        'DirectorySearcher1
        '
        DirectorySearcher1.ClientTimeout = System.TimeSpan.Parse("-00:00:01")
        DirectorySearcher1.ServerPageTimeLimit = System.TimeSpan.Parse("-00:00:01")
        DirectorySearcher1.ServerTimeLimit = System.TimeSpan.Parse("-00:00:01")
        '
        'MenuStrip1
        '
        MenuStrip1.GripMargin = New System.Windows.Forms.Padding(2, 2, 0, 2)
        MenuStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        MenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {PrintToolStripMenuItem, RedigereToolStripMenuItem, GåTilToolStripMenuItem, MTTListeToolStripMenuItem1, PrintToolStripMenuItem1, ToolStripMenuItem2, LokaleplanToolStripMenuItem, OversigtToolStripMenuItem1})
        MenuStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        MenuStrip1.Location = New System.Drawing.Point(0, 0)
        MenuStrip1.Name = "MenuStrip1"
        MenuStrip1.Padding = New System.Windows.Forms.Padding(2, 2, 0, 2)
        MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        MenuStrip1.Size = New System.Drawing.Size(2492, 33)
        MenuStrip1.TabIndex = 38
        MenuStrip1.Text = "MenuStrip1"
        '
        'PrintToolStripMenuItem
        '
        PrintToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {ToolStripMenuItem1, ToolStripMenuItem4, FerieSaldo2ToolStripMenuItem, ToolStripMenuItem5, NormTimeSaldoToolStripMenuItem, LukToolStripMenuItem, ImportSaldiToolStripMenuItem, ShowLayoutToolStripMenuItem})
        PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        PrintToolStripMenuItem.Size = New System.Drawing.Size(45, 29)
        PrintToolStripMenuItem.Text = "Fil"
        PrintToolStripMenuItem.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        '
        'ToolStripMenuItem1
        '
        ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {SeTidligerePlanerToolStripMenuItem})
        ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        ToolStripMenuItem1.Size = New System.Drawing.Size(250, 34)
        ToolStripMenuItem1.Text = "Arbejdstidsplan"
        '
        'SeTidligerePlanerToolStripMenuItem
        '
        SeTidligerePlanerToolStripMenuItem.Name = "SeTidligerePlanerToolStripMenuItem"
        SeTidligerePlanerToolStripMenuItem.Size = New System.Drawing.Size(256, 34)
        SeTidligerePlanerToolStripMenuItem.Text = "Se tidligere planer"
        '
        'ToolStripMenuItem4
        '
        ToolStripMenuItem4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {SeFeriesaldoToolStripMenuItem, IndsætNyFeriesaldoToolStripMenuItem})
        ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        ToolStripMenuItem4.Size = New System.Drawing.Size(250, 34)
        ToolStripMenuItem4.Text = "Ferie saldo 1"
        '
        'SeFeriesaldoToolStripMenuItem
        '
        SeFeriesaldoToolStripMenuItem.Name = "SeFeriesaldoToolStripMenuItem"
        SeFeriesaldoToolStripMenuItem.Size = New System.Drawing.Size(295, 34)
        SeFeriesaldoToolStripMenuItem.Text = "Se ferie saldo 1"
        '
        'IndsætNyFeriesaldoToolStripMenuItem
        '
        IndsætNyFeriesaldoToolStripMenuItem.Name = "IndsætNyFeriesaldoToolStripMenuItem"
        IndsætNyFeriesaldoToolStripMenuItem.Size = New System.Drawing.Size(295, 34)
        IndsætNyFeriesaldoToolStripMenuItem.Text = "Indsæt ny ferie saldo 1"
        '
        'FerieSaldo2ToolStripMenuItem
        '
        FerieSaldo2ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {SeFerieSaldo2ToolStripMenuItem, IndsætNyFerieSaldo2ToolStripMenuItem})
        FerieSaldo2ToolStripMenuItem.Name = "FerieSaldo2ToolStripMenuItem"
        FerieSaldo2ToolStripMenuItem.Size = New System.Drawing.Size(250, 34)
        FerieSaldo2ToolStripMenuItem.Text = "Ferie Saldo 2"
        '
        'SeFerieSaldo2ToolStripMenuItem
        '
        SeFerieSaldo2ToolStripMenuItem.Name = "SeFerieSaldo2ToolStripMenuItem"
        SeFerieSaldo2ToolStripMenuItem.Size = New System.Drawing.Size(295, 34)
        SeFerieSaldo2ToolStripMenuItem.Text = "Se ferie saldo 2"
        '
        'IndsætNyFerieSaldo2ToolStripMenuItem
        '
        IndsætNyFerieSaldo2ToolStripMenuItem.Name = "IndsætNyFerieSaldo2ToolStripMenuItem"
        IndsætNyFerieSaldo2ToolStripMenuItem.Size = New System.Drawing.Size(295, 34)
        IndsætNyFerieSaldo2ToolStripMenuItem.Text = "Indsæt ny ferie saldo 2"
        '
        'ToolStripMenuItem5
        '
        ToolStripMenuItem5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {SeAfspSaldoToolStripMenuItem, IndsætNyAfspSaldoToolStripMenuItem})
        ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        ToolStripMenuItem5.Size = New System.Drawing.Size(250, 34)
        ToolStripMenuItem5.Text = "Afps. saldo"
        '
        'SeAfspSaldoToolStripMenuItem
        '
        SeAfspSaldoToolStripMenuItem.Name = "SeAfspSaldoToolStripMenuItem"
        SeAfspSaldoToolStripMenuItem.Size = New System.Drawing.Size(287, 34)
        SeAfspSaldoToolStripMenuItem.Text = "Se Afsp. saldo"
        '
        'IndsætNyAfspSaldoToolStripMenuItem
        '
        IndsætNyAfspSaldoToolStripMenuItem.Name = "IndsætNyAfspSaldoToolStripMenuItem"
        IndsætNyAfspSaldoToolStripMenuItem.Size = New System.Drawing.Size(287, 34)
        IndsætNyAfspSaldoToolStripMenuItem.Text = "Indsæt ny Afsp. saldo"
        '
        'NormTimeSaldoToolStripMenuItem
        '
        NormTimeSaldoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {SeNormTimeSaldoToolStripMenuItem, IndsætNyNormTimeSaldoToolStripMenuItem})
        NormTimeSaldoToolStripMenuItem.Name = "NormTimeSaldoToolStripMenuItem"
        NormTimeSaldoToolStripMenuItem.Size = New System.Drawing.Size(250, 34)
        NormTimeSaldoToolStripMenuItem.Text = "Norm time Saldo"
        '
        'SeNormTimeSaldoToolStripMenuItem
        '
        SeNormTimeSaldoToolStripMenuItem.Name = "SeNormTimeSaldoToolStripMenuItem"
        SeNormTimeSaldoToolStripMenuItem.Size = New System.Drawing.Size(332, 34)
        SeNormTimeSaldoToolStripMenuItem.Text = "Se Norm time saldo"
        '
        'IndsætNyNormTimeSaldoToolStripMenuItem
        '
        IndsætNyNormTimeSaldoToolStripMenuItem.Name = "IndsætNyNormTimeSaldoToolStripMenuItem"
        IndsætNyNormTimeSaldoToolStripMenuItem.Size = New System.Drawing.Size(332, 34)
        IndsætNyNormTimeSaldoToolStripMenuItem.Text = "Indsæt ny Norm time saldo"
        '
        'LukToolStripMenuItem
        '
        LukToolStripMenuItem.Name = "LukToolStripMenuItem"
        LukToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.W Or System.Windows.Forms.Keys.Alt
        LukToolStripMenuItem.Size = New System.Drawing.Size(250, 34)
        LukToolStripMenuItem.Text = "Luk"
        '
        'ImportSaldiToolStripMenuItem
        '
        ImportSaldiToolStripMenuItem.Name = "ImportSaldiToolStripMenuItem"
        ImportSaldiToolStripMenuItem.Size = New System.Drawing.Size(250, 34)
        ImportSaldiToolStripMenuItem.Text = "Import Saldi"
        ImportSaldiToolStripMenuItem.Visible = False
        '
        'ShowLayoutToolStripMenuItem
        '
        ShowLayoutToolStripMenuItem.Name = "ShowLayoutToolStripMenuItem"
        ShowLayoutToolStripMenuItem.Size = New System.Drawing.Size(250, 34)
        ShowLayoutToolStripMenuItem.Text = "Storskærm"
        '
        'RedigereToolStripMenuItem
        '
        RedigereToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {IDRumToolStripMenuItem, RumToolStripMenuItem, SletAccepteredeKonflikterToolStripMenuItem, SkabelonToolStripMenuItem, SletAlleFelterToolStripMenuItem, SeLogForFordelingToolStripMenuItem, OnskePlanToolStripMenuItem, VerifyToolStripMenuItem, DetaljeretDagsplanToolStripMenuItem, RuleplanToolStripMenuItem, CheckPersonaleIndToolStripMenuItem, VagtkoderToolStripMenuItem, SeRettelserSidenToolStripMenuItem, OverføreNormtimerToolStripMenuItem, ÆndreArbejdstiderToolStripMenuItem, TjekInudToolStripMenuItem, IndsætAnsatteToolStripMenuItem, PersonUpdateFromSDToolStripMenuItem, GodkendTilLønToolStripMenuItem1, RapporterToolStripMenuItem, AutoplanToolStripMenuItem, NormperiodeOpgørelseToolStripMenuItem, ProjektNrAdminToolStripMenuItem})
        RedigereToolStripMenuItem.Name = "RedigereToolStripMenuItem"
        RedigereToolStripMenuItem.Size = New System.Drawing.Size(88, 29)
        RedigereToolStripMenuItem.Text = "Rediger"
        RedigereToolStripMenuItem.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        '
        'IDRumToolStripMenuItem
        '
        IDRumToolStripMenuItem.Name = "IDRumToolStripMenuItem"
        IDRumToolStripMenuItem.Size = New System.Drawing.Size(334, 34)
        IDRumToolStripMenuItem.Text = "Personale..."
        '
        'RumToolStripMenuItem
        '
        RumToolStripMenuItem.Name = "RumToolStripMenuItem"
        RumToolStripMenuItem.Size = New System.Drawing.Size(334, 34)
        RumToolStripMenuItem.Text = "Rum / Funktioner..."
        '
        'SletAccepteredeKonflikterToolStripMenuItem
        '
        SletAccepteredeKonflikterToolStripMenuItem.Name = "SletAccepteredeKonflikterToolStripMenuItem"
        SletAccepteredeKonflikterToolStripMenuItem.Size = New System.Drawing.Size(334, 34)
        SletAccepteredeKonflikterToolStripMenuItem.Text = "Slet accepterede konflikter..."
        '
        'SkabelonToolStripMenuItem
        '
        SkabelonToolStripMenuItem.Name = "SkabelonToolStripMenuItem"
        SkabelonToolStripMenuItem.Size = New System.Drawing.Size(334, 34)
        SkabelonToolStripMenuItem.Text = "Skabelon..."
        '
        'SletAlleFelterToolStripMenuItem
        '
        SletAlleFelterToolStripMenuItem.Name = "SletAlleFelterToolStripMenuItem"
        SletAlleFelterToolStripMenuItem.Size = New System.Drawing.Size(334, 34)
        SletAlleFelterToolStripMenuItem.Text = "Slet alle felter..."
        '
        'SeLogForFordelingToolStripMenuItem
        '
        SeLogForFordelingToolStripMenuItem.Name = "SeLogForFordelingToolStripMenuItem"
        SeLogForFordelingToolStripMenuItem.Size = New System.Drawing.Size(334, 34)
        SeLogForFordelingToolStripMenuItem.Text = "Se log for fordeling..."
        '
        'OnskePlanToolStripMenuItem
        '
        OnskePlanToolStripMenuItem.Name = "OnskePlanToolStripMenuItem"
        OnskePlanToolStripMenuItem.Size = New System.Drawing.Size(334, 34)
        OnskePlanToolStripMenuItem.Text = "ØnskePlan..."
        '
        'VerifyToolStripMenuItem
        '
        VerifyToolStripMenuItem.Name = "VerifyToolStripMenuItem"
        VerifyToolStripMenuItem.Size = New System.Drawing.Size(334, 34)
        VerifyToolStripMenuItem.Text = "Verify..."
        '
        'DetaljeretDagsplanToolStripMenuItem
        '
        DetaljeretDagsplanToolStripMenuItem.Name = "DetaljeretDagsplanToolStripMenuItem"
        DetaljeretDagsplanToolStripMenuItem.Size = New System.Drawing.Size(334, 34)
        DetaljeretDagsplanToolStripMenuItem.Text = "Detaljeret dagsplan..."
        '
        'RuleplanToolStripMenuItem
        '
        RuleplanToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {UdrulToolStripMenuItem, RedigerRulleplanerToolStripMenuItem, LukkeperioderToolStripMenuItem})
        RuleplanToolStripMenuItem.Name = "RuleplanToolStripMenuItem"
        RuleplanToolStripMenuItem.Size = New System.Drawing.Size(334, 34)
        RuleplanToolStripMenuItem.Text = "Rulleplan..."
        RuleplanToolStripMenuItem.Visible = False
        '
        'UdrulToolStripMenuItem
        '
        UdrulToolStripMenuItem.Name = "UdrulToolStripMenuItem"
        UdrulToolStripMenuItem.Size = New System.Drawing.Size(278, 34)
        UdrulToolStripMenuItem.Text = "Udrul Rulleplaner..."
        '
        'RedigerRulleplanerToolStripMenuItem
        '
        RedigerRulleplanerToolStripMenuItem.Name = "RedigerRulleplanerToolStripMenuItem"
        RedigerRulleplanerToolStripMenuItem.Size = New System.Drawing.Size(278, 34)
        RedigerRulleplanerToolStripMenuItem.Text = "Rediger Rulleplaner..."
        '
        'LukkeperioderToolStripMenuItem
        '
        LukkeperioderToolStripMenuItem.Name = "LukkeperioderToolStripMenuItem"
        LukkeperioderToolStripMenuItem.Size = New System.Drawing.Size(278, 34)
        LukkeperioderToolStripMenuItem.Text = "Udrul Perioder"
        '
        'CheckPersonaleIndToolStripMenuItem
        '
        CheckPersonaleIndToolStripMenuItem.Name = "CheckPersonaleIndToolStripMenuItem"
        CheckPersonaleIndToolStripMenuItem.Size = New System.Drawing.Size(334, 34)
        CheckPersonaleIndToolStripMenuItem.Text = "Check personale ind..."
        CheckPersonaleIndToolStripMenuItem.Visible = False
        '
        'VagtkoderToolStripMenuItem
        '
        VagtkoderToolStripMenuItem.Name = "VagtkoderToolStripMenuItem"
        VagtkoderToolStripMenuItem.Size = New System.Drawing.Size(334, 34)
        VagtkoderToolStripMenuItem.Text = "Vagtkoder..."
        '
        'SeRettelserSidenToolStripMenuItem
        '
        SeRettelserSidenToolStripMenuItem.Name = "SeRettelserSidenToolStripMenuItem"
        SeRettelserSidenToolStripMenuItem.Size = New System.Drawing.Size(334, 34)
        SeRettelserSidenToolStripMenuItem.Text = "Se rettelser siden..."
        '
        'OverføreNormtimerToolStripMenuItem
        '
        OverføreNormtimerToolStripMenuItem.Name = "OverføreNormtimerToolStripMenuItem"
        OverføreNormtimerToolStripMenuItem.Size = New System.Drawing.Size(334, 34)
        OverføreNormtimerToolStripMenuItem.Text = "Overføre Normtimer..."
        '
        'ÆndreArbejdstiderToolStripMenuItem
        '
        ÆndreArbejdstiderToolStripMenuItem.Name = "ÆndreArbejdstiderToolStripMenuItem"
        ÆndreArbejdstiderToolStripMenuItem.Size = New System.Drawing.Size(334, 34)
        ÆndreArbejdstiderToolStripMenuItem.Text = "Ændre arbejdstider..."
        '
        'TjekInudToolStripMenuItem
        '
        TjekInudToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {GodkendToolStripMenuItem, OpsætningToolStripMenuItem})
        TjekInudToolStripMenuItem.Name = "TjekInudToolStripMenuItem"
        TjekInudToolStripMenuItem.Size = New System.Drawing.Size(334, 34)
        TjekInudToolStripMenuItem.Text = "Tjek ind/ud "
        TjekInudToolStripMenuItem.Visible = False
        '
        'GodkendToolStripMenuItem
        '
        GodkendToolStripMenuItem.Name = "GodkendToolStripMenuItem"
        GodkendToolStripMenuItem.Size = New System.Drawing.Size(203, 34)
        GodkendToolStripMenuItem.Text = "Godkend"
        '
        'OpsætningToolStripMenuItem
        '
        OpsætningToolStripMenuItem.Name = "OpsætningToolStripMenuItem"
        OpsætningToolStripMenuItem.Size = New System.Drawing.Size(203, 34)
        OpsætningToolStripMenuItem.Text = "Opsætning"
        '
        'IndsætAnsatteToolStripMenuItem
        '
        IndsætAnsatteToolStripMenuItem.Name = "IndsætAnsatteToolStripMenuItem"
        IndsætAnsatteToolStripMenuItem.Size = New System.Drawing.Size(334, 34)
        IndsætAnsatteToolStripMenuItem.Text = "Indsæt Ansatte"
        IndsætAnsatteToolStripMenuItem.Visible = False
        '
        'PersonUpdateFromSDToolStripMenuItem
        '
        PersonUpdateFromSDToolStripMenuItem.Name = "PersonUpdateFromSDToolStripMenuItem"
        PersonUpdateFromSDToolStripMenuItem.Size = New System.Drawing.Size(334, 34)
        PersonUpdateFromSDToolStripMenuItem.Text = "PersonUpdateFromSD"
        PersonUpdateFromSDToolStripMenuItem.Visible = False
        '
        'GodkendTilLønToolStripMenuItem1
        '
        GodkendTilLønToolStripMenuItem1.Name = "GodkendTilLønToolStripMenuItem1"
        GodkendTilLønToolStripMenuItem1.Size = New System.Drawing.Size(334, 34)
        GodkendTilLønToolStripMenuItem1.Text = "Godkend til løn..."
        '
        'RapporterToolStripMenuItem
        '
        RapporterToolStripMenuItem.Name = "RapporterToolStripMenuItem"
        RapporterToolStripMenuItem.Size = New System.Drawing.Size(334, 34)
        RapporterToolStripMenuItem.Text = "Rapporter"
        '
        'AutoplanToolStripMenuItem
        '
        AutoplanToolStripMenuItem.Name = "AutoplanToolStripMenuItem"
        AutoplanToolStripMenuItem.Size = New System.Drawing.Size(334, 34)
        AutoplanToolStripMenuItem.Text = "Autoplan..."
        AutoplanToolStripMenuItem.Visible = False
        '
        'NormperiodeOpgørelseToolStripMenuItem
        '
        NormperiodeOpgørelseToolStripMenuItem.Name = "NormperiodeOpgørelseToolStripMenuItem"
        NormperiodeOpgørelseToolStripMenuItem.Size = New System.Drawing.Size(334, 34)
        NormperiodeOpgørelseToolStripMenuItem.Text = "Normperiode opgørelse..."
        NormperiodeOpgørelseToolStripMenuItem.Visible = False
        '
        'ProjektNrAdminToolStripMenuItem
        '
        ProjektNrAdminToolStripMenuItem.Name = "ProjektNrAdminToolStripMenuItem"
        ProjektNrAdminToolStripMenuItem.Size = New System.Drawing.Size(334, 34)
        ProjektNrAdminToolStripMenuItem.Text = "Konterings admin"
        ProjektNrAdminToolStripMenuItem.Visible = False
        '
        'GåTilToolStripMenuItem
        '
        GåTilToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {VagtsedlerToolStripMenuItem1, VagterTilSalgToolStripMenuItem, tom, IndsaetAutmatiskVagterTilSalgToolStripMenuItem, TimeoversigtToolStripMenuItem1})
        GåTilToolStripMenuItem.Name = "GåTilToolStripMenuItem"
        GåTilToolStripMenuItem.Size = New System.Drawing.Size(76, 29)
        GåTilToolStripMenuItem.Text = "Vagt..."
        GåTilToolStripMenuItem.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        '
        'VagtsedlerToolStripMenuItem1
        '
        VagtsedlerToolStripMenuItem1.Name = "VagtsedlerToolStripMenuItem1"
        VagtsedlerToolStripMenuItem1.Size = New System.Drawing.Size(379, 34)
        VagtsedlerToolStripMenuItem1.Text = "Vagtsedler..."
        '
        'VagterTilSalgToolStripMenuItem
        '
        VagterTilSalgToolStripMenuItem.Name = "VagterTilSalgToolStripMenuItem"
        VagterTilSalgToolStripMenuItem.Size = New System.Drawing.Size(379, 34)
        VagterTilSalgToolStripMenuItem.Text = "Vagter til salg..."
        '
        'tom
        '
        tom.Name = "tom"
        tom.Size = New System.Drawing.Size(379, 34)
        tom.Text = " "
        '
        'IndsaetAutmatiskVagterTilSalgToolStripMenuItem
        '
        IndsaetAutmatiskVagterTilSalgToolStripMenuItem.Name = "IndsaetAutmatiskVagterTilSalgToolStripMenuItem"
        IndsaetAutmatiskVagterTilSalgToolStripMenuItem.Size = New System.Drawing.Size(379, 34)
        IndsaetAutmatiskVagterTilSalgToolStripMenuItem.Text = "Opret automatisk ""Vagter til salg"""
        '
        'TimeoversigtToolStripMenuItem1
        '
        TimeoversigtToolStripMenuItem1.Name = "TimeoversigtToolStripMenuItem1"
        TimeoversigtToolStripMenuItem1.ShortcutKeys = System.Windows.Forms.Keys.T Or System.Windows.Forms.Keys.Control
        TimeoversigtToolStripMenuItem1.Size = New System.Drawing.Size(379, 34)
        TimeoversigtToolStripMenuItem1.Text = "Timeoversigt"
        '
        'MTTListeToolStripMenuItem1
        '
        MTTListeToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {LønIndberetningToolStripMenuItem, MTTListeRettelserToolStripMenuItem, OptællingToolStripMenuItem, FileForSDlønToolStripMenuItem, IntegrationToSDlønToolStripMenuItem})
        MTTListeToolStripMenuItem1.Name = "MTTListeToolStripMenuItem1"
        MTTListeToolStripMenuItem1.Size = New System.Drawing.Size(150, 29)
        MTTListeToolStripMenuItem1.Text = "Løn / MTT-Liste"
        MTTListeToolStripMenuItem1.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        '
        'LønIndberetningToolStripMenuItem
        '
        LønIndberetningToolStripMenuItem.Name = "LønIndberetningToolStripMenuItem"
        LønIndberetningToolStripMenuItem.Size = New System.Drawing.Size(293, 34)
        LønIndberetningToolStripMenuItem.Text = "Løn indberetning...(Ny)"
        '
        'MTTListeRettelserToolStripMenuItem
        '
        MTTListeRettelserToolStripMenuItem.Name = "MTTListeRettelserToolStripMenuItem"
        MTTListeRettelserToolStripMenuItem.Size = New System.Drawing.Size(293, 34)
        MTTListeRettelserToolStripMenuItem.Text = "MTT-Liste (Rettelser)"
        '
        'OptællingToolStripMenuItem
        '
        OptællingToolStripMenuItem.Name = "OptællingToolStripMenuItem"
        OptællingToolStripMenuItem.Size = New System.Drawing.Size(293, 34)
        OptællingToolStripMenuItem.Text = "Optælling"
        '
        'FileForSDlønToolStripMenuItem
        '
        FileForSDlønToolStripMenuItem.Name = "FileForSDlønToolStripMenuItem"
        FileForSDlønToolStripMenuItem.Size = New System.Drawing.Size(293, 34)
        FileForSDlønToolStripMenuItem.Text = "File for SD-løn"
        FileForSDlønToolStripMenuItem.Visible = False
        '
        'IntegrationToSDlønToolStripMenuItem
        '
        IntegrationToSDlønToolStripMenuItem.Name = "IntegrationToSDlønToolStripMenuItem"
        IntegrationToSDlønToolStripMenuItem.Size = New System.Drawing.Size(293, 34)
        IntegrationToSDlønToolStripMenuItem.Text = "Integration to SD-løn"
        IntegrationToSDlønToolStripMenuItem.Visible = False
        '
        'PrintToolStripMenuItem1
        '
        PrintToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {PrintDenneUgeToolStripMenuItem, PrintPersonligPlanToolStripMenuItem, PrintDenneUgeTESTToolStripMenuItem})
        PrintToolStripMenuItem1.Name = "PrintToolStripMenuItem1"
        PrintToolStripMenuItem1.ShowShortcutKeys = False
        PrintToolStripMenuItem1.Size = New System.Drawing.Size(64, 29)
        PrintToolStripMenuItem1.Text = "Print"
        PrintToolStripMenuItem1.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        '
        'PrintDenneUgeToolStripMenuItem
        '
        PrintDenneUgeToolStripMenuItem.Name = "PrintDenneUgeToolStripMenuItem"
        PrintDenneUgeToolStripMenuItem.Size = New System.Drawing.Size(281, 34)
        PrintDenneUgeToolStripMenuItem.Text = "Print denne uge"
        '
        'PrintPersonligPlanToolStripMenuItem
        '
        PrintPersonligPlanToolStripMenuItem.Name = "PrintPersonligPlanToolStripMenuItem"
        PrintPersonligPlanToolStripMenuItem.Size = New System.Drawing.Size(281, 34)
        PrintPersonligPlanToolStripMenuItem.Text = "Print personlig plan"
        '
        'PrintDenneUgeTESTToolStripMenuItem
        '
        PrintDenneUgeTESTToolStripMenuItem.Name = "PrintDenneUgeTESTToolStripMenuItem"
        PrintDenneUgeTESTToolStripMenuItem.Size = New System.Drawing.Size(281, 34)
        PrintDenneUgeTESTToolStripMenuItem.Text = "Print denne uge TEST"
        '
        'ToolStripMenuItem2
        '
        ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {ManualToolStripMenuItem, SøgOnlineToolStripMenuItem, ManualArbejdsplanerToolStripMenuItem, SeOpdateringerToolStripMenuItem, HastighedstestToolStripMenuItem})
        ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        ToolStripMenuItem2.Size = New System.Drawing.Size(75, 29)
        ToolStripMenuItem2.Text = "Hjælp"
        '
        'ManualToolStripMenuItem
        '
        ManualToolStripMenuItem.Name = "ManualToolStripMenuItem"
        ManualToolStripMenuItem.Size = New System.Drawing.Size(360, 34)
        ManualToolStripMenuItem.Text = "Vejl. overførsel MTT -> Nornetix"
        '
        'SøgOnlineToolStripMenuItem
        '
        SøgOnlineToolStripMenuItem.Name = "SøgOnlineToolStripMenuItem"
        SøgOnlineToolStripMenuItem.Size = New System.Drawing.Size(360, 34)
        SøgOnlineToolStripMenuItem.Text = "Søg online"
        SøgOnlineToolStripMenuItem.Visible = False
        '
        'ManualArbejdsplanerToolStripMenuItem
        '
        ManualArbejdsplanerToolStripMenuItem.Name = "ManualArbejdsplanerToolStripMenuItem"
        ManualArbejdsplanerToolStripMenuItem.Size = New System.Drawing.Size(360, 34)
        ManualArbejdsplanerToolStripMenuItem.Text = "Manual Arbejdsplaner"
        '
        'SeOpdateringerToolStripMenuItem
        '
        SeOpdateringerToolStripMenuItem.BackColor = System.Drawing.SystemColors.Control
        SeOpdateringerToolStripMenuItem.Name = "SeOpdateringerToolStripMenuItem"
        SeOpdateringerToolStripMenuItem.Size = New System.Drawing.Size(360, 34)
        SeOpdateringerToolStripMenuItem.Text = "Se opdateringer"
        '
        'HastighedstestToolStripMenuItem
        '
        HastighedstestToolStripMenuItem.Name = "HastighedstestToolStripMenuItem"
        HastighedstestToolStripMenuItem.Size = New System.Drawing.Size(360, 34)
        HastighedstestToolStripMenuItem.Text = "Hastighedstest"
        '
        'LokaleplanToolStripMenuItem
        '
        LokaleplanToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {LokalePlanlægningToolStripMenuItem, OversigtToolStripMenuItem})
        LokaleplanToolStripMenuItem.Name = "LokaleplanToolStripMenuItem"
        LokaleplanToolStripMenuItem.Size = New System.Drawing.Size(112, 29)
        LokaleplanToolStripMenuItem.Text = "Lokaleplan"
        '
        'LokalePlanlægningToolStripMenuItem
        '
        LokalePlanlægningToolStripMenuItem.Name = "LokalePlanlægningToolStripMenuItem"
        LokalePlanlægningToolStripMenuItem.Size = New System.Drawing.Size(268, 34)
        LokalePlanlægningToolStripMenuItem.Text = "Lokale planlægning"
        '
        'OversigtToolStripMenuItem
        '
        OversigtToolStripMenuItem.Name = "OversigtToolStripMenuItem"
        OversigtToolStripMenuItem.Size = New System.Drawing.Size(268, 34)
        OversigtToolStripMenuItem.Text = "Oversigt"
        '
        'OversigtToolStripMenuItem1
        '
        OversigtToolStripMenuItem1.Name = "OversigtToolStripMenuItem1"
        OversigtToolStripMenuItem1.Size = New System.Drawing.Size(95, 29)
        OversigtToolStripMenuItem1.Text = "Oversigt"
        '
        'Label3
        '
        Label3.AutoSize = True
        Label3.Location = New System.Drawing.Point(476, 46)
        Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label3.Name = "Label3"
        Label3.Size = New System.Drawing.Size(54, 20)
        Label3.TabIndex = 41
        Label3.Text = "Fordel"
        '
        'Indlas
        '
        Indlas.AutoSize = True
        Indlas.Location = New System.Drawing.Point(890, 10)
        Indlas.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Indlas.Name = "Indlas"
        Indlas.Size = New System.Drawing.Size(52, 20)
        Indlas.TabIndex = 45
        Indlas.Text = "Indlas"
        '
        'Dragdroptext
        '
        Dragdroptext.AllowDrop = True
        Dragdroptext.BackColor = System.Drawing.SystemColors.InactiveBorder
        Dragdroptext.Location = New System.Drawing.Point(1226, 0)
        Dragdroptext.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Dragdroptext.Name = "Dragdroptext"
        Dragdroptext.ReadOnly = True
        Dragdroptext.Size = New System.Drawing.Size(270, 26)
        Dragdroptext.TabIndex = 47
        '
        'rettecelle
        '
        rettecelle.AutoSize = True
        rettecelle.Location = New System.Drawing.Point(442, 10)
        rettecelle.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        rettecelle.Name = "rettecelle"
        rettecelle.Size = New System.Drawing.Size(86, 20)
        rettecelle.TabIndex = 48
        rettecelle.Text = "Rettercelle"
        '
        'OpenFileDialogupload
        '
        OpenFileDialogupload.FileName = "OpenFileDialog1"
        '
        'ToolTip2
        '
        ToolTip2.AutoPopDelay = 8000
        ToolTip2.InitialDelay = 500
        ToolTip2.ReshowDelay = 0
        '
        'Andreliste
        '
        Andreliste.Location = New System.Drawing.Point(912, 326)
        Andreliste.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Andreliste.Multiline = True
        Andreliste.Name = "Andreliste"
        Andreliste.Size = New System.Drawing.Size(160, 122)
        Andreliste.TabIndex = 51
        Andreliste.Visible = False
        '
        'AndreListe1
        '
        AndreListe1.Location = New System.Drawing.Point(1130, 358)
        AndreListe1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        AndreListe1.Name = "AndreListe1"
        AndreListe1.Size = New System.Drawing.Size(46, 26)
        AndreListe1.TabIndex = 52
        '
        'Forklaringbox
        '
        Forklaringbox.Controls.Add(Label5)
        Forklaringbox.Controls.Add(Label4)
        Forklaringbox.Controls.Add(Label1)
        Forklaringbox.Controls.Add(TextBox3)
        Forklaringbox.Controls.Add(TextBox2)
        Forklaringbox.Controls.Add(TextBox1)
        Forklaringbox.Location = New System.Drawing.Point(1330, 26)
        Forklaringbox.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Forklaringbox.Name = "Forklaringbox"
        Forklaringbox.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Forklaringbox.Size = New System.Drawing.Size(178, 154)
        Forklaringbox.TabIndex = 53
        Forklaringbox.TabStop = False
        Forklaringbox.Visible = False
        '
        'Label5
        '
        Label5.AutoSize = True
        Label5.Location = New System.Drawing.Point(66, 118)
        Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label5.Name = "Label5"
        Label5.Size = New System.Drawing.Size(89, 20)
        Label5.TabIndex = 5
        Label5.Text = "Rum lukket"
        '
        'Label4
        '
        Label4.AutoSize = True
        Label4.Location = New System.Drawing.Point(66, 74)
        Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label4.Name = "Label4"
        Label4.Size = New System.Drawing.Size(86, 20)
        Label4.TabIndex = 4
        Label4.Text = "For mange"
        '
        'Label1
        '
        Label1.AutoSize = True
        Label1.Location = New System.Drawing.Point(66, 30)
        Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label1.Name = "Label1"
        Label1.Size = New System.Drawing.Size(51, 20)
        Label1.TabIndex = 3
        Label1.Text = "For få"
        '
        'TextBox3
        '
        TextBox3.BackColor = System.Drawing.Color.Bisque
        TextBox3.Location = New System.Drawing.Point(10, 70)
        TextBox3.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        TextBox3.Name = "TextBox3"
        TextBox3.ReadOnly = True
        TextBox3.Size = New System.Drawing.Size(46, 26)
        TextBox3.TabIndex = 2
        '
        'TextBox2
        '
        TextBox2.BackColor = System.Drawing.Color.Silver
        TextBox2.Location = New System.Drawing.Point(10, 114)
        TextBox2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        TextBox2.Name = "TextBox2"
        TextBox2.ReadOnly = True
        TextBox2.Size = New System.Drawing.Size(46, 26)
        TextBox2.TabIndex = 1
        '
        'TextBox1
        '
        TextBox1.BackColor = System.Drawing.Color.LightBlue
        TextBox1.Location = New System.Drawing.Point(10, 26)
        TextBox1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        TextBox1.Name = "TextBox1"
        TextBox1.ReadOnly = True
        TextBox1.Size = New System.Drawing.Size(46, 26)
        TextBox1.TabIndex = 0
        '
        'TimerEndsession
        '
        TimerEndsession.Interval = 60000
        '
        'TextBox4
        '
        TextBox4.BackColor = System.Drawing.Color.Red
        TextBox4.Location = New System.Drawing.Point(1106, 2)
        TextBox4.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        TextBox4.Name = "TextBox4"
        TextBox4.ReadOnly = True
        TextBox4.Size = New System.Drawing.Size(174, 26)
        TextBox4.TabIndex = 57
        '
        'Label6
        '
        Label6.AutoSize = True
        Label6.BackColor = System.Drawing.Color.Transparent
        Label6.Location = New System.Drawing.Point(890, 2)
        Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label6.Name = "Label6"
        Label6.Size = New System.Drawing.Size(64, 20)
        Label6.TabIndex = 58
        Label6.Text = "Frigivet:"
        '
        'AndrelisteID
        '
        AndrelisteID.Location = New System.Drawing.Point(912, 458)
        AndrelisteID.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        AndrelisteID.Multiline = True
        AndrelisteID.Name = "AndrelisteID"
        AndrelisteID.Size = New System.Drawing.Size(160, 122)
        AndrelisteID.TabIndex = 59
        AndrelisteID.Visible = False
        '
        'Panel1
        '
        Panel1.BackColor = System.Drawing.Color.SteelBlue
        Panel1.Controls.Add(DataGridViewProject)
        Panel1.Controls.Add(AddRowBefore)
        Panel1.Controls.Add(ForvalgMTTkoder)
        Panel1.Controls.Add(HighlightMTT)
        Panel1.Controls.Add(Send_kode_til_bruger)
        Panel1.Controls.Add(Label8)
        Panel1.Controls.Add(Panel2)
        Panel1.Controls.Add(DGVkoder)
        Panel1.Controls.Add(Label7)
        Panel1.Controls.Add(TextBox_andringer)
        Panel1.Controls.Add(GemtLabel)
        Panel1.Controls.Add(MTTKoderDGV)
        Panel1.Controls.Add(Navn_der_rettes)
        Panel1.Controls.Add(CancelKoder)
        Panel1.Controls.Add(GemKoder)
        Panel1.Controls.Add(MTTKoderRetteDGV)
        Panel1.Controls.Add(ADDrow)
        Panel1.Location = New System.Drawing.Point(690, 194)
        Panel1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Panel1.Name = "Panel1"
        Panel1.Size = New System.Drawing.Size(778, 518)
        Panel1.TabIndex = 62
        Panel1.Visible = False
        '
        'DataGridViewProject
        '
        DataGridViewProject.AllowUserToAddRows = False
        DataGridViewProject.AllowUserToDeleteRows = False
        DataGridViewProject.AllowUserToResizeRows = False
        DataGridViewProject.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        DataGridViewProject.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        DataGridViewProject.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewProject.ColumnHeadersVisible = False
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        DataGridViewProject.DefaultCellStyle = DataGridViewCellStyle8
        DataGridViewProject.Location = New System.Drawing.Point(490, 258)
        DataGridViewProject.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        DataGridViewProject.Name = "DataGridViewProject"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        DataGridViewProject.RowHeadersDefaultCellStyle = DataGridViewCellStyle9
        DataGridViewProject.RowHeadersVisible = False
        DataGridViewProject.RowHeadersWidth = 62
        DataGridViewProject.RowTemplate.Height = 28
        DataGridViewProject.Size = New System.Drawing.Size(286, 142)
        DataGridViewProject.TabIndex = 73
        DataGridViewProject.Visible = False
        '
        'AddRowBefore
        '
        AddRowBefore.Enabled = False
        AddRowBefore.Location = New System.Drawing.Point(490, 202)
        AddRowBefore.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        AddRowBefore.Name = "AddRowBefore"
        AddRowBefore.Size = New System.Drawing.Size(42, 14)
        AddRowBefore.TabIndex = 31
        AddRowBefore.Text = "+"
        AddRowBefore.TextAlign = System.Drawing.ContentAlignment.TopCenter
        AddRowBefore.UseVisualStyleBackColor = True
        '
        'ForvalgMTTkoder
        '
        ForvalgMTTkoder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ForvalgMTTkoder.Location = New System.Drawing.Point(302, 170)
        ForvalgMTTkoder.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        ForvalgMTTkoder.Name = "ForvalgMTTkoder"
        ForvalgMTTkoder.Size = New System.Drawing.Size(182, 28)
        ForvalgMTTkoder.TabIndex = 30
        '
        'HighlightMTT
        '
        HighlightMTT.AutoSize = True
        HighlightMTT.Location = New System.Drawing.Point(466, 314)
        HighlightMTT.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        HighlightMTT.Name = "HighlightMTT"
        HighlightMTT.Size = New System.Drawing.Size(202, 24)
        HighlightMTT.TabIndex = 28
        HighlightMTT.Text = "Fremhæv på MTT-listen"
        HighlightMTT.UseVisualStyleBackColor = True
        '
        'Send_kode_til_bruger
        '
        Send_kode_til_bruger.AutoSize = True
        Send_kode_til_bruger.Location = New System.Drawing.Point(466, 342)
        Send_kode_til_bruger.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Send_kode_til_bruger.Name = "Send_kode_til_bruger"
        Send_kode_til_bruger.Size = New System.Drawing.Size(301, 24)
        Send_kode_til_bruger.TabIndex = 25
        Send_kode_til_bruger.Text = "Send besked til bruger om ændringen"
        Send_kode_til_bruger.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Label8.AutoSize = True
        Label8.Location = New System.Drawing.Point(242, 178)
        Label8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label8.Name = "Label8"
        Label8.Size = New System.Drawing.Size(64, 20)
        Label8.TabIndex = 16
        Label8.Text = "Indsæt:"
        '
        'Panel2
        '
        Panel2.BackColor = System.Drawing.Color.SteelBlue
        Panel2.BackgroundImage = CType(resources.GetObject("Panel2.BackgroundImage"), System.Drawing.Image)
        Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Panel2.Location = New System.Drawing.Point(2, 2)
        Panel2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Panel2.Name = "Panel2"
        Panel2.Size = New System.Drawing.Size(766, 26)
        Panel2.TabIndex = 14
        '
        'DGVkoder
        '
        DGVkoder.AllowUserToAddRows = False
        DGVkoder.AllowUserToDeleteRows = False
        DGVkoder.AllowUserToResizeColumns = False
        DGVkoder.AllowUserToResizeRows = False
        DGVkoder.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        DGVkoder.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        DGVkoder.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        DGVkoder.DefaultCellStyle = DataGridViewCellStyle11
        DGVkoder.Location = New System.Drawing.Point(10, 370)
        DGVkoder.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        DGVkoder.MultiSelect = False
        DGVkoder.Name = "DGVkoder"
        DGVkoder.ReadOnly = True
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        DGVkoder.RowHeadersDefaultCellStyle = DataGridViewCellStyle12
        DGVkoder.RowHeadersVisible = False
        DGVkoder.RowHeadersWidth = 62
        DGVkoder.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        DGVkoder.Size = New System.Drawing.Size(754, 142)
        DGVkoder.TabIndex = 13
        '
        'Label7
        '
        Label7.AutoSize = True
        Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label7.Location = New System.Drawing.Point(538, 178)
        Label7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label7.Name = "Label7"
        Label7.Size = New System.Drawing.Size(225, 20)
        Label7.TabIndex = 12
        Label7.Text = "Kommentar til ændringen:"
        '
        'TextBox_andringer
        '
        TextBox_andringer.Location = New System.Drawing.Point(540, 202)
        TextBox_andringer.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        TextBox_andringer.MaxLength = 400
        TextBox_andringer.Multiline = True
        TextBox_andringer.Name = "TextBox_andringer"
        TextBox_andringer.Size = New System.Drawing.Size(230, 110)
        TextBox_andringer.TabIndex = 11
        '
        'GemtLabel
        '
        GemtLabel.AutoSize = True
        GemtLabel.BackColor = System.Drawing.Color.Transparent
        GemtLabel.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        GemtLabel.Location = New System.Drawing.Point(194, 230)
        GemtLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        GemtLabel.Name = "GemtLabel"
        GemtLabel.Size = New System.Drawing.Size(104, 35)
        GemtLabel.TabIndex = 10
        GemtLabel.Text = "Gemt."
        GemtLabel.Visible = False
        '
        'MTTKoderDGV
        '
        MTTKoderDGV.AllowUserToAddRows = False
        MTTKoderDGV.AllowUserToDeleteRows = False
        MTTKoderDGV.AllowUserToResizeColumns = False
        MTTKoderDGV.AllowUserToResizeRows = False
        MTTKoderDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        MTTKoderDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle13
        MTTKoderDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        MTTKoderDGV.ColumnHeadersVisible = False
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        MTTKoderDGV.DefaultCellStyle = DataGridViewCellStyle14
        MTTKoderDGV.Location = New System.Drawing.Point(2, 30)
        MTTKoderDGV.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        MTTKoderDGV.MultiSelect = False
        MTTKoderDGV.Name = "MTTKoderDGV"
        MTTKoderDGV.ReadOnly = True
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        MTTKoderDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle15
        MTTKoderDGV.RowHeadersVisible = False
        MTTKoderDGV.RowHeadersWidth = 62
        MTTKoderDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        MTTKoderDGV.Size = New System.Drawing.Size(766, 142)
        MTTKoderDGV.TabIndex = 1
        '
        'Navn_der_rettes
        '
        Navn_der_rettes.AutoSize = True
        Navn_der_rettes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Navn_der_rettes.Location = New System.Drawing.Point(2, 178)
        Navn_der_rettes.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Navn_der_rettes.Name = "Navn_der_rettes"
        Navn_der_rettes.Size = New System.Drawing.Size(57, 20)
        Navn_der_rettes.TabIndex = 8
        Navn_der_rettes.Text = "Navn:"
        '
        'CancelKoder
        '
        CancelKoder.Location = New System.Drawing.Point(262, 322)
        CancelKoder.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        CancelKoder.Name = "CancelKoder"
        CancelKoder.Size = New System.Drawing.Size(78, 34)
        CancelKoder.TabIndex = 4
        CancelKoder.Text = "Cancel"
        CancelKoder.UseVisualStyleBackColor = True
        '
        'GemKoder
        '
        GemKoder.Enabled = False
        GemKoder.Location = New System.Drawing.Point(170, 322)
        GemKoder.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        GemKoder.Name = "GemKoder"
        GemKoder.Size = New System.Drawing.Size(62, 34)
        GemKoder.TabIndex = 3
        GemKoder.Text = "Gem"
        GemKoder.UseVisualStyleBackColor = True
        '
        'MTTKoderRetteDGV
        '
        MTTKoderRetteDGV.AllowUserToAddRows = False
        MTTKoderRetteDGV.AllowUserToDeleteRows = False
        MTTKoderRetteDGV.AllowUserToResizeColumns = False
        MTTKoderRetteDGV.AllowUserToResizeRows = False
        MTTKoderRetteDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle16.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle16.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        MTTKoderRetteDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle16
        MTTKoderRetteDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        MTTKoderRetteDGV.ColumnHeadersVisible = False
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle17.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Verdana", 7.0!)
        DataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        MTTKoderRetteDGV.DefaultCellStyle = DataGridViewCellStyle17
        MTTKoderRetteDGV.Location = New System.Drawing.Point(10, 202)
        MTTKoderRetteDGV.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        MTTKoderRetteDGV.MultiSelect = False
        MTTKoderRetteDGV.Name = "MTTKoderRetteDGV"
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle18.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        MTTKoderRetteDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle18
        MTTKoderRetteDGV.RowHeadersVisible = False
        MTTKoderRetteDGV.RowHeadersWidth = 62
        MTTKoderRetteDGV.Size = New System.Drawing.Size(480, 110)
        MTTKoderRetteDGV.TabIndex = 2
        '
        'ADDrow
        '
        ADDrow.Enabled = False
        ADDrow.Location = New System.Drawing.Point(490, 218)
        ADDrow.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        ADDrow.Name = "ADDrow"
        ADDrow.Size = New System.Drawing.Size(42, 34)
        ADDrow.TabIndex = 5
        ADDrow.Text = "+"
        ADDrow.TextAlign = System.Drawing.ContentAlignment.TopCenter
        ADDrow.UseVisualStyleBackColor = True
        '
        'DataGridView4
        '
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle19.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle19.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle19.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle19.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle19.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle19.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        DataGridView4.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle19
        DataGridView4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle20.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        DataGridView4.DefaultCellStyle = DataGridViewCellStyle20
        DataGridView4.Location = New System.Drawing.Point(1638, 1032)
        DataGridView4.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        DataGridView4.Name = "DataGridView4"
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle21.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle21.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle21.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle21.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle21.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle21.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        DataGridView4.RowHeadersDefaultCellStyle = DataGridViewCellStyle21
        DataGridView4.RowHeadersWidth = 62
        DataGridView4.RowTemplate.Height = 28
        DataGridView4.Size = New System.Drawing.Size(408, 142)
        DataGridView4.TabIndex = 32
        DataGridView4.Visible = False
        '
        'DataGridView2
        '
        DataGridView2.AllowDrop = True
        DataGridView2.AllowUserToAddRows = False
        DataGridView2.AllowUserToDeleteRows = False
        DataGridView2.AllowUserToResizeColumns = False
        DataGridView2.AllowUserToResizeRows = False
        DataGridView2.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.BottomCenter
        DataGridViewCellStyle22.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle22.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle22.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle22.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle22.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        DataGridView2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle22
        DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridView2.ContextMenuStrip = Rmenu
        DataGridView2.Cursor = System.Windows.Forms.Cursors.Arrow
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle23.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle23.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle23.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle23.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle23.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        DataGridView2.DefaultCellStyle = DataGridViewCellStyle23
        DataGridView2.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        DataGridView2.EnableHeadersVisualStyles = False
        DataGridView2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        DataGridView2.Location = New System.Drawing.Point(22, 190)
        DataGridView2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        DataGridView2.MultiSelect = False
        DataGridView2.Name = "DataGridView2"
        DataGridView2.ReadOnly = True
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle24.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle24.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle24.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle24.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle24.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        DataGridView2.RowHeadersDefaultCellStyle = DataGridViewCellStyle24
        DataGridView2.RowHeadersVisible = False
        DataGridView2.RowHeadersWidth = 62
        DataGridView2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        DataGridView2.Size = New System.Drawing.Size(1490, 502)
        DataGridView2.TabIndex = 63
        DataGridView2.Visible = False
        '
        'ToolTip3
        '
        ToolTip3.AutomaticDelay = 100
        ToolTip3.AutoPopDelay = 30000
        ToolTip3.InitialDelay = 100
        ToolTip3.ReshowDelay = 0
        '
        'BGWorker
        '
        BGWorker.WorkerSupportsCancellation = True
        '
        'ListViewFiler
        '
        ListViewFiler.BackColor = System.Drawing.Color.Gainsboro
        ListViewFiler.BorderStyle = System.Windows.Forms.BorderStyle.None
        ListViewFiler.FullRowSelect = True
        ListViewFiler.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        ListViewFiler.HideSelection = False
        ListViewFiler.HoverSelection = True
        ListViewFiler.Location = New System.Drawing.Point(26, 2)
        ListViewFiler.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        ListViewFiler.MultiSelect = False
        ListViewFiler.Name = "ListViewFiler"
        ListViewFiler.Size = New System.Drawing.Size(206, 312)
        ListViewFiler.TabIndex = 69
        ListViewFiler.UseCompatibleStateImageBehavior = False
        ListViewFiler.View = System.Windows.Forms.View.Details
        '
        'Hvem_er_ikke_indsat_box_new
        '
        Hvem_er_ikke_indsat_box_new.AllowUserToAddRows = False
        Hvem_er_ikke_indsat_box_new.AllowUserToDeleteRows = False
        Hvem_er_ikke_indsat_box_new.AllowUserToOrderColumns = True
        Hvem_er_ikke_indsat_box_new.AllowUserToResizeColumns = False
        Hvem_er_ikke_indsat_box_new.AllowUserToResizeRows = False
        Hvem_er_ikke_indsat_box_new.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Hvem_er_ikke_indsat_box_new.BackgroundColor = System.Drawing.Color.Red
        DataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle25.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle25.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle25.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle25.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle25.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Hvem_er_ikke_indsat_box_new.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle25
        Hvem_er_ikke_indsat_box_new.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Hvem_er_ikke_indsat_box_new.ColumnHeadersVisible = False
        DataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle26.BackColor = System.Drawing.Color.Red
        DataGridViewCellStyle26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle26.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle26.SelectionBackColor = System.Drawing.Color.Red
        DataGridViewCellStyle26.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle26.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Hvem_er_ikke_indsat_box_new.DefaultCellStyle = DataGridViewCellStyle26
        Hvem_er_ikke_indsat_box_new.Location = New System.Drawing.Point(1150, 38)
        Hvem_er_ikke_indsat_box_new.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Hvem_er_ikke_indsat_box_new.Name = "Hvem_er_ikke_indsat_box_new"
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle27.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle27.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle27.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle27.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle27.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Hvem_er_ikke_indsat_box_new.RowHeadersDefaultCellStyle = DataGridViewCellStyle27
        Hvem_er_ikke_indsat_box_new.RowHeadersVisible = False
        Hvem_er_ikke_indsat_box_new.RowHeadersWidth = 62
        Hvem_er_ikke_indsat_box_new.Size = New System.Drawing.Size(360, 146)
        Hvem_er_ikke_indsat_box_new.TabIndex = 70
        Hvem_er_ikke_indsat_box_new.Visible = False
        '
        'Oversigt
        '
        Me.Oversigt.Location = New System.Drawing.Point(384, 39)
        Me.Oversigt.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Oversigt.Name = "Oversigt"
        Me.Oversigt.Size = New System.Drawing.Size(74, 34)
        Me.Oversigt.TabIndex = 71
        Me.Oversigt.Text = "Oversigt"
        Me.Oversigt.UseVisualStyleBackColor = True
        '
        'ID
        '
        ID.AutoSize = True
        ID.BackColor = System.Drawing.Color.LightBlue
        ID.Location = New System.Drawing.Point(1114, 48)
        ID.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        ID.Name = "ID"
        ID.Size = New System.Drawing.Size(13, 20)
        ID.TabIndex = 74
        ID.Text = "."
        ID.Visible = False
        '
        'TextMouseOver
        '
        TextMouseOver.Location = New System.Drawing.Point(1898, 142)
        TextMouseOver.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        TextMouseOver.Multiline = True
        TextMouseOver.Name = "TextMouseOver"
        TextMouseOver.Size = New System.Drawing.Size(148, 146)
        TextMouseOver.TabIndex = 75
        TextMouseOver.Visible = False
        '
        'TimerFordelt_vagter
        '
        TimerFordelt_vagter.Interval = 1000
        '
        'Id1_for_enkelt_view
        '
        Id1_for_enkelt_view.Location = New System.Drawing.Point(1134, 754)
        Id1_for_enkelt_view.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Id1_for_enkelt_view.Name = "Id1_for_enkelt_view"
        Id1_for_enkelt_view.Size = New System.Drawing.Size(148, 26)
        Id1_for_enkelt_view.TabIndex = 78
        Id1_for_enkelt_view.Visible = False
        '
        'Panel4
        '
        Panel4.Controls.Add(Uge6)
        Panel4.Controls.Add(Uge5)
        Panel4.Controls.Add(Uge4)
        Panel4.Controls.Add(Uge3)
        Panel4.Controls.Add(Uge2)
        Panel4.Controls.Add(Uge0)
        Panel4.Controls.Add(Uge1)
        Panel4.Location = New System.Drawing.Point(1006, -6)
        Panel4.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Panel4.Name = "Panel4"
        Panel4.Size = New System.Drawing.Size(322, 42)
        Panel4.TabIndex = 79
        Panel4.Visible = False
        '
        'Uge6
        '
        Uge6.Cursor = System.Windows.Forms.Cursors.Hand
        Uge6.Image = CType(resources.GetObject("Uge6.Image"), System.Drawing.Image)
        Uge6.Location = New System.Drawing.Point(274, 2)
        Uge6.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Uge6.Name = "Uge6"
        Uge6.Size = New System.Drawing.Size(36, 38)
        Uge6.TabIndex = 7
        Uge6.TabStop = False
        '
        'Uge5
        '
        Uge5.Cursor = System.Windows.Forms.Cursors.Hand
        Uge5.Image = CType(resources.GetObject("Uge5.Image"), System.Drawing.Image)
        Uge5.Location = New System.Drawing.Point(230, 2)
        Uge5.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Uge5.Name = "Uge5"
        Uge5.Size = New System.Drawing.Size(36, 38)
        Uge5.TabIndex = 6
        Uge5.TabStop = False
        '
        'Uge4
        '
        Uge4.Cursor = System.Windows.Forms.Cursors.Hand
        Uge4.Image = CType(resources.GetObject("Uge4.Image"), System.Drawing.Image)
        Uge4.Location = New System.Drawing.Point(182, 2)
        Uge4.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Uge4.Name = "Uge4"
        Uge4.Size = New System.Drawing.Size(36, 38)
        Uge4.TabIndex = 5
        Uge4.TabStop = False
        '
        'Uge3
        '
        Uge3.Cursor = System.Windows.Forms.Cursors.Hand
        Uge3.Image = CType(resources.GetObject("Uge3.Image"), System.Drawing.Image)
        Uge3.Location = New System.Drawing.Point(138, 2)
        Uge3.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Uge3.Name = "Uge3"
        Uge3.Size = New System.Drawing.Size(36, 38)
        Uge3.TabIndex = 4
        Uge3.TabStop = False
        '
        'Uge2
        '
        Uge2.Cursor = System.Windows.Forms.Cursors.Hand
        Uge2.Image = CType(resources.GetObject("Uge2.Image"), System.Drawing.Image)
        Uge2.Location = New System.Drawing.Point(94, 2)
        Uge2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Uge2.Name = "Uge2"
        Uge2.Size = New System.Drawing.Size(36, 38)
        Uge2.TabIndex = 3
        Uge2.TabStop = False
        '
        'Uge0
        '
        Uge0.Cursor = System.Windows.Forms.Cursors.Hand
        Uge0.Image = CType(resources.GetObject("Uge0.Image"), System.Drawing.Image)
        Uge0.Location = New System.Drawing.Point(2, 2)
        Uge0.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Uge0.Name = "Uge0"
        Uge0.Size = New System.Drawing.Size(36, 38)
        Uge0.TabIndex = 2
        Uge0.TabStop = False
        '
        'Uge1
        '
        Uge1.Cursor = System.Windows.Forms.Cursors.Hand
        Uge1.Image = CType(resources.GetObject("Uge1.Image"), System.Drawing.Image)
        Uge1.Location = New System.Drawing.Point(50, 2)
        Uge1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Uge1.Name = "Uge1"
        Uge1.Size = New System.Drawing.Size(36, 38)
        Uge1.TabIndex = 1
        Uge1.TabStop = False
        '
        'GroupBox1
        '
        GroupBox1.Controls.Add(OutlookLabel)
        GroupBox1.Controls.Add(ExchangePIX)
        GroupBox1.Controls.Add(Skraldespand)
        GroupBox1.Controls.Add(Label16)
        GroupBox1.Controls.Add(CheckBoxKoder)
        GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        GroupBox1.Location = New System.Drawing.Point(690, -10)
        GroupBox1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        GroupBox1.Size = New System.Drawing.Size(490, 42)
        GroupBox1.TabIndex = 82
        GroupBox1.TabStop = False
        '
        'OutlookLabel
        '
        OutlookLabel.AutoSize = True
        OutlookLabel.BackColor = System.Drawing.Color.Transparent
        OutlookLabel.Location = New System.Drawing.Point(242, 14)
        OutlookLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        OutlookLabel.Name = "OutlookLabel"
        OutlookLabel.Size = New System.Drawing.Size(57, 17)
        OutlookLabel.TabIndex = 93
        OutlookLabel.Text = "Outlook"
        '
        'ExchangePIX
        '
        ExchangePIX.Cursor = System.Windows.Forms.Cursors.Hand
        ExchangePIX.Image = CType(resources.GetObject("ExchangePIX.Image"), System.Drawing.Image)
        ExchangePIX.Location = New System.Drawing.Point(222, 14)
        ExchangePIX.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        ExchangePIX.Name = "ExchangePIX"
        ExchangePIX.Size = New System.Drawing.Size(22, 22)
        ExchangePIX.TabIndex = 4
        ExchangePIX.TabStop = False
        '
        'Skraldespand
        '
        Skraldespand.Image = CType(resources.GetObject("Skraldespand.Image"), System.Drawing.Image)
        Skraldespand.Location = New System.Drawing.Point(2, 6)
        Skraldespand.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Skraldespand.Name = "Skraldespand"
        Skraldespand.Size = New System.Drawing.Size(26, 38)
        Skraldespand.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Skraldespand.TabIndex = 3
        Skraldespand.TabStop = False
        '
        'Label16
        '
        Label16.AutoSize = True
        Label16.Location = New System.Drawing.Point(46, 14)
        Label16.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label16.Name = "Label16"
        Label16.Size = New System.Drawing.Size(84, 17)
        Label16.TabIndex = 2
        Label16.Text = "Cursor tekst"
        '
        'CheckBoxKoder
        '
        CheckBoxKoder.AutoSize = True
        CheckBoxKoder.Location = New System.Drawing.Point(144, 14)
        CheckBoxKoder.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        CheckBoxKoder.Name = "CheckBoxKoder"
        CheckBoxKoder.Size = New System.Drawing.Size(72, 21)
        CheckBoxKoder.TabIndex = 1
        CheckBoxKoder.Text = "Koder"
        CheckBoxKoder.UseVisualStyleBackColor = True
        '
        'MonthCalendar1
        '
        MonthCalendar1.FirstDayOfWeek = System.Windows.Forms.Day.Monday
        MonthCalendar1.Location = New System.Drawing.Point(22, 78)
        MonthCalendar1.Margin = New System.Windows.Forms.Padding(14, 14, 14, 14)
        MonthCalendar1.Name = "MonthCalendar1"
        MonthCalendar1.ShowWeekNumbers = True
        MonthCalendar1.TabIndex = 30
        MonthCalendar1.Visible = False
        '
        'NormPanel
        '
        NormPanel.BackColor = System.Drawing.Color.LightGoldenrodYellow
        NormPanel.Controls.Add(NormLabel)
        NormPanel.Controls.Add(ListViewFiler)
        NormPanel.Controls.Add(NormLabelStor)
        NormPanel.Cursor = System.Windows.Forms.Cursors.Hand
        NormPanel.Location = New System.Drawing.Point(1518, 492)
        NormPanel.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        NormPanel.Name = "NormPanel"
        NormPanel.Size = New System.Drawing.Size(38, 170)
        NormPanel.TabIndex = 80
        NormPanel.Visible = False
        '
        'NormLabel
        '
        NormLabel.AutoSize = True
        NormLabel.Cursor = System.Windows.Forms.Cursors.Hand
        NormLabel.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        NormLabel.Location = New System.Drawing.Point(2, 10)
        NormLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        NormLabel.Name = "NormLabel"
        NormLabel.Size = New System.Drawing.Size(21, 68)
        NormLabel.TabIndex = 70
        NormLabel.Text = "N" & vbCrLf & "O" & vbCrLf & "R" & vbCrLf & "M"
        NormLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NormLabelStor
        '
        NormLabelStor.AutoSize = True
        NormLabelStor.Cursor = System.Windows.Forms.Cursors.Hand
        NormLabelStor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        NormLabelStor.Location = New System.Drawing.Point(-2, 134)
        NormLabelStor.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        NormLabelStor.Name = "NormLabelStor"
        NormLabelStor.Size = New System.Drawing.Size(31, 20)
        NormLabelStor.TabIndex = 71
        NormLabelStor.Text = ">>"
        '
        'Normtimer_enkeltperson
        '
        Normtimer_enkeltperson.AutoSize = True
        Normtimer_enkeltperson.Location = New System.Drawing.Point(1114, 168)
        Normtimer_enkeltperson.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Normtimer_enkeltperson.Name = "Normtimer_enkeltperson"
        Normtimer_enkeltperson.Size = New System.Drawing.Size(183, 20)
        Normtimer_enkeltperson.TabIndex = 81
        Normtimer_enkeltperson.Text = "Normtimer_enkeltperson"
        '
        'Normtimer_enkelt
        '
        Normtimer_enkelt.Interval = 1000
        '
        'PanelHelp
        '
        PanelHelp.BackColor = System.Drawing.Color.LightGoldenrodYellow
        PanelHelp.Controls.Add(PictureBox12)
        PanelHelp.Controls.Add(Label32)
        PanelHelp.Controls.Add(GroupBox2)
        PanelHelp.Controls.Add(Panel7)
        PanelHelp.Controls.Add(Label9)
        PanelHelp.Controls.Add(Label29)
        PanelHelp.Controls.Add(Panel12)
        PanelHelp.Controls.Add(PictureBox8)
        PanelHelp.Controls.Add(Label17)
        PanelHelp.Controls.Add(Label15)
        PanelHelp.Controls.Add(Label14)
        PanelHelp.Controls.Add(Panel6)
        PanelHelp.Controls.Add(Label13)
        PanelHelp.Controls.Add(Panel5)
        PanelHelp.Controls.Add(Label12)
        PanelHelp.Controls.Add(PictureBox6)
        PanelHelp.Controls.Add(Label11)
        PanelHelp.Controls.Add(PictureBox5)
        PanelHelp.Controls.Add(Label10)
        PanelHelp.Controls.Add(PictureBox4)
        PanelHelp.Controls.Add(Helplabel)
        PanelHelp.Cursor = System.Windows.Forms.Cursors.Hand
        PanelHelp.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        PanelHelp.Location = New System.Drawing.Point(1518, 660)
        PanelHelp.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        PanelHelp.Name = "PanelHelp"
        PanelHelp.Size = New System.Drawing.Size(30, 124)
        PanelHelp.TabIndex = 81
        '
        'PictureBox12
        '
        PictureBox12.BackColor = System.Drawing.Color.Red
        PictureBox12.Location = New System.Drawing.Point(108, 514)
        PictureBox12.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        PictureBox12.Name = "PictureBox12"
        PictureBox12.Size = New System.Drawing.Size(14, 14)
        PictureBox12.TabIndex = 99
        PictureBox12.TabStop = False
        '
        'Label32
        '
        Label32.AutoSize = True
        Label32.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label32.Location = New System.Drawing.Point(134, 510)
        Label32.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label32.Name = "Label32"
        Label32.Size = New System.Drawing.Size(314, 20)
        Label32.TabIndex = 98
        Label32.Text = "Rød prik = manglende kompetence"
        '
        'GroupBox2
        '
        GroupBox2.Controls.Add(Label31)
        GroupBox2.Controls.Add(Panel9)
        GroupBox2.Controls.Add(Label25)
        GroupBox2.Controls.Add(Panel8)
        GroupBox2.Controls.Add(Label23)
        GroupBox2.Controls.Add(Panel10)
        GroupBox2.Controls.Add(Label22)
        GroupBox2.Controls.Add(Panel11)
        GroupBox2.Controls.Add(Label21)
        GroupBox2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        GroupBox2.Location = New System.Drawing.Point(34, 10)
        GroupBox2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        GroupBox2.Name = "GroupBox2"
        GroupBox2.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        GroupBox2.Size = New System.Drawing.Size(766, 124)
        GroupBox2.TabIndex = 93
        GroupBox2.TabStop = False
        GroupBox2.Text = "Top - hvem er ikke brugt på planen"
        '
        'Label31
        '
        Label31.AutoSize = True
        Label31.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label31.Location = New System.Drawing.Point(10, 94)
        Label31.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label31.Name = "Label31"
        Label31.Size = New System.Drawing.Size(429, 20)
        Label31.TabIndex = 93
        Label31.Text = "(xx)  Parentes omkring initial = ingen arbejdstid"
        '
        'Panel9
        '
        Panel9.BackColor = System.Drawing.Color.Gainsboro
        Panel9.Controls.Add(Label18)
        Panel9.Location = New System.Drawing.Point(10, 26)
        Panel9.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Panel9.Name = "Panel9"
        Panel9.Size = New System.Drawing.Size(48, 26)
        Panel9.TabIndex = 88
        '
        'Label18
        '
        Label18.AutoSize = True
        Label18.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label18.Location = New System.Drawing.Point(2, 2)
        Label18.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label18.Name = "Label18"
        Label18.Size = New System.Drawing.Size(33, 20)
        Label18.TabIndex = 89
        Label18.Text = "XX"
        '
        'Label25
        '
        Label25.AutoSize = True
        Label25.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label25.Location = New System.Drawing.Point(66, 60)
        Label25.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label25.Name = "Label25"
        Label25.Size = New System.Drawing.Size(639, 20)
        Label25.TabIndex = 92
        Label25.Text = "= Er brugt på planen, men har resttid (kan overføres til skraldespanden)"
        '
        'Panel8
        '
        Panel8.BackColor = System.Drawing.Color.LightBlue
        Panel8.Controls.Add(Label24)
        Panel8.Location = New System.Drawing.Point(10, 58)
        Panel8.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Panel8.Name = "Panel8"
        Panel8.Size = New System.Drawing.Size(50, 26)
        Panel8.TabIndex = 87
        '
        'Label24
        '
        Label24.AutoSize = True
        Label24.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label24.Location = New System.Drawing.Point(2, 2)
        Label24.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label24.Name = "Label24"
        Label24.Size = New System.Drawing.Size(29, 20)
        Label24.TabIndex = 90
        Label24.Text = "YY"
        '
        'Label23
        '
        Label23.AutoSize = True
        Label23.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label23.Location = New System.Drawing.Point(446, 26)
        Label23.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label23.Name = "Label23"
        Label23.Size = New System.Drawing.Size(57, 20)
        Label23.TabIndex = 91
        Label23.Text = "= nat"
        '
        'Panel10
        '
        Panel10.BackColor = System.Drawing.Color.Yellow
        Panel10.Controls.Add(Label19)
        Panel10.Location = New System.Drawing.Point(202, 26)
        Panel10.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Panel10.Name = "Panel10"
        Panel10.Size = New System.Drawing.Size(48, 26)
        Panel10.TabIndex = 83
        '
        'Label19
        '
        Label19.AutoSize = True
        Label19.BackColor = System.Drawing.Color.Yellow
        Label19.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label19.Location = New System.Drawing.Point(2, 2)
        Label19.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label19.Name = "Label19"
        Label19.Size = New System.Drawing.Size(29, 20)
        Label19.TabIndex = 90
        Label19.Text = "YY"
        '
        'Label22
        '
        Label22.AutoSize = True
        Label22.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label22.Location = New System.Drawing.Point(258, 26)
        Label22.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label22.Name = "Label22"
        Label22.Size = New System.Drawing.Size(75, 20)
        Label22.TabIndex = 90
        Label22.Text = "= Aften"
        '
        'Panel11
        '
        Panel11.BackColor = System.Drawing.Color.PaleGreen
        Panel11.Controls.Add(Label20)
        Panel11.Location = New System.Drawing.Point(386, 26)
        Panel11.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Panel11.Name = "Panel11"
        Panel11.Size = New System.Drawing.Size(48, 26)
        Panel11.TabIndex = 83
        '
        'Label20
        '
        Label20.AutoSize = True
        Label20.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label20.Location = New System.Drawing.Point(2, 2)
        Label20.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label20.Name = "Label20"
        Label20.Size = New System.Drawing.Size(33, 20)
        Label20.TabIndex = 90
        Label20.Text = "SS"
        '
        'Label21
        '
        Label21.AutoSize = True
        Label21.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label21.Location = New System.Drawing.Point(62, 26)
        Label21.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label21.Name = "Label21"
        Label21.Size = New System.Drawing.Size(61, 20)
        Label21.TabIndex = 89
        Label21.Text = "= dag"
        '
        'Panel7
        '
        Panel7.BackColor = System.Drawing.Color.Orange
        Panel7.Location = New System.Drawing.Point(46, 352)
        Panel7.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Panel7.Name = "Panel7"
        Panel7.Size = New System.Drawing.Size(78, 26)
        Panel7.TabIndex = 82
        '
        'Label9
        '
        Label9.AutoSize = True
        Label9.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label9.Location = New System.Drawing.Point(38, 136)
        Label9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label9.Name = "Label9"
        Label9.Size = New System.Drawing.Size(618, 200)
        Label9.TabIndex = 71
        Label9.Text = resources.GetString("Label9.Text")
        '
        'Label29
        '
        Label29.AutoSize = True
        Label29.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label29.Location = New System.Drawing.Point(134, 466)
        Label29.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label29.Name = "Label29"
        Label29.Size = New System.Drawing.Size(511, 20)
        Label29.TabIndex = 95
        Label29.Text = "Arbejdstid passer ikke helt til funktion, men er acceptabel" & vbCrLf
        '
        'Panel12
        '
        Panel12.BackColor = System.Drawing.Color.Bisque
        Panel12.Location = New System.Drawing.Point(46, 466)
        Panel12.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Panel12.Name = "Panel12"
        Panel12.Size = New System.Drawing.Size(78, 26)
        Panel12.TabIndex = 94
        '
        'PictureBox8
        '
        PictureBox8.Image = CType(resources.GetObject("PictureBox8.Image"), System.Drawing.Image)
        PictureBox8.Location = New System.Drawing.Point(184, 790)
        PictureBox8.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        PictureBox8.Name = "PictureBox8"
        PictureBox8.Size = New System.Drawing.Size(86, 58)
        PictureBox8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        PictureBox8.TabIndex = 86
        PictureBox8.TabStop = False
        '
        'Label17
        '
        Label17.AutoSize = True
        Label17.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label17.Location = New System.Drawing.Point(278, 790)
        Label17.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label17.Name = "Label17"
        Label17.Size = New System.Drawing.Size(318, 40)
        Label17.TabIndex = 84
        Label17.Text = "Hold ""CTRL"" nede og musen på ID, " & vbCrLf & "fulde navn vises + koder"
        '
        'Label15
        '
        Label15.AutoSize = True
        Label15.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label15.Location = New System.Drawing.Point(134, 358)
        Label15.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label15.Name = "Label15"
        Label15.Size = New System.Drawing.Size(550, 20)
        Label15.TabIndex = 83
        Label15.Text = "Arbejdstiden eller koden passer ikke til aktuelle funktion"
        '
        'Label14
        '
        Label14.AutoSize = True
        Label14.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label14.Location = New System.Drawing.Point(134, 430)
        Label14.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label14.Name = "Label14"
        Label14.Size = New System.Drawing.Size(376, 20)
        Label14.TabIndex = 81
        Label14.Text = "Konflikt - samme person i flere funktioner "
        '
        'Panel6
        '
        Panel6.BackColor = System.Drawing.Color.Yellow
        Panel6.Location = New System.Drawing.Point(46, 430)
        Panel6.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Panel6.Name = "Panel6"
        Panel6.Size = New System.Drawing.Size(78, 26)
        Panel6.TabIndex = 80
        '
        'Label13
        '
        Label13.AutoSize = True
        Label13.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label13.Location = New System.Drawing.Point(134, 392)
        Label13.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label13.Name = "Label13"
        Label13.Size = New System.Drawing.Size(188, 20)
        Label13.TabIndex = 79
        Label13.Text = "Initial ikke genkendt"
        '
        'Panel5
        '
        Panel5.BackColor = System.Drawing.Color.Red
        Panel5.Location = New System.Drawing.Point(46, 392)
        Panel5.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Panel5.Name = "Panel5"
        Panel5.Size = New System.Drawing.Size(78, 26)
        Panel5.TabIndex = 78
        '
        'Label12
        '
        Label12.AutoSize = True
        Label12.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label12.Location = New System.Drawing.Point(278, 630)
        Label12.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label12.Name = "Label12"
        Label12.Size = New System.Drawing.Size(376, 20)
        Label12.TabIndex = 77
        Label12.Text = "Drag && drop et initial til en anden funktion"
        '
        'PictureBox6
        '
        PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        PictureBox6.Location = New System.Drawing.Point(212, 622)
        PictureBox6.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        PictureBox6.Name = "PictureBox6"
        PictureBox6.Size = New System.Drawing.Size(54, 58)
        PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        PictureBox6.TabIndex = 76
        PictureBox6.TabStop = False
        '
        'Label11
        '
        Label11.AutoSize = True
        Label11.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label11.Location = New System.Drawing.Point(278, 698)
        Label11.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label11.Name = "Label11"
        Label11.Size = New System.Drawing.Size(326, 20)
        Label11.TabIndex = 75
        Label11.Text = "Kopier et initial til en anden funktion"
        '
        'PictureBox5
        '
        PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        PictureBox5.Location = New System.Drawing.Point(52, 694)
        PictureBox5.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        PictureBox5.Name = "PictureBox5"
        PictureBox5.Size = New System.Drawing.Size(214, 58)
        PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        PictureBox5.TabIndex = 74
        PictureBox5.TabStop = False
        '
        'Label10
        '
        Label10.AutoSize = True
        Label10.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label10.Location = New System.Drawing.Point(278, 550)
        Label10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label10.Name = "Label10"
        Label10.Size = New System.Drawing.Size(289, 40)
        Label10.TabIndex = 73
        Label10.Text = "Rediger arbejdstid for en enkelt " & vbCrLf & "(virker ikke efter tast 'F1')"
        '
        'PictureBox4
        '
        PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        PictureBox4.Location = New System.Drawing.Point(98, 550)
        PictureBox4.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        PictureBox4.Name = "PictureBox4"
        PictureBox4.Size = New System.Drawing.Size(168, 60)
        PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        PictureBox4.TabIndex = 72
        PictureBox4.TabStop = False
        '
        'Helplabel
        '
        Helplabel.AutoSize = True
        Helplabel.Cursor = System.Windows.Forms.Cursors.Hand
        Helplabel.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Helplabel.Location = New System.Drawing.Point(2, 10)
        Helplabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Helplabel.Name = "Helplabel"
        Helplabel.Size = New System.Drawing.Size(23, 85)
        Helplabel.TabIndex = 70
        Helplabel.Text = "H" & vbCrLf & "J" & vbCrLf & "Æ" & vbCrLf & "L" & vbCrLf & "P"
        Helplabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Beskrivelse_panel
        '
        Beskrivelse_panel.BackColor = System.Drawing.Color.SteelBlue
        Beskrivelse_panel.Controls.Add(Beskrivelse_tekstbox)
        Beskrivelse_panel.Controls.Add(DGV_beskriv)
        Beskrivelse_panel.Controls.Add(Beskrivelse_Label_for_link)
        Beskrivelse_panel.Controls.Add(Beskrivelse_luk)
        Beskrivelse_panel.Controls.Add(Beskrivelse_link_label)
        Beskrivelse_panel.Location = New System.Drawing.Point(298, 674)
        Beskrivelse_panel.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Beskrivelse_panel.Name = "Beskrivelse_panel"
        Beskrivelse_panel.Size = New System.Drawing.Size(718, 312)
        Beskrivelse_panel.TabIndex = 83
        Beskrivelse_panel.Visible = False
        '
        'Beskrivelse_tekstbox
        '
        Beskrivelse_tekstbox.Location = New System.Drawing.Point(2, 10)
        Beskrivelse_tekstbox.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Beskrivelse_tekstbox.MinimumSize = New System.Drawing.Size(30, 30)
        Beskrivelse_tekstbox.Name = "Beskrivelse_tekstbox"
        Beskrivelse_tekstbox.Size = New System.Drawing.Size(686, 240)
        Beskrivelse_tekstbox.TabIndex = 7
        '
        'DGV_beskriv
        '
        DGV_beskriv.AllowUserToAddRows = False
        DGV_beskriv.AllowUserToDeleteRows = False
        DGV_beskriv.AllowUserToResizeColumns = False
        DGV_beskriv.AllowUserToResizeRows = False
        DataGridViewCellStyle28.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle28.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle28.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle28.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle28.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle28.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        DGV_beskriv.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle28
        DGV_beskriv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DGV_beskriv.ColumnHeadersVisible = False
        DGV_beskriv.ContextMenuStrip = Rmenu
        DGV_beskriv.Cursor = System.Windows.Forms.Cursors.Arrow
        DataGridViewCellStyle29.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle29.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle29.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle29.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle29.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle29.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        DGV_beskriv.DefaultCellStyle = DataGridViewCellStyle29
        DGV_beskriv.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        DGV_beskriv.EnableHeadersVisualStyles = False
        DGV_beskriv.Location = New System.Drawing.Point(402, 250)
        DGV_beskriv.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        DGV_beskriv.MultiSelect = False
        DGV_beskriv.Name = "DGV_beskriv"
        DGV_beskriv.ReadOnly = True
        DataGridViewCellStyle30.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle30.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle30.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle30.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle30.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle30.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        DGV_beskriv.RowHeadersDefaultCellStyle = DataGridViewCellStyle30
        DGV_beskriv.RowHeadersVisible = False
        DGV_beskriv.RowHeadersWidth = 62
        DGV_beskriv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        DGV_beskriv.Size = New System.Drawing.Size(398, 62)
        DGV_beskriv.TabIndex = 4
        DGV_beskriv.Visible = False
        '
        'Beskrivelse_Label_for_link
        '
        Beskrivelse_Label_for_link.AutoSize = True
        Beskrivelse_Label_for_link.Location = New System.Drawing.Point(14, 254)
        Beskrivelse_Label_for_link.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Beskrivelse_Label_for_link.Name = "Beskrivelse_Label_for_link"
        Beskrivelse_Label_for_link.Size = New System.Drawing.Size(139, 20)
        Beskrivelse_Label_for_link.TabIndex = 3
        Beskrivelse_Label_for_link.Text = "Link til beskrivelse:"
        '
        'Beskrivelse_luk
        '
        Beskrivelse_luk.AutoSize = True
        Beskrivelse_luk.Cursor = System.Windows.Forms.Cursors.Hand
        Beskrivelse_luk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Beskrivelse_luk.Location = New System.Drawing.Point(338, 282)
        Beskrivelse_luk.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Beskrivelse_luk.Name = "Beskrivelse_luk"
        Beskrivelse_luk.Size = New System.Drawing.Size(45, 20)
        Beskrivelse_luk.TabIndex = 2
        Beskrivelse_luk.Text = "LUK"
        '
        'Beskrivelse_link_label
        '
        Beskrivelse_link_label.AutoSize = True
        Beskrivelse_link_label.Location = New System.Drawing.Point(166, 254)
        Beskrivelse_link_label.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Beskrivelse_link_label.Name = "Beskrivelse_link_label"
        Beskrivelse_link_label.Size = New System.Drawing.Size(86, 20)
        Beskrivelse_link_label.TabIndex = 1
        Beskrivelse_link_label.TabStop = True
        Beskrivelse_link_label.Text = "LinkLabel1"
        '
        'ComboBoxGrupper
        '
        ComboBoxGrupper.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ComboBoxGrupper.FormattingEnabled = True
        ComboBoxGrupper.Location = New System.Drawing.Point(2, 82)
        ComboBoxGrupper.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        ComboBoxGrupper.Name = "ComboBoxGrupper"
        ComboBoxGrupper.Size = New System.Drawing.Size(34, 28)
        ComboBoxGrupper.TabIndex = 84
        '
        'Slet_sog
        '
        Slet_sog.AutoSize = True
        Slet_sog.Cursor = System.Windows.Forms.Cursors.Hand
        Slet_sog.Location = New System.Drawing.Point(198, 86)
        Slet_sog.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Slet_sog.Name = "Slet_sog"
        Slet_sog.Size = New System.Drawing.Size(20, 20)
        Slet_sog.TabIndex = 85
        Slet_sog.Text = "X"
        '
        'Exchange_Textbox
        '
        Exchange_Textbox.Location = New System.Drawing.Point(1990, 394)
        Exchange_Textbox.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Exchange_Textbox.Multiline = True
        Exchange_Textbox.Name = "Exchange_Textbox"
        Exchange_Textbox.Size = New System.Drawing.Size(258, 294)
        Exchange_Textbox.TabIndex = 88
        Exchange_Textbox.Visible = False
        '
        'PanelAntalIFunktion
        '
        PanelAntalIFunktion.BackColor = System.Drawing.Color.Gainsboro
        PanelAntalIFunktion.Controls.Add(Button4)
        PanelAntalIFunktion.Controls.Add(PanelGetSave)
        PanelAntalIFunktion.Controls.Add(ComboboxPersonFunktion)
        PanelAntalIFunktion.Controls.Add(CheckedListBox1)
        PanelAntalIFunktion.Controls.Add(Button3)
        PanelAntalIFunktion.Controls.Add(Label28)
        PanelAntalIFunktion.Controls.Add(OptaelKode)
        PanelAntalIFunktion.Controls.Add(OptaelTimer)
        PanelAntalIFunktion.Controls.Add(Label30)
        PanelAntalIFunktion.Controls.Add(CheckBoxGrupperOptael)
        PanelAntalIFunktion.Controls.Add(ComboBoxGrupperOptael)
        PanelAntalIFunktion.Controls.Add(Panel22)
        PanelAntalIFunktion.Controls.Add(OptaelLabel)
        PanelAntalIFunktion.Controls.Add(Label2)
        PanelAntalIFunktion.Controls.Add(NumericUpDownVisAntal)
        PanelAntalIFunktion.Controls.Add(CheckBoxVisKompIAntalIFunktion)
        PanelAntalIFunktion.Controls.Add(CheckBoxFolgUgeIAntalFunktion)
        PanelAntalIFunktion.Controls.Add(DateTimePickerTaelFunktionSlut)
        PanelAntalIFunktion.Controls.Add(DateTimePickerTaelFunktionStart)
        PanelAntalIFunktion.Controls.Add(DataGridViewAntalIFunktion)
        PanelAntalIFunktion.Controls.Add(Funktion)
        PanelAntalIFunktion.Controls.Add(Person)
        PanelAntalIFunktion.Controls.Add(OptaelMedregUgedage)
        PanelAntalIFunktion.Controls.Add(TaelTimerFra)
        PanelAntalIFunktion.Controls.Add(LabelTaelTil)
        PanelAntalIFunktion.Controls.Add(TaelTimerTil)
        PanelAntalIFunktion.Controls.Add(LabelTaelFra)
        PanelAntalIFunktion.Location = New System.Drawing.Point(2, 348)
        PanelAntalIFunktion.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        PanelAntalIFunktion.Name = "PanelAntalIFunktion"
        PanelAntalIFunktion.Size = New System.Drawing.Size(420, 574)
        PanelAntalIFunktion.TabIndex = 89
        '
        'Button4
        '
        Button4.Location = New System.Drawing.Point(314, 195)
        Button4.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Button4.Name = "Button4"
        Button4.Size = New System.Drawing.Size(86, 32)
        Button4.TabIndex = 8
        Button4.Text = "Søg"
        Button4.UseVisualStyleBackColor = True
        '
        'PanelGetSave
        '
        PanelGetSave.BackColor = System.Drawing.Color.DarkGray
        PanelGetSave.Controls.Add(Standard)
        PanelGetSave.Controls.Add(SletSettings)
        PanelGetSave.Controls.Add(LaesSavedListView)
        PanelGetSave.Controls.Add(GemOpsaetningText)
        PanelGetSave.Controls.Add(ClosePanel)
        PanelGetSave.Controls.Add(Label26)
        PanelGetSave.Controls.Add(Button1)
        PanelGetSave.Location = New System.Drawing.Point(82, 254)
        PanelGetSave.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        PanelGetSave.Name = "PanelGetSave"
        PanelGetSave.Size = New System.Drawing.Size(300, 528)
        PanelGetSave.TabIndex = 72
        PanelGetSave.Visible = False
        '
        'SletSettings
        '
        SletSettings.Location = New System.Drawing.Point(62, 490)
        SletSettings.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        SletSettings.Name = "SletSettings"
        SletSettings.Size = New System.Drawing.Size(86, 34)
        SletSettings.TabIndex = 6
        SletSettings.Text = "Slet"
        SletSettings.UseVisualStyleBackColor = True
        '
        'LaesSavedListView
        '
        LaesSavedListView.HideSelection = False
        LaesSavedListView.Location = New System.Drawing.Point(2, 74)
        LaesSavedListView.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        LaesSavedListView.MultiSelect = False
        LaesSavedListView.Name = "LaesSavedListView"
        LaesSavedListView.Size = New System.Drawing.Size(290, 412)
        LaesSavedListView.TabIndex = 5
        LaesSavedListView.UseCompatibleStateImageBehavior = False
        LaesSavedListView.View = System.Windows.Forms.View.List
        '
        'GemOpsaetningText
        '
        GemOpsaetningText.Location = New System.Drawing.Point(2, 10)
        GemOpsaetningText.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        GemOpsaetningText.Name = "GemOpsaetningText"
        GemOpsaetningText.Size = New System.Drawing.Size(174, 26)
        GemOpsaetningText.TabIndex = 4
        '
        'ClosePanel
        '
        ClosePanel.AutoSize = True
        ClosePanel.Cursor = System.Windows.Forms.Cursors.Hand
        ClosePanel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ClosePanel.Location = New System.Drawing.Point(266, 10)
        ClosePanel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        ClosePanel.Name = "ClosePanel"
        ClosePanel.Size = New System.Drawing.Size(31, 29)
        ClosePanel.TabIndex = 3
        ClosePanel.Text = "X"
        '
        'Label26
        '
        Label26.AutoSize = True
        Label26.Location = New System.Drawing.Point(62, 50)
        Label26.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label26.Name = "Label26"
        Label26.Size = New System.Drawing.Size(173, 20)
        Label26.TabIndex = 2
        Label26.Text = "Dobbeltklik for at hente"
        '
        'Button1
        '
        Button1.Location = New System.Drawing.Point(190, 2)
        Button1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Button1.Name = "Button1"
        Button1.Size = New System.Drawing.Size(78, 34)
        Button1.TabIndex = 0
        Button1.Text = "Gem"
        Button1.UseVisualStyleBackColor = True
        '
        'ComboboxPersonFunktion
        '
        ComboboxPersonFunktion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ComboboxPersonFunktion.FormattingEnabled = True
        ComboboxPersonFunktion.Location = New System.Drawing.Point(194, 34)
        ComboboxPersonFunktion.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        ComboboxPersonFunktion.Name = "ComboboxPersonFunktion"
        ComboboxPersonFunktion.Size = New System.Drawing.Size(194, 28)
        ComboboxPersonFunktion.TabIndex = 0
        '
        'CheckedListBox1
        '
        CheckedListBox1.CheckOnClick = True
        CheckedListBox1.FormattingEnabled = True
        CheckedListBox1.Location = New System.Drawing.Point(194, 34)
        CheckedListBox1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        CheckedListBox1.Name = "CheckedListBox1"
        CheckedListBox1.Size = New System.Drawing.Size(14, 4)
        CheckedListBox1.TabIndex = 89
        '
        'Button3
        '
        Button3.Location = New System.Drawing.Point(314, 164)
        Button3.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Button3.Name = "Button3"
        Button3.Size = New System.Drawing.Size(86, 32)
        Button3.TabIndex = 93
        Button3.Text = "Kopier"
        Button3.UseVisualStyleBackColor = True
        '
        'Label28
        '
        Label28.AutoSize = True
        Label28.Location = New System.Drawing.Point(230, 134)
        Label28.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label28.Name = "Label28"
        Label28.Size = New System.Drawing.Size(79, 20)
        Label28.TabIndex = 92
        Label28.Text = "Ugedage:"
        '
        'OptaelKode
        '
        OptaelKode.Location = New System.Drawing.Point(174, 166)
        OptaelKode.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        OptaelKode.Name = "OptaelKode"
        OptaelKode.Size = New System.Drawing.Size(74, 26)
        OptaelKode.TabIndex = 91
        OptaelKode.Visible = False
        '
        'Label30
        '
        Label30.AutoSize = True
        Label30.Location = New System.Drawing.Point(117, 170)
        Label30.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label30.Name = "Label30"
        Label30.Size = New System.Drawing.Size(59, 20)
        Label30.TabIndex = 88
        Label30.Text = "Lønart:"
        Label30.Visible = False
        '
        'CheckBoxGrupperOptael
        '
        CheckBoxGrupperOptael.AutoSize = True
        CheckBoxGrupperOptael.Location = New System.Drawing.Point(2, 134)
        CheckBoxGrupperOptael.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        CheckBoxGrupperOptael.Name = "CheckBoxGrupperOptael"
        CheckBoxGrupperOptael.Size = New System.Drawing.Size(22, 21)
        CheckBoxGrupperOptael.TabIndex = 86
        CheckBoxGrupperOptael.UseVisualStyleBackColor = True
        '
        'ComboBoxGrupperOptael
        '
        ComboBoxGrupperOptael.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ComboBoxGrupperOptael.FormattingEnabled = True
        ComboBoxGrupperOptael.Location = New System.Drawing.Point(30, 130)
        ComboBoxGrupperOptael.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        ComboBoxGrupperOptael.Name = "ComboBoxGrupperOptael"
        ComboBoxGrupperOptael.Size = New System.Drawing.Size(186, 28)
        ComboBoxGrupperOptael.TabIndex = 85
        '
        'Panel22
        '
        Panel22.BackColor = System.Drawing.Color.SteelBlue
        Panel22.BackgroundImage = CType(resources.GetObject("Panel22.BackgroundImage"), System.Drawing.Image)
        Panel22.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Panel22.Controls.Add(GetSaveWindowCount)
        Panel22.Cursor = System.Windows.Forms.Cursors.NoMove2D
        Panel22.Location = New System.Drawing.Point(-10, 0)
        Panel22.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Panel22.Name = "Panel22"
        Panel22.Size = New System.Drawing.Size(394, 26)
        Panel22.TabIndex = 15
        '
        'GetSaveWindowCount
        '
        GetSaveWindowCount.AutoSize = True
        GetSaveWindowCount.Cursor = System.Windows.Forms.Cursors.Hand
        GetSaveWindowCount.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        GetSaveWindowCount.Location = New System.Drawing.Point(310, 2)
        GetSaveWindowCount.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        GetSaveWindowCount.Name = "GetSaveWindowCount"
        GetSaveWindowCount.Size = New System.Drawing.Size(87, 17)
        GetSaveWindowCount.TabIndex = 72
        GetSaveWindowCount.Text = "Gem/hent"
        GetSaveWindowCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'OptaelLabel
        '
        OptaelLabel.AutoSize = True
        OptaelLabel.Cursor = System.Windows.Forms.Cursors.Hand
        OptaelLabel.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        OptaelLabel.Location = New System.Drawing.Point(398, 6)
        OptaelLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        OptaelLabel.Name = "OptaelLabel"
        OptaelLabel.Size = New System.Drawing.Size(23, 85)
        OptaelLabel.TabIndex = 71
        OptaelLabel.Text = "O" & vbCrLf & "P" & vbCrLf & "T" & vbCrLf & "Æ" & vbCrLf & "L" & vbCrLf
        OptaelLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Label2.AutoSize = True
        Label2.Location = New System.Drawing.Point(242, 108)
        Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(64, 20)
        Label2.TabIndex = 12
        Label2.Text = "Vis min."
        '
        'NumericUpDownVisAntal
        '
        NumericUpDownVisAntal.Location = New System.Drawing.Point(310, 102)
        NumericUpDownVisAntal.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        NumericUpDownVisAntal.Name = "NumericUpDownVisAntal"
        NumericUpDownVisAntal.Size = New System.Drawing.Size(70, 26)
        NumericUpDownVisAntal.TabIndex = 11
        '
        'CheckBoxFolgUgeIAntalFunktion
        '
        CheckBoxFolgUgeIAntalFunktion.AutoSize = True
        CheckBoxFolgUgeIAntalFunktion.Location = New System.Drawing.Point(254, 74)
        CheckBoxFolgUgeIAntalFunktion.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        CheckBoxFolgUgeIAntalFunktion.Name = "CheckBoxFolgUgeIAntalFunktion"
        CheckBoxFolgUgeIAntalFunktion.Size = New System.Drawing.Size(118, 24)
        CheckBoxFolgUgeIAntalFunktion.TabIndex = 9
        CheckBoxFolgUgeIAntalFunktion.Text = "Følg ift. uge"
        CheckBoxFolgUgeIAntalFunktion.UseVisualStyleBackColor = True
        '
        'DateTimePickerTaelFunktionSlut
        '
        DateTimePickerTaelFunktionSlut.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        DateTimePickerTaelFunktionSlut.Location = New System.Drawing.Point(126, 70)
        DateTimePickerTaelFunktionSlut.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        DateTimePickerTaelFunktionSlut.Name = "DateTimePickerTaelFunktionSlut"
        DateTimePickerTaelFunktionSlut.Size = New System.Drawing.Size(122, 26)
        DateTimePickerTaelFunktionSlut.TabIndex = 5
        '
        'DateTimePickerTaelFunktionStart
        '
        DateTimePickerTaelFunktionStart.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        DateTimePickerTaelFunktionStart.Location = New System.Drawing.Point(2, 70)
        DateTimePickerTaelFunktionStart.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        DateTimePickerTaelFunktionStart.Name = "DateTimePickerTaelFunktionStart"
        DateTimePickerTaelFunktionStart.Size = New System.Drawing.Size(110, 26)
        DateTimePickerTaelFunktionStart.TabIndex = 4
        DateTimePickerTaelFunktionStart.Value = New Date(1900, 1, 1, 0, 0, 0, 0)
        '
        'DataGridViewAntalIFunktion
        '
        DataGridViewAntalIFunktion.AllowUserToAddRows = False
        DataGridViewAntalIFunktion.AllowUserToDeleteRows = False
        DataGridViewAntalIFunktion.AllowUserToResizeRows = False
        DataGridViewAntalIFunktion.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle31.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle31.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle31.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle31.SelectionForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle31.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        DataGridViewAntalIFunktion.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle31
        DataGridViewAntalIFunktion.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle32.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle32.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle32.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle32.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle32.SelectionForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle32.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        DataGridViewAntalIFunktion.DefaultCellStyle = DataGridViewCellStyle32
        DataGridViewAntalIFunktion.EnableHeadersVisualStyles = False
        DataGridViewAntalIFunktion.Location = New System.Drawing.Point(22, 230)
        DataGridViewAntalIFunktion.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        DataGridViewAntalIFunktion.Name = "DataGridViewAntalIFunktion"
        DataGridViewAntalIFunktion.ReadOnly = True
        DataGridViewCellStyle33.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle33.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle33.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle33.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle33.SelectionForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle33.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        DataGridViewAntalIFunktion.RowHeadersDefaultCellStyle = DataGridViewCellStyle33
        DataGridViewAntalIFunktion.RowHeadersVisible = False
        DataGridViewAntalIFunktion.RowHeadersWidth = 62
        DataGridViewAntalIFunktion.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        DataGridViewAntalIFunktion.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        DataGridViewAntalIFunktion.Size = New System.Drawing.Size(360, 468)
        DataGridViewAntalIFunktion.TabIndex = 3
        ToolTip4.SetToolTip(DataGridViewAntalIFunktion, "ccc")
        '
        'Funktion
        '
        Funktion.AutoSize = True
        Funktion.Location = New System.Drawing.Point(98, 34)
        Funktion.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Funktion.Name = "Funktion"
        Funktion.Size = New System.Drawing.Size(96, 24)
        Funktion.TabIndex = 2
        Funktion.Text = "Funktion"
        Funktion.UseVisualStyleBackColor = True
        '
        'Person
        '
        Person.AutoSize = True
        Person.Location = New System.Drawing.Point(2, 34)
        Person.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Person.Name = "Person"
        Person.Size = New System.Drawing.Size(84, 24)
        Person.TabIndex = 1
        Person.Text = "Person"
        Person.UseVisualStyleBackColor = True
        '
        'OptaelMedregUgedage
        '
        OptaelMedregUgedage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        OptaelMedregUgedage.FormattingEnabled = True
        OptaelMedregUgedage.Location = New System.Drawing.Point(310, 130)
        OptaelMedregUgedage.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        OptaelMedregUgedage.Name = "OptaelMedregUgedage"
        OptaelMedregUgedage.Size = New System.Drawing.Size(90, 28)
        OptaelMedregUgedage.TabIndex = 87
        '
        'TaelTimerFra
        '
        TaelTimerFra.Location = New System.Drawing.Point(124, 198)
        TaelTimerFra.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        TaelTimerFra.Name = "TaelTimerFra"
        TaelTimerFra.Size = New System.Drawing.Size(74, 26)
        TaelTimerFra.TabIndex = 95
        TaelTimerFra.Visible = False
        '
        'LabelTaelTil
        '
        LabelTaelTil.AutoSize = True
        LabelTaelTil.Location = New System.Drawing.Point(208, 202)
        LabelTaelTil.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        LabelTaelTil.Name = "LabelTaelTil"
        LabelTaelTil.Size = New System.Drawing.Size(24, 20)
        LabelTaelTil.TabIndex = 97
        LabelTaelTil.Text = "til:"
        LabelTaelTil.Visible = False
        '
        'TaelTimerTil
        '
        TaelTimerTil.Location = New System.Drawing.Point(232, 198)
        TaelTimerTil.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        TaelTimerTil.Name = "TaelTimerTil"
        TaelTimerTil.Size = New System.Drawing.Size(74, 26)
        TaelTimerTil.TabIndex = 96
        TaelTimerTil.Visible = False
        '
        'LabelTaelFra
        '
        LabelTaelFra.AutoSize = True
        LabelTaelFra.Location = New System.Drawing.Point(9, 202)
        LabelTaelFra.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        LabelTaelFra.Name = "LabelTaelFra"
        LabelTaelFra.Size = New System.Drawing.Size(102, 20)
        LabelTaelFra.TabIndex = 94
        LabelTaelFra.Text = "Tæl timer fra:"
        LabelTaelFra.Visible = False
        '
        'Timer_update_AntalIFunktion
        '
        Timer_update_AntalIFunktion.Interval = 500
        '
        'ForespoergselPanel
        '
        ForespoergselPanel.BackColor = System.Drawing.Color.Gainsboro
        ForespoergselPanel.Controls.Add(PictureForspoerg)
        ForespoergselPanel.Controls.Add(ForespoergselLabel)
        ForespoergselPanel.Location = New System.Drawing.Point(1518, 338)
        ForespoergselPanel.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        ForespoergselPanel.Name = "ForespoergselPanel"
        ForespoergselPanel.Size = New System.Drawing.Size(26, 158)
        ForespoergselPanel.TabIndex = 90
        '
        'PictureForspoerg
        '
        PictureForspoerg.ErrorImage = CType(resources.GetObject("PictureForspoerg.ErrorImage"), System.Drawing.Image)
        PictureForspoerg.Image = CType(resources.GetObject("PictureForspoerg.Image"), System.Drawing.Image)
        PictureForspoerg.Location = New System.Drawing.Point(2, 134)
        PictureForspoerg.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        PictureForspoerg.Name = "PictureForspoerg"
        PictureForspoerg.Size = New System.Drawing.Size(22, 22)
        PictureForspoerg.TabIndex = 96
        PictureForspoerg.TabStop = False
        PictureForspoerg.Visible = False
        '
        'ForespoergselLabel
        '
        ForespoergselLabel.AutoSize = True
        ForespoergselLabel.Cursor = System.Windows.Forms.Cursors.Hand
        ForespoergselLabel.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ForespoergselLabel.Location = New System.Drawing.Point(2, 2)
        ForespoergselLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        ForespoergselLabel.Name = "ForespoergselLabel"
        ForespoergselLabel.Size = New System.Drawing.Size(20, 119)
        ForespoergselLabel.TabIndex = 95
        ForespoergselLabel.Text = "F" & vbCrLf & "O" & vbCrLf & "R" & vbCrLf & "E" & vbCrLf & "S" & vbCrLf & "P" & vbCrLf & "."
        ForespoergselLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Timer_updateForespoergselDGV
        '
        Timer_updateForespoergselDGV.Interval = 1000
        '
        'TimerKeepUserAlive
        '
        TimerKeepUserAlive.Interval = 1800000
        '
        'TypePanel
        '
        TypePanel.BackColor = System.Drawing.Color.LightGray
        TypePanel.Controls.Add(CheckBox1)
        TypePanel.Controls.Add(TypeListBox1)
        TypePanel.Location = New System.Drawing.Point(122, 982)
        TypePanel.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        TypePanel.Name = "TypePanel"
        TypePanel.Size = New System.Drawing.Size(238, 250)
        TypePanel.TabIndex = 91
        '
        'CheckBox1
        '
        CheckBox1.AutoSize = True
        CheckBox1.Checked = True
        CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        CheckBox1.Location = New System.Drawing.Point(12, 6)
        CheckBox1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        CheckBox1.Name = "CheckBox1"
        CheckBox1.Size = New System.Drawing.Size(85, 24)
        CheckBox1.TabIndex = 65
        CheckBox1.Text = "Vis alle"
        CheckBox1.UseVisualStyleBackColor = True
        '
        'TypeListBox1
        '
        TypeListBox1.CheckOnClick = True
        TypeListBox1.FormattingEnabled = True
        TypeListBox1.Location = New System.Drawing.Point(10, 30)
        TypeListBox1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        TypeListBox1.Name = "TypeListBox1"
        TypeListBox1.Size = New System.Drawing.Size(220, 4)
        TypeListBox1.TabIndex = 64
        '
        'BGWorkerRules
        '
        BGWorkerRules.WorkerSupportsCancellation = True
        '
        'TimerScroll
        '
        TimerScroll.Interval = 1000
        '
        'contextMenuForColumn2
        '
        contextMenuForColumn2.ImageScalingSize = New System.Drawing.Size(24, 24)
        contextMenuForColumn2.Name = "contextMenuForColumn2"
        contextMenuForColumn2.Size = New System.Drawing.Size(61, 4)
        '
        'LogudPanel
        '
        LogudPanel.Controls.Add(Button2)
        LogudPanel.Controls.Add(LoggetUdLabel)
        LogudPanel.Location = New System.Drawing.Point(804, 118)
        LogudPanel.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        LogudPanel.Name = "LogudPanel"
        LogudPanel.Size = New System.Drawing.Size(334, 178)
        LogudPanel.TabIndex = 93
        LogudPanel.Visible = False
        '
        'Button2
        '
        Button2.Location = New System.Drawing.Point(110, 118)
        Button2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Button2.Name = "Button2"
        Button2.Size = New System.Drawing.Size(110, 34)
        Button2.TabIndex = 1
        Button2.Text = "Login igen"
        Button2.UseVisualStyleBackColor = True
        '
        'LoggetUdLabel
        '
        LoggetUdLabel.AutoSize = True
        LoggetUdLabel.Location = New System.Drawing.Point(10, 18)
        LoggetUdLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        LoggetUdLabel.Name = "LoggetUdLabel"
        LoggetUdLabel.Size = New System.Drawing.Size(119, 20)
        LoggetUdLabel.TabIndex = 0
        LoggetUdLabel.Text = "LoggetUdLabel"
        '
        'TimerForespoergelBlink
        '
        TimerForespoergelBlink.Interval = 500
        '
        'ListViewNormMinus
        '
        ListViewNormMinus.HideSelection = False
        ListViewNormMinus.Location = New System.Drawing.Point(1572, 30)
        ListViewNormMinus.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        ListViewNormMinus.Name = "ListViewNormMinus"
        ListViewNormMinus.Size = New System.Drawing.Size(302, 146)
        ListViewNormMinus.TabIndex = 94
        ListViewNormMinus.UseCompatibleStateImageBehavior = False
        ListViewNormMinus.View = System.Windows.Forms.View.Details
        ListViewNormMinus.Visible = False
        '
        'CheckBoxFremmodte
        '
        CheckBoxFremmodte.AutoSize = True
        CheckBoxFremmodte.Location = New System.Drawing.Point(1546, 2)
        CheckBoxFremmodte.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        CheckBoxFremmodte.Name = "CheckBoxFremmodte"
        CheckBoxFremmodte.Size = New System.Drawing.Size(138, 24)
        CheckBoxFremmodte.TabIndex = 98
        CheckBoxFremmodte.Text = "Vis fremmødte"
        CheckBoxFremmodte.UseVisualStyleBackColor = True
        '
        'TimerCheckIn
        '
        TimerCheckIn.Interval = 10000
        '
        'Tirsdagrest
        '
        Tirsdagrest.AutoSize = True
        Tirsdagrest.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Tirsdagrest.Location = New System.Drawing.Point(684, 58)
        Tirsdagrest.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Tirsdagrest.Name = "Tirsdagrest"
        Tirsdagrest.Size = New System.Drawing.Size(61, 20)
        Tirsdagrest.TabIndex = 100
        Tirsdagrest.Tag = "1"
        Tirsdagrest.Text = "Tirsdag"
        '
        'TimerForUpdates
        '
        TimerForUpdates.Interval = 2000
        '
        'ToolStripMenuItem3
        '
        ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        ToolStripMenuItem3.Size = New System.Drawing.Size(166, 22)
        ToolStripMenuItem3.Text = "Se navne oversigt"
        '
        'DataGridView3
        '
        DataGridView3.AllowUserToAddRows = False
        DataGridView3.AllowUserToDeleteRows = False
        DataGridView3.AllowUserToResizeColumns = False
        DataGridView3.AllowUserToResizeRows = False
        DataGridView3.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle34.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        DataGridViewCellStyle34.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle34.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle34.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle34.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle34.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        DataGridView3.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle34
        DataGridView3.ColumnHeadersHeight = 34
        DataGridView3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridView3.ColumnHeadersVisible = False
        DataGridViewCellStyle35.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle35.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle35.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle35.ForeColor = System.Drawing.Color.LightGray
        DataGridViewCellStyle35.SelectionBackColor = System.Drawing.Color.Azure
        DataGridViewCellStyle35.SelectionForeColor = System.Drawing.Color.LightGray
        DataGridViewCellStyle35.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        DataGridView3.DefaultCellStyle = DataGridViewCellStyle35
        DataGridView3.EnableHeadersVisualStyles = False
        DataGridView3.Location = New System.Drawing.Point(2, 684)
        DataGridView3.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        DataGridView3.Name = "DataGridView3"
        DataGridViewCellStyle36.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle36.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle36.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle36.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle36.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle36.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        DataGridView3.RowHeadersDefaultCellStyle = DataGridViewCellStyle36
        DataGridView3.RowHeadersWidth = 62
        DataGridView3.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        DataGridView3.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        DataGridView3.Size = New System.Drawing.Size(1522, 72)
        DataGridView3.TabIndex = 125
        DataGridView3.Visible = False
        '
        'PictureBox10
        '
        PictureBox10.Cursor = System.Windows.Forms.Cursors.Hand
        PictureBox10.Image = CType(resources.GetObject("PictureBox10.Image"), System.Drawing.Image)
        PictureBox10.Location = New System.Drawing.Point(174, 82)
        PictureBox10.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        PictureBox10.Name = "PictureBox10"
        PictureBox10.Size = New System.Drawing.Size(24, 26)
        PictureBox10.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        PictureBox10.TabIndex = 99
        PictureBox10.TabStop = False
        '
        'PictureBox7
        '
        PictureBox7.Cursor = System.Windows.Forms.Cursors.Hand
        PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Image)
        PictureBox7.Location = New System.Drawing.Point(324, 46)
        PictureBox7.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        PictureBox7.Name = "PictureBox7"
        PictureBox7.Size = New System.Drawing.Size(24, 26)
        PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        PictureBox7.TabIndex = 92
        PictureBox7.TabStop = False
        '
        'Indsat_Streg
        '
        Indsat_Streg.BackColor = System.Drawing.Color.DarkTurquoise
        Indsat_Streg.Location = New System.Drawing.Point(912, 42)
        Indsat_Streg.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Indsat_Streg.Name = "Indsat_Streg"
        Indsat_Streg.Size = New System.Drawing.Size(150, 22)
        Indsat_Streg.TabIndex = 76
        Indsat_Streg.TabStop = False
        Indsat_Streg.Visible = False
        '
        'PictureBox11
        '
        PictureBox11.BackgroundImage = My.Resources.Resources.update
        PictureBox11.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        PictureBox11.Cursor = System.Windows.Forms.Cursors.Hand
        PictureBox11.Location = New System.Drawing.Point(348, 46)
        PictureBox11.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        PictureBox11.Name = "PictureBox11"
        PictureBox11.Size = New System.Drawing.Size(34, 26)
        PictureBox11.TabIndex = 126
        PictureBox11.TabStop = False
        '
        'TimerBringMeToFront
        '
        TimerBringMeToFront.Enabled = True
        '
        'LedigVagtPanel
        '
        LedigVagtPanel.Location = New System.Drawing.Point(1586, 314)
        LedigVagtPanel.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        LedigVagtPanel.Name = "LedigVagtPanel"
        LedigVagtPanel.Size = New System.Drawing.Size(300, 150)
        LedigVagtPanel.TabIndex = 127
        LedigVagtPanel.Visible = False
        '
        'TjekTraad
        '
        TjekTraad.AutoSize = True
        TjekTraad.BackColor = System.Drawing.Color.Yellow
        TjekTraad.CausesValidation = False
        TjekTraad.Location = New System.Drawing.Point(384, 102)
        TjekTraad.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        TjekTraad.Name = "TjekTraad"
        TjekTraad.Size = New System.Drawing.Size(72, 45)
        TjekTraad.TabIndex = 128
        TjekTraad.Text = "Tjek"
        TjekTraad.UseVisualStyleBackColor = False
        TjekTraad.Visible = False
        '
        'PrintDGV
        '
        PrintDGV.AllowUserToAddRows = False
        PrintDGV.AllowUserToDeleteRows = False
        PrintDGV.AllowUserToResizeColumns = False
        PrintDGV.AllowUserToResizeRows = False
        PrintDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        PrintDGV.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle37.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle37.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle37.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle37.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle37.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle37.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        PrintDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle37
        PrintDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        PrintDGV.Cursor = System.Windows.Forms.Cursors.Arrow
        DataGridViewCellStyle38.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle38.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle38.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle38.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle38.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle38.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        PrintDGV.DefaultCellStyle = DataGridViewCellStyle38
        PrintDGV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        PrintDGV.EnableHeadersVisualStyles = False
        PrintDGV.Location = New System.Drawing.Point(1622, 454)
        PrintDGV.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        PrintDGV.MultiSelect = False
        PrintDGV.Name = "PrintDGV"
        DataGridViewCellStyle39.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle39.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle39.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle39.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle39.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle39.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        PrintDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle39
        PrintDGV.RowHeadersWidth = 62
        PrintDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        PrintDGV.Size = New System.Drawing.Size(778, 518)
        PrintDGV.TabIndex = 101
        PrintDGV.Visible = False
        '
        'DataGridView1
        '
        DataGridView1.AllowUserToAddRows = False
        DataGridView1.AllowUserToDeleteRows = False
        DataGridView1.AllowUserToResizeColumns = False
        DataGridView1.AllowUserToResizeRows = False
        DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle40.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle40.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle40.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle40.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle40.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle40.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle40
        DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridView1.Cursor = System.Windows.Forms.Cursors.Arrow
        DataGridViewCellStyle41.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle41.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle41.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle41.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle41.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle41.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        DataGridView1.DefaultCellStyle = DataGridViewCellStyle41
        DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        DataGridView1.EnableHeadersVisualStyles = False
        DataGridView1.Location = New System.Drawing.Point(34, 190)
        DataGridView1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        DataGridView1.MultiSelect = False
        DataGridView1.Name = "DataGridView1"
        DataGridViewCellStyle42.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle42.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle42.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle42.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle42.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle42.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle42.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle42
        DataGridView1.RowHeadersWidth = 62
        DataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        DataGridView1.Size = New System.Drawing.Size(1490, 756)
        DataGridView1.TabIndex = 0
        '
        'Fejl22
        '
        Fejl22.CheckOnClick = True
        Fejl22.FormattingEnabled = True
        Fejl22.Location = New System.Drawing.Point(218, 82)
        Fejl22.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Fejl22.Name = "Fejl22"
        Fejl22.Size = New System.Drawing.Size(460, 4)
        Fejl22.TabIndex = 77
        Fejl22.Tag1 = Nothing
        '
        'Plan_new
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(144.0!, 144.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        BackColor = System.Drawing.Color.WhiteSmoke
        ClientSize = New System.Drawing.Size(2492, 1239)
        Me.Controls.Add(TjekTraad)
        Me.Controls.Add(PanelHelp)
        Me.Controls.Add(DataGridView4)
        Me.Controls.Add(LedigVagtPanel)
        Me.Controls.Add(MonthCalendar1)
        Me.Controls.Add(PictureBox11)
        Me.Controls.Add(DataGridView3)
        Me.Controls.Add(PrintDGV)
        Me.Controls.Add(TextMouseOver)
        Me.Controls.Add(Sog)
        Me.Controls.Add(PictureBox10)
        Me.Controls.Add(CheckBoxFremmodte)
        Me.Controls.Add(ListViewNormMinus)
        Me.Controls.Add(LogudPanel)
        Me.Controls.Add(Panel4)
        Me.Controls.Add(PictureBox7)
        Me.Controls.Add(TypePanel)
        Me.Controls.Add(TextBox4)
        Me.Controls.Add(Dragdroptext)
        Me.Controls.Add(ForespoergselPanel)
        Me.Controls.Add(PanelAntalIFunktion)
        Me.Controls.Add(ComboBoxGrupper)
        Me.Controls.Add(Exchange_Textbox)
        Me.Controls.Add(Beskrivelse_panel)
        Me.Controls.Add(Panel3)
        Me.Controls.Add(ID)
        Me.Controls.Add(GroupBox1)
        Me.Controls.Add(Normtimer_enkeltperson)
        Me.Controls.Add(Hvem_er_ikke_indsat_box_new)
        Me.Controls.Add(PanelForrigeUge)
        Me.Controls.Add(NormPanel)
        Me.Controls.Add(ProgressBar1)
        Me.Controls.Add(Fordelknap)
        Me.Controls.Add(Id1_for_enkelt_view)
        Me.Controls.Add(Indsat_Streg)
        Me.Controls.Add(Panelfrem)
        Me.Controls.Add(Me.Oversigt)
        Me.Controls.Add(Label6)
        Me.Controls.Add(Panel1)
        Me.Controls.Add(uploadplanknap)
        Me.Controls.Add(DataGridView1)
        Me.Controls.Add(PictureBox3)
        Me.Controls.Add(DataGridView2)
        Me.Controls.Add(Dateslut)
        Me.Controls.Add(Datestart)
        Me.Controls.Add(PictureBox2)
        Me.Controls.Add(PictureBox1)
        Me.Controls.Add(Datotop)
        Me.Controls.Add(Fejlid)
        Me.Controls.Add(Fejl1)
        Me.Controls.Add(Fejl)
        Me.Controls.Add(Label3)
        Me.Controls.Add(Cballe)
        Me.Controls.Add(Andreliste)
        Me.Controls.Add(Forklaringbox)
        Me.Controls.Add(AndreListe1)
        Me.Controls.Add(Sondagrest)
        Me.Controls.Add(Lordagrest)
        Me.Controls.Add(Fredagrest)
        Me.Controls.Add(Torsdagrest)
        Me.Controls.Add(Onsdagrest)
        Me.Controls.Add(MenuStrip1)
        Me.Controls.Add(Indlas)
        Me.Controls.Add(rettecelle)
        Me.Controls.Add(AndrelisteID)
        Me.Controls.Add(Mandagrest)
        Me.Controls.Add(Slet_sog)
        Me.Controls.Add(Tirsdagrest)
        Me.Controls.Add(Fejl22)
        Me.Controls.Add(OK)
        Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        KeyPreview = True
        MainMenuStrip = MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Name = "Plan_new"
        Text = "Plan"
        Panelfrem.ResumeLayout(False)
        Panelfrem.PerformLayout()
        CType(DataGridView11, System.ComponentModel.ISupportInitialize).EndInit()
        PanelForrigeUge.ResumeLayout(False)
        PanelForrigeUge.PerformLayout()
        CType(DataGridView10, System.ComponentModel.ISupportInitialize).EndInit()
        Panel3.ResumeLayout(False)
        Panel3.PerformLayout()
        CType(PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        MenuStrip1.ResumeLayout(False)
        MenuStrip1.PerformLayout()
        Forklaringbox.ResumeLayout(False)
        Forklaringbox.PerformLayout()
        Panel1.ResumeLayout(False)
        Panel1.PerformLayout()
        CType(DataGridViewProject, System.ComponentModel.ISupportInitialize).EndInit()
        CType(DGVkoder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(MTTKoderDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(MTTKoderRetteDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(DataGridView4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Hvem_er_ikke_indsat_box_new, System.ComponentModel.ISupportInitialize).EndInit()
        Panel4.ResumeLayout(False)
        CType(Uge6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Uge5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Uge4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Uge3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Uge2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Uge0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Uge1, System.ComponentModel.ISupportInitialize).EndInit()
        GroupBox1.ResumeLayout(False)
        GroupBox1.PerformLayout()
        CType(ExchangePIX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Skraldespand, System.ComponentModel.ISupportInitialize).EndInit()
        NormPanel.ResumeLayout(False)
        NormPanel.PerformLayout()
        PanelHelp.ResumeLayout(False)
        PanelHelp.PerformLayout()
        CType(PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
        GroupBox2.ResumeLayout(False)
        GroupBox2.PerformLayout()
        Panel9.ResumeLayout(False)
        Panel9.PerformLayout()
        Panel8.ResumeLayout(False)
        Panel8.PerformLayout()
        Panel10.ResumeLayout(False)
        Panel10.PerformLayout()
        Panel11.ResumeLayout(False)
        Panel11.PerformLayout()
        CType(PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Beskrivelse_panel.ResumeLayout(False)
        Beskrivelse_panel.PerformLayout()
        CType(DGV_beskriv, System.ComponentModel.ISupportInitialize).EndInit()
        PanelAntalIFunktion.ResumeLayout(False)
        PanelAntalIFunktion.PerformLayout()
        PanelGetSave.ResumeLayout(False)
        PanelGetSave.PerformLayout()
        Panel22.ResumeLayout(False)
        Panel22.PerformLayout()
        CType(NumericUpDownVisAntal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(DataGridViewAntalIFunktion, System.ComponentModel.ISupportInitialize).EndInit()
        ForespoergselPanel.ResumeLayout(False)
        ForespoergselPanel.PerformLayout()
        CType(PictureForspoerg, System.ComponentModel.ISupportInitialize).EndInit()
        TypePanel.ResumeLayout(False)
        TypePanel.PerformLayout()
        LogudPanel.ResumeLayout(False)
        LogudPanel.PerformLayout()
        CType(DataGridView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Indsat_Streg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PrintDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
