Partial Class Planread2_new
    Inherits System.Windows.Forms.Form


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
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
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Planread2_new))
        Me.Fejl1 = New System.Windows.Forms.Label()
        Me.Datestart = New System.Windows.Forms.DateTimePicker()
        Me.Dateslut = New System.Windows.Forms.DateTimePicker()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        Me.Datotop = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Sog = New System.Windows.Forms.TextBox()
        Me.PrintForm1 = New Microsoft.VisualBasic.PowerPacks.Printing.PrintForm(Me.components)
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.Systray = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LukToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintDenneUgeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintPersonligPlanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintPersonligPlanToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.VisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SeFeriesaldoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SeAfspSaldoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SeNormTimeSaldoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GåTilToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ForespørgselOmFrihedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ØnskePlanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OversigtToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.VagtsedlerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VagterTilSalgToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KompetenceOversigtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckIndToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ForespoergselToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OenskePlanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OversigtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Indlas = New System.Windows.Forms.Label()
        Me.Sidst = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.Vis_Rum_Bookinger = New System.Windows.Forms.Panel()
        Me.RumDGV = New System.Windows.Forms.DataGridView()
        Me.SeKoder_Knap = New System.Windows.Forms.Button()
        Me.Log_Panel = New System.Windows.Forms.Panel()
        Me.Log_navn = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.LogBox = New System.Windows.Forms.TextBox()
        Me.BGWorkerHelligdage = New System.ComponentModel.BackgroundWorker()
        Me.Beskrivelse_panel = New System.Windows.Forms.Panel()
        Me.Beskrivelse_tekstbox = New System.Windows.Forms.WebBrowser()
        Me.DGV_beskriv = New System.Windows.Forms.DataGridView()
        Me.Beskrivelse_Label_for_link = New System.Windows.Forms.Label()
        Me.Beskrivelse_luk = New System.Windows.Forms.Label()
        Me.Beskrivelse_link_label = New System.Windows.Forms.LinkLabel()
        Me.Exchange_Textbox = New System.Windows.Forms.TextBox()
        Me.RichTextBox1 = New System.Windows.Forms.TextBox()
        Me.OutlookLabel = New System.Windows.Forms.Label()
        Me.TimerScroll = New System.Windows.Forms.Timer(Me.components)
        Me.TimerUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.ExchangePIX = New System.Windows.Forms.PictureBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.TypePanel = New System.Windows.Forms.Panel()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.TypeListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.CheckBoxFremmodte = New System.Windows.Forms.CheckBox()
        Me.TimerCheckIn = New System.Windows.Forms.Timer(Me.components)
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.LoginButton = New System.Windows.Forms.Button()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PrintDGV = New System.Windows.Forms.DataGridView()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Uge8 = New System.Windows.Forms.PictureBox()
        Me.Uge7 = New System.Windows.Forms.PictureBox()
        Me.Uge6 = New System.Windows.Forms.PictureBox()
        Me.Uge5 = New System.Windows.Forms.PictureBox()
        Me.Uge4 = New System.Windows.Forms.PictureBox()
        Me.Uge3 = New System.Windows.Forms.PictureBox()
        Me.Uge2 = New System.Windows.Forms.PictureBox()
        Me.Uge0 = New System.Windows.Forms.PictureBox()
        Me.Uge1 = New System.Windows.Forms.PictureBox()
        Me.DataGridView1 = New NORNETIX.ClassFastDataGridView()
        Me.SeFerieSaldo2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Vis_Rum_Bookinger.SuspendLayout()
        CType(Me.RumDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Log_Panel.SuspendLayout()
        Me.Beskrivelse_panel.SuspendLayout()
        CType(Me.DGV_beskriv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ExchangePIX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TypePanel.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        If System.Type.GetType("Mono.Runtime") Is Nothing Then CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PrintDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        CType(Me.Uge8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Fejl1
        '
        Me.Fejl1.AutoSize = True
        Me.Fejl1.Location = New System.Drawing.Point(13, 44)
        Me.Fejl1.Name = "Fejl1"
        Me.Fejl1.Size = New System.Drawing.Size(0, 13)
        Me.Fejl1.TabIndex = 2
        '
        'Datestart
        '
        Me.Datestart.Location = New System.Drawing.Point(198, 195)
        Me.Datestart.Name = "Datestart"
        Me.Datestart.Size = New System.Drawing.Size(200, 20)
        Me.Datestart.TabIndex = 15
        '
        'Dateslut
        '
        Me.Dateslut.Location = New System.Drawing.Point(198, 221)
        Me.Dateslut.Name = "Dateslut"
        Me.Dateslut.Size = New System.Drawing.Size(200, 20)
        Me.Dateslut.TabIndex = 16
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 8000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        '
        'PictureBox3
        '
        Me.PictureBox3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox3.Image = My.Resources.Resources.downarrow
        Me.PictureBox3.Location = New System.Drawing.Point(0, 32)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(13, 13)
        Me.PictureBox3.TabIndex = 44
        Me.PictureBox3.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox3, "I dag")
        '
        'PictureBox2
        '
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox2.Image = My.Resources.Resources.rightarrow
        Me.PictureBox2.Location = New System.Drawing.Point(146, 32)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(13, 13)
        Me.PictureBox2.TabIndex = 43
        Me.PictureBox2.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox2, "Uge frem")
        '
        'PictureBox1
        '
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Image = My.Resources.Resources.leftarrow
        Me.PictureBox1.Location = New System.Drawing.Point(14, 32)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(13, 13)
        Me.PictureBox1.TabIndex = 42
        Me.PictureBox1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox1, "Uge tilbage")
        '
        'Button3
        '
        Me.Button3.BackgroundImage = My.Resources.Resources.Refresh
        Me.Button3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Button3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button3.Location = New System.Drawing.Point(649, 27)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(25, 23)
        Me.Button3.TabIndex = 100
        Me.ToolTip1.SetToolTip(Me.Button3, "Refresh")
        Me.Button3.UseVisualStyleBackColor = True
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.FirstDayOfWeek = System.Windows.Forms.Day.Monday
        Me.MonthCalendar1.Location = New System.Drawing.Point(2, 23)
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.ShowWeekNumbers = True
        Me.MonthCalendar1.TabIndex = 30
        Me.MonthCalendar1.Visible = False
        '
        'Datotop
        '
        Me.Datotop.Location = New System.Drawing.Point(30, 28)
        Me.Datotop.Name = "Datotop"
        Me.Datotop.ReadOnly = True
        Me.Datotop.Size = New System.Drawing.Size(113, 20)
        Me.Datotop.TabIndex = 29
        Me.Datotop.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(172, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 13)
        Me.Label2.TabIndex = 34
        Me.Label2.Text = "Søg:"
        '
        'Sog
        '
        Me.Sog.Location = New System.Drawing.Point(201, 28)
        Me.Sog.Name = "Sog"
        Me.Sog.Size = New System.Drawing.Size(101, 20)
        Me.Sog.TabIndex = 35
        '
        'PrintForm1
        '
        Me.PrintForm1.DocumentName = "document"
        Me.PrintForm1.Form = Me
        Me.PrintForm1.PrintAction = System.Drawing.Printing.PrintAction.PrintToPrinter
        Me.PrintForm1.PrinterSettings = CType(resources.GetObject("PrintForm1.PrinterSettings"), System.Drawing.Printing.PrinterSettings)
        Me.PrintForm1.PrintFileName = Nothing
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'Systray
        '
        Me.Systray.BalloonTipText = "Klik her"
        Me.Systray.BalloonTipTitle = "Hej"
        Me.Systray.Text = "Plan"
        Me.Systray.Visible = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.MenuStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintToolStripMenuItem, Me.PrintToolStripMenuItem2, Me.VisToolStripMenuItem, Me.GåTilToolStripMenuItem, Me.ForespoergselToolStripMenuItem, Me.OenskePlanToolStripMenuItem, Me.OversigtToolStripMenuItem})
        Me.MenuStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.MenuStrip1.Size = New System.Drawing.Size(1028, 23)
        Me.MenuStrip1.TabIndex = 38
        Me.MenuStrip1.Text = "MenuStrip1"
        Me.MenuStrip1.TextDirection = System.Windows.Forms.ToolStripTextDirection.Vertical90
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LukToolStripMenuItem})
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(31, 19)
        Me.PrintToolStripMenuItem.Text = "Fil"
        Me.PrintToolStripMenuItem.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        '
        'LukToolStripMenuItem
        '
        Me.LukToolStripMenuItem.Name = "LukToolStripMenuItem"
        Me.LukToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.W), System.Windows.Forms.Keys)
        Me.LukToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.LukToolStripMenuItem.Text = "Luk"
        '
        'PrintToolStripMenuItem2
        '
        Me.PrintToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintDenneUgeToolStripMenuItem, Me.PrintPersonligPlanToolStripMenuItem, Me.PrintPersonligPlanToolStripMenuItem1})
        Me.PrintToolStripMenuItem2.Name = "PrintToolStripMenuItem2"
        Me.PrintToolStripMenuItem2.Size = New System.Drawing.Size(44, 19)
        Me.PrintToolStripMenuItem2.Text = "Print"
        Me.PrintToolStripMenuItem2.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        '
        'PrintDenneUgeToolStripMenuItem
        '
        Me.PrintDenneUgeToolStripMenuItem.Name = "PrintDenneUgeToolStripMenuItem"
        Me.PrintDenneUgeToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.PrintDenneUgeToolStripMenuItem.Text = "Print denne uge"
        '
        'PrintPersonligPlanToolStripMenuItem
        '
        Me.PrintPersonligPlanToolStripMenuItem.Name = "PrintPersonligPlanToolStripMenuItem"
        Me.PrintPersonligPlanToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.PrintPersonligPlanToolStripMenuItem.Text = "Print 'Kalender'"
        '
        'PrintPersonligPlanToolStripMenuItem1
        '
        Me.PrintPersonligPlanToolStripMenuItem1.Name = "PrintPersonligPlanToolStripMenuItem1"
        Me.PrintPersonligPlanToolStripMenuItem1.Size = New System.Drawing.Size(183, 22)
        Me.PrintPersonligPlanToolStripMenuItem1.Text = "Print 'Personlig plan'"
        '
        'VisToolStripMenuItem
        '
        Me.VisToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LogsToolStripMenuItem, Me.SeFeriesaldoToolStripMenuItem, Me.SeFerieSaldo2ToolStripMenuItem, Me.SeAfspSaldoToolStripMenuItem, Me.SeNormTimeSaldoToolStripMenuItem})
        Me.VisToolStripMenuItem.Name = "VisToolStripMenuItem"
        Me.VisToolStripMenuItem.Size = New System.Drawing.Size(40, 19)
        Me.VisToolStripMenuItem.Text = "Vis.."
        Me.VisToolStripMenuItem.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        '
        'LogsToolStripMenuItem
        '
        Me.LogsToolStripMenuItem.Name = "LogsToolStripMenuItem"
        Me.LogsToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.LogsToolStripMenuItem.Text = "Log..       F10"
        '
        'SeFeriesaldoToolStripMenuItem
        '
        Me.SeFeriesaldoToolStripMenuItem.Name = "SeFeriesaldoToolStripMenuItem"
        Me.SeFeriesaldoToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.SeFeriesaldoToolStripMenuItem.Text = "Se ferie saldo 1"
        '
        'SeAfspSaldoToolStripMenuItem
        '
        Me.SeAfspSaldoToolStripMenuItem.Name = "SeAfspSaldoToolStripMenuItem"
        Me.SeAfspSaldoToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.SeAfspSaldoToolStripMenuItem.Text = "Se Afsp. saldo"
        '
        'SeNormTimeSaldoToolStripMenuItem
        '
        Me.SeNormTimeSaldoToolStripMenuItem.Name = "SeNormTimeSaldoToolStripMenuItem"
        Me.SeNormTimeSaldoToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.SeNormTimeSaldoToolStripMenuItem.Text = "Se Norm time saldo"
        '
        'GåTilToolStripMenuItem
        '
        Me.GåTilToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ForespørgselOmFrihedToolStripMenuItem, Me.ØnskePlanToolStripMenuItem, Me.OversigtToolStripMenuItem1, Me.VagtsedlerToolStripMenuItem, Me.VagterTilSalgToolStripMenuItem, Me.KompetenceOversigtToolStripMenuItem, Me.CheckIndToolStripMenuItem})
        Me.GåTilToolStripMenuItem.Name = "GåTilToolStripMenuItem"
        Me.GåTilToolStripMenuItem.Size = New System.Drawing.Size(55, 19)
        Me.GåTilToolStripMenuItem.Text = "Gå til..."
        Me.GåTilToolStripMenuItem.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        '
        'ForespørgselOmFrihedToolStripMenuItem
        '
        Me.ForespørgselOmFrihedToolStripMenuItem.Name = "ForespørgselOmFrihedToolStripMenuItem"
        Me.ForespørgselOmFrihedToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.ForespørgselOmFrihedToolStripMenuItem.Text = "Forespørgsel om frihed/ændringer..."
        '
        'ØnskePlanToolStripMenuItem
        '
        Me.ØnskePlanToolStripMenuItem.Name = "ØnskePlanToolStripMenuItem"
        Me.ØnskePlanToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.ØnskePlanToolStripMenuItem.Text = "ØnskePlan..."
        '
        'OversigtToolStripMenuItem1
        '
        Me.OversigtToolStripMenuItem1.Name = "OversigtToolStripMenuItem1"
        Me.OversigtToolStripMenuItem1.Size = New System.Drawing.Size(265, 22)
        Me.OversigtToolStripMenuItem1.Text = "Oversigt..."
        '
        'VagtsedlerToolStripMenuItem
        '
        Me.VagtsedlerToolStripMenuItem.Name = "VagtsedlerToolStripMenuItem"
        Me.VagtsedlerToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.VagtsedlerToolStripMenuItem.Text = "Vagtsedler..."
        '
        'VagterTilSalgToolStripMenuItem
        '
        Me.VagterTilSalgToolStripMenuItem.Name = "VagterTilSalgToolStripMenuItem"
        Me.VagterTilSalgToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.VagterTilSalgToolStripMenuItem.Text = "Vagter til salg..."
        '
        'KompetenceOversigtToolStripMenuItem
        '
        Me.KompetenceOversigtToolStripMenuItem.Name = "KompetenceOversigtToolStripMenuItem"
        Me.KompetenceOversigtToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.KompetenceOversigtToolStripMenuItem.Text = "Kompetence oversigt"
        '
        'CheckIndToolStripMenuItem
        '
        Me.CheckIndToolStripMenuItem.Name = "CheckIndToolStripMenuItem"
        Me.CheckIndToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CheckIndToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.CheckIndToolStripMenuItem.Text = "Check ind"
        Me.CheckIndToolStripMenuItem.Visible = False
        '
        'ForespoergselToolStripMenuItem
        '
        Me.ForespoergselToolStripMenuItem.Name = "ForespoergselToolStripMenuItem"
        Me.ForespoergselToolStripMenuItem.Size = New System.Drawing.Size(210, 19)
        Me.ForespoergselToolStripMenuItem.Text = "Forespørgsel om frihed/ændringer..."
        Me.ForespoergselToolStripMenuItem.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        '
        'OenskePlanToolStripMenuItem
        '
        Me.OenskePlanToolStripMenuItem.Name = "OenskePlanToolStripMenuItem"
        Me.OenskePlanToolStripMenuItem.Size = New System.Drawing.Size(75, 19)
        Me.OenskePlanToolStripMenuItem.Text = "ØnskePlan"
        Me.OenskePlanToolStripMenuItem.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        '
        'OversigtToolStripMenuItem
        '
        Me.OversigtToolStripMenuItem.Name = "OversigtToolStripMenuItem"
        Me.OversigtToolStripMenuItem.Size = New System.Drawing.Size(63, 19)
        Me.OversigtToolStripMenuItem.Text = "Oversigt"
        Me.OversigtToolStripMenuItem.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        '
        'Indlas
        '
        Me.Indlas.AutoSize = True
        Me.Indlas.Location = New System.Drawing.Point(594, 5)
        Me.Indlas.Name = "Indlas"
        Me.Indlas.Size = New System.Drawing.Size(35, 13)
        Me.Indlas.TabIndex = 45
        Me.Indlas.Text = "Indlas"
        '
        'Sidst
        '
        Me.Sidst.AutoSize = True
        Me.Sidst.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Sidst.Location = New System.Drawing.Point(499, 5)
        Me.Sidst.Name = "Sidst"
        Me.Sidst.Size = New System.Drawing.Size(74, 13)
        Me.Sidst.TabIndex = 46
        Me.Sidst.Text = "Sidst redigeret"
        Me.Sidst.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TextBox4
        '
        Me.TextBox4.BackColor = System.Drawing.Color.Red
        Me.TextBox4.Location = New System.Drawing.Point(888, 28)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.ReadOnly = True
        Me.TextBox4.Size = New System.Drawing.Size(119, 20)
        Me.TextBox4.TabIndex = 61
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(791, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(99, 13)
        Me.Label6.TabIndex = 62
        Me.Label6.Text = "Arbejdsplan frigivet:"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(441, 25)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(87, 23)
        Me.Button1.TabIndex = 63
        Me.Button1.Text = "Navne oversigt"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'DataGridView2
        '
        Me.DataGridView2.AllowDrop = True
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToDeleteRows = False
        Me.DataGridView2.AllowUserToResizeColumns = False
        Me.DataGridView2.AllowUserToResizeRows = False
        Me.DataGridView2.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Cursor = System.Windows.Forms.Cursors.Arrow
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView2.DefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView2.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.DataGridView2.EnableHeadersVisualStyles = False
        Me.DataGridView2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.DataGridView2.Location = New System.Drawing.Point(14, 54)
        Me.DataGridView2.MultiSelect = False
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView2.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridView2.RowHeadersVisible = False
        Me.DataGridView2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView2.Size = New System.Drawing.Size(993, 318)
        Me.DataGridView2.TabIndex = 66
        Me.DataGridView2.Visible = False
        '
        'Vis_Rum_Bookinger
        '
        Me.Vis_Rum_Bookinger.Controls.Add(Me.RumDGV)
        Me.Vis_Rum_Bookinger.Location = New System.Drawing.Point(704, 54)
        Me.Vis_Rum_Bookinger.Name = "Vis_Rum_Bookinger"
        Me.Vis_Rum_Bookinger.Size = New System.Drawing.Size(303, 100)
        Me.Vis_Rum_Bookinger.TabIndex = 67
        Me.Vis_Rum_Bookinger.Visible = False
        '
        'RumDGV
        '
        Me.RumDGV.AllowUserToAddRows = False
        Me.RumDGV.AllowUserToDeleteRows = False
        Me.RumDGV.AllowUserToResizeColumns = False
        Me.RumDGV.AllowUserToResizeRows = False
        Me.RumDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.RumDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.RumDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.RumDGV.ColumnHeadersVisible = False
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.InactiveCaptionText
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.RumDGV.DefaultCellStyle = DataGridViewCellStyle5
        Me.RumDGV.Location = New System.Drawing.Point(4, 3)
        Me.RumDGV.Name = "RumDGV"
        Me.RumDGV.ReadOnly = True
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.RumDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.RumDGV.RowHeadersVisible = False
        Me.RumDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.RumDGV.Size = New System.Drawing.Size(296, 94)
        Me.RumDGV.TabIndex = 0
        '
        'SeKoder_Knap
        '
        Me.SeKoder_Knap.Location = New System.Drawing.Point(335, 26)
        Me.SeKoder_Knap.Name = "SeKoder_Knap"
        Me.SeKoder_Knap.Size = New System.Drawing.Size(102, 23)
        Me.SeKoder_Knap.TabIndex = 68
        Me.SeKoder_Knap.Text = "Tekst/Mødetider"
        Me.SeKoder_Knap.UseVisualStyleBackColor = True
        '
        'Log_Panel
        '
        Me.Log_Panel.Controls.Add(Me.Log_navn)
        Me.Log_Panel.Controls.Add(Me.Button2)
        Me.Log_Panel.Controls.Add(Me.LogBox)
        Me.Log_Panel.Location = New System.Drawing.Point(166, 55)
        Me.Log_Panel.Name = "Log_Panel"
        Me.Log_Panel.Size = New System.Drawing.Size(378, 146)
        Me.Log_Panel.TabIndex = 69
        Me.Log_Panel.Visible = False
        '
        'Log_navn
        '
        Me.Log_navn.AutoSize = True
        Me.Log_navn.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Log_navn.Location = New System.Drawing.Point(4, 4)
        Me.Log_navn.Name = "Log_navn"
        Me.Log_navn.Size = New System.Drawing.Size(191, 14)
        Me.Log_navn.TabIndex = 2
        Me.Log_navn.Text = "Klik på en dag og se loggen."
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(355, 1)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(20, 20)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "X"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'LogBox
        '
        Me.LogBox.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.LogBox.Font = New System.Drawing.Font("Verdana", 6.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LogBox.Location = New System.Drawing.Point(4, 21)
        Me.LogBox.Multiline = True
        Me.LogBox.Name = "LogBox"
        Me.LogBox.ReadOnly = True
        Me.LogBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.LogBox.Size = New System.Drawing.Size(371, 122)
        Me.LogBox.TabIndex = 0
        Me.LogBox.WordWrap = False
        '
        'BGWorkerHelligdage
        '
        '
        'Beskrivelse_panel
        '
        Me.Beskrivelse_panel.BackColor = System.Drawing.Color.SteelBlue
        Me.Beskrivelse_panel.Controls.Add(Me.Beskrivelse_tekstbox)
        Me.Beskrivelse_panel.Controls.Add(Me.DGV_beskriv)
        Me.Beskrivelse_panel.Controls.Add(Me.Beskrivelse_Label_for_link)
        Me.Beskrivelse_panel.Controls.Add(Me.Beskrivelse_luk)
        Me.Beskrivelse_panel.Controls.Add(Me.Beskrivelse_link_label)
        Me.Beskrivelse_panel.Location = New System.Drawing.Point(45, 419)
        Me.Beskrivelse_panel.Name = "Beskrivelse_panel"
        Me.Beskrivelse_panel.Size = New System.Drawing.Size(478, 203)
        Me.Beskrivelse_panel.TabIndex = 84
        Me.Beskrivelse_panel.Visible = False
        '
        'Beskrivelse_tekstbox
        '
        Me.Beskrivelse_tekstbox.Location = New System.Drawing.Point(3, 6)
        Me.Beskrivelse_tekstbox.MinimumSize = New System.Drawing.Size(20, 20)
        Me.Beskrivelse_tekstbox.Name = "Beskrivelse_tekstbox"
        Me.Beskrivelse_tekstbox.Size = New System.Drawing.Size(456, 156)
        Me.Beskrivelse_tekstbox.TabIndex = 7
        '
        'DGV_beskriv
        '
        Me.DGV_beskriv.AllowUserToAddRows = False
        Me.DGV_beskriv.AllowUserToDeleteRows = False
        Me.DGV_beskriv.AllowUserToResizeColumns = False
        Me.DGV_beskriv.AllowUserToResizeRows = False
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_beskriv.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.DGV_beskriv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_beskriv.ColumnHeadersVisible = False
        Me.DGV_beskriv.Cursor = System.Windows.Forms.Cursors.Arrow
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_beskriv.DefaultCellStyle = DataGridViewCellStyle8
        Me.DGV_beskriv.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.DGV_beskriv.EnableHeadersVisualStyles = False
        Me.DGV_beskriv.Location = New System.Drawing.Point(319, 165)
        Me.DGV_beskriv.MultiSelect = False
        Me.DGV_beskriv.Name = "DGV_beskriv"
        Me.DGV_beskriv.ReadOnly = True
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_beskriv.RowHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.DGV_beskriv.RowHeadersVisible = False
        Me.DGV_beskriv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGV_beskriv.Size = New System.Drawing.Size(265, 40)
        Me.DGV_beskriv.TabIndex = 6
        Me.DGV_beskriv.Visible = False
        '
        'Beskrivelse_Label_for_link
        '
        Me.Beskrivelse_Label_for_link.AutoSize = True
        Me.Beskrivelse_Label_for_link.Location = New System.Drawing.Point(10, 165)
        Me.Beskrivelse_Label_for_link.Name = "Beskrivelse_Label_for_link"
        Me.Beskrivelse_Label_for_link.Size = New System.Drawing.Size(96, 13)
        Me.Beskrivelse_Label_for_link.TabIndex = 3
        Me.Beskrivelse_Label_for_link.Text = "Link til beskrivelse:"
        '
        'Beskrivelse_luk
        '
        Me.Beskrivelse_luk.AutoSize = True
        Me.Beskrivelse_luk.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Beskrivelse_luk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Beskrivelse_luk.Location = New System.Drawing.Point(225, 183)
        Me.Beskrivelse_luk.Name = "Beskrivelse_luk"
        Me.Beskrivelse_luk.Size = New System.Drawing.Size(31, 13)
        Me.Beskrivelse_luk.TabIndex = 2
        Me.Beskrivelse_luk.Text = "LUK"
        '
        'Beskrivelse_link_label
        '
        Me.Beskrivelse_link_label.AutoSize = True
        Me.Beskrivelse_link_label.Location = New System.Drawing.Point(111, 165)
        Me.Beskrivelse_link_label.Name = "Beskrivelse_link_label"
        Me.Beskrivelse_link_label.Size = New System.Drawing.Size(59, 13)
        Me.Beskrivelse_link_label.TabIndex = 1
        Me.Beskrivelse_link_label.TabStop = True
        Me.Beskrivelse_link_label.Text = "LinkLabel1"
        '
        'Exchange_Textbox
        '
        Me.Exchange_Textbox.Location = New System.Drawing.Point(783, 161)
        Me.Exchange_Textbox.Multiline = True
        Me.Exchange_Textbox.Name = "Exchange_Textbox"
        Me.Exchange_Textbox.Size = New System.Drawing.Size(173, 192)
        Me.Exchange_Textbox.TabIndex = 91
        Me.Exchange_Textbox.Visible = False
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Location = New System.Drawing.Point(881, 59)
        Me.RichTextBox1.Multiline = True
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(100, 96)
        Me.RichTextBox1.TabIndex = 90
        Me.RichTextBox1.Visible = False
        '
        'OutlookLabel
        '
        Me.OutlookLabel.AutoSize = True
        Me.OutlookLabel.BackColor = System.Drawing.Color.Transparent
        Me.OutlookLabel.Location = New System.Drawing.Point(548, 31)
        Me.OutlookLabel.Name = "OutlookLabel"
        Me.OutlookLabel.Size = New System.Drawing.Size(44, 13)
        Me.OutlookLabel.TabIndex = 92
        Me.OutlookLabel.Text = "Outlook"
        '
        'TimerScroll
        '
        Me.TimerScroll.Interval = 2000
        '
        'TimerUpdate
        '
        Me.TimerUpdate.Interval = 60000
        '
        'ExchangePIX
        '
        Me.ExchangePIX.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ExchangePIX.Image = My.Resources.Resources.Ur
        Me.ExchangePIX.Location = New System.Drawing.Point(534, 31)
        Me.ExchangePIX.Name = "ExchangePIX"
        Me.ExchangePIX.Size = New System.Drawing.Size(18, 13)
        Me.ExchangePIX.TabIndex = 91
        Me.ExchangePIX.TabStop = False
        '
        'PictureBox7
        '
        Me.PictureBox7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox7.Image = My.Resources.Resources.T
        Me.PictureBox7.Location = New System.Drawing.Point(320, 30)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox7.TabIndex = 93
        Me.PictureBox7.TabStop = False
        '
        'TypePanel
        '
        Me.TypePanel.BackColor = System.Drawing.Color.LightGray
        Me.TypePanel.Controls.Add(Me.CheckBox1)
        Me.TypePanel.Controls.Add(Me.TypeListBox1)
        Me.TypePanel.Location = New System.Drawing.Point(551, 419)
        Me.TypePanel.Name = "TypePanel"
        Me.TypePanel.Size = New System.Drawing.Size(157, 156)
        Me.TypePanel.TabIndex = 95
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
        Me.TypeListBox1.Size = New System.Drawing.Size(142, 94)
        Me.TypeListBox1.TabIndex = 64
        '
        'PictureBox4
        '
        Me.PictureBox4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox4.Image = My.Resources.Resources.filter
        Me.PictureBox4.Location = New System.Drawing.Point(303, 30)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox4.TabIndex = 96
        Me.PictureBox4.TabStop = False
        '
        'CheckBoxFremmodte
        '
        Me.CheckBoxFremmodte.AutoSize = True
        Me.CheckBoxFremmodte.Location = New System.Drawing.Point(680, 31)
        Me.CheckBoxFremmodte.Name = "CheckBoxFremmodte"
        Me.CheckBoxFremmodte.Size = New System.Drawing.Size(92, 17)
        Me.CheckBoxFremmodte.TabIndex = 97
        Me.CheckBoxFremmodte.Text = "Vis fremmødte"
        Me.CheckBoxFremmodte.UseVisualStyleBackColor = True
        '
        'TimerCheckIn
        '
        Me.TimerCheckIn.Interval = 10000
        '
        'Chart1
        '
        ChartArea1.Name = "ChartArea1"
        If System.Type.GetType("Mono.Runtime") Is Nothing Then Me.Chart1.ChartAreas.Add(ChartArea1)
        Legend1.Name = "Legend1"
        If System.Type.GetType("Mono.Runtime") Is Nothing Then Me.Chart1.Legends.Add(Legend1)
        Me.Chart1.Location = New System.Drawing.Point(846, 396)
        Me.Chart1.Name = "Chart1"
        Me.Chart1.Size = New System.Drawing.Size(535, 238)
        Me.Chart1.TabIndex = 98
        Me.Chart1.Text = "Chart1"
        Me.Chart1.Visible = False
        '
        'LoginButton
        '
        Me.LoginButton.Location = New System.Drawing.Point(850, 0)
        Me.LoginButton.Margin = New System.Windows.Forms.Padding(2)
        Me.LoginButton.Name = "LoginButton"
        Me.LoginButton.Size = New System.Drawing.Size(175, 20)
        Me.LoginButton.TabIndex = 99
        Me.LoginButton.Text = "Login"
        Me.LoginButton.UseVisualStyleBackColor = True
        '
        'PrintDGV
        '
        Me.PrintDGV.AllowUserToAddRows = False
        Me.PrintDGV.AllowUserToDeleteRows = False
        Me.PrintDGV.AllowUserToResizeColumns = False
        Me.PrintDGV.AllowUserToResizeRows = False
        Me.PrintDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.PrintDGV.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PrintDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.PrintDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.PrintDGV.Cursor = System.Windows.Forms.Cursors.Arrow
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PrintDGV.DefaultCellStyle = DataGridViewCellStyle11
        Me.PrintDGV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.PrintDGV.EnableHeadersVisualStyles = False
        Me.PrintDGV.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PrintDGV.Location = New System.Drawing.Point(667, 202)
        Me.PrintDGV.MultiSelect = False
        Me.PrintDGV.Name = "PrintDGV"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PrintDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.PrintDGV.RowHeadersVisible = False
        Me.PrintDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.PrintDGV.ShowCellToolTips = False
        Me.PrintDGV.Size = New System.Drawing.Size(344, 336)
        Me.PrintDGV.TabIndex = 101
        Me.PrintDGV.Visible = False
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Uge8)
        Me.Panel4.Controls.Add(Me.Uge7)
        Me.Panel4.Controls.Add(Me.Uge6)
        Me.Panel4.Controls.Add(Me.Uge5)
        Me.Panel4.Controls.Add(Me.Uge4)
        Me.Panel4.Controls.Add(Me.Uge3)
        Me.Panel4.Controls.Add(Me.Uge2)
        Me.Panel4.Controls.Add(Me.Uge0)
        Me.Panel4.Controls.Add(Me.Uge1)
        Me.Panel4.Location = New System.Drawing.Point(586, -3)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(271, 28)
        Me.Panel4.TabIndex = 128
        '
        'Uge8
        '
        Me.Uge8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Uge8.Image = CType(resources.GetObject("Uge8.Image"), System.Drawing.Image)
        Me.Uge8.Location = New System.Drawing.Point(240, 3)
        Me.Uge8.Name = "Uge8"
        Me.Uge8.Size = New System.Drawing.Size(24, 25)
        Me.Uge8.TabIndex = 9
        Me.Uge8.TabStop = False
        '
        'Uge7
        '
        Me.Uge7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Uge7.Image = CType(resources.GetObject("Uge7.Image"), System.Drawing.Image)
        Me.Uge7.Location = New System.Drawing.Point(211, 3)
        Me.Uge7.Name = "Uge7"
        Me.Uge7.Size = New System.Drawing.Size(24, 25)
        Me.Uge7.TabIndex = 8
        Me.Uge7.TabStop = False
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
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Cursor = System.Windows.Forms.Cursors.Arrow
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle14
        Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.DataGridView1.EnableHeadersVisualStyles = False
        Me.DataGridView1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.DataGridView1.Location = New System.Drawing.Point(14, 54)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle15
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView1.ShowCellToolTips = False
        Me.DataGridView1.Size = New System.Drawing.Size(993, 336)
        Me.DataGridView1.TabIndex = 0
        '
        'SeFerieSaldo2ToolStripMenuItem
        '
        Me.SeFerieSaldo2ToolStripMenuItem.Name = "SeFerieSaldo2ToolStripMenuItem"
        Me.SeFerieSaldo2ToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.SeFerieSaldo2ToolStripMenuItem.Text = "Se ferie saldo 2"
        '
        'Planread2_new
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1028, 741)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.PrintDGV)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.LoginButton)
        Me.Controls.Add(Me.Chart1)
        Me.Controls.Add(Me.CheckBoxFremmodte)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.TypePanel)
        Me.Controls.Add(Me.PictureBox7)
        Me.Controls.Add(Me.OutlookLabel)
        Me.Controls.Add(Me.ExchangePIX)
        Me.Controls.Add(Me.Exchange_Textbox)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.Beskrivelse_panel)
        Me.Controls.Add(Me.Log_Panel)
        Me.Controls.Add(Me.MonthCalendar1)
        Me.Controls.Add(Me.SeKoder_Knap)
        Me.Controls.Add(Me.Vis_Rum_Bookinger)
        Me.Controls.Add(Me.DataGridView2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Sidst)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.Indlas)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Dateslut)
        Me.Controls.Add(Me.Datestart)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Datotop)
        Me.Controls.Add(Me.Fejl1)
        Me.Controls.Add(Me.Sog)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Planread2_new"
        Me.Text = "Mødeplan2"
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Vis_Rum_Bookinger.ResumeLayout(False)
        CType(Me.RumDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Log_Panel.ResumeLayout(False)
        Me.Log_Panel.PerformLayout()
        Me.Beskrivelse_panel.ResumeLayout(False)
        Me.Beskrivelse_panel.PerformLayout()
        CType(Me.DGV_beskriv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ExchangePIX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TypePanel.ResumeLayout(False)
        Me.TypePanel.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        If System.Type.GetType("Mono.Runtime") Is Nothing Then CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PrintDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        CType(Me.Uge8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
