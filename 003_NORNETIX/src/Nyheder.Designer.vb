Partial Class Nyheder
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Nyheder))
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
        Me.Sogknap = New System.Windows.Forms.Button()
        Me.Sogeord = New System.Windows.Forms.Label()
        Me.Sogbox = New System.Windows.Forms.TextBox()
        Me.Sogdateslut = New System.Windows.Forms.DateTimePicker()
        Me.Sogdatestart = New System.Windows.Forms.DateTimePicker()
        Me.Foretruknebox = New System.Windows.Forms.CheckBox()
        Me.Udlobsdato = New System.Windows.Forms.Label()
        Me.opdatere = New System.Windows.Forms.Button()
        Me.Labelrum = New System.Windows.Forms.Label()
        Me.RumBox = New System.Windows.Forms.ComboBox()
        Me.Labeloverskrift = New System.Windows.Forms.Label()
        Me.Overskrift = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Nyheder_Afd_combo = New System.Windows.Forms.ComboBox()
        Me.Last = New System.Windows.Forms.CheckBox()
        Me.Sogrum = New System.Windows.Forms.ComboBox()
        Me.Sogrumlabel = New System.Windows.Forms.Label()
        Me.Sogalle = New System.Windows.Forms.CheckBox()
        Me.Sogallechk = New System.Windows.Forms.Label()
        Me.Sogstartlabel = New System.Windows.Forms.Label()
        Me.Sogslutlabel = New System.Windows.Forms.Label()
        Me.a1b1 = New System.Windows.Forms.CheckBox()
        Me.a1b2 = New System.Windows.Forms.CheckBox()
        Me.a1b3 = New System.Windows.Forms.CheckBox()
        Me.a1b4 = New System.Windows.Forms.CheckBox()
        Me.a2b1 = New System.Windows.Forms.CheckBox()
        Me.a2b2 = New System.Windows.Forms.CheckBox()
        Me.a2b4 = New System.Windows.Forms.CheckBox()
        Me.a2b3 = New System.Windows.Forms.CheckBox()
        Me.a3b1 = New System.Windows.Forms.CheckBox()
        Me.a3b2 = New System.Windows.Forms.CheckBox()
        Me.a3b3 = New System.Windows.Forms.CheckBox()
        Me.a3b4 = New System.Windows.Forms.CheckBox()
        Me.Afd1 = New System.Windows.Forms.CheckBox()
        Me.Afd2 = New System.Windows.Forms.CheckBox()
        Me.Afd3 = New System.Windows.Forms.CheckBox()
        Me.Tilfojelse = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.DGVFiler = New System.Windows.Forms.DataGridView()
        Me.Findfil = New System.Windows.Forms.Button()
        Me.Uploadfil = New System.Windows.Forms.Button()
        Me.Frem = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.LabelSignatur = New System.Windows.Forms.Label()
        Me.Vidersend_besked1 = New System.Windows.Forms.Button()
        Me.SvarKnap2 = New System.Windows.Forms.Button()
        Me.SvarAlleKnap2 = New System.Windows.Forms.Button()
        Me.Vidersend_besked = New System.Windows.Forms.Button()
        Me.SvarKnap1 = New System.Windows.Forms.Button()
        Me.SletmailKnap1 = New System.Windows.Forms.Button()
        Me.NyBeskedKnap1 = New System.Windows.Forms.Button()
        Me.SvarAlleKnap1 = New System.Windows.Forms.Button()
        Me.Slet_mail = New System.Windows.Forms.PictureBox()
        Me.Ny_Email = New System.Windows.Forms.PictureBox()
        Me.SvarEmail = New System.Windows.Forms.PictureBox()
        Me.Forward_email = New System.Windows.Forms.PictureBox()
        Me.SvarAlleEmail = New System.Windows.Forms.PictureBox()
        Me.InfoNyhed = New System.Windows.Forms.Button()
        Me.News = New System.Windows.Forms.Button()
        Me.Undervisning = New System.Windows.Forms.Button()
        Me.Noteknap = New System.Windows.Forms.Button()
        Me.BeskedKnap = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FilToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AfslutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AdminToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GenvejeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpstartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ÆndreAfsnitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TestToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedigereToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EgneDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArbejdstidsreglerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ØnskerTilPlanlægningToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PreferToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Lokalebooking_menu = New System.Windows.Forms.ToolStripMenuItem()
        Me.OversigtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GrupperToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogViewToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogViewAdminToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.LæsIEgenGruppeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LæsAltIAfdelingenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SeForetrukneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SøgIIndlægToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NytIndlægToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RetteIndlægToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TilføjeIndlægToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProgrammerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LinksToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TelefonbogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VagtsedlerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UndervisningToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Noter = New System.Windows.Forms.ToolStripMenuItem()
        Me.VagterTilSalgToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ForespørgselOmFrihedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PlejeplanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArbejdsplanerOversigtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UdskrivToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UdskrivPersonaleGrupperToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UdskrivPersonligPlanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KatestofeplanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VejledningToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Afdkat1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Afdkat2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Afdkat3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Afdkat4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Afdkat5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Afdkat6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Afdkat7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Afdkat8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Afdkat9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Afdkat10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TlfnrToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SamletTlfBredskabsplan = New System.Windows.Forms.ToolStripMenuItem()
        Me.BeredTlf1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.VejledningToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BeredTlf2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.VejledningToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BeredTlf3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.VejledningToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BeredTlf4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.VejledningToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BeredTlf5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.VejledningToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BeredTlf6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.VejledningToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BeredTlf7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.VejledningToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BeredTlf8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.VejledningToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BeredTlf9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.VejledningToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BeredTlf10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.VejledningToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HjælpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManualForBrugerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.PrintForm1 = New Microsoft.VisualBasic.PowerPacks.Printing.PrintForm(Me.components)
        Me.Log = New System.Windows.Forms.Label()
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar()
        Me.Skrivenknap = New System.Windows.Forms.Button()
        Me.Skrivalleknap = New System.Windows.Forms.Button()
        Me.Besked_Udløb = New System.Windows.Forms.CheckBox()
        Me.SendSom = New System.Windows.Forms.CheckBox()
        Me.Bet4 = New System.Windows.Forms.Label()
        Me.Bet3 = New System.Windows.Forms.Label()
        Me.Bet2 = New System.Windows.Forms.Label()
        Me.Bet1 = New System.Windows.Forms.Label()
        Me.a4b1 = New System.Windows.Forms.CheckBox()
        Me.a4b2 = New System.Windows.Forms.CheckBox()
        Me.a4b3 = New System.Windows.Forms.CheckBox()
        Me.a4b4 = New System.Windows.Forms.CheckBox()
        Me.Afd4 = New System.Windows.Forms.CheckBox()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SkrivEnfjern = New System.Windows.Forms.Button()
        Me.skriventilfoj = New System.Windows.Forms.Button()
        Me.Skrivensend = New System.Windows.Forms.Button()
        Me.SkrivEndgv = New System.Windows.Forms.DataGridView()
        Me.SkrivEnTil = New System.Windows.Forms.DataGridView()
        Me.enmanedalt = New System.Windows.Forms.Button()
        Me.enmaned = New System.Windows.Forms.Button()
        Me.Timeout = New System.Windows.Forms.Timer(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Timeroutbutton = New System.Windows.Forms.Button()
        Me.MailKat = New System.Windows.Forms.TextBox()
        Me.MailTag = New System.Windows.Forms.TextBox()
        Me.Beskedblink = New System.Windows.Forms.Timer(Me.components)
        Me.Beskedlas = New System.Windows.Forms.Timer(Me.components)
        Me.LoadTimer = New System.Windows.Forms.Timer(Me.components)
        Me.WebBrowser1 = New Laeserude()
        Me.Knappanel1 = New System.Windows.Forms.Panel()
        Me.UlastEmail = New System.Windows.Forms.Button()
        Me.SeAltUlast = New System.Windows.Forms.Button()
        Me.LasEgenKnap = New System.Windows.Forms.Button()
        Me.ForetrukneKnap = New System.Windows.Forms.Button()
        Me.SogKnappen = New System.Windows.Forms.Button()
        Me.SeAlleKnap = New System.Windows.Forms.Button()
        Me.Skriv = New System.Windows.Forms.Button()
        Me.Back_Panel = New System.Windows.Forms.Panel()
        Me.Knappanel2 = New System.Windows.Forms.Panel()
        Me.Tlf = New System.Windows.Forms.Button()
        Me.Logud = New System.Windows.Forms.Button()
        Me.SkrivNyhederPanel = New System.Windows.Forms.Panel()
        Me.ShowAsPopup = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.CheckedListBoxAfdelinger = New System.Windows.Forms.CheckedListBox()
        Me.GroupPanelskriv = New System.Windows.Forms.Panel()
        Me.Hoj_prioitet = New System.Windows.Forms.CheckBox()
        Me.cmbsize = New System.Windows.Forms.ComboBox()
        Me.cmbfont = New System.Windows.Forms.ComboBox()
        Me.toolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.boldToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.italicToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.underlineToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.colourToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.alignLeftToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.alignCenterToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.alignRightToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.bulletsToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cutToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.copyToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.pasteToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.rtfHidden = New System.Windows.Forms.RichTextBox()
        Me.rtf1 = New System.Windows.Forms.RichTextBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Vedhaft_Panel_Upload = New System.Windows.Forms.GroupBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Filtextbox = New System.Windows.Forms.TextBox()
        Me.SkrivEnPanel = New System.Windows.Forms.Panel()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.KnapPanel3 = New System.Windows.Forms.Panel()
        Me.Printer = New System.Windows.Forms.Button()
        Me.Rette = New System.Windows.Forms.Button()
        Me.Skrivtilfoj = New System.Windows.Forms.Button()
        Me.GroupPanelsog = New System.Windows.Forms.Panel()
        Me.Fundet = New System.Windows.Forms.Label()
        Me.SogPanel = New System.Windows.Forms.GroupBox()
        Me.SogEmailPanel = New System.Windows.Forms.Panel()
        Me.SogEmailCHk = New System.Windows.Forms.CheckBox()
        Me.SogEmailCombo = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.SogBeskedMappeCombo = New System.Windows.Forms.ComboBox()
        Me.Sogbeskedchk = New System.Windows.Forms.CheckBox()
        Me.SogNyhedCHK = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.SeEgneIndlag = New System.Windows.Forms.Button()
        Me.Update_Egne_Nyheder = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Vedhaft_Panel_View = New System.Windows.Forms.Panel()
        Me.ListViewFiler = New System.Windows.Forms.ListView()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.EmailTop = New System.Windows.Forms.Panel()
        Me.CcLabel = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.KalenderPanel = New System.Windows.Forms.Panel()
        Me.Accepter_Kalender = New System.Windows.Forms.Button()
        Me.Afslaa_Kalender = New System.Windows.Forms.Button()
        Me.Panelsvar = New System.Windows.Forms.Panel()
        Me.Email_Address = New System.Windows.Forms.Label()
        Me.VedhaftLabel = New System.Windows.Forms.Label()
        Me.EmailListView = New System.Windows.Forms.ListView()
        Me.TilLabel = New System.Windows.Forms.Label()
        Me.FraLabel = New System.Windows.Forms.Label()
        Me.EmneLabel = New System.Windows.Forms.Label()
        Me.Emailcontainer = New System.Windows.Forms.SplitContainer()
        Me.Mailpanel1 = New System.Windows.Forms.Panel()
        Me.TreeView11 = New System.Windows.Forms.TreeView()
        Me.EmailTreeview = New System.Windows.Forms.TreeView()
        Me.HentPanel = New System.Windows.Forms.Panel()
        Me.Hent_PM = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Hent_email = New System.Windows.Forms.CheckBox()
        Me.Email_ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.Nav_email = New System.Windows.Forms.Panel()
        Me.Viser_email = New System.Windows.Forms.Label()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.Slutmail = New System.Windows.Forms.TextBox()
        Me.Startmail = New System.Windows.Forms.TextBox()
        Me.EmailPanel = New System.Windows.Forms.Panel()
        Me.Tab = New System.Windows.Forms.TabControl()
        Me.Alle = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Waitlabel = New System.Windows.Forms.Label()
        Me.EmailDGV = New System.Windows.Forms.DataGridView()
        Me.dlgRTFDialogsColor = New System.Windows.Forms.ColorDialog()
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Last_tekstbox = New System.Windows.Forms.TextBox()
        Me.SvarbeskedPanel = New System.Windows.Forms.Panel()
        Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher()
        Me.TimerEmailEnable = New System.Windows.Forms.Timer(Me.components)
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Sysbakke = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ArbejdsplanerMenu = New System.Windows.Forms.MenuStrip()
        Me.Label13 = New System.Windows.Forms.Label()
        CType(Me.DGVFiler, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Slet_mail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ny_Email, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SvarEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Forward_email, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SvarAlleEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.SkrivEndgv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SkrivEnTil, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Knappanel1.SuspendLayout()
        Me.Knappanel2.SuspendLayout()
        Me.SkrivNyhederPanel.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupPanelskriv.SuspendLayout()
        Me.toolStrip1.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Vedhaft_Panel_Upload.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SkrivEnPanel.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KnapPanel3.SuspendLayout()
        Me.GroupPanelsog.SuspendLayout()
        Me.SogPanel.SuspendLayout()
        Me.SogEmailPanel.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Vedhaft_Panel_View.SuspendLayout()
        Me.EmailTop.SuspendLayout()
        Me.KalenderPanel.SuspendLayout()
        Me.Panelsvar.SuspendLayout()
        CType(Me.Emailcontainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Emailcontainer.Panel1.SuspendLayout()
        Me.Emailcontainer.Panel2.SuspendLayout()
        Me.Emailcontainer.SuspendLayout()
        Me.Mailpanel1.SuspendLayout()
        Me.HentPanel.SuspendLayout()
        Me.Nav_email.SuspendLayout()
        Me.EmailPanel.SuspendLayout()
        Me.Tab.SuspendLayout()
        CType(Me.EmailDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SvarbeskedPanel.SuspendLayout()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Sogknap
        '
        Me.Sogknap.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Sogknap.Location = New System.Drawing.Point(19, 113)
        Me.Sogknap.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Sogknap.Name = "Sogknap"
        Me.Sogknap.Size = New System.Drawing.Size(256, 47)
        Me.Sogknap.TabIndex = 67
        Me.Sogknap.Text = "Søg"
        Me.Sogknap.UseVisualStyleBackColor = True
        '
        'Sogeord
        '
        Me.Sogeord.AutoSize = True
        Me.Sogeord.Location = New System.Drawing.Point(19, 17)
        Me.Sogeord.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Sogeord.Name = "Sogeord"
        Me.Sogeord.Size = New System.Drawing.Size(64, 16)
        Me.Sogeord.TabIndex = 66
        Me.Sogeord.Text = "Søgeord:"
        '
        'Sogbox
        '
        Me.Sogbox.Location = New System.Drawing.Point(87, 12)
        Me.Sogbox.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Sogbox.Name = "Sogbox"
        Me.Sogbox.Size = New System.Drawing.Size(184, 22)
        Me.Sogbox.TabIndex = 65
        '
        'Sogdateslut
        '
        Me.Sogdateslut.Location = New System.Drawing.Point(87, 81)
        Me.Sogdateslut.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Sogdateslut.Name = "Sogdateslut"
        Me.Sogdateslut.Size = New System.Drawing.Size(184, 22)
        Me.Sogdateslut.TabIndex = 64
        '
        'Sogdatestart
        '
        Me.Sogdatestart.Location = New System.Drawing.Point(87, 49)
        Me.Sogdatestart.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Sogdatestart.Name = "Sogdatestart"
        Me.Sogdatestart.Size = New System.Drawing.Size(184, 22)
        Me.Sogdatestart.TabIndex = 63
        '
        'Foretruknebox
        '
        Me.Foretruknebox.AutoSize = True
        Me.Foretruknebox.Location = New System.Drawing.Point(548, 38)
        Me.Foretruknebox.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Foretruknebox.Name = "Foretruknebox"
        Me.Foretruknebox.Size = New System.Drawing.Size(98, 21)
        Me.Foretruknebox.TabIndex = 62
        Me.Foretruknebox.TabStop = False
        Me.Foretruknebox.Text = "Foretrukne"
        Me.Foretruknebox.UseVisualStyleBackColor = True
        '
        'Udlobsdato
        '
        Me.Udlobsdato.AutoSize = True
        Me.Udlobsdato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Udlobsdato.Location = New System.Drawing.Point(0, 60)
        Me.Udlobsdato.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Udlobsdato.Name = "Udlobsdato"
        Me.Udlobsdato.Size = New System.Drawing.Size(120, 20)
        Me.Udlobsdato.TabIndex = 60
        Me.Udlobsdato.Text = "Aktuel indtil: "
        '
        'opdatere
        '
        Me.opdatere.Location = New System.Drawing.Point(0, 188)
        Me.opdatere.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.opdatere.Name = "opdatere"
        Me.opdatere.Size = New System.Drawing.Size(100, 28)
        Me.opdatere.TabIndex = 4
        Me.opdatere.Text = "Send"
        Me.opdatere.UseVisualStyleBackColor = True
        '
        'Labelrum
        '
        Me.Labelrum.AutoSize = True
        Me.Labelrum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Labelrum.Location = New System.Drawing.Point(0, 4)
        Me.Labelrum.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Labelrum.Name = "Labelrum"
        Me.Labelrum.Size = New System.Drawing.Size(85, 20)
        Me.Labelrum.TabIndex = 56
        Me.Labelrum.Text = "Kategori:"
        '
        'RumBox
        '
        Me.RumBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RumBox.FormattingEnabled = True
        Me.RumBox.Location = New System.Drawing.Point(4, 27)
        Me.RumBox.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.RumBox.Name = "RumBox"
        Me.RumBox.Size = New System.Drawing.Size(160, 24)
        Me.RumBox.TabIndex = 2
        '
        'Labeloverskrift
        '
        Me.Labeloverskrift.AutoSize = True
        Me.Labeloverskrift.Location = New System.Drawing.Point(4, 9)
        Me.Labeloverskrift.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Labeloverskrift.Name = "Labeloverskrift"
        Me.Labeloverskrift.Size = New System.Drawing.Size(64, 16)
        Me.Labeloverskrift.TabIndex = 52
        Me.Labeloverskrift.Text = "Overskrift"
        Me.Labeloverskrift.Visible = False
        '
        'Overskrift
        '
        Me.Overskrift.Location = New System.Drawing.Point(8, 28)
        Me.Overskrift.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Overskrift.Name = "Overskrift"
        Me.Overskrift.Size = New System.Drawing.Size(669, 22)
        Me.Overskrift.TabIndex = 0
        Me.Overskrift.Visible = False
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(645, 4)
        Me.TextBox3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.Size = New System.Drawing.Size(132, 22)
        Me.TextBox3.TabIndex = 47
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(227, 81)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(31, 16)
        Me.Label2.TabIndex = 45
        Me.Label2.Text = "Afd."
        Me.Label2.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 80)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 16)
        Me.Label1.TabIndex = 44
        Me.Label1.Text = "Pro."
        Me.Label1.Visible = False
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(787, 4)
        Me.TextBox2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(132, 22)
        Me.TextBox2.TabIndex = 43
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(359, 1)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(132, 22)
        Me.TextBox1.TabIndex = 42
        '
        'ComboBox2
        '
        Me.ComboBox2.Location = New System.Drawing.Point(57, 75)
        Me.ComboBox2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(160, 24)
        Me.ComboBox2.TabIndex = 41
        Me.ComboBox2.TabStop = False
        Me.ComboBox2.Visible = False
        '
        'Nyheder_Afd_combo
        '
        Me.Nyheder_Afd_combo.FormattingEnabled = True
        Me.Nyheder_Afd_combo.Location = New System.Drawing.Point(269, 76)
        Me.Nyheder_Afd_combo.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Nyheder_Afd_combo.Name = "Nyheder_Afd_combo"
        Me.Nyheder_Afd_combo.Size = New System.Drawing.Size(160, 24)
        Me.Nyheder_Afd_combo.TabIndex = 40
        Me.Nyheder_Afd_combo.TabStop = False
        Me.Nyheder_Afd_combo.Visible = False
        '
        'Last
        '
        Me.Last.AutoSize = True
        Me.Last.Location = New System.Drawing.Point(548, 58)
        Me.Last.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Last.Name = "Last"
        Me.Last.Size = New System.Drawing.Size(64, 21)
        Me.Last.TabIndex = 38
        Me.Last.TabStop = False
        Me.Last.Text = "Læst"
        Me.Last.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Last.UseVisualStyleBackColor = True
        '
        'Sogrum
        '
        Me.Sogrum.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Sogrum.FormattingEnabled = True
        Me.Sogrum.Location = New System.Drawing.Point(173, 17)
        Me.Sogrum.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Sogrum.Name = "Sogrum"
        Me.Sogrum.Size = New System.Drawing.Size(128, 24)
        Me.Sogrum.TabIndex = 69
        '
        'Sogrumlabel
        '
        Me.Sogrumlabel.AutoSize = True
        Me.Sogrumlabel.Location = New System.Drawing.Point(104, 21)
        Me.Sogrumlabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Sogrumlabel.Name = "Sogrumlabel"
        Me.Sogrumlabel.Size = New System.Drawing.Size(65, 16)
        Me.Sogrumlabel.TabIndex = 70
        Me.Sogrumlabel.Text = "Kategrori:"
        '
        'Sogalle
        '
        Me.Sogalle.AutoSize = True
        Me.Sogalle.Location = New System.Drawing.Point(363, 21)
        Me.Sogalle.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Sogalle.Name = "Sogalle"
        Me.Sogalle.Size = New System.Drawing.Size(22, 21)
        Me.Sogalle.TabIndex = 71
        Me.Sogalle.UseVisualStyleBackColor = True
        '
        'Sogallechk
        '
        Me.Sogallechk.AutoSize = True
        Me.Sogallechk.Location = New System.Drawing.Point(323, 21)
        Me.Sogallechk.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Sogallechk.Name = "Sogallechk"
        Me.Sogallechk.Size = New System.Drawing.Size(31, 16)
        Me.Sogallechk.TabIndex = 72
        Me.Sogallechk.Text = "Alle"
        '
        'Sogstartlabel
        '
        Me.Sogstartlabel.AutoSize = True
        Me.Sogstartlabel.Location = New System.Drawing.Point(52, 55)
        Me.Sogstartlabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Sogstartlabel.Name = "Sogstartlabel"
        Me.Sogstartlabel.Size = New System.Drawing.Size(31, 16)
        Me.Sogstartlabel.TabIndex = 73
        Me.Sogstartlabel.Text = "Fra:"
        '
        'Sogslutlabel
        '
        Me.Sogslutlabel.AutoSize = True
        Me.Sogslutlabel.Location = New System.Drawing.Point(52, 85)
        Me.Sogslutlabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Sogslutlabel.Name = "Sogslutlabel"
        Me.Sogslutlabel.Size = New System.Drawing.Size(26, 16)
        Me.Sogslutlabel.TabIndex = 74
        Me.Sogslutlabel.Text = "Til:"
        '
        'a1b1
        '
        Me.a1b1.AutoSize = True
        Me.a1b1.Enabled = False
        Me.a1b1.Location = New System.Drawing.Point(399, 31)
        Me.a1b1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.a1b1.Name = "a1b1"
        Me.a1b1.Size = New System.Drawing.Size(22, 21)
        Me.a1b1.TabIndex = 75
        Me.a1b1.UseVisualStyleBackColor = True
        Me.a1b1.Visible = False
        '
        'a1b2
        '
        Me.a1b2.AutoSize = True
        Me.a1b2.Enabled = False
        Me.a1b2.Location = New System.Drawing.Point(473, 31)
        Me.a1b2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.a1b2.Name = "a1b2"
        Me.a1b2.Size = New System.Drawing.Size(22, 21)
        Me.a1b2.TabIndex = 76
        Me.a1b2.UseVisualStyleBackColor = True
        Me.a1b2.Visible = False
        '
        'a1b3
        '
        Me.a1b3.AutoSize = True
        Me.a1b3.Enabled = False
        Me.a1b3.Location = New System.Drawing.Point(552, 31)
        Me.a1b3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.a1b3.Name = "a1b3"
        Me.a1b3.Size = New System.Drawing.Size(22, 21)
        Me.a1b3.TabIndex = 77
        Me.a1b3.UseVisualStyleBackColor = True
        Me.a1b3.Visible = False
        '
        'a1b4
        '
        Me.a1b4.AutoSize = True
        Me.a1b4.Enabled = False
        Me.a1b4.Location = New System.Drawing.Point(625, 31)
        Me.a1b4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.a1b4.Name = "a1b4"
        Me.a1b4.Size = New System.Drawing.Size(22, 21)
        Me.a1b4.TabIndex = 78
        Me.a1b4.UseVisualStyleBackColor = True
        Me.a1b4.Visible = False
        '
        'a2b1
        '
        Me.a2b1.AutoSize = True
        Me.a2b1.Enabled = False
        Me.a2b1.Location = New System.Drawing.Point(399, 73)
        Me.a2b1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.a2b1.Name = "a2b1"
        Me.a2b1.Size = New System.Drawing.Size(22, 21)
        Me.a2b1.TabIndex = 79
        Me.a2b1.UseVisualStyleBackColor = True
        Me.a2b1.Visible = False
        '
        'a2b2
        '
        Me.a2b2.AutoSize = True
        Me.a2b2.Enabled = False
        Me.a2b2.Location = New System.Drawing.Point(473, 73)
        Me.a2b2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.a2b2.Name = "a2b2"
        Me.a2b2.Size = New System.Drawing.Size(22, 21)
        Me.a2b2.TabIndex = 80
        Me.a2b2.UseVisualStyleBackColor = True
        Me.a2b2.Visible = False
        '
        'a2b4
        '
        Me.a2b4.AutoSize = True
        Me.a2b4.Enabled = False
        Me.a2b4.Location = New System.Drawing.Point(625, 73)
        Me.a2b4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.a2b4.Name = "a2b4"
        Me.a2b4.Size = New System.Drawing.Size(22, 21)
        Me.a2b4.TabIndex = 82
        Me.a2b4.UseVisualStyleBackColor = True
        Me.a2b4.Visible = False
        '
        'a2b3
        '
        Me.a2b3.AutoSize = True
        Me.a2b3.Enabled = False
        Me.a2b3.Location = New System.Drawing.Point(552, 73)
        Me.a2b3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.a2b3.Name = "a2b3"
        Me.a2b3.Size = New System.Drawing.Size(22, 21)
        Me.a2b3.TabIndex = 83
        Me.a2b3.UseVisualStyleBackColor = True
        Me.a2b3.Visible = False
        '
        'a3b1
        '
        Me.a3b1.AutoSize = True
        Me.a3b1.Enabled = False
        Me.a3b1.Location = New System.Drawing.Point(399, 113)
        Me.a3b1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.a3b1.Name = "a3b1"
        Me.a3b1.Size = New System.Drawing.Size(22, 21)
        Me.a3b1.TabIndex = 84
        Me.a3b1.UseVisualStyleBackColor = True
        Me.a3b1.Visible = False
        '
        'a3b2
        '
        Me.a3b2.AutoSize = True
        Me.a3b2.Enabled = False
        Me.a3b2.Location = New System.Drawing.Point(473, 113)
        Me.a3b2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.a3b2.Name = "a3b2"
        Me.a3b2.Size = New System.Drawing.Size(22, 21)
        Me.a3b2.TabIndex = 85
        Me.a3b2.UseVisualStyleBackColor = True
        Me.a3b2.Visible = False
        '
        'a3b3
        '
        Me.a3b3.AutoSize = True
        Me.a3b3.Enabled = False
        Me.a3b3.Location = New System.Drawing.Point(552, 113)
        Me.a3b3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.a3b3.Name = "a3b3"
        Me.a3b3.Size = New System.Drawing.Size(22, 21)
        Me.a3b3.TabIndex = 86
        Me.a3b3.UseVisualStyleBackColor = True
        Me.a3b3.Visible = False
        '
        'a3b4
        '
        Me.a3b4.AutoSize = True
        Me.a3b4.Enabled = False
        Me.a3b4.Location = New System.Drawing.Point(625, 113)
        Me.a3b4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.a3b4.Name = "a3b4"
        Me.a3b4.Size = New System.Drawing.Size(22, 21)
        Me.a3b4.TabIndex = 87
        Me.a3b4.UseVisualStyleBackColor = True
        Me.a3b4.Visible = False
        '
        'Afd1
        '
        Me.Afd1.Appearance = System.Windows.Forms.Appearance.Button
        Me.Afd1.Enabled = False
        Me.Afd1.Location = New System.Drawing.Point(259, 26)
        Me.Afd1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Afd1.Name = "Afd1"
        Me.Afd1.Size = New System.Drawing.Size(107, 25)
        Me.Afd1.TabIndex = 88
        Me.Afd1.Tag = ""
        Me.Afd1.Text = "Afd1"
        Me.Afd1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Afd1.UseVisualStyleBackColor = True
        Me.Afd1.Visible = False
        '
        'Afd2
        '
        Me.Afd2.Appearance = System.Windows.Forms.Appearance.Button
        Me.Afd2.Enabled = False
        Me.Afd2.Location = New System.Drawing.Point(259, 69)
        Me.Afd2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Afd2.Name = "Afd2"
        Me.Afd2.Size = New System.Drawing.Size(107, 25)
        Me.Afd2.TabIndex = 89
        Me.Afd2.Text = "Afd2"
        Me.Afd2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Afd2.UseVisualStyleBackColor = True
        Me.Afd2.Visible = False
        '
        'Afd3
        '
        Me.Afd3.Appearance = System.Windows.Forms.Appearance.Button
        Me.Afd3.Enabled = False
        Me.Afd3.Location = New System.Drawing.Point(259, 111)
        Me.Afd3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Afd3.Name = "Afd3"
        Me.Afd3.Size = New System.Drawing.Size(107, 25)
        Me.Afd3.TabIndex = 90
        Me.Afd3.Text = "Afd3"
        Me.Afd3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Afd3.UseVisualStyleBackColor = True
        Me.Afd3.Visible = False
        '
        'Tilfojelse
        '
        Me.Tilfojelse.AutoSize = True
        Me.Tilfojelse.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tilfojelse.Location = New System.Drawing.Point(335, 1)
        Me.Tilfojelse.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Tilfojelse.Name = "Tilfojelse"
        Me.Tilfojelse.Size = New System.Drawing.Size(107, 26)
        Me.Tilfojelse.TabIndex = 93
        Me.Tilfojelse.Text = "Tilføjelse"
        '
        'DGVFiler
        '
        Me.DGVFiler.AllowUserToAddRows = False
        Me.DGVFiler.AllowUserToDeleteRows = False
        Me.DGVFiler.AllowUserToOrderColumns = True
        Me.DGVFiler.AllowUserToResizeColumns = False
        Me.DGVFiler.AllowUserToResizeRows = False
        Me.DGVFiler.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DGVFiler.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVFiler.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DGVFiler.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVFiler.ColumnHeadersVisible = False
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGVFiler.DefaultCellStyle = DataGridViewCellStyle2
        Me.DGVFiler.Location = New System.Drawing.Point(285, 0)
        Me.DGVFiler.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DGVFiler.Name = "DGVFiler"
        Me.DGVFiler.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVFiler.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DGVFiler.RowHeadersVisible = False
        Me.DGVFiler.RowHeadersWidth = 62
        Me.DGVFiler.Size = New System.Drawing.Size(284, 95)
        Me.DGVFiler.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.DGVFiler, "Tryk på rødt kryds, for at slettet filen igen")
        '
        'Findfil
        '
        Me.Findfil.Location = New System.Drawing.Point(247, 31)
        Me.Findfil.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Findfil.Name = "Findfil"
        Me.Findfil.Size = New System.Drawing.Size(29, 28)
        Me.Findfil.TabIndex = 3
        Me.Findfil.Text = "..."
        Me.ToolTip1.SetToolTip(Me.Findfil, "Søg efter fil")
        Me.Findfil.UseVisualStyleBackColor = True
        '
        'Uploadfil
        '
        Me.Uploadfil.BackColor = System.Drawing.Color.Red
        Me.Uploadfil.Location = New System.Drawing.Point(192, 65)
        Me.Uploadfil.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Uploadfil.Name = "Uploadfil"
        Me.Uploadfil.Size = New System.Drawing.Size(84, 28)
        Me.Uploadfil.TabIndex = 3
        Me.Uploadfil.Text = "Vedhæft"
        Me.ToolTip1.SetToolTip(Me.Uploadfil, "Vedhæft filen")
        Me.Uploadfil.UseVisualStyleBackColor = False
        '
        'Frem
        '
        Me.Frem.AutoSize = True
        Me.Frem.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Frem.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frem.Location = New System.Drawing.Point(143, 1)
        Me.Frem.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Frem.Name = "Frem"
        Me.Frem.Size = New System.Drawing.Size(34, 29)
        Me.Frem.TabIndex = 142
        Me.Frem.Text = ">"
        Me.ToolTip1.SetToolTip(Me.Frem, "Næste")
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label9.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(8, 1)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(34, 29)
        Me.Label9.TabIndex = 143
        Me.Label9.Text = "<"
        Me.ToolTip1.SetToolTip(Me.Label9, "Tidligere")
        '
        'LabelSignatur
        '
        Me.LabelSignatur.AutoSize = True
        Me.LabelSignatur.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelSignatur.Location = New System.Drawing.Point(684, 89)
        Me.LabelSignatur.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSignatur.Name = "LabelSignatur"
        Me.LabelSignatur.Size = New System.Drawing.Size(21, 20)
        Me.LabelSignatur.TabIndex = 138
        Me.LabelSignatur.Text = "S"
        Me.ToolTip1.SetToolTip(Me.LabelSignatur, "Signatur til beskeder")
        '
        'Vidersend_besked1
        '
        Me.Vidersend_besked1.BackgroundImage = CType(resources.GetObject("Vidersend_besked1.BackgroundImage"), System.Drawing.Image)
        Me.Vidersend_besked1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Vidersend_besked1.Location = New System.Drawing.Point(119, 1)
        Me.Vidersend_besked1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Vidersend_besked1.Name = "Vidersend_besked1"
        Me.Vidersend_besked1.Size = New System.Drawing.Size(47, 43)
        Me.Vidersend_besked1.TabIndex = 143
        Me.ToolTip1.SetToolTip(Me.Vidersend_besked1, "Videresend")
        Me.Vidersend_besked1.UseVisualStyleBackColor = True
        '
        'SvarKnap2
        '
        Me.SvarKnap2.BackgroundImage = CType(resources.GetObject("SvarKnap2.BackgroundImage"), System.Drawing.Image)
        Me.SvarKnap2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.SvarKnap2.Location = New System.Drawing.Point(9, 1)
        Me.SvarKnap2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SvarKnap2.Name = "SvarKnap2"
        Me.SvarKnap2.Size = New System.Drawing.Size(47, 43)
        Me.SvarKnap2.TabIndex = 142
        Me.ToolTip1.SetToolTip(Me.SvarKnap2, "Svar")
        Me.SvarKnap2.UseVisualStyleBackColor = True
        '
        'SvarAlleKnap2
        '
        Me.SvarAlleKnap2.BackgroundImage = CType(resources.GetObject("SvarAlleKnap2.BackgroundImage"), System.Drawing.Image)
        Me.SvarAlleKnap2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.SvarAlleKnap2.Location = New System.Drawing.Point(64, 1)
        Me.SvarAlleKnap2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SvarAlleKnap2.Name = "SvarAlleKnap2"
        Me.SvarAlleKnap2.Size = New System.Drawing.Size(47, 43)
        Me.SvarAlleKnap2.TabIndex = 141
        Me.ToolTip1.SetToolTip(Me.SvarAlleKnap2, "Svar Alle")
        Me.SvarAlleKnap2.UseVisualStyleBackColor = True
        '
        'Vidersend_besked
        '
        Me.Vidersend_besked.BackgroundImage = CType(resources.GetObject("Vidersend_besked.BackgroundImage"), System.Drawing.Image)
        Me.Vidersend_besked.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Vidersend_besked.Location = New System.Drawing.Point(112, 654)
        Me.Vidersend_besked.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Vidersend_besked.Name = "Vidersend_besked"
        Me.Vidersend_besked.Size = New System.Drawing.Size(47, 43)
        Me.Vidersend_besked.TabIndex = 117
        Me.ToolTip1.SetToolTip(Me.Vidersend_besked, "Videresend")
        Me.Vidersend_besked.UseVisualStyleBackColor = True
        '
        'SvarKnap1
        '
        Me.SvarKnap1.BackgroundImage = CType(resources.GetObject("SvarKnap1.BackgroundImage"), System.Drawing.Image)
        Me.SvarKnap1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.SvarKnap1.Location = New System.Drawing.Point(57, 610)
        Me.SvarKnap1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SvarKnap1.Name = "SvarKnap1"
        Me.SvarKnap1.Size = New System.Drawing.Size(47, 43)
        Me.SvarKnap1.TabIndex = 116
        Me.ToolTip1.SetToolTip(Me.SvarKnap1, "Svar")
        Me.SvarKnap1.UseVisualStyleBackColor = True
        '
        'SletmailKnap1
        '
        Me.SletmailKnap1.BackgroundImage = CType(resources.GetObject("SletmailKnap1.BackgroundImage"), System.Drawing.Image)
        Me.SletmailKnap1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.SletmailKnap1.Location = New System.Drawing.Point(4, 657)
        Me.SletmailKnap1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SletmailKnap1.Name = "SletmailKnap1"
        Me.SletmailKnap1.Size = New System.Drawing.Size(47, 43)
        Me.SletmailKnap1.TabIndex = 113
        Me.ToolTip1.SetToolTip(Me.SletmailKnap1, "Slet besked")
        Me.SletmailKnap1.UseVisualStyleBackColor = True
        '
        'NyBeskedKnap1
        '
        Me.NyBeskedKnap1.BackgroundImage = CType(resources.GetObject("NyBeskedKnap1.BackgroundImage"), System.Drawing.Image)
        Me.NyBeskedKnap1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.NyBeskedKnap1.Location = New System.Drawing.Point(4, 610)
        Me.NyBeskedKnap1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.NyBeskedKnap1.Name = "NyBeskedKnap1"
        Me.NyBeskedKnap1.Size = New System.Drawing.Size(47, 43)
        Me.NyBeskedKnap1.TabIndex = 115
        Me.NyBeskedKnap1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.NyBeskedKnap1, "Ny besked")
        Me.NyBeskedKnap1.UseVisualStyleBackColor = True
        '
        'SvarAlleKnap1
        '
        Me.SvarAlleKnap1.BackgroundImage = CType(resources.GetObject("SvarAlleKnap1.BackgroundImage"), System.Drawing.Image)
        Me.SvarAlleKnap1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.SvarAlleKnap1.Location = New System.Drawing.Point(112, 610)
        Me.SvarAlleKnap1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SvarAlleKnap1.Name = "SvarAlleKnap1"
        Me.SvarAlleKnap1.Size = New System.Drawing.Size(47, 43)
        Me.SvarAlleKnap1.TabIndex = 114
        Me.ToolTip1.SetToolTip(Me.SvarAlleKnap1, "Svar Alle")
        Me.SvarAlleKnap1.UseVisualStyleBackColor = True
        '
        'Slet_mail
        '
        Me.Slet_mail.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Slet_mail.ErrorImage = CType(resources.GetObject("Slet_mail.ErrorImage"), System.Drawing.Image)
        Me.Slet_mail.Image = CType(resources.GetObject("Slet_mail.Image"), System.Drawing.Image)
        Me.Slet_mail.Location = New System.Drawing.Point(48, -5)
        Me.Slet_mail.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Slet_mail.Name = "Slet_mail"
        Me.Slet_mail.Size = New System.Drawing.Size(56, 43)
        Me.Slet_mail.TabIndex = 14
        Me.Slet_mail.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Slet_mail, "Slet email")
        '
        'Ny_Email
        '
        Me.Ny_Email.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Ny_Email.Image = CType(resources.GetObject("Ny_Email.Image"), System.Drawing.Image)
        Me.Ny_Email.Location = New System.Drawing.Point(0, -5)
        Me.Ny_Email.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Ny_Email.Name = "Ny_Email"
        Me.Ny_Email.Size = New System.Drawing.Size(43, 39)
        Me.Ny_Email.TabIndex = 13
        Me.Ny_Email.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Ny_Email, "Ny email")
        '
        'SvarEmail
        '
        Me.SvarEmail.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SvarEmail.Image = CType(resources.GetObject("SvarEmail.Image"), System.Drawing.Image)
        Me.SvarEmail.Location = New System.Drawing.Point(4, 4)
        Me.SvarEmail.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SvarEmail.Name = "SvarEmail"
        Me.SvarEmail.Size = New System.Drawing.Size(48, 32)
        Me.SvarEmail.TabIndex = 12
        Me.SvarEmail.TabStop = False
        Me.ToolTip1.SetToolTip(Me.SvarEmail, "Svar")
        '
        'Forward_email
        '
        Me.Forward_email.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Forward_email.Image = CType(resources.GetObject("Forward_email.Image"), System.Drawing.Image)
        Me.Forward_email.Location = New System.Drawing.Point(116, 4)
        Me.Forward_email.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Forward_email.Name = "Forward_email"
        Me.Forward_email.Size = New System.Drawing.Size(48, 32)
        Me.Forward_email.TabIndex = 13
        Me.Forward_email.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Forward_email, "Videresend")
        '
        'SvarAlleEmail
        '
        Me.SvarAlleEmail.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SvarAlleEmail.Image = CType(resources.GetObject("SvarAlleEmail.Image"), System.Drawing.Image)
        Me.SvarAlleEmail.Location = New System.Drawing.Point(60, 4)
        Me.SvarAlleEmail.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SvarAlleEmail.Name = "SvarAlleEmail"
        Me.SvarAlleEmail.Size = New System.Drawing.Size(48, 32)
        Me.SvarAlleEmail.TabIndex = 11
        Me.SvarAlleEmail.TabStop = False
        Me.ToolTip1.SetToolTip(Me.SvarAlleEmail, "Svar alle")
        '
        'InfoNyhed
        '
        Me.InfoNyhed.BackgroundImage = CType(resources.GetObject("InfoNyhed.BackgroundImage"), System.Drawing.Image)
        Me.InfoNyhed.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.InfoNyhed.Location = New System.Drawing.Point(4, 49)
        Me.InfoNyhed.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.InfoNyhed.Name = "InfoNyhed"
        Me.InfoNyhed.Size = New System.Drawing.Size(45, 42)
        Me.InfoNyhed.TabIndex = 102
        Me.ToolTip1.SetToolTip(Me.InfoNyhed, "Ej læst?")
        Me.InfoNyhed.UseVisualStyleBackColor = True
        Me.InfoNyhed.Visible = False
        '
        'News
        '
        Me.News.BackgroundImage = My.Resources.Resources.vagt
        Me.News.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.News.Cursor = System.Windows.Forms.Cursors.Hand
        Me.News.Location = New System.Drawing.Point(4, 4)
        Me.News.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.News.Name = "News"
        Me.News.Size = New System.Drawing.Size(47, 43)
        Me.News.TabIndex = 53
        Me.News.TabStop = False
        Me.ToolTip1.SetToolTip(Me.News, "Vagtsedler")
        Me.News.UseVisualStyleBackColor = True
        '
        'Undervisning
        '
        Me.Undervisning.BackgroundImage = CType(resources.GetObject("Undervisning.BackgroundImage"), System.Drawing.Image)
        Me.Undervisning.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Undervisning.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Undervisning.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Undervisning.ForeColor = System.Drawing.Color.Red
        Me.Undervisning.Location = New System.Drawing.Point(459, 4)
        Me.Undervisning.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Undervisning.Name = "Undervisning"
        Me.Undervisning.Size = New System.Drawing.Size(47, 43)
        Me.Undervisning.TabIndex = 54
        Me.Undervisning.TabStop = False
        Me.Undervisning.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.ToolTip1.SetToolTip(Me.Undervisning, "Kalender && dagens nyhed")
        Me.Undervisning.UseVisualStyleBackColor = True
        '
        'Noteknap
        '
        Me.Noteknap.BackgroundImage = CType(resources.GetObject("Noteknap.BackgroundImage"), System.Drawing.Image)
        Me.Noteknap.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Noteknap.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Noteknap.Location = New System.Drawing.Point(408, 4)
        Me.Noteknap.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Noteknap.Name = "Noteknap"
        Me.Noteknap.Size = New System.Drawing.Size(47, 43)
        Me.Noteknap.TabIndex = 52
        Me.Noteknap.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Noteknap, "Egne noter")
        Me.Noteknap.UseVisualStyleBackColor = True
        '
        'BeskedKnap
        '
        Me.BeskedKnap.BackColor = System.Drawing.Color.Transparent
        Me.BeskedKnap.BackgroundImage = CType(resources.GetObject("BeskedKnap.BackgroundImage"), System.Drawing.Image)
        Me.BeskedKnap.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.BeskedKnap.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BeskedKnap.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.BeskedKnap.Location = New System.Drawing.Point(357, 4)
        Me.BeskedKnap.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BeskedKnap.Name = "BeskedKnap"
        Me.BeskedKnap.Size = New System.Drawing.Size(47, 43)
        Me.BeskedKnap.TabIndex = 51
        Me.BeskedKnap.TabStop = False
        Me.ToolTip1.SetToolTip(Me.BeskedKnap, "Beskeder")
        Me.BeskedKnap.UseVisualStyleBackColor = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.GripMargin = New System.Windows.Forms.Padding(2, 2, 0, 2)
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FilToolStripMenuItem, Me.RedigereToolStripMenuItem, Me.ToolStripMenuItem1, Me.ProgrammerToolStripMenuItem, Me.UdskrivToolStripMenuItem, Me.KatestofeplanToolStripMenuItem, Me.HjælpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(8, 1, 0, 1)
        Me.MenuStrip1.Size = New System.Drawing.Size(2246, 31)
        Me.MenuStrip1.TabIndex = 94
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FilToolStripMenuItem
        '
        Me.FilToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AfslutToolStripMenuItem, Me.AdminToolStripMenuItem, Me.GenvejeToolStripMenuItem, Me.ÆndreAfsnitToolStripMenuItem, Me.TestToolStripMenuItem1})
        Me.FilToolStripMenuItem.Name = "FilToolStripMenuItem"
        Me.FilToolStripMenuItem.Size = New System.Drawing.Size(60, 29)
        Me.FilToolStripMenuItem.Text = "Filer"
        '
        'AfslutToolStripMenuItem
        '
        Me.AfslutToolStripMenuItem.Name = "AfslutToolStripMenuItem"
        Me.AfslutToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.W), System.Windows.Forms.Keys)
        Me.AfslutToolStripMenuItem.Size = New System.Drawing.Size(235, 34)
        Me.AfslutToolStripMenuItem.Text = "Afslut "
        '
        'AdminToolStripMenuItem
        '
        Me.AdminToolStripMenuItem.Name = "AdminToolStripMenuItem"
        Me.AdminToolStripMenuItem.Size = New System.Drawing.Size(235, 34)
        Me.AdminToolStripMenuItem.Text = "Admin"
        Me.AdminToolStripMenuItem.Visible = False
        '
        'GenvejeToolStripMenuItem
        '
        Me.GenvejeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpstartToolStripMenuItem, Me.TestToolStripMenuItem})
        Me.GenvejeToolStripMenuItem.Name = "GenvejeToolStripMenuItem"
        Me.GenvejeToolStripMenuItem.Size = New System.Drawing.Size(235, 34)
        Me.GenvejeToolStripMenuItem.Text = "Genveje"
        '
        'OpstartToolStripMenuItem
        '
        Me.OpstartToolStripMenuItem.Image = My.Resources.Resources.ok
        Me.OpstartToolStripMenuItem.Name = "OpstartToolStripMenuItem"
        Me.OpstartToolStripMenuItem.Size = New System.Drawing.Size(210, 34)
        Me.OpstartToolStripMenuItem.Text = "Autoopstart"
        '
        'TestToolStripMenuItem
        '
        Me.TestToolStripMenuItem.Name = "TestToolStripMenuItem"
        Me.TestToolStripMenuItem.Size = New System.Drawing.Size(210, 34)
        Me.TestToolStripMenuItem.Text = "test"
        Me.TestToolStripMenuItem.Visible = False
        '
        'ÆndreAfsnitToolStripMenuItem
        '
        Me.ÆndreAfsnitToolStripMenuItem.Name = "ÆndreAfsnitToolStripMenuItem"
        Me.ÆndreAfsnitToolStripMenuItem.Size = New System.Drawing.Size(235, 34)
        Me.ÆndreAfsnitToolStripMenuItem.Text = "Vis andet afsnit"
        '
        'TestToolStripMenuItem1
        '
        Me.TestToolStripMenuItem1.Name = "TestToolStripMenuItem1"
        Me.TestToolStripMenuItem1.Size = New System.Drawing.Size(235, 34)
        Me.TestToolStripMenuItem1.Text = "test"
        '
        'RedigereToolStripMenuItem
        '
        Me.RedigereToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EgneDataToolStripMenuItem, Me.Lokalebooking_menu, Me.GrupperToolStripMenuItem, Me.LogViewToolStripMenuItem1, Me.ToolStripMenuItem2})
        Me.RedigereToolStripMenuItem.Name = "RedigereToolStripMenuItem"
        Me.RedigereToolStripMenuItem.Size = New System.Drawing.Size(88, 29)
        Me.RedigereToolStripMenuItem.Text = "Rediger"
        '
        'EgneDataToolStripMenuItem
        '
        Me.EgneDataToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ArbejdstidsreglerToolStripMenuItem, Me.ØnskerTilPlanlægningToolStripMenuItem, Me.PreferToolStripMenuItem})
        Me.EgneDataToolStripMenuItem.Image = My.Resources.Resources.User_Info_32x32
        Me.EgneDataToolStripMenuItem.Name = "EgneDataToolStripMenuItem"
        Me.EgneDataToolStripMenuItem.Size = New System.Drawing.Size(255, 34)
        Me.EgneDataToolStripMenuItem.Text = "Egne  data"
        '
        'ArbejdstidsreglerToolStripMenuItem
        '
        Me.ArbejdstidsreglerToolStripMenuItem.Name = "ArbejdstidsreglerToolStripMenuItem"
        Me.ArbejdstidsreglerToolStripMenuItem.Size = New System.Drawing.Size(292, 34)
        Me.ArbejdstidsreglerToolStripMenuItem.Text = "Arbejdstidsregler"
        Me.ArbejdstidsreglerToolStripMenuItem.Visible = False
        '
        'ØnskerTilPlanlægningToolStripMenuItem
        '
        Me.ØnskerTilPlanlægningToolStripMenuItem.Name = "ØnskerTilPlanlægningToolStripMenuItem"
        Me.ØnskerTilPlanlægningToolStripMenuItem.Size = New System.Drawing.Size(292, 34)
        Me.ØnskerTilPlanlægningToolStripMenuItem.Text = "Ønsker til Planlægning"
        '
        'PreferToolStripMenuItem
        '
        Me.PreferToolStripMenuItem.Name = "PreferToolStripMenuItem"
        Me.PreferToolStripMenuItem.Size = New System.Drawing.Size(292, 34)
        Me.PreferToolStripMenuItem.Text = "Prefer"
        Me.PreferToolStripMenuItem.Visible = False
        '
        'Lokalebooking_menu
        '
        Me.Lokalebooking_menu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OversigtToolStripMenuItem})
        Me.Lokalebooking_menu.Name = "Lokalebooking_menu"
        Me.Lokalebooking_menu.Size = New System.Drawing.Size(255, 34)
        Me.Lokalebooking_menu.Text = "Lokale booking"
        Me.Lokalebooking_menu.Visible = False
        '
        'OversigtToolStripMenuItem
        '
        Me.OversigtToolStripMenuItem.Name = "OversigtToolStripMenuItem"
        Me.OversigtToolStripMenuItem.Size = New System.Drawing.Size(181, 34)
        Me.OversigtToolStripMenuItem.Text = "Oversigt"
        '
        'GrupperToolStripMenuItem
        '
        Me.GrupperToolStripMenuItem.Name = "GrupperToolStripMenuItem"
        Me.GrupperToolStripMenuItem.Size = New System.Drawing.Size(255, 34)
        Me.GrupperToolStripMenuItem.Text = "Grupper"
        '
        'LogViewToolStripMenuItem1
        '
        Me.LogViewToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LogViewAdminToolStripMenuItem1})
        Me.LogViewToolStripMenuItem1.Name = "LogViewToolStripMenuItem1"
        Me.LogViewToolStripMenuItem1.Size = New System.Drawing.Size(255, 34)
        Me.LogViewToolStripMenuItem1.Text = "Overvågningsliste"
        Me.LogViewToolStripMenuItem1.Visible = False
        '
        'LogViewAdminToolStripMenuItem1
        '
        Me.LogViewAdminToolStripMenuItem1.Name = "LogViewAdminToolStripMenuItem1"
        Me.LogViewAdminToolStripMenuItem1.Size = New System.Drawing.Size(167, 34)
        Me.LogViewAdminToolStripMenuItem1.Text = "Admin"
        Me.LogViewAdminToolStripMenuItem1.Visible = False
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(252, 6)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LæsIEgenGruppeToolStripMenuItem, Me.LæsAltIAfdelingenToolStripMenuItem, Me.SeForetrukneToolStripMenuItem, Me.SøgIIndlægToolStripMenuItem, Me.NytIndlægToolStripMenuItem, Me.RetteIndlægToolStripMenuItem, Me.TilføjeIndlægToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(72, 29)
        Me.ToolStripMenuItem1.Text = "Info..."
        '
        'LæsIEgenGruppeToolStripMenuItem
        '
        Me.LæsIEgenGruppeToolStripMenuItem.Image = CType(resources.GetObject("LæsIEgenGruppeToolStripMenuItem.Image"), System.Drawing.Image)
        Me.LæsIEgenGruppeToolStripMenuItem.Name = "LæsIEgenGruppeToolStripMenuItem"
        Me.LæsIEgenGruppeToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.LæsIEgenGruppeToolStripMenuItem.Size = New System.Drawing.Size(325, 34)
        Me.LæsIEgenGruppeToolStripMenuItem.Text = "Læs i egen gruppe"
        '
        'LæsAltIAfdelingenToolStripMenuItem
        '
        Me.LæsAltIAfdelingenToolStripMenuItem.Image = CType(resources.GetObject("LæsAltIAfdelingenToolStripMenuItem.Image"), System.Drawing.Image)
        Me.LæsAltIAfdelingenToolStripMenuItem.Name = "LæsAltIAfdelingenToolStripMenuItem"
        Me.LæsAltIAfdelingenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.LæsAltIAfdelingenToolStripMenuItem.Size = New System.Drawing.Size(325, 34)
        Me.LæsAltIAfdelingenToolStripMenuItem.Text = "Læs alt i afdelingen"
        '
        'SeForetrukneToolStripMenuItem
        '
        Me.SeForetrukneToolStripMenuItem.Image = CType(resources.GetObject("SeForetrukneToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SeForetrukneToolStripMenuItem.Name = "SeForetrukneToolStripMenuItem"
        Me.SeForetrukneToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.SeForetrukneToolStripMenuItem.Size = New System.Drawing.Size(325, 34)
        Me.SeForetrukneToolStripMenuItem.Text = "Se foretrukne"
        '
        'SøgIIndlægToolStripMenuItem
        '
        Me.SøgIIndlægToolStripMenuItem.Image = CType(resources.GetObject("SøgIIndlægToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SøgIIndlægToolStripMenuItem.Name = "SøgIIndlægToolStripMenuItem"
        Me.SøgIIndlægToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.SøgIIndlægToolStripMenuItem.Size = New System.Drawing.Size(325, 34)
        Me.SøgIIndlægToolStripMenuItem.Text = "Søg i indlæg"
        '
        'NytIndlægToolStripMenuItem
        '
        Me.NytIndlægToolStripMenuItem.Image = CType(resources.GetObject("NytIndlægToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NytIndlægToolStripMenuItem.Name = "NytIndlægToolStripMenuItem"
        Me.NytIndlægToolStripMenuItem.Size = New System.Drawing.Size(325, 34)
        Me.NytIndlægToolStripMenuItem.Text = "Nyt indlæg"
        '
        'RetteIndlægToolStripMenuItem
        '
        Me.RetteIndlægToolStripMenuItem.Enabled = False
        Me.RetteIndlægToolStripMenuItem.Image = CType(resources.GetObject("RetteIndlægToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RetteIndlægToolStripMenuItem.Name = "RetteIndlægToolStripMenuItem"
        Me.RetteIndlægToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.RetteIndlægToolStripMenuItem.Size = New System.Drawing.Size(325, 34)
        Me.RetteIndlægToolStripMenuItem.Text = "Rette indlæg"
        '
        'TilføjeIndlægToolStripMenuItem
        '
        Me.TilføjeIndlægToolStripMenuItem.Image = CType(resources.GetObject("TilføjeIndlægToolStripMenuItem.Image"), System.Drawing.Image)
        Me.TilføjeIndlægToolStripMenuItem.Name = "TilføjeIndlægToolStripMenuItem"
        Me.TilføjeIndlægToolStripMenuItem.ShowShortcutKeys = False
        Me.TilføjeIndlægToolStripMenuItem.Size = New System.Drawing.Size(325, 34)
        Me.TilføjeIndlægToolStripMenuItem.Text = "Tilføje indlæg"
        '
        'ProgrammerToolStripMenuItem
        '
        Me.ProgrammerToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LinksToolStripMenuItem, Me.TelefonbogToolStripMenuItem, Me.VagtsedlerToolStripMenuItem, Me.UndervisningToolStripMenuItem, Me.Noter, Me.VagterTilSalgToolStripMenuItem, Me.ForespørgselOmFrihedToolStripMenuItem, Me.PlejeplanToolStripMenuItem, Me.ArbejdsplanerOversigtToolStripMenuItem})
        Me.ProgrammerToolStripMenuItem.Name = "ProgrammerToolStripMenuItem"
        Me.ProgrammerToolStripMenuItem.Size = New System.Drawing.Size(80, 29)
        Me.ProgrammerToolStripMenuItem.Text = "Gå til..."
        '
        'LinksToolStripMenuItem
        '
        Me.LinksToolStripMenuItem.Image = CType(resources.GetObject("LinksToolStripMenuItem.Image"), System.Drawing.Image)
        Me.LinksToolStripMenuItem.Name = "LinksToolStripMenuItem"
        Me.LinksToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.LinksToolStripMenuItem.Size = New System.Drawing.Size(401, 34)
        Me.LinksToolStripMenuItem.Text = "Dokumenter"
        '
        'TelefonbogToolStripMenuItem
        '
        Me.TelefonbogToolStripMenuItem.Image = CType(resources.GetObject("TelefonbogToolStripMenuItem.Image"), System.Drawing.Image)
        Me.TelefonbogToolStripMenuItem.Name = "TelefonbogToolStripMenuItem"
        Me.TelefonbogToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.TelefonbogToolStripMenuItem.Size = New System.Drawing.Size(401, 34)
        Me.TelefonbogToolStripMenuItem.Text = "Telefonbog"
        '
        'VagtsedlerToolStripMenuItem
        '
        Me.VagtsedlerToolStripMenuItem.Image = My.Resources.Resources.vagt
        Me.VagtsedlerToolStripMenuItem.Name = "VagtsedlerToolStripMenuItem"
        Me.VagtsedlerToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.VagtsedlerToolStripMenuItem.Size = New System.Drawing.Size(401, 34)
        Me.VagtsedlerToolStripMenuItem.Text = "Vagtsedler"
        '
        'UndervisningToolStripMenuItem
        '
        Me.UndervisningToolStripMenuItem.Image = CType(resources.GetObject("UndervisningToolStripMenuItem.Image"), System.Drawing.Image)
        Me.UndervisningToolStripMenuItem.Name = "UndervisningToolStripMenuItem"
        Me.UndervisningToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.UndervisningToolStripMenuItem.Size = New System.Drawing.Size(401, 34)
        Me.UndervisningToolStripMenuItem.Text = "Undervisning"
        '
        'Noter
        '
        Me.Noter.Image = CType(resources.GetObject("Noter.Image"), System.Drawing.Image)
        Me.Noter.Name = "Noter"
        Me.Noter.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.Noter.Size = New System.Drawing.Size(401, 34)
        Me.Noter.Text = "Noter"
        '
        'VagterTilSalgToolStripMenuItem
        '
        Me.VagterTilSalgToolStripMenuItem.Name = "VagterTilSalgToolStripMenuItem"
        Me.VagterTilSalgToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.VagterTilSalgToolStripMenuItem.Size = New System.Drawing.Size(401, 34)
        Me.VagterTilSalgToolStripMenuItem.Text = "Vagter til salg"
        '
        'ForespørgselOmFrihedToolStripMenuItem
        '
        Me.ForespørgselOmFrihedToolStripMenuItem.Name = "ForespørgselOmFrihedToolStripMenuItem"
        Me.ForespørgselOmFrihedToolStripMenuItem.Size = New System.Drawing.Size(401, 34)
        Me.ForespørgselOmFrihedToolStripMenuItem.Text = "Forespørgsel om frihed/ændringer..."
        '
        'PlejeplanToolStripMenuItem
        '
        Me.PlejeplanToolStripMenuItem.Name = "PlejeplanToolStripMenuItem"
        Me.PlejeplanToolStripMenuItem.Size = New System.Drawing.Size(401, 34)
        Me.PlejeplanToolStripMenuItem.Text = "Arbejdsplaner"
        '
        'ArbejdsplanerOversigtToolStripMenuItem
        '
        Me.ArbejdsplanerOversigtToolStripMenuItem.Name = "ArbejdsplanerOversigtToolStripMenuItem"
        Me.ArbejdsplanerOversigtToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.ArbejdsplanerOversigtToolStripMenuItem.Size = New System.Drawing.Size(401, 34)
        Me.ArbejdsplanerOversigtToolStripMenuItem.Text = "Dagsoversigten"
        '
        'UdskrivToolStripMenuItem
        '
        Me.UdskrivToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UdskrivPersonaleGrupperToolStripMenuItem, Me.UdskrivPersonligPlanToolStripMenuItem})
        Me.UdskrivToolStripMenuItem.Name = "UdskrivToolStripMenuItem"
        Me.UdskrivToolStripMenuItem.Size = New System.Drawing.Size(99, 29)
        Me.UdskrivToolStripMenuItem.Text = "Udskriv..."
        '
        'UdskrivPersonaleGrupperToolStripMenuItem
        '
        Me.UdskrivPersonaleGrupperToolStripMenuItem.Name = "UdskrivPersonaleGrupperToolStripMenuItem"
        Me.UdskrivPersonaleGrupperToolStripMenuItem.Size = New System.Drawing.Size(324, 34)
        Me.UdskrivPersonaleGrupperToolStripMenuItem.Text = "Udskriv personale grupper"
        '
        'UdskrivPersonligPlanToolStripMenuItem
        '
        Me.UdskrivPersonligPlanToolStripMenuItem.Name = "UdskrivPersonligPlanToolStripMenuItem"
        Me.UdskrivPersonligPlanToolStripMenuItem.Size = New System.Drawing.Size(324, 34)
        Me.UdskrivPersonligPlanToolStripMenuItem.Text = "Udskriv 'Personlig plan'"
        '
        'KatestofeplanToolStripMenuItem
        '
        Me.KatestofeplanToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VejledningToolStripMenuItem, Me.TlfnrToolStripMenuItem})
        Me.KatestofeplanToolStripMenuItem.Name = "KatestofeplanToolStripMenuItem"
        Me.KatestofeplanToolStripMenuItem.Size = New System.Drawing.Size(152, 29)
        Me.KatestofeplanToolStripMenuItem.Text = "Beredskabsplan"
        '
        'VejledningToolStripMenuItem
        '
        Me.VejledningToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Afdkat1, Me.Afdkat2, Me.Afdkat3, Me.Afdkat4, Me.Afdkat5, Me.Afdkat6, Me.Afdkat7, Me.Afdkat8, Me.Afdkat9, Me.Afdkat10})
        Me.VejledningToolStripMenuItem.Name = "VejledningToolStripMenuItem"
        Me.VejledningToolStripMenuItem.Size = New System.Drawing.Size(196, 34)
        Me.VejledningToolStripMenuItem.Text = "Vejledning"
        '
        'Afdkat1
        '
        Me.Afdkat1.Name = "Afdkat1"
        Me.Afdkat1.Size = New System.Drawing.Size(163, 34)
        Me.Afdkat1.Text = "Afd1"
        Me.Afdkat1.Visible = False
        '
        'Afdkat2
        '
        Me.Afdkat2.Name = "Afdkat2"
        Me.Afdkat2.Size = New System.Drawing.Size(163, 34)
        Me.Afdkat2.Text = "Afd2"
        Me.Afdkat2.Visible = False
        '
        'Afdkat3
        '
        Me.Afdkat3.Name = "Afdkat3"
        Me.Afdkat3.Size = New System.Drawing.Size(163, 34)
        Me.Afdkat3.Text = "Afd3"
        Me.Afdkat3.Visible = False
        '
        'Afdkat4
        '
        Me.Afdkat4.Name = "Afdkat4"
        Me.Afdkat4.Size = New System.Drawing.Size(163, 34)
        Me.Afdkat4.Text = "Afd4"
        Me.Afdkat4.Visible = False
        '
        'Afdkat5
        '
        Me.Afdkat5.Name = "Afdkat5"
        Me.Afdkat5.Size = New System.Drawing.Size(163, 34)
        Me.Afdkat5.Text = "Afd5"
        Me.Afdkat5.Visible = False
        '
        'Afdkat6
        '
        Me.Afdkat6.Name = "Afdkat6"
        Me.Afdkat6.Size = New System.Drawing.Size(163, 34)
        Me.Afdkat6.Text = "Afd6"
        Me.Afdkat6.Visible = False
        '
        'Afdkat7
        '
        Me.Afdkat7.Name = "Afdkat7"
        Me.Afdkat7.Size = New System.Drawing.Size(163, 34)
        Me.Afdkat7.Text = "Afd7"
        Me.Afdkat7.Visible = False
        '
        'Afdkat8
        '
        Me.Afdkat8.Name = "Afdkat8"
        Me.Afdkat8.Size = New System.Drawing.Size(163, 34)
        Me.Afdkat8.Text = "Afd8"
        Me.Afdkat8.Visible = False
        '
        'Afdkat9
        '
        Me.Afdkat9.Name = "Afdkat9"
        Me.Afdkat9.Size = New System.Drawing.Size(163, 34)
        Me.Afdkat9.Text = "Afd9"
        Me.Afdkat9.Visible = False
        '
        'Afdkat10
        '
        Me.Afdkat10.Name = "Afdkat10"
        Me.Afdkat10.Size = New System.Drawing.Size(163, 34)
        Me.Afdkat10.Text = "Afd10"
        Me.Afdkat10.Visible = False
        '
        'TlfnrToolStripMenuItem
        '
        Me.TlfnrToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SamletTlfBredskabsplan, Me.BeredTlf1, Me.BeredTlf2, Me.BeredTlf3, Me.BeredTlf4, Me.BeredTlf5, Me.BeredTlf6, Me.BeredTlf7, Me.BeredTlf8, Me.BeredTlf9, Me.BeredTlf10})
        Me.TlfnrToolStripMenuItem.Name = "TlfnrToolStripMenuItem"
        Me.TlfnrToolStripMenuItem.Size = New System.Drawing.Size(196, 34)
        Me.TlfnrToolStripMenuItem.Text = "Tlf.nr"
        '
        'SamletTlfBredskabsplan
        '
        Me.SamletTlfBredskabsplan.Name = "SamletTlfBredskabsplan"
        Me.SamletTlfBredskabsplan.Size = New System.Drawing.Size(237, 34)
        Me.SamletTlfBredskabsplan.Tag = "0"
        Me.SamletTlfBredskabsplan.Text = "Samlet oversigt"
        '
        'BeredTlf1
        '
        Me.BeredTlf1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VejledningToolStripMenuItem1})
        Me.BeredTlf1.Name = "BeredTlf1"
        Me.BeredTlf1.Size = New System.Drawing.Size(237, 34)
        Me.BeredTlf1.Tag = "1"
        Me.BeredTlf1.Text = "1"
        Me.BeredTlf1.Visible = False
        '
        'VejledningToolStripMenuItem1
        '
        Me.VejledningToolStripMenuItem1.Name = "VejledningToolStripMenuItem1"
        Me.VejledningToolStripMenuItem1.Size = New System.Drawing.Size(196, 34)
        Me.VejledningToolStripMenuItem1.Text = "Vejledning"
        Me.VejledningToolStripMenuItem1.Visible = False
        '
        'BeredTlf2
        '
        Me.BeredTlf2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VejledningToolStripMenuItem2})
        Me.BeredTlf2.Name = "BeredTlf2"
        Me.BeredTlf2.Size = New System.Drawing.Size(237, 34)
        Me.BeredTlf2.Tag = "2"
        Me.BeredTlf2.Text = "2"
        Me.BeredTlf2.Visible = False
        '
        'VejledningToolStripMenuItem2
        '
        Me.VejledningToolStripMenuItem2.Name = "VejledningToolStripMenuItem2"
        Me.VejledningToolStripMenuItem2.Size = New System.Drawing.Size(196, 34)
        Me.VejledningToolStripMenuItem2.Text = "Vejledning"
        Me.VejledningToolStripMenuItem2.Visible = False
        '
        'BeredTlf3
        '
        Me.BeredTlf3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VejledningToolStripMenuItem3})
        Me.BeredTlf3.Name = "BeredTlf3"
        Me.BeredTlf3.Size = New System.Drawing.Size(237, 34)
        Me.BeredTlf3.Tag = "3"
        Me.BeredTlf3.Text = "3"
        Me.BeredTlf3.Visible = False
        '
        'VejledningToolStripMenuItem3
        '
        Me.VejledningToolStripMenuItem3.Name = "VejledningToolStripMenuItem3"
        Me.VejledningToolStripMenuItem3.Size = New System.Drawing.Size(196, 34)
        Me.VejledningToolStripMenuItem3.Text = "Vejledning"
        Me.VejledningToolStripMenuItem3.Visible = False
        '
        'BeredTlf4
        '
        Me.BeredTlf4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VejledningToolStripMenuItem4})
        Me.BeredTlf4.Name = "BeredTlf4"
        Me.BeredTlf4.Size = New System.Drawing.Size(237, 34)
        Me.BeredTlf4.Tag = "4"
        Me.BeredTlf4.Text = "4"
        Me.BeredTlf4.Visible = False
        '
        'VejledningToolStripMenuItem4
        '
        Me.VejledningToolStripMenuItem4.Name = "VejledningToolStripMenuItem4"
        Me.VejledningToolStripMenuItem4.Size = New System.Drawing.Size(196, 34)
        Me.VejledningToolStripMenuItem4.Text = "Vejledning"
        Me.VejledningToolStripMenuItem4.Visible = False
        '
        'BeredTlf5
        '
        Me.BeredTlf5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VejledningToolStripMenuItem5})
        Me.BeredTlf5.Name = "BeredTlf5"
        Me.BeredTlf5.Size = New System.Drawing.Size(237, 34)
        Me.BeredTlf5.Tag = "5"
        Me.BeredTlf5.Text = "5"
        Me.BeredTlf5.Visible = False
        '
        'VejledningToolStripMenuItem5
        '
        Me.VejledningToolStripMenuItem5.Name = "VejledningToolStripMenuItem5"
        Me.VejledningToolStripMenuItem5.Size = New System.Drawing.Size(196, 34)
        Me.VejledningToolStripMenuItem5.Text = "Vejledning"
        Me.VejledningToolStripMenuItem5.Visible = False
        '
        'BeredTlf6
        '
        Me.BeredTlf6.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VejledningToolStripMenuItem6})
        Me.BeredTlf6.Name = "BeredTlf6"
        Me.BeredTlf6.Size = New System.Drawing.Size(237, 34)
        Me.BeredTlf6.Text = "6"
        Me.BeredTlf6.Visible = False
        '
        'VejledningToolStripMenuItem6
        '
        Me.VejledningToolStripMenuItem6.Name = "VejledningToolStripMenuItem6"
        Me.VejledningToolStripMenuItem6.Size = New System.Drawing.Size(196, 34)
        Me.VejledningToolStripMenuItem6.Text = "Vejledning"
        Me.VejledningToolStripMenuItem6.Visible = False
        '
        'BeredTlf7
        '
        Me.BeredTlf7.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VejledningToolStripMenuItem7})
        Me.BeredTlf7.Name = "BeredTlf7"
        Me.BeredTlf7.Size = New System.Drawing.Size(237, 34)
        Me.BeredTlf7.Text = "7"
        Me.BeredTlf7.Visible = False
        '
        'VejledningToolStripMenuItem7
        '
        Me.VejledningToolStripMenuItem7.Name = "VejledningToolStripMenuItem7"
        Me.VejledningToolStripMenuItem7.Size = New System.Drawing.Size(196, 34)
        Me.VejledningToolStripMenuItem7.Text = "Vejledning"
        Me.VejledningToolStripMenuItem7.Visible = False
        '
        'BeredTlf8
        '
        Me.BeredTlf8.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VejledningToolStripMenuItem8})
        Me.BeredTlf8.Name = "BeredTlf8"
        Me.BeredTlf8.Size = New System.Drawing.Size(237, 34)
        Me.BeredTlf8.Text = "8"
        Me.BeredTlf8.Visible = False
        '
        'VejledningToolStripMenuItem8
        '
        Me.VejledningToolStripMenuItem8.Name = "VejledningToolStripMenuItem8"
        Me.VejledningToolStripMenuItem8.Size = New System.Drawing.Size(196, 34)
        Me.VejledningToolStripMenuItem8.Text = "Vejledning"
        Me.VejledningToolStripMenuItem8.Visible = False
        '
        'BeredTlf9
        '
        Me.BeredTlf9.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VejledningToolStripMenuItem9})
        Me.BeredTlf9.Name = "BeredTlf9"
        Me.BeredTlf9.Size = New System.Drawing.Size(237, 34)
        Me.BeredTlf9.Text = "9"
        Me.BeredTlf9.Visible = False
        '
        'VejledningToolStripMenuItem9
        '
        Me.VejledningToolStripMenuItem9.Name = "VejledningToolStripMenuItem9"
        Me.VejledningToolStripMenuItem9.Size = New System.Drawing.Size(196, 34)
        Me.VejledningToolStripMenuItem9.Text = "Vejledning"
        Me.VejledningToolStripMenuItem9.Visible = False
        '
        'BeredTlf10
        '
        Me.BeredTlf10.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VejledningToolStripMenuItem10})
        Me.BeredTlf10.Name = "BeredTlf10"
        Me.BeredTlf10.Size = New System.Drawing.Size(237, 34)
        Me.BeredTlf10.Text = "10"
        Me.BeredTlf10.Visible = False
        '
        'VejledningToolStripMenuItem10
        '
        Me.VejledningToolStripMenuItem10.Name = "VejledningToolStripMenuItem10"
        Me.VejledningToolStripMenuItem10.Size = New System.Drawing.Size(196, 34)
        Me.VejledningToolStripMenuItem10.Text = "Vejledning"
        Me.VejledningToolStripMenuItem10.Visible = False
        '
        'HjælpToolStripMenuItem
        '
        Me.HjælpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ManualForBrugerToolStripMenuItem})
        Me.HjælpToolStripMenuItem.Name = "HjælpToolStripMenuItem"
        Me.HjælpToolStripMenuItem.Size = New System.Drawing.Size(75, 29)
        Me.HjælpToolStripMenuItem.Text = "Hjælp"
        '
        'ManualForBrugerToolStripMenuItem
        '
        Me.ManualForBrugerToolStripMenuItem.Name = "ManualForBrugerToolStripMenuItem"
        Me.ManualForBrugerToolStripMenuItem.Size = New System.Drawing.Size(258, 34)
        Me.ManualForBrugerToolStripMenuItem.Text = "Manual for bruger"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 302)
        Me.PrintPreviewDialog1.Enabled = True
        Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.Visible = False
        '
        'PrintDialog1
        '
        Me.PrintDialog1.AllowSelection = True
        Me.PrintDialog1.PrintToFile = True
        Me.PrintDialog1.UseEXDialog = True
        '
        'PrintForm1
        '
        Me.PrintForm1.DocumentName = "document"
        Me.PrintForm1.Form = Me
        Me.PrintForm1.PrintAction = System.Drawing.Printing.PrintAction.PrintToFile
        Me.PrintForm1.PrinterSettings = CType(resources.GetObject("PrintForm1.PrinterSettings"), System.Drawing.Printing.PrinterSettings)
        Me.PrintForm1.PrintFileName = Nothing
        '
        'Log
        '
        Me.Log.AutoSize = True
        Me.Log.Location = New System.Drawing.Point(1223, 7)
        Me.Log.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Log.Name = "Log"
        Me.Log.Size = New System.Drawing.Size(31, 16)
        Me.Log.TabIndex = 96
        Me.Log.Text = "Log"
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Location = New System.Drawing.Point(279, -1)
        Me.ProgressBar2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(164, 27)
        Me.ProgressBar2.TabIndex = 94
        '
        'Skrivenknap
        '
        Me.Skrivenknap.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Skrivenknap.Location = New System.Drawing.Point(9, 415)
        Me.Skrivenknap.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Skrivenknap.Name = "Skrivenknap"
        Me.Skrivenknap.Size = New System.Drawing.Size(100, 28)
        Me.Skrivenknap.TabIndex = 98
        Me.Skrivenknap.TabStop = False
        Me.Skrivenknap.Text = "Besked"
        Me.Skrivenknap.UseVisualStyleBackColor = False
        '
        'Skrivalleknap
        '
        Me.Skrivalleknap.BackColor = System.Drawing.Color.SkyBlue
        Me.Skrivalleknap.Location = New System.Drawing.Point(9, 351)
        Me.Skrivalleknap.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Skrivalleknap.Name = "Skrivalleknap"
        Me.Skrivalleknap.Size = New System.Drawing.Size(100, 28)
        Me.Skrivalleknap.TabIndex = 97
        Me.Skrivalleknap.TabStop = False
        Me.Skrivalleknap.Text = "Nyheder"
        Me.Skrivalleknap.UseVisualStyleBackColor = False
        '
        'Besked_Udløb
        '
        Me.Besked_Udløb.AutoSize = True
        Me.Besked_Udløb.Location = New System.Drawing.Point(3, 113)
        Me.Besked_Udløb.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Besked_Udløb.Name = "Besked_Udløb"
        Me.Besked_Udløb.Size = New System.Drawing.Size(144, 21)
        Me.Besked_Udløb.TabIndex = 103
        Me.Besked_Udløb.Text = "Besked ved udløb"
        Me.Besked_Udløb.UseVisualStyleBackColor = True
        Me.Besked_Udløb.Visible = False
        '
        'SendSom
        '
        Me.SendSom.AutoSize = True
        Me.SendSom.Location = New System.Drawing.Point(140, 196)
        Me.SendSom.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SendSom.Name = "SendSom"
        Me.SendSom.Size = New System.Drawing.Size(98, 21)
        Me.SendSom.TabIndex = 102
        Me.SendSom.Text = "Send som:"
        Me.SendSom.UseVisualStyleBackColor = True
        Me.SendSom.Visible = False
        '
        'Bet4
        '
        Me.Bet4.AutoSize = True
        Me.Bet4.Location = New System.Drawing.Point(607, 4)
        Me.Bet4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Bet4.Name = "Bet4"
        Me.Bet4.Size = New System.Drawing.Size(35, 16)
        Me.Bet4.TabIndex = 101
        Me.Bet4.Text = "Bet4"
        Me.Bet4.Visible = False
        '
        'Bet3
        '
        Me.Bet3.AutoSize = True
        Me.Bet3.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Bet3.Location = New System.Drawing.Point(533, 4)
        Me.Bet3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Bet3.Name = "Bet3"
        Me.Bet3.Size = New System.Drawing.Size(35, 16)
        Me.Bet3.TabIndex = 100
        Me.Bet3.Text = "Bet3"
        Me.Bet3.Visible = False
        '
        'Bet2
        '
        Me.Bet2.AutoSize = True
        Me.Bet2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Bet2.Location = New System.Drawing.Point(453, 4)
        Me.Bet2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Bet2.Name = "Bet2"
        Me.Bet2.Size = New System.Drawing.Size(35, 16)
        Me.Bet2.TabIndex = 99
        Me.Bet2.Text = "Bet2"
        Me.Bet2.Visible = False
        '
        'Bet1
        '
        Me.Bet1.AutoSize = True
        Me.Bet1.Location = New System.Drawing.Point(377, 4)
        Me.Bet1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Bet1.Name = "Bet1"
        Me.Bet1.Size = New System.Drawing.Size(35, 16)
        Me.Bet1.TabIndex = 98
        Me.Bet1.Text = "Bet1"
        Me.Bet1.Visible = False
        '
        'a4b1
        '
        Me.a4b1.AutoSize = True
        Me.a4b1.Enabled = False
        Me.a4b1.Location = New System.Drawing.Point(399, 159)
        Me.a4b1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.a4b1.Name = "a4b1"
        Me.a4b1.Size = New System.Drawing.Size(22, 21)
        Me.a4b1.TabIndex = 94
        Me.a4b1.UseVisualStyleBackColor = True
        Me.a4b1.Visible = False
        '
        'a4b2
        '
        Me.a4b2.AutoSize = True
        Me.a4b2.Enabled = False
        Me.a4b2.Location = New System.Drawing.Point(473, 159)
        Me.a4b2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.a4b2.Name = "a4b2"
        Me.a4b2.Size = New System.Drawing.Size(22, 21)
        Me.a4b2.TabIndex = 95
        Me.a4b2.UseVisualStyleBackColor = True
        Me.a4b2.Visible = False
        '
        'a4b3
        '
        Me.a4b3.AutoSize = True
        Me.a4b3.Enabled = False
        Me.a4b3.Location = New System.Drawing.Point(552, 159)
        Me.a4b3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.a4b3.Name = "a4b3"
        Me.a4b3.Size = New System.Drawing.Size(22, 21)
        Me.a4b3.TabIndex = 96
        Me.a4b3.UseVisualStyleBackColor = True
        Me.a4b3.Visible = False
        '
        'a4b4
        '
        Me.a4b4.AutoSize = True
        Me.a4b4.Enabled = False
        Me.a4b4.Location = New System.Drawing.Point(625, 159)
        Me.a4b4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.a4b4.Name = "a4b4"
        Me.a4b4.Size = New System.Drawing.Size(22, 21)
        Me.a4b4.TabIndex = 97
        Me.a4b4.UseVisualStyleBackColor = True
        Me.a4b4.Visible = False
        '
        'Afd4
        '
        Me.Afd4.Appearance = System.Windows.Forms.Appearance.Button
        Me.Afd4.Enabled = False
        Me.Afd4.Location = New System.Drawing.Point(259, 154)
        Me.Afd4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Afd4.Name = "Afd4"
        Me.Afd4.Size = New System.Drawing.Size(107, 25)
        Me.Afd4.TabIndex = 93
        Me.Afd4.Text = "Afd4"
        Me.Afd4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Afd4.UseVisualStyleBackColor = True
        Me.Afd4.Visible = False
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.Location = New System.Drawing.Point(1, 80)
        Me.DateTimePicker2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Size = New System.Drawing.Size(207, 22)
        Me.DateTimePicker2.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(275, 10)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 16)
        Me.Label6.TabIndex = 201
        Me.Label6.Text = "+ enter"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(44, 5)
        Me.TextBox4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(228, 22)
        Me.TextBox4.TabIndex = 53
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(377, 10)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(259, 20)
        Me.Label5.TabIndex = 41
        Me.Label5.Text = "Sendes til alle på denne liste:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 10)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 16)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "Søg:"
        '
        'SkrivEnfjern
        '
        Me.SkrivEnfjern.Location = New System.Drawing.Point(344, 108)
        Me.SkrivEnfjern.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SkrivEnfjern.Name = "SkrivEnfjern"
        Me.SkrivEnfjern.Size = New System.Drawing.Size(27, 28)
        Me.SkrivEnfjern.TabIndex = 200
        Me.SkrivEnfjern.TabStop = False
        Me.SkrivEnfjern.Text = "<"
        Me.SkrivEnfjern.UseVisualStyleBackColor = True
        '
        'skriventilfoj
        '
        Me.skriventilfoj.Location = New System.Drawing.Point(344, 63)
        Me.skriventilfoj.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.skriventilfoj.Name = "skriventilfoj"
        Me.skriventilfoj.Size = New System.Drawing.Size(27, 28)
        Me.skriventilfoj.TabIndex = 200
        Me.skriventilfoj.TabStop = False
        Me.skriventilfoj.Text = ">"
        Me.skriventilfoj.UseVisualStyleBackColor = True
        '
        'Skrivensend
        '
        Me.Skrivensend.Location = New System.Drawing.Point(565, 233)
        Me.Skrivensend.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Skrivensend.Name = "Skrivensend"
        Me.Skrivensend.Size = New System.Drawing.Size(100, 28)
        Me.Skrivensend.TabIndex = 54
        Me.Skrivensend.Text = "Send"
        Me.Skrivensend.UseVisualStyleBackColor = True
        '
        'SkrivEndgv
        '
        Me.SkrivEndgv.AllowDrop = True
        Me.SkrivEndgv.AllowUserToAddRows = False
        Me.SkrivEndgv.AllowUserToDeleteRows = False
        Me.SkrivEndgv.AllowUserToResizeColumns = False
        Me.SkrivEndgv.AllowUserToResizeRows = False
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.SteelBlue
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.White
        Me.SkrivEndgv.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        Me.SkrivEndgv.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SkrivEndgv.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.SkrivEndgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.SkrivEndgv.ColumnHeadersVisible = False
        Me.SkrivEndgv.Cursor = System.Windows.Forms.Cursors.Arrow
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SkrivEndgv.DefaultCellStyle = DataGridViewCellStyle6
        Me.SkrivEndgv.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.SkrivEndgv.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SkrivEndgv.Location = New System.Drawing.Point(5, 32)
        Me.SkrivEndgv.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SkrivEndgv.MultiSelect = False
        Me.SkrivEndgv.Name = "SkrivEndgv"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SkrivEndgv.RowHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.SkrivEndgv.RowHeadersVisible = False
        Me.SkrivEndgv.RowHeadersWidth = 62
        Me.SkrivEndgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.SkrivEndgv.Size = New System.Drawing.Size(329, 220)
        Me.SkrivEndgv.TabIndex = 200
        Me.SkrivEndgv.TabStop = False
        Me.SkrivEndgv.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {New System.Windows.Forms.DataGridViewCheckBoxColumn() With {.Name = "Valgt", .FillWeight = 15}, New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Navn", .ReadOnly = True}, New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Id1", .Visible = False}, New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Gruppe", .Visible = False}})
        '
        'SkrivEnTil
        '
        Me.SkrivEnTil.AllowDrop = True
        Me.SkrivEnTil.AllowUserToAddRows = False
        Me.SkrivEnTil.AllowUserToDeleteRows = False
        Me.SkrivEnTil.AllowUserToResizeColumns = False
        Me.SkrivEnTil.AllowUserToResizeRows = False
        Me.SkrivEnTil.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SkrivEnTil.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.SkrivEnTil.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.SkrivEnTil.ColumnHeadersVisible = False
        Me.SkrivEnTil.Cursor = System.Windows.Forms.Cursors.Arrow
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SkrivEnTil.DefaultCellStyle = DataGridViewCellStyle9
        Me.SkrivEnTil.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.SkrivEnTil.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SkrivEnTil.Location = New System.Drawing.Point(383, 32)
        Me.SkrivEnTil.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SkrivEnTil.MultiSelect = False
        Me.SkrivEnTil.Name = "SkrivEnTil"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SkrivEnTil.RowHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.SkrivEnTil.RowHeadersVisible = False
        Me.SkrivEnTil.RowHeadersWidth = 62
        Me.SkrivEnTil.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.SkrivEnTil.Size = New System.Drawing.Size(283, 186)
        Me.SkrivEnTil.TabIndex = 200
        Me.SkrivEnTil.TabStop = False
        Me.SkrivEnTil.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Navn", .ReadOnly = True}, New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Id1", .Visible = False}})
        '
        'enmanedalt
        '
        Me.enmanedalt.Location = New System.Drawing.Point(492, 103)
        Me.enmanedalt.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.enmanedalt.Name = "enmanedalt"
        Me.enmanedalt.Size = New System.Drawing.Size(147, 28)
        Me.enmanedalt.TabIndex = 106
        Me.enmanedalt.Text = "Alt 2 mdr. tilbage"
        Me.enmanedalt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.enmanedalt.UseVisualStyleBackColor = True
        Me.enmanedalt.Visible = False
        '
        'enmaned
        '
        Me.enmaned.Location = New System.Drawing.Point(492, 79)
        Me.enmaned.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.enmaned.Name = "enmaned"
        Me.enmaned.Size = New System.Drawing.Size(147, 28)
        Me.enmaned.TabIndex = 105
        Me.enmaned.Text = "2 mdr. tilbage "
        Me.enmaned.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.enmaned.UseVisualStyleBackColor = True
        Me.enmaned.Visible = False
        '
        'Timeout
        '
        Me.Timeout.Interval = 10000
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(575, 7)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(49, 16)
        Me.Label3.TabIndex = 102
        Me.Label3.Text = "Label3"
        '
        'Timeroutbutton
        '
        Me.Timeroutbutton.Location = New System.Drawing.Point(492, -1)
        Me.Timeroutbutton.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Timeroutbutton.Name = "Timeroutbutton"
        Me.Timeroutbutton.Size = New System.Drawing.Size(100, 28)
        Me.Timeroutbutton.TabIndex = 103
        Me.Timeroutbutton.Text = "Timeroutbutton"
        Me.Timeroutbutton.UseVisualStyleBackColor = True
        '
        'MailKat
        '
        Me.MailKat.Location = New System.Drawing.Point(939, 1)
        Me.MailKat.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MailKat.Name = "MailKat"
        Me.MailKat.ReadOnly = True
        Me.MailKat.Size = New System.Drawing.Size(132, 22)
        Me.MailKat.TabIndex = 109
        Me.MailKat.Visible = False
        '
        'MailTag
        '
        Me.MailTag.Location = New System.Drawing.Point(1081, 1)
        Me.MailTag.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MailTag.Name = "MailTag"
        Me.MailTag.ReadOnly = True
        Me.MailTag.Size = New System.Drawing.Size(132, 22)
        Me.MailTag.TabIndex = 110
        Me.MailTag.Visible = False
        '
        'Beskedblink
        '
        Me.Beskedblink.Interval = 300
        '
        'Beskedlas
        '
        Me.Beskedlas.Interval = 300000
        '
        'LoadTimer
        '
        Me.LoadTimer.Interval = 1
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(16, 89)
        Me.WebBrowser1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(27, 25)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.ScriptErrorsSuppressed = True
        Me.WebBrowser1.Size = New System.Drawing.Size(621, 308)
        Me.WebBrowser1.TabIndex = 119
        '
        'Knappanel1
        '
        Me.Knappanel1.Controls.Add(Me.Undervisning)
        Me.Knappanel1.Controls.Add(Me.UlastEmail)
        Me.Knappanel1.Controls.Add(Me.SeAltUlast)
        Me.Knappanel1.Controls.Add(Me.LasEgenKnap)
        Me.Knappanel1.Controls.Add(Me.ForetrukneKnap)
        Me.Knappanel1.Controls.Add(Me.Noteknap)
        Me.Knappanel1.Controls.Add(Me.BeskedKnap)
        Me.Knappanel1.Controls.Add(Me.SogKnappen)
        Me.Knappanel1.Controls.Add(Me.SeAlleKnap)
        Me.Knappanel1.Controls.Add(Me.Skriv)
        Me.Knappanel1.Controls.Add(Me.Back_Panel)
        Me.Knappanel1.Location = New System.Drawing.Point(660, 33)
        Me.Knappanel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Knappanel1.Name = "Knappanel1"
        Me.Knappanel1.Size = New System.Drawing.Size(509, 49)
        Me.Knappanel1.TabIndex = 120
        '
        'UlastEmail
        '
        Me.UlastEmail.AccessibleName = ""
        Me.UlastEmail.BackgroundImage = CType(resources.GetObject("UlastEmail.BackgroundImage"), System.Drawing.Image)
        Me.UlastEmail.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.UlastEmail.Cursor = System.Windows.Forms.Cursors.Hand
        Me.UlastEmail.Enabled = False
        Me.UlastEmail.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UlastEmail.ForeColor = System.Drawing.Color.Red
        Me.UlastEmail.Location = New System.Drawing.Point(53, 4)
        Me.UlastEmail.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.UlastEmail.Name = "UlastEmail"
        Me.UlastEmail.Size = New System.Drawing.Size(47, 43)
        Me.UlastEmail.TabIndex = 119
        Me.UlastEmail.TabStop = False
        Me.UlastEmail.Tag = ""
        Me.UlastEmail.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.UlastEmail.UseVisualStyleBackColor = True
        '
        'SeAltUlast
        '
        Me.SeAltUlast.AccessibleName = ""
        Me.SeAltUlast.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.SeAltUlast.BackgroundImage = CType(resources.GetObject("SeAltUlast.BackgroundImage"), System.Drawing.Image)
        Me.SeAltUlast.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.SeAltUlast.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SeAltUlast.Location = New System.Drawing.Point(3, 4)
        Me.SeAltUlast.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SeAltUlast.Name = "SeAltUlast"
        Me.SeAltUlast.Size = New System.Drawing.Size(47, 43)
        Me.SeAltUlast.TabIndex = 118
        Me.SeAltUlast.TabStop = False
        Me.SeAltUlast.Tag = ""
        Me.SeAltUlast.UseVisualStyleBackColor = False
        '
        'LasEgenKnap
        '
        Me.LasEgenKnap.AccessibleName = ""
        Me.LasEgenKnap.BackgroundImage = CType(resources.GetObject("LasEgenKnap.BackgroundImage"), System.Drawing.Image)
        Me.LasEgenKnap.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.LasEgenKnap.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LasEgenKnap.Location = New System.Drawing.Point(104, 4)
        Me.LasEgenKnap.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.LasEgenKnap.Name = "LasEgenKnap"
        Me.LasEgenKnap.Size = New System.Drawing.Size(47, 43)
        Me.LasEgenKnap.TabIndex = 48
        Me.LasEgenKnap.TabStop = False
        Me.LasEgenKnap.Tag = ""
        Me.LasEgenKnap.UseVisualStyleBackColor = True
        '
        'ForetrukneKnap
        '
        Me.ForetrukneKnap.BackgroundImage = CType(resources.GetObject("ForetrukneKnap.BackgroundImage"), System.Drawing.Image)
        Me.ForetrukneKnap.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ForetrukneKnap.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ForetrukneKnap.Location = New System.Drawing.Point(205, 4)
        Me.ForetrukneKnap.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ForetrukneKnap.Name = "ForetrukneKnap"
        Me.ForetrukneKnap.Size = New System.Drawing.Size(47, 43)
        Me.ForetrukneKnap.TabIndex = 46
        Me.ForetrukneKnap.TabStop = False
        Me.ForetrukneKnap.Tag = "Foretrukne"
        Me.ForetrukneKnap.UseVisualStyleBackColor = True
        '
        'SogKnappen
        '
        Me.SogKnappen.BackgroundImage = CType(resources.GetObject("SogKnappen.BackgroundImage"), System.Drawing.Image)
        Me.SogKnappen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.SogKnappen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SogKnappen.Location = New System.Drawing.Point(256, 4)
        Me.SogKnappen.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SogKnappen.Name = "SogKnappen"
        Me.SogKnappen.Size = New System.Drawing.Size(47, 43)
        Me.SogKnappen.TabIndex = 49
        Me.SogKnappen.TabStop = False
        Me.SogKnappen.UseVisualStyleBackColor = True
        '
        'SeAlleKnap
        '
        Me.SeAlleKnap.BackgroundImage = CType(resources.GetObject("SeAlleKnap.BackgroundImage"), System.Drawing.Image)
        Me.SeAlleKnap.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.SeAlleKnap.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SeAlleKnap.Location = New System.Drawing.Point(155, 4)
        Me.SeAlleKnap.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SeAlleKnap.Name = "SeAlleKnap"
        Me.SeAlleKnap.Size = New System.Drawing.Size(47, 43)
        Me.SeAlleKnap.TabIndex = 100
        Me.SeAlleKnap.TabStop = False
        Me.SeAlleKnap.UseVisualStyleBackColor = True
        '
        'Skriv
        '
        Me.Skriv.BackgroundImage = CType(resources.GetObject("Skriv.BackgroundImage"), System.Drawing.Image)
        Me.Skriv.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Skriv.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Skriv.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.Skriv.Location = New System.Drawing.Point(307, 4)
        Me.Skriv.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Skriv.Name = "Skriv"
        Me.Skriv.Size = New System.Drawing.Size(47, 43)
        Me.Skriv.TabIndex = 50
        Me.Skriv.TabStop = False
        Me.Skriv.UseVisualStyleBackColor = True
        '
        'Back_Panel
        '
        Me.Back_Panel.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.Back_Panel.Location = New System.Drawing.Point(0, 1)
        Me.Back_Panel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Back_Panel.Name = "Back_Panel"
        Me.Back_Panel.Size = New System.Drawing.Size(52, 48)
        Me.Back_Panel.TabIndex = 120
        '
        'Knappanel2
        '
        Me.Knappanel2.Controls.Add(Me.Tlf)
        Me.Knappanel2.Controls.Add(Me.Logud)
        Me.Knappanel2.Controls.Add(Me.News)
        Me.Knappanel2.Location = New System.Drawing.Point(1217, 33)
        Me.Knappanel2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Knappanel2.Name = "Knappanel2"
        Me.Knappanel2.Size = New System.Drawing.Size(152, 49)
        Me.Knappanel2.TabIndex = 121
        '
        'Tlf
        '
        Me.Tlf.BackgroundImage = CType(resources.GetObject("Tlf.BackgroundImage"), System.Drawing.Image)
        Me.Tlf.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Tlf.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Tlf.Location = New System.Drawing.Point(52, 4)
        Me.Tlf.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Tlf.Name = "Tlf"
        Me.Tlf.Size = New System.Drawing.Size(47, 43)
        Me.Tlf.TabIndex = 55
        Me.Tlf.TabStop = False
        Me.Tlf.UseVisualStyleBackColor = True
        '
        'Logud
        '
        Me.Logud.BackgroundImage = CType(resources.GetObject("Logud.BackgroundImage"), System.Drawing.Image)
        Me.Logud.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Logud.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Logud.Location = New System.Drawing.Point(103, 4)
        Me.Logud.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Logud.Name = "Logud"
        Me.Logud.Size = New System.Drawing.Size(47, 43)
        Me.Logud.TabIndex = 56
        Me.Logud.TabStop = False
        Me.Logud.UseVisualStyleBackColor = True
        '
        'SkrivNyhederPanel
        '
        Me.SkrivNyhederPanel.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.SkrivNyhederPanel.Controls.Add(Me.ShowAsPopup)
        Me.SkrivNyhederPanel.Controls.Add(Me.Bet2)
        Me.SkrivNyhederPanel.Controls.Add(Me.Bet3)
        Me.SkrivNyhederPanel.Controls.Add(Me.Bet4)
        Me.SkrivNyhederPanel.Controls.Add(Me.Label8)
        Me.SkrivNyhederPanel.Controls.Add(Me.PictureBox2)
        Me.SkrivNyhederPanel.Controls.Add(Me.Besked_Udløb)
        Me.SkrivNyhederPanel.Controls.Add(Me.Afd1)
        Me.SkrivNyhederPanel.Controls.Add(Me.SendSom)
        Me.SkrivNyhederPanel.Controls.Add(Me.a1b1)
        Me.SkrivNyhederPanel.Controls.Add(Me.Afd2)
        Me.SkrivNyhederPanel.Controls.Add(Me.a1b2)
        Me.SkrivNyhederPanel.Controls.Add(Me.Udlobsdato)
        Me.SkrivNyhederPanel.Controls.Add(Me.a3b4)
        Me.SkrivNyhederPanel.Controls.Add(Me.a4b1)
        Me.SkrivNyhederPanel.Controls.Add(Me.Afd3)
        Me.SkrivNyhederPanel.Controls.Add(Me.a4b2)
        Me.SkrivNyhederPanel.Controls.Add(Me.a1b3)
        Me.SkrivNyhederPanel.Controls.Add(Me.a4b3)
        Me.SkrivNyhederPanel.Controls.Add(Me.a3b3)
        Me.SkrivNyhederPanel.Controls.Add(Me.a4b4)
        Me.SkrivNyhederPanel.Controls.Add(Me.Labelrum)
        Me.SkrivNyhederPanel.Controls.Add(Me.Afd4)
        Me.SkrivNyhederPanel.Controls.Add(Me.a1b4)
        Me.SkrivNyhederPanel.Controls.Add(Me.a3b2)
        Me.SkrivNyhederPanel.Controls.Add(Me.DateTimePicker2)
        Me.SkrivNyhederPanel.Controls.Add(Me.a2b1)
        Me.SkrivNyhederPanel.Controls.Add(Me.opdatere)
        Me.SkrivNyhederPanel.Controls.Add(Me.a3b1)
        Me.SkrivNyhederPanel.Controls.Add(Me.RumBox)
        Me.SkrivNyhederPanel.Controls.Add(Me.a2b2)
        Me.SkrivNyhederPanel.Controls.Add(Me.a2b4)
        Me.SkrivNyhederPanel.Controls.Add(Me.a2b3)
        Me.SkrivNyhederPanel.Controls.Add(Me.Bet1)
        Me.SkrivNyhederPanel.Controls.Add(Me.CheckedListBoxAfdelinger)
        Me.SkrivNyhederPanel.Location = New System.Drawing.Point(9, 452)
        Me.SkrivNyhederPanel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SkrivNyhederPanel.Name = "SkrivNyhederPanel"
        Me.SkrivNyhederPanel.Size = New System.Drawing.Size(673, 235)
        Me.SkrivNyhederPanel.TabIndex = 122
        '
        'ShowAsPopup
        '
        Me.ShowAsPopup.AutoSize = True
        Me.ShowAsPopup.Location = New System.Drawing.Point(1, 137)
        Me.ShowAsPopup.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ShowAsPopup.Name = "ShowAsPopup"
        Me.ShowAsPopup.Size = New System.Drawing.Size(189, 36)
        Me.ShowAsPopup.TabIndex = 133
        Me.ShowAsPopup.Text = "Send som popup besked " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "på alle computere"
        Me.ShowAsPopup.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(101, 63)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(134, 17)
        Me.Label8.TabIndex = 131
        Me.Label8.Text = "(Bliver aldrig slettet)"
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.PictureBox2.ErrorImage = Nothing
        Me.PictureBox2.InitialImage = Nothing
        Me.PictureBox2.Location = New System.Drawing.Point(0, 224)
        Me.PictureBox2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(669, 1)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 130
        Me.PictureBox2.TabStop = False
        '
        'CheckedListBoxAfdelinger
        '
        Me.CheckedListBoxAfdelinger.CheckOnClick = True
        Me.CheckedListBoxAfdelinger.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckedListBoxAfdelinger.FormattingEnabled = True
        Me.CheckedListBoxAfdelinger.Location = New System.Drawing.Point(264, 6)
        Me.CheckedListBoxAfdelinger.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CheckedListBoxAfdelinger.Name = "CheckedListBoxAfdelinger"
        Me.CheckedListBoxAfdelinger.Size = New System.Drawing.Size(399, 96)
        Me.CheckedListBoxAfdelinger.TabIndex = 132
        Me.CheckedListBoxAfdelinger.Visible = False
        '
        'GroupPanelskriv
        '
        Me.GroupPanelskriv.Controls.Add(Me.LabelSignatur)
        Me.GroupPanelskriv.Controls.Add(Me.Hoj_prioitet)
        Me.GroupPanelskriv.Controls.Add(Me.cmbsize)
        Me.GroupPanelskriv.Controls.Add(Me.cmbfont)
        Me.GroupPanelskriv.Controls.Add(Me.toolStrip1)
        Me.GroupPanelskriv.Controls.Add(Me.rtfHidden)
        Me.GroupPanelskriv.Controls.Add(Me.rtf1)
        Me.GroupPanelskriv.Controls.Add(Me.PictureBox5)
        Me.GroupPanelskriv.Controls.Add(Me.PictureBox1)
        Me.GroupPanelskriv.Controls.Add(Me.Vedhaft_Panel_Upload)
        Me.GroupPanelskriv.Controls.Add(Me.SkrivNyhederPanel)
        Me.GroupPanelskriv.Controls.Add(Me.Overskrift)
        Me.GroupPanelskriv.Controls.Add(Me.ProgressBar2)
        Me.GroupPanelskriv.Controls.Add(Me.Skrivalleknap)
        Me.GroupPanelskriv.Controls.Add(Me.Tilfojelse)
        Me.GroupPanelskriv.Controls.Add(Me.Skrivenknap)
        Me.GroupPanelskriv.Controls.Add(Me.Labeloverskrift)
        Me.GroupPanelskriv.Location = New System.Drawing.Point(660, 92)
        Me.GroupPanelskriv.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupPanelskriv.Name = "GroupPanelskriv"
        Me.GroupPanelskriv.Size = New System.Drawing.Size(711, 737)
        Me.GroupPanelskriv.TabIndex = 122
        '
        'Hoj_prioitet
        '
        Me.Hoj_prioitet.AutoSize = True
        Me.Hoj_prioitet.Location = New System.Drawing.Point(584, 7)
        Me.Hoj_prioitet.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Hoj_prioitet.Name = "Hoj_prioitet"
        Me.Hoj_prioitet.Size = New System.Drawing.Size(102, 21)
        Me.Hoj_prioitet.TabIndex = 137
        Me.Hoj_prioitet.Text = "Høj prioritet"
        Me.Hoj_prioitet.UseVisualStyleBackColor = True
        '
        'cmbsize
        '
        Me.cmbsize.BackColor = System.Drawing.SystemColors.Window
        Me.cmbsize.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbsize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbsize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbsize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbsize.Location = New System.Drawing.Point(575, 58)
        Me.cmbsize.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbsize.Name = "cmbsize"
        Me.cmbsize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbsize.Size = New System.Drawing.Size(103, 26)
        Me.cmbsize.TabIndex = 136
        '
        'cmbfont
        '
        Me.cmbfont.BackColor = System.Drawing.SystemColors.Window
        Me.cmbfont.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbfont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbfont.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbfont.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbfont.Location = New System.Drawing.Point(383, 58)
        Me.cmbfont.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbfont.Name = "cmbfont"
        Me.cmbfont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbfont.Size = New System.Drawing.Size(183, 26)
        Me.cmbfont.Sorted = True
        Me.cmbfont.TabIndex = 135
        '
        'toolStrip1
        '
        Me.toolStrip1.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.toolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.toolStrip1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.toolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.toolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.boldToolStripButton, Me.italicToolStripButton, Me.underlineToolStripButton, Me.toolStripSeparator2, Me.colourToolStripButton, Me.toolStripSeparator, Me.alignLeftToolStripButton, Me.alignCenterToolStripButton, Me.alignRightToolStripButton, Me.toolStripSeparator4, Me.bulletsToolStripButton, Me.toolStripSeparator3, Me.cutToolStripButton, Me.copyToolStripButton, Me.pasteToolStripButton})
        Me.toolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.toolStrip1.Location = New System.Drawing.Point(8, 57)
        Me.toolStrip1.Name = "toolStrip1"
        Me.toolStrip1.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.toolStrip1.Size = New System.Drawing.Size(401, 33)
        Me.toolStrip1.TabIndex = 134
        Me.toolStrip1.Text = "toolStrip1"
        '
        'boldToolStripButton
        '
        Me.boldToolStripButton.Checked = True
        Me.boldToolStripButton.CheckOnClick = True
        Me.boldToolStripButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.boldToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.boldToolStripButton.Image = CType(resources.GetObject("boldToolStripButton.Image"), System.Drawing.Image)
        Me.boldToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.boldToolStripButton.Name = "boldToolStripButton"
        Me.boldToolStripButton.Size = New System.Drawing.Size(34, 28)
        Me.boldToolStripButton.Text = "toolStripButton3"
        Me.boldToolStripButton.ToolTipText = "Bold"
        '
        'italicToolStripButton
        '
        Me.italicToolStripButton.CheckOnClick = True
        Me.italicToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.italicToolStripButton.Image = CType(resources.GetObject("italicToolStripButton.Image"), System.Drawing.Image)
        Me.italicToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.italicToolStripButton.Name = "italicToolStripButton"
        Me.italicToolStripButton.Size = New System.Drawing.Size(34, 28)
        Me.italicToolStripButton.Text = "toolStripButton2"
        Me.italicToolStripButton.ToolTipText = "Italic"
        '
        'underlineToolStripButton
        '
        Me.underlineToolStripButton.CheckOnClick = True
        Me.underlineToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.underlineToolStripButton.Image = CType(resources.GetObject("underlineToolStripButton.Image"), System.Drawing.Image)
        Me.underlineToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.underlineToolStripButton.Name = "underlineToolStripButton"
        Me.underlineToolStripButton.Size = New System.Drawing.Size(34, 28)
        Me.underlineToolStripButton.Text = "toolStripButton1"
        Me.underlineToolStripButton.ToolTipText = "Underline"
        '
        'toolStripSeparator2
        '
        Me.toolStripSeparator2.Name = "toolStripSeparator2"
        Me.toolStripSeparator2.Size = New System.Drawing.Size(6, 23)
        '
        'colourToolStripButton
        '
        Me.colourToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.colourToolStripButton.Image = CType(resources.GetObject("colourToolStripButton.Image"), System.Drawing.Image)
        Me.colourToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.colourToolStripButton.Name = "colourToolStripButton"
        Me.colourToolStripButton.Size = New System.Drawing.Size(34, 28)
        Me.colourToolStripButton.Text = "toolStripButton4"
        Me.colourToolStripButton.ToolTipText = "Colour"
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(6, 23)
        '
        'alignLeftToolStripButton
        '
        Me.alignLeftToolStripButton.CheckOnClick = True
        Me.alignLeftToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.alignLeftToolStripButton.Image = CType(resources.GetObject("alignLeftToolStripButton.Image"), System.Drawing.Image)
        Me.alignLeftToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.alignLeftToolStripButton.Name = "alignLeftToolStripButton"
        Me.alignLeftToolStripButton.Size = New System.Drawing.Size(34, 28)
        Me.alignLeftToolStripButton.Text = "toolStripButton3"
        Me.alignLeftToolStripButton.ToolTipText = "Align Left"
        '
        'alignCenterToolStripButton
        '
        Me.alignCenterToolStripButton.CheckOnClick = True
        Me.alignCenterToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.alignCenterToolStripButton.Image = CType(resources.GetObject("alignCenterToolStripButton.Image"), System.Drawing.Image)
        Me.alignCenterToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.alignCenterToolStripButton.Name = "alignCenterToolStripButton"
        Me.alignCenterToolStripButton.Size = New System.Drawing.Size(34, 28)
        Me.alignCenterToolStripButton.Text = "toolStripButton2"
        Me.alignCenterToolStripButton.ToolTipText = "Align Center"
        '
        'alignRightToolStripButton
        '
        Me.alignRightToolStripButton.CheckOnClick = True
        Me.alignRightToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.alignRightToolStripButton.Image = CType(resources.GetObject("alignRightToolStripButton.Image"), System.Drawing.Image)
        Me.alignRightToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.alignRightToolStripButton.Name = "alignRightToolStripButton"
        Me.alignRightToolStripButton.Size = New System.Drawing.Size(34, 28)
        Me.alignRightToolStripButton.Text = "toolStripButton1"
        Me.alignRightToolStripButton.ToolTipText = "Align Right"
        '
        'toolStripSeparator4
        '
        Me.toolStripSeparator4.Name = "toolStripSeparator4"
        Me.toolStripSeparator4.Size = New System.Drawing.Size(6, 23)
        '
        'bulletsToolStripButton
        '
        Me.bulletsToolStripButton.CheckOnClick = True
        Me.bulletsToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bulletsToolStripButton.Image = CType(resources.GetObject("bulletsToolStripButton.Image"), System.Drawing.Image)
        Me.bulletsToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bulletsToolStripButton.Name = "bulletsToolStripButton"
        Me.bulletsToolStripButton.Size = New System.Drawing.Size(34, 28)
        Me.bulletsToolStripButton.Text = "toolStripButton8"
        Me.bulletsToolStripButton.ToolTipText = "Bullets"
        '
        'toolStripSeparator3
        '
        Me.toolStripSeparator3.Name = "toolStripSeparator3"
        Me.toolStripSeparator3.Size = New System.Drawing.Size(6, 23)
        '
        'cutToolStripButton
        '
        Me.cutToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cutToolStripButton.Image = CType(resources.GetObject("cutToolStripButton.Image"), System.Drawing.Image)
        Me.cutToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cutToolStripButton.Name = "cutToolStripButton"
        Me.cutToolStripButton.Size = New System.Drawing.Size(34, 28)
        Me.cutToolStripButton.Text = "C&ut"
        '
        'copyToolStripButton
        '
        Me.copyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.copyToolStripButton.Image = CType(resources.GetObject("copyToolStripButton.Image"), System.Drawing.Image)
        Me.copyToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.copyToolStripButton.Name = "copyToolStripButton"
        Me.copyToolStripButton.Size = New System.Drawing.Size(34, 28)
        Me.copyToolStripButton.Text = "&Copy"
        '
        'pasteToolStripButton
        '
        Me.pasteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.pasteToolStripButton.Image = CType(resources.GetObject("pasteToolStripButton.Image"), System.Drawing.Image)
        Me.pasteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.pasteToolStripButton.Name = "pasteToolStripButton"
        Me.pasteToolStripButton.Size = New System.Drawing.Size(34, 28)
        Me.pasteToolStripButton.Text = "&Paste"
        '
        'rtfHidden
        '
        Me.rtfHidden.Location = New System.Drawing.Point(604, 75)
        Me.rtfHidden.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rtfHidden.Name = "rtfHidden"
        Me.rtfHidden.Size = New System.Drawing.Size(77, 21)
        Me.rtfHidden.TabIndex = 133
        Me.rtfHidden.Text = ""
        Me.rtfHidden.Visible = False
        '
        'rtf1
        '
        Me.rtf1.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtf1.Location = New System.Drawing.Point(8, 89)
        Me.rtf1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rtf1.Name = "rtf1"
        Me.rtf1.Size = New System.Drawing.Size(669, 245)
        Me.rtf1.TabIndex = 1
        Me.rtf1.Text = ""
        '
        'PictureBox5
        '
        Me.PictureBox5.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.PictureBox5.ErrorImage = Nothing
        Me.PictureBox5.InitialImage = Nothing
        Me.PictureBox5.Location = New System.Drawing.Point(9, 346)
        Me.PictureBox5.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(669, 1)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox5.TabIndex = 131
        Me.PictureBox5.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.PictureBox1.ErrorImage = Nothing
        Me.PictureBox1.InitialImage = Nothing
        Me.PictureBox1.Location = New System.Drawing.Point(9, 444)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(669, 1)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 129
        Me.PictureBox1.TabStop = False
        '
        'Vedhaft_Panel_Upload
        '
        Me.Vedhaft_Panel_Upload.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Vedhaft_Panel_Upload.Controls.Add(Me.PictureBox4)
        Me.Vedhaft_Panel_Upload.Controls.Add(Me.Label7)
        Me.Vedhaft_Panel_Upload.Controls.Add(Me.DGVFiler)
        Me.Vedhaft_Panel_Upload.Controls.Add(Me.Findfil)
        Me.Vedhaft_Panel_Upload.Controls.Add(Me.Filtextbox)
        Me.Vedhaft_Panel_Upload.Controls.Add(Me.Uploadfil)
        Me.Vedhaft_Panel_Upload.Location = New System.Drawing.Point(109, 351)
        Me.Vedhaft_Panel_Upload.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Vedhaft_Panel_Upload.Name = "Vedhaft_Panel_Upload"
        Me.Vedhaft_Panel_Upload.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Vedhaft_Panel_Upload.Size = New System.Drawing.Size(569, 95)
        Me.Vedhaft_Panel_Upload.TabIndex = 129
        Me.Vedhaft_Panel_Upload.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.PictureBox4.ErrorImage = Nothing
        Me.PictureBox4.InitialImage = Nothing
        Me.PictureBox4.Location = New System.Drawing.Point(3, -1)
        Me.PictureBox4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(3, 97)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox4.TabIndex = 130
        Me.PictureBox4.TabStop = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(9, 0)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(123, 20)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Vedhæft filer:"
        '
        'Filtextbox
        '
        Me.Filtextbox.Location = New System.Drawing.Point(9, 32)
        Me.Filtextbox.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Filtextbox.Name = "Filtextbox"
        Me.Filtextbox.ReadOnly = True
        Me.Filtextbox.Size = New System.Drawing.Size(232, 22)
        Me.Filtextbox.TabIndex = 322
        '
        'SkrivEnPanel
        '
        Me.SkrivEnPanel.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.SkrivEnPanel.Controls.Add(Me.SkrivEnTil)
        Me.SkrivEnPanel.Controls.Add(Me.PictureBox3)
        Me.SkrivEnPanel.Controls.Add(Me.Label6)
        Me.SkrivEnPanel.Controls.Add(Me.TextBox4)
        Me.SkrivEnPanel.Controls.Add(Me.SkrivEndgv)
        Me.SkrivEnPanel.Controls.Add(Me.Label5)
        Me.SkrivEnPanel.Controls.Add(Me.Skrivensend)
        Me.SkrivEnPanel.Controls.Add(Me.Label4)
        Me.SkrivEnPanel.Controls.Add(Me.skriventilfoj)
        Me.SkrivEnPanel.Controls.Add(Me.SkrivEnfjern)
        Me.SkrivEnPanel.Location = New System.Drawing.Point(740, 848)
        Me.SkrivEnPanel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SkrivEnPanel.Name = "SkrivEnPanel"
        Me.SkrivEnPanel.Size = New System.Drawing.Size(672, 268)
        Me.SkrivEnPanel.TabIndex = 124
        Me.SkrivEnPanel.Visible = False
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.PictureBox3.ErrorImage = Nothing
        Me.PictureBox3.InitialImage = Nothing
        Me.PictureBox3.Location = New System.Drawing.Point(3, 262)
        Me.PictureBox3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(669, 1)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 202
        Me.PictureBox3.TabStop = False
        '
        'KnapPanel3
        '
        Me.KnapPanel3.Controls.Add(Me.InfoNyhed)
        Me.KnapPanel3.Controls.Add(Me.Printer)
        Me.KnapPanel3.Controls.Add(Me.Rette)
        Me.KnapPanel3.Controls.Add(Me.Skrivtilfoj)
        Me.KnapPanel3.Location = New System.Drawing.Point(548, 564)
        Me.KnapPanel3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.KnapPanel3.Name = "KnapPanel3"
        Me.KnapPanel3.Size = New System.Drawing.Size(111, 102)
        Me.KnapPanel3.TabIndex = 125
        '
        'Printer
        '
        Me.Printer.BackgroundImage = CType(resources.GetObject("Printer.BackgroundImage"), System.Drawing.Image)
        Me.Printer.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Printer.Location = New System.Drawing.Point(57, 4)
        Me.Printer.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Printer.Name = "Printer"
        Me.Printer.Size = New System.Drawing.Size(45, 42)
        Me.Printer.TabIndex = 57
        Me.Printer.TabStop = False
        Me.Printer.UseVisualStyleBackColor = True
        '
        'Rette
        '
        Me.Rette.BackgroundImage = CType(resources.GetObject("Rette.BackgroundImage"), System.Drawing.Image)
        Me.Rette.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Rette.Location = New System.Drawing.Point(57, 49)
        Me.Rette.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Rette.Name = "Rette"
        Me.Rette.Size = New System.Drawing.Size(45, 42)
        Me.Rette.TabIndex = 101
        Me.Rette.TabStop = False
        Me.Rette.UseVisualStyleBackColor = True
        Me.Rette.Visible = False
        '
        'Skrivtilfoj
        '
        Me.Skrivtilfoj.BackgroundImage = CType(resources.GetObject("Skrivtilfoj.BackgroundImage"), System.Drawing.Image)
        Me.Skrivtilfoj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Skrivtilfoj.Location = New System.Drawing.Point(4, 4)
        Me.Skrivtilfoj.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Skrivtilfoj.Name = "Skrivtilfoj"
        Me.Skrivtilfoj.Size = New System.Drawing.Size(45, 42)
        Me.Skrivtilfoj.TabIndex = 91
        Me.Skrivtilfoj.TabStop = False
        Me.Skrivtilfoj.UseVisualStyleBackColor = True
        '
        'GroupPanelsog
        '
        Me.GroupPanelsog.Controls.Add(Me.Fundet)
        Me.GroupPanelsog.Controls.Add(Me.SogPanel)
        Me.GroupPanelsog.Controls.Add(Me.GroupBox1)
        Me.GroupPanelsog.Location = New System.Drawing.Point(19, 841)
        Me.GroupPanelsog.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupPanelsog.Name = "GroupPanelsog"
        Me.GroupPanelsog.Size = New System.Drawing.Size(700, 185)
        Me.GroupPanelsog.TabIndex = 126
        Me.GroupPanelsog.Visible = False
        '
        'Fundet
        '
        Me.Fundet.AutoSize = True
        Me.Fundet.Location = New System.Drawing.Point(292, 4)
        Me.Fundet.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Fundet.Name = "Fundet"
        Me.Fundet.Size = New System.Drawing.Size(49, 16)
        Me.Fundet.TabIndex = 77
        Me.Fundet.Text = "Fundet"
        Me.Fundet.Visible = False
        '
        'SogPanel
        '
        Me.SogPanel.Controls.Add(Me.SogEmailPanel)
        Me.SogPanel.Controls.Add(Me.Label12)
        Me.SogPanel.Controls.Add(Me.SogBeskedMappeCombo)
        Me.SogPanel.Controls.Add(Me.Sogbeskedchk)
        Me.SogPanel.Controls.Add(Me.SogNyhedCHK)
        Me.SogPanel.Controls.Add(Me.Sogrumlabel)
        Me.SogPanel.Controls.Add(Me.Sogalle)
        Me.SogPanel.Controls.Add(Me.Sogrum)
        Me.SogPanel.Controls.Add(Me.Sogallechk)
        Me.SogPanel.Location = New System.Drawing.Point(13, 16)
        Me.SogPanel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SogPanel.Name = "SogPanel"
        Me.SogPanel.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SogPanel.Size = New System.Drawing.Size(387, 160)
        Me.SogPanel.TabIndex = 76
        Me.SogPanel.TabStop = False
        Me.SogPanel.Text = "Søgekriterier"
        '
        'SogEmailPanel
        '
        Me.SogEmailPanel.Controls.Add(Me.SogEmailCHk)
        Me.SogEmailPanel.Controls.Add(Me.SogEmailCombo)
        Me.SogEmailPanel.Controls.Add(Me.Label11)
        Me.SogEmailPanel.Enabled = False
        Me.SogEmailPanel.Location = New System.Drawing.Point(7, 80)
        Me.SogEmailPanel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SogEmailPanel.Name = "SogEmailPanel"
        Me.SogEmailPanel.Size = New System.Drawing.Size(303, 38)
        Me.SogEmailPanel.TabIndex = 80
        '
        'SogEmailCHk
        '
        Me.SogEmailCHk.AutoSize = True
        Me.SogEmailCHk.Location = New System.Drawing.Point(1, 4)
        Me.SogEmailCHk.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SogEmailCHk.Name = "SogEmailCHk"
        Me.SogEmailCHk.Size = New System.Drawing.Size(68, 21)
        Me.SogEmailCHk.TabIndex = 75
        Me.SogEmailCHk.Text = "Email"
        Me.SogEmailCHk.UseVisualStyleBackColor = True
        '
        'SogEmailCombo
        '
        Me.SogEmailCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SogEmailCombo.FormattingEnabled = True
        Me.SogEmailCombo.Location = New System.Drawing.Point(167, 1)
        Me.SogEmailCombo.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SogEmailCombo.Name = "SogEmailCombo"
        Me.SogEmailCombo.Size = New System.Drawing.Size(128, 24)
        Me.SogEmailCombo.TabIndex = 76
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(97, 5)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(54, 16)
        Me.Label11.TabIndex = 77
        Me.Label11.Text = "Mappe:"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(104, 53)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(54, 16)
        Me.Label12.TabIndex = 79
        Me.Label12.Text = "Mappe:"
        '
        'SogBeskedMappeCombo
        '
        Me.SogBeskedMappeCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SogBeskedMappeCombo.FormattingEnabled = True
        Me.SogBeskedMappeCombo.Items.AddRange(New Object() {"Alle", "Indbakke", "Foretrukne", "Sendt", "Slettede"})
        Me.SogBeskedMappeCombo.Location = New System.Drawing.Point(173, 49)
        Me.SogBeskedMappeCombo.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SogBeskedMappeCombo.Name = "SogBeskedMappeCombo"
        Me.SogBeskedMappeCombo.Size = New System.Drawing.Size(128, 24)
        Me.SogBeskedMappeCombo.TabIndex = 78
        '
        'Sogbeskedchk
        '
        Me.Sogbeskedchk.AutoSize = True
        Me.Sogbeskedchk.Location = New System.Drawing.Point(8, 52)
        Me.Sogbeskedchk.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Sogbeskedchk.Name = "Sogbeskedchk"
        Me.Sogbeskedchk.Size = New System.Drawing.Size(93, 21)
        Me.Sogbeskedchk.TabIndex = 74
        Me.Sogbeskedchk.Text = "Beskeder"
        Me.Sogbeskedchk.UseVisualStyleBackColor = True
        '
        'SogNyhedCHK
        '
        Me.SogNyhedCHK.AutoSize = True
        Me.SogNyhedCHK.Checked = True
        Me.SogNyhedCHK.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SogNyhedCHK.Location = New System.Drawing.Point(8, 20)
        Me.SogNyhedCHK.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SogNyhedCHK.Name = "SogNyhedCHK"
        Me.SogNyhedCHK.Size = New System.Drawing.Size(86, 21)
        Me.SogNyhedCHK.TabIndex = 73
        Me.SogNyhedCHK.Text = "Nyheder"
        Me.SogNyhedCHK.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Sogstartlabel)
        Me.GroupBox1.Controls.Add(Me.Sogdateslut)
        Me.GroupBox1.Controls.Add(Me.Sogslutlabel)
        Me.GroupBox1.Controls.Add(Me.Sogdatestart)
        Me.GroupBox1.Controls.Add(Me.Sogbox)
        Me.GroupBox1.Controls.Add(Me.Sogknap)
        Me.GroupBox1.Controls.Add(Me.Sogeord)
        Me.GroupBox1.Location = New System.Drawing.Point(404, 16)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(275, 165)
        Me.GroupBox1.TabIndex = 75
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Søg"
        '
        'SeEgneIndlag
        '
        Me.SeEgneIndlag.Location = New System.Drawing.Point(492, 129)
        Me.SeEgneIndlag.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SeEgneIndlag.Name = "SeEgneIndlag"
        Me.SeEgneIndlag.Size = New System.Drawing.Size(147, 28)
        Me.SeEgneIndlag.TabIndex = 127
        Me.SeEgneIndlag.Text = "Se egne indlæg"
        Me.SeEgneIndlag.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SeEgneIndlag.UseVisualStyleBackColor = True
        Me.SeEgneIndlag.Visible = False
        '
        'Update_Egne_Nyheder
        '
        Me.Update_Egne_Nyheder.Interval = 600000
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Vedhaft_Panel_View
        '
        Me.Vedhaft_Panel_View.Controls.Add(Me.ListViewFiler)
        Me.Vedhaft_Panel_View.Location = New System.Drawing.Point(15, 404)
        Me.Vedhaft_Panel_View.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Vedhaft_Panel_View.Name = "Vedhaft_Panel_View"
        Me.Vedhaft_Panel_View.Size = New System.Drawing.Size(513, 122)
        Me.Vedhaft_Panel_View.TabIndex = 128
        '
        'ListViewFiler
        '
        Me.ListViewFiler.BackColor = System.Drawing.Color.Gainsboro
        Me.ListViewFiler.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListViewFiler.FullRowSelect = True
        Me.ListViewFiler.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListViewFiler.HideSelection = False
        Me.ListViewFiler.HoverSelection = True
        Me.ListViewFiler.Location = New System.Drawing.Point(4, -23)
        Me.ListViewFiler.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ListViewFiler.MultiSelect = False
        Me.ListViewFiler.Name = "ListViewFiler"
        Me.ListViewFiler.Size = New System.Drawing.Size(505, 119)
        Me.ListViewFiler.TabIndex = 1
        Me.ListViewFiler.UseCompatibleStateImageBehavior = False
        Me.ListViewFiler.View = System.Windows.Forms.View.Details
        '
        'EmailTop
        '
        Me.EmailTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.EmailTop.Controls.Add(Me.CcLabel)
        Me.EmailTop.Controls.Add(Me.Panel1)
        Me.EmailTop.Controls.Add(Me.KalenderPanel)
        Me.EmailTop.Controls.Add(Me.Panelsvar)
        Me.EmailTop.Controls.Add(Me.Email_Address)
        Me.EmailTop.Controls.Add(Me.VedhaftLabel)
        Me.EmailTop.Controls.Add(Me.EmailListView)
        Me.EmailTop.Controls.Add(Me.TilLabel)
        Me.EmailTop.Controls.Add(Me.FraLabel)
        Me.EmailTop.Controls.Add(Me.EmneLabel)
        Me.EmailTop.Location = New System.Drawing.Point(15, 165)
        Me.EmailTop.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.EmailTop.Name = "EmailTop"
        Me.EmailTop.Size = New System.Drawing.Size(605, 144)
        Me.EmailTop.TabIndex = 138
        Me.EmailTop.Visible = False
        '
        'CcLabel
        '
        Me.CcLabel.AutoSize = True
        Me.CcLabel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CcLabel.Location = New System.Drawing.Point(4, 63)
        Me.CcLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.CcLabel.Name = "CcLabel"
        Me.CcLabel.Size = New System.Drawing.Size(38, 20)
        Me.CcLabel.TabIndex = 16
        Me.CcLabel.Text = "Cc:"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.WindowText
        Me.Panel1.Location = New System.Drawing.Point(0, 143)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1367, 1)
        Me.Panel1.TabIndex = 5
        '
        'KalenderPanel
        '
        Me.KalenderPanel.Controls.Add(Me.Accepter_Kalender)
        Me.KalenderPanel.Controls.Add(Me.Afslaa_Kalender)
        Me.KalenderPanel.Location = New System.Drawing.Point(8, 105)
        Me.KalenderPanel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.KalenderPanel.Name = "KalenderPanel"
        Me.KalenderPanel.Size = New System.Drawing.Size(211, 33)
        Me.KalenderPanel.TabIndex = 15
        Me.KalenderPanel.Visible = False
        '
        'Accepter_Kalender
        '
        Me.Accepter_Kalender.Location = New System.Drawing.Point(1, 4)
        Me.Accepter_Kalender.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Accepter_Kalender.Name = "Accepter_Kalender"
        Me.Accepter_Kalender.Size = New System.Drawing.Size(100, 28)
        Me.Accepter_Kalender.TabIndex = 6
        Me.Accepter_Kalender.Text = "Acceptere"
        Me.Accepter_Kalender.UseVisualStyleBackColor = True
        '
        'Afslaa_Kalender
        '
        Me.Afslaa_Kalender.Location = New System.Drawing.Point(109, 4)
        Me.Afslaa_Kalender.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Afslaa_Kalender.Name = "Afslaa_Kalender"
        Me.Afslaa_Kalender.Size = New System.Drawing.Size(100, 28)
        Me.Afslaa_Kalender.TabIndex = 7
        Me.Afslaa_Kalender.Text = "Afslå"
        Me.Afslaa_Kalender.UseVisualStyleBackColor = True
        '
        'Panelsvar
        '
        Me.Panelsvar.Controls.Add(Me.SvarEmail)
        Me.Panelsvar.Controls.Add(Me.Forward_email)
        Me.Panelsvar.Controls.Add(Me.SvarAlleEmail)
        Me.Panelsvar.Location = New System.Drawing.Point(433, 101)
        Me.Panelsvar.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panelsvar.Name = "Panelsvar"
        Me.Panelsvar.Size = New System.Drawing.Size(176, 36)
        Me.Panelsvar.TabIndex = 14
        '
        'Email_Address
        '
        Me.Email_Address.AutoSize = True
        Me.Email_Address.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Email_Address.Location = New System.Drawing.Point(477, -1)
        Me.Email_Address.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Email_Address.Name = "Email_Address"
        Me.Email_Address.Size = New System.Drawing.Size(118, 35)
        Me.Email_Address.TabIndex = 8
        Me.Email_Address.Text = "Header"
        Me.Email_Address.Visible = False
        '
        'VedhaftLabel
        '
        Me.VedhaftLabel.AutoSize = True
        Me.VedhaftLabel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VedhaftLabel.ForeColor = System.Drawing.Color.Red
        Me.VedhaftLabel.Location = New System.Drawing.Point(4, 79)
        Me.VedhaftLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.VedhaftLabel.Name = "VedhaftLabel"
        Me.VedhaftLabel.Size = New System.Drawing.Size(174, 20)
        Me.VedhaftLabel.TabIndex = 4
        Me.VedhaftLabel.Text = "Vedhæftede filer:"
        '
        'EmailListView
        '
        Me.EmailListView.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EmailListView.HideSelection = False
        Me.EmailListView.Location = New System.Drawing.Point(8, 97)
        Me.EmailListView.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.EmailListView.Name = "EmailListView"
        Me.EmailListView.Size = New System.Drawing.Size(420, 48)
        Me.EmailListView.TabIndex = 3
        Me.EmailListView.UseCompatibleStateImageBehavior = False
        Me.EmailListView.View = System.Windows.Forms.View.List
        '
        'TilLabel
        '
        Me.TilLabel.AutoSize = True
        Me.TilLabel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TilLabel.Location = New System.Drawing.Point(4, 47)
        Me.TilLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.TilLabel.Name = "TilLabel"
        Me.TilLabel.Size = New System.Drawing.Size(29, 20)
        Me.TilLabel.TabIndex = 2
        Me.TilLabel.Text = "Til"
        '
        'FraLabel
        '
        Me.FraLabel.AutoSize = True
        Me.FraLabel.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraLabel.Location = New System.Drawing.Point(4, 27)
        Me.FraLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.FraLabel.Name = "FraLabel"
        Me.FraLabel.Size = New System.Drawing.Size(39, 22)
        Me.FraLabel.TabIndex = 1
        Me.FraLabel.Text = "Fra"
        '
        'EmneLabel
        '
        Me.EmneLabel.AutoSize = True
        Me.EmneLabel.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EmneLabel.Location = New System.Drawing.Point(3, 0)
        Me.EmneLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.EmneLabel.Name = "EmneLabel"
        Me.EmneLabel.Size = New System.Drawing.Size(96, 35)
        Me.EmneLabel.TabIndex = 0
        Me.EmneLabel.Text = "Emne"
        '
        'Emailcontainer
        '
        Me.Emailcontainer.Location = New System.Drawing.Point(1456, 319)
        Me.Emailcontainer.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Emailcontainer.Name = "Emailcontainer"
        '
        'Emailcontainer.Panel1
        '
        Me.Emailcontainer.Panel1.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Emailcontainer.Panel1.Controls.Add(Me.Mailpanel1)
        Me.Emailcontainer.Panel1.Controls.Add(Me.EmailTreeview)
        Me.Emailcontainer.Panel1MinSize = 0
        '
        'Emailcontainer.Panel2
        '
        Me.Emailcontainer.Panel2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Emailcontainer.Panel2.Controls.Add(Me.HentPanel)
        Me.Emailcontainer.Panel2.Controls.Add(Me.Email_ProgressBar)
        Me.Emailcontainer.Panel2.Controls.Add(Me.Nav_email)
        Me.Emailcontainer.Panel2.Controls.Add(Me.Slutmail)
        Me.Emailcontainer.Panel2.Controls.Add(Me.Startmail)
        Me.Emailcontainer.Panel2.Controls.Add(Me.EmailPanel)
        Me.Emailcontainer.Panel2.Controls.Add(Me.Tab)
        Me.Emailcontainer.Panel2.Controls.Add(Me.Waitlabel)
        Me.Emailcontainer.Panel2.Controls.Add(Me.EmailDGV)
        Me.Emailcontainer.Size = New System.Drawing.Size(1333, 855)
        Me.Emailcontainer.SplitterDistance = 327
        Me.Emailcontainer.SplitterWidth = 5
        Me.Emailcontainer.TabIndex = 139
        '
        'Mailpanel1
        '
        Me.Mailpanel1.Controls.Add(Me.Vidersend_besked)
        Me.Mailpanel1.Controls.Add(Me.TreeView11)
        Me.Mailpanel1.Controls.Add(Me.SvarKnap1)
        Me.Mailpanel1.Controls.Add(Me.SletmailKnap1)
        Me.Mailpanel1.Controls.Add(Me.NyBeskedKnap1)
        Me.Mailpanel1.Controls.Add(Me.SvarAlleKnap1)
        Me.Mailpanel1.Location = New System.Drawing.Point(4, -1)
        Me.Mailpanel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Mailpanel1.Name = "Mailpanel1"
        Me.Mailpanel1.Size = New System.Drawing.Size(164, 704)
        Me.Mailpanel1.TabIndex = 134
        Me.Mailpanel1.Visible = False
        '
        'TreeView11
        '
        Me.TreeView11.AllowDrop = True
        Me.TreeView11.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.TreeView11.HideSelection = False
        Me.TreeView11.Location = New System.Drawing.Point(4, 4)
        Me.TreeView11.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TreeView11.Name = "TreeView11"
        Me.TreeView11.Size = New System.Drawing.Size(153, 598)
        Me.TreeView11.TabIndex = 108
        '
        'EmailTreeview
        '
        Me.EmailTreeview.AllowDrop = True
        Me.EmailTreeview.HideSelection = False
        Me.EmailTreeview.Location = New System.Drawing.Point(4, 1)
        Me.EmailTreeview.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.EmailTreeview.Name = "EmailTreeview"
        Me.EmailTreeview.Size = New System.Drawing.Size(225, 426)
        Me.EmailTreeview.TabIndex = 133
        '
        'HentPanel
        '
        Me.HentPanel.BackColor = System.Drawing.SystemColors.Control
        Me.HentPanel.Controls.Add(Me.Hent_PM)
        Me.HentPanel.Controls.Add(Me.Label10)
        Me.HentPanel.Controls.Add(Me.Hent_email)
        Me.HentPanel.Location = New System.Drawing.Point(127, 489)
        Me.HentPanel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.HentPanel.Name = "HentPanel"
        Me.HentPanel.Size = New System.Drawing.Size(309, 27)
        Me.HentPanel.TabIndex = 147
        Me.HentPanel.Visible = False
        '
        'Hent_PM
        '
        Me.Hent_PM.AutoSize = True
        Me.Hent_PM.Location = New System.Drawing.Point(168, 4)
        Me.Hent_PM.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Hent_PM.Name = "Hent_PM"
        Me.Hent_PM.Size = New System.Drawing.Size(137, 21)
        Me.Hent_PM.TabIndex = 2
        Me.Hent_PM.Text = "Private beskeder"
        Me.Hent_PM.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(5, 5)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(74, 16)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "Vis ulæste:"
        '
        'Hent_email
        '
        Me.Hent_email.AutoSize = True
        Me.Hent_email.Location = New System.Drawing.Point(92, 4)
        Me.Hent_email.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Hent_email.Name = "Hent_email"
        Me.Hent_email.Size = New System.Drawing.Size(68, 21)
        Me.Hent_email.TabIndex = 0
        Me.Hent_email.Text = "Email"
        Me.Hent_email.UseVisualStyleBackColor = True
        '
        'Email_ProgressBar
        '
        Me.Email_ProgressBar.Location = New System.Drawing.Point(87, 80)
        Me.Email_ProgressBar.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Email_ProgressBar.Name = "Email_ProgressBar"
        Me.Email_ProgressBar.Size = New System.Drawing.Size(383, 28)
        Me.Email_ProgressBar.TabIndex = 117
        Me.Email_ProgressBar.Visible = False
        '
        'Nav_email
        '
        Me.Nav_email.Controls.Add(Me.Viser_email)
        Me.Nav_email.Controls.Add(Me.ComboBox3)
        Me.Nav_email.Controls.Add(Me.Label9)
        Me.Nav_email.Controls.Add(Me.Frem)
        Me.Nav_email.Location = New System.Drawing.Point(127, 523)
        Me.Nav_email.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Nav_email.Name = "Nav_email"
        Me.Nav_email.Size = New System.Drawing.Size(359, 31)
        Me.Nav_email.TabIndex = 144
        Me.Nav_email.Visible = False
        '
        'Viser_email
        '
        Me.Viser_email.AutoSize = True
        Me.Viser_email.Location = New System.Drawing.Point(179, 7)
        Me.Viser_email.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Viser_email.Name = "Viser_email"
        Me.Viser_email.Size = New System.Drawing.Size(56, 16)
        Me.Viser_email.TabIndex = 144
        Me.Viser_email.Text = "Label10"
        '
        'ComboBox3
        '
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Items.AddRange(New Object() {"10", "30", "50", "100"})
        Me.ComboBox3.Location = New System.Drawing.Point(61, 1)
        Me.ComboBox3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(60, 24)
        Me.ComboBox3.TabIndex = 141
        Me.ComboBox3.Text = "30"
        '
        'Slutmail
        '
        Me.Slutmail.Location = New System.Drawing.Point(29, 631)
        Me.Slutmail.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Slutmail.Name = "Slutmail"
        Me.Slutmail.Size = New System.Drawing.Size(132, 22)
        Me.Slutmail.TabIndex = 146
        Me.Slutmail.TabStop = False
        Me.Slutmail.Visible = False
        '
        'Startmail
        '
        Me.Startmail.Location = New System.Drawing.Point(29, 599)
        Me.Startmail.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Startmail.Name = "Startmail"
        Me.Startmail.Size = New System.Drawing.Size(132, 22)
        Me.Startmail.TabIndex = 145
        Me.Startmail.TabStop = False
        Me.Startmail.Visible = False
        '
        'EmailPanel
        '
        Me.EmailPanel.Controls.Add(Me.Slet_mail)
        Me.EmailPanel.Controls.Add(Me.Ny_Email)
        Me.EmailPanel.Location = New System.Drawing.Point(1, 33)
        Me.EmailPanel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.EmailPanel.Name = "EmailPanel"
        Me.EmailPanel.Size = New System.Drawing.Size(548, 28)
        Me.EmailPanel.TabIndex = 140
        Me.EmailPanel.Visible = False
        '
        'Tab
        '
        Me.Tab.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.Tab.Controls.Add(Me.Alle)
        Me.Tab.Controls.Add(Me.TabPage2)
        Me.Tab.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Tab.Location = New System.Drawing.Point(1, 4)
        Me.Tab.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Tab.Name = "Tab"
        Me.Tab.SelectedIndex = 0
        Me.Tab.Size = New System.Drawing.Size(711, 31)
        Me.Tab.TabIndex = 134
        Me.Tab.Visible = False
        '
        'Alle
        '
        Me.Alle.Location = New System.Drawing.Point(4, 28)
        Me.Alle.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Alle.Name = "Alle"
        Me.Alle.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Alle.Size = New System.Drawing.Size(703, 0)
        Me.Alle.TabIndex = 0
        Me.Alle.Text = "Alle"
        Me.Alle.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Location = New System.Drawing.Point(4, 28)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage2.Size = New System.Drawing.Size(703, 0)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Waitlabel
        '
        Me.Waitlabel.AutoSize = True
        Me.Waitlabel.Location = New System.Drawing.Point(-3, 129)
        Me.Waitlabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Waitlabel.Name = "Waitlabel"
        Me.Waitlabel.Size = New System.Drawing.Size(96, 16)
        Me.Waitlabel.TabIndex = 133
        Me.Waitlabel.Text = "Henter data......"
        Me.Waitlabel.Visible = False
        '
        'EmailDGV
        '
        Me.EmailDGV.AllowUserToAddRows = False
        Me.EmailDGV.AllowUserToDeleteRows = False
        Me.EmailDGV.AllowUserToResizeRows = False
        Me.EmailDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.EmailDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.EmailDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(238, Byte), Integer))
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.ScrollBar
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(238, Byte), Integer))
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.EmailDGV.DefaultCellStyle = DataGridViewCellStyle12
        Me.EmailDGV.Location = New System.Drawing.Point(1, 33)
        Me.EmailDGV.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.EmailDGV.Name = "EmailDGV"
        Me.EmailDGV.ReadOnly = True
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.EmailDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.EmailDGV.RowHeadersVisible = False
        Me.EmailDGV.RowHeadersWidth = 62
        Me.EmailDGV.RowTemplate.Height = 40
        Me.EmailDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.EmailDGV.Size = New System.Drawing.Size(1244, 351)
        Me.EmailDGV.TabIndex = 132
        '
        'Last_tekstbox
        '
        Me.Last_tekstbox.Location = New System.Drawing.Point(1431, 55)
        Me.Last_tekstbox.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Last_tekstbox.Multiline = True
        Me.Last_tekstbox.Name = "Last_tekstbox"
        Me.Last_tekstbox.ReadOnly = True
        Me.Last_tekstbox.Size = New System.Drawing.Size(132, 133)
        Me.Last_tekstbox.TabIndex = 140
        Me.Last_tekstbox.Visible = False
        '
        'SvarbeskedPanel
        '
        Me.SvarbeskedPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SvarbeskedPanel.Controls.Add(Me.Vidersend_besked1)
        Me.SvarbeskedPanel.Controls.Add(Me.SvarKnap2)
        Me.SvarbeskedPanel.Controls.Add(Me.SvarAlleKnap2)
        Me.SvarbeskedPanel.Location = New System.Drawing.Point(320, 111)
        Me.SvarbeskedPanel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SvarbeskedPanel.Name = "SvarbeskedPanel"
        Me.SvarbeskedPanel.Size = New System.Drawing.Size(172, 47)
        Me.SvarbeskedPanel.TabIndex = 143
        Me.SvarbeskedPanel.Visible = False
        '
        'FileSystemWatcher1
        '
        Me.FileSystemWatcher1.EnableRaisingEvents = True
        Me.FileSystemWatcher1.NotifyFilter = System.IO.NotifyFilters.FileName
        Me.FileSystemWatcher1.SynchronizingObject = Me
        '
        'TimerEmailEnable
        '
        Me.TimerEmailEnable.Interval = 1000
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.LawnGreen
        Me.Button1.Location = New System.Drawing.Point(21, 95)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(151, 43)
        Me.Button1.TabIndex = 144
        Me.Button1.Text = "Spørgeskema"
        Me.Button1.UseVisualStyleBackColor = False
        Me.Button1.Visible = False
        '
        'Sysbakke
        '
        Me.Sysbakke.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.Sysbakke.BalloonTipText = "Du har ulæste beskeder"
        Me.Sysbakke.BalloonTipTitle = "NorneTix"
        Me.Sysbakke.Icon = CType(resources.GetObject("Sysbakke.Icon"), System.Drawing.Icon)
        Me.Sysbakke.Tag = New System.Drawing.Point(0, 0)
        Me.Sysbakke.Text = "NorneTix."
        '
        'ArbejdsplanerMenu
        '
        Me.ArbejdsplanerMenu.Dock = System.Windows.Forms.DockStyle.None
        Me.ArbejdsplanerMenu.GripMargin = New System.Windows.Forms.Padding(2, 2, 0, 2)
        Me.ArbejdsplanerMenu.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ArbejdsplanerMenu.Location = New System.Drawing.Point(16, 55)
        Me.ArbejdsplanerMenu.Name = "ArbejdsplanerMenu"
        Me.ArbejdsplanerMenu.Padding = New System.Windows.Forms.Padding(8, 1, 0, 1)
        Me.ArbejdsplanerMenu.Size = New System.Drawing.Size(202, 24)
        Me.ArbejdsplanerMenu.TabIndex = 145
        Me.ArbejdsplanerMenu.Text = "MenuStrip2"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(15, 37)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(127, 16)
        Me.Label13.TabIndex = 146
        Me.Label13.Text = "Mine arbejdsplaner:"
        '
        'Nyheder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.ClientSize = New System.Drawing.Size(2246, 1142)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.ArbejdsplanerMenu)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.SvarbeskedPanel)
        Me.Controls.Add(Me.Last_tekstbox)
        Me.Controls.Add(Me.GroupPanelsog)
        Me.Controls.Add(Me.SeEgneIndlag)
        Me.Controls.Add(Me.enmanedalt)
        Me.Controls.Add(Me.enmaned)
        Me.Controls.Add(Me.Emailcontainer)
        Me.Controls.Add(Me.EmailTop)
        Me.Controls.Add(Me.Vedhaft_Panel_View)
        Me.Controls.Add(Me.SkrivEnPanel)
        Me.Controls.Add(Me.GroupPanelskriv)
        Me.Controls.Add(Me.KnapPanel3)
        Me.Controls.Add(Me.Knappanel2)
        Me.Controls.Add(Me.Knappanel1)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.Log)
        Me.Controls.Add(Me.Foretruknebox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.Nyheder_Afd_combo)
        Me.Controls.Add(Me.Last)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.MailKat)
        Me.Controls.Add(Me.MailTag)
        Me.Controls.Add(Me.Timeroutbutton)
        Me.Controls.Add(Me.Label3)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "Nyheder"
        Me.Text = "Nyheder"
        CType(Me.DGVFiler, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Slet_mail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ny_Email, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SvarEmail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Forward_email, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SvarAlleEmail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.SkrivEndgv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SkrivEnTil, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Knappanel1.ResumeLayout(False)
        Me.Knappanel2.ResumeLayout(False)
        Me.SkrivNyhederPanel.ResumeLayout(False)
        Me.SkrivNyhederPanel.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupPanelskriv.ResumeLayout(False)
        Me.GroupPanelskriv.PerformLayout()
        Me.toolStrip1.ResumeLayout(False)
        Me.toolStrip1.PerformLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Vedhaft_Panel_Upload.ResumeLayout(False)
        Me.Vedhaft_Panel_Upload.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SkrivEnPanel.ResumeLayout(False)
        Me.SkrivEnPanel.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KnapPanel3.ResumeLayout(False)
        Me.GroupPanelsog.ResumeLayout(False)
        Me.GroupPanelsog.PerformLayout()
        Me.SogPanel.ResumeLayout(False)
        Me.SogPanel.PerformLayout()
        Me.SogEmailPanel.ResumeLayout(False)
        Me.SogEmailPanel.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Vedhaft_Panel_View.ResumeLayout(False)
        Me.EmailTop.ResumeLayout(False)
        Me.EmailTop.PerformLayout()
        Me.KalenderPanel.ResumeLayout(False)
        Me.Panelsvar.ResumeLayout(False)
        Me.Emailcontainer.Panel1.ResumeLayout(False)
        Me.Emailcontainer.Panel2.ResumeLayout(False)
        Me.Emailcontainer.Panel2.PerformLayout()
        CType(Me.Emailcontainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Emailcontainer.ResumeLayout(False)
        Me.Mailpanel1.ResumeLayout(False)
        Me.HentPanel.ResumeLayout(False)
        Me.HentPanel.PerformLayout()
        Me.Nav_email.ResumeLayout(False)
        Me.Nav_email.PerformLayout()
        Me.EmailPanel.ResumeLayout(False)
        Me.Tab.ResumeLayout(False)
        CType(Me.EmailDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SvarbeskedPanel.ResumeLayout(False)
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
