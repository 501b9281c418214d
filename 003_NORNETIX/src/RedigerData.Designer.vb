Partial Class RedigerData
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RedigerData))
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
        Me.Navn = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Adresse = New System.Windows.Forms.TextBox()
        Me.PostBy = New System.Windows.Forms.TextBox()
        Me.Tlffast = New System.Windows.Forms.TextBox()
        Me.Tlfmob = New System.Windows.Forms.TextBox()
        Me.Lokal = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Email = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Ini = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Brugernavn = New System.Windows.Forms.TextBox()
        Me.Password = New System.Windows.Forms.TextBox()
        Me.Password1 = New System.Windows.Forms.TextBox()
        Me.Lnej = New System.Windows.Forms.RadioButton()
        Me.Lja = New System.Windows.Forms.RadioButton()
        Me.bnej = New System.Windows.Forms.RadioButton()
        Me.Bja = New System.Windows.Forms.RadioButton()
        Me.timer = New System.Windows.Forms.NumericUpDown()
        Me.min = New System.Windows.Forms.NumericUpDown()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Anuller = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Mobnr = New System.Windows.Forms.RadioButton()
        Me.Fastnr = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Ansat3 = New System.Windows.Forms.RadioButton()
        Me.Ansat1 = New System.Windows.Forms.RadioButton()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Pro = New System.Windows.Forms.ComboBox()
        Me.Afd = New System.Windows.Forms.ComboBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Filknap = New System.Windows.Forms.Button()
        Me.Filupload = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Slet_fra_plan = New System.Windows.Forms.Button()
        Me.Ansat_Oversigt = New System.Windows.Forms.ListView()
        Me.Opret_Ny_Periode = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.btnPlustid = New System.Windows.Forms.Button()
        Me.DelestillingButton = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.PerioderSD = New System.Windows.Forms.Button()
        Me.AddSymbol = New System.Windows.Forms.Button()
        Me.SymbolDGV = New System.Windows.Forms.DataGridView()
        Me.ID_Fejl = New System.Windows.Forms.TextBox()
        Me.Personale = New System.Windows.Forms.DataGridView()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.CPR = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Emailexch = New System.Windows.Forms.TextBox()
        Me.ReSendPass = New System.Windows.Forms.Button()
        Me.paaroerendelabel = New System.Windows.Forms.LinkLabel()
        Me.SymbolPanel = New System.Windows.Forms.Panel()
        Me.RetteSymbolString = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.SymbolText = New System.Windows.Forms.TextBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.SymbolAlleFunktionerCheckbox = New System.Windows.Forms.CheckBox()
        Me.SymbolListBox = New System.Windows.Forms.CheckedListBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Titel = New System.Windows.Forms.TextBox()
        Me.TextBoxCPR = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.FatherID_tjek = New System.Windows.Forms.TextBox()
        Me.ID_tjek = New System.Windows.Forms.TextBox()
        Me.UserID_tjek = New System.Windows.Forms.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Tjnr = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.CheckboxImport = New System.Windows.Forms.CheckBox()
        Me.NedskrivSHCheckbox = New System.Windows.Forms.CheckBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.NormtidComboBox = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.OverenskomstCombo = New System.Windows.Forms.ComboBox()
        Me.Normtimer_antal = New System.Windows.Forms.TextBox()
        Me.Normtimer = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Tjenestenummer = New System.Windows.Forms.TextBox()
        Me.Opret_periode = New System.Windows.Forms.Label()
        Me.Slet_periode = New System.Windows.Forms.Button()
        Me.Opret_Ny_Periode_OK = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Vikar_new = New System.Windows.Forms.CheckBox()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Fast = New System.Windows.Forms.CheckBox()
        Me.Timeloenned = New System.Windows.Forms.CheckBox()
        Me.Seegen = New System.Windows.Forms.RadioButton()
        Me.Seaktive = New System.Windows.Forms.RadioButton()
        Me.Se3 = New System.Windows.Forms.RadioButton()
        Me.Filternavn = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.GemOgLuk = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        Me.PanelWR = New System.Windows.Forms.Panel()
        Me.NyLinieRegler = New System.Windows.Forms.Button()
        Me.CancelReglerDato = New System.Windows.Forms.Button()
        Me.GemRegelerDato = New System.Windows.Forms.Button()
        Me.DGVWRTime = New System.Windows.Forms.DataGridView()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Panelknap1 = New System.Windows.Forms.Panel()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.ComboBoxGrupper = New System.Windows.Forms.ComboBox()
        Me.Fast2 = New System.Windows.Forms.CheckBox()
        Me.Timeloenned2 = New System.Windows.Forms.CheckBox()
        Me.Filternavn2 = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.DataGridViewATR = New System.Windows.Forms.DataGridView()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.MonthCalendar2 = New System.Windows.Forms.MonthCalendar()
        Me.PanelSTP = New System.Windows.Forms.Panel()
        Me.NyLinieSTP = New System.Windows.Forms.Button()
        Me.CancelSTP = New System.Windows.Forms.Button()
        Me.GemSTP = New System.Windows.Forms.Button()
        Me.DGVSTP = New System.Windows.Forms.DataGridView()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.ComboBoxGrupper2 = New System.Windows.Forms.ComboBox()
        Me.Fast3 = New System.Windows.Forms.CheckBox()
        Me.Timeloenned3 = New System.Windows.Forms.CheckBox()
        Me.Filternavn3 = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.DataGridViewSTP = New System.Windows.Forms.DataGridView()
        CType(Me.timer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.min, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.SymbolDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Personale, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.SymbolPanel.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.PanelWR.SuspendLayout()
        CType(Me.DGVWRTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        Me.Panelknap1.SuspendLayout()
        CType(Me.DataGridViewATR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.PanelSTP.SuspendLayout()
        CType(Me.DGVSTP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox8.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.DataGridViewSTP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Navn
        '
        Me.Navn.BackColor = System.Drawing.Color.Yellow
        Me.Navn.Location = New System.Drawing.Point(92, 54)
        Me.Navn.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Navn.MaxLength = 140
        Me.Navn.Name = "Navn"
        Me.Navn.Size = New System.Drawing.Size(352, 26)
        Me.Navn.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(28, 58)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Navn:"
        '
        'Adresse
        '
        Me.Adresse.Location = New System.Drawing.Point(92, 95)
        Me.Adresse.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Adresse.MaxLength = 140
        Me.Adresse.Name = "Adresse"
        Me.Adresse.Size = New System.Drawing.Size(352, 26)
        Me.Adresse.TabIndex = 2
        '
        'PostBy
        '
        Me.PostBy.Location = New System.Drawing.Point(92, 135)
        Me.PostBy.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PostBy.MaxLength = 140
        Me.PostBy.Name = "PostBy"
        Me.PostBy.Size = New System.Drawing.Size(352, 26)
        Me.PostBy.TabIndex = 3
        '
        'Tlffast
        '
        Me.Tlffast.Location = New System.Drawing.Point(92, 178)
        Me.Tlffast.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tlffast.MaxLength = 50
        Me.Tlffast.Name = "Tlffast"
        Me.Tlffast.Size = New System.Drawing.Size(196, 26)
        Me.Tlffast.TabIndex = 4
        '
        'Tlfmob
        '
        Me.Tlfmob.Location = New System.Drawing.Point(92, 218)
        Me.Tlfmob.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tlfmob.MaxLength = 50
        Me.Tlfmob.Name = "Tlfmob"
        Me.Tlfmob.Size = New System.Drawing.Size(196, 26)
        Me.Tlfmob.TabIndex = 5
        '
        'Lokal
        '
        Me.Lokal.Location = New System.Drawing.Point(92, 260)
        Me.Lokal.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Lokal.MaxLength = 50
        Me.Lokal.Name = "Lokal"
        Me.Lokal.Size = New System.Drawing.Size(196, 26)
        Me.Lokal.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 100)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 20)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Adresse:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 140)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(67, 20)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Post/By:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(20, 182)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 20)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Tlf App:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 222)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(69, 20)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Tlf mob.:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 265)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(73, 20)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Lokal nr.:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(30, 305)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(52, 20)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Email:"
        '
        'Email
        '
        Me.Email.Location = New System.Drawing.Point(92, 300)
        Me.Email.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Email.MaxLength = 140
        Me.Email.Name = "Email"
        Me.Email.Size = New System.Drawing.Size(352, 26)
        Me.Email.TabIndex = 7
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Yellow
        Me.Button1.Location = New System.Drawing.Point(735, 702)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(172, 35)
        Me.Button1.TabIndex = 18
        Me.Button1.Text = "Gem"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(32, 18)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(50, 20)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Initial:"
        '
        'Ini
        '
        Me.Ini.BackColor = System.Drawing.Color.Yellow
        Me.Ini.Location = New System.Drawing.Point(92, 14)
        Me.Ini.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Ini.MaxLength = 40
        Me.Ini.Name = "Ini"
        Me.Ini.Size = New System.Drawing.Size(152, 26)
        Me.Ini.TabIndex = 0
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(534, 18)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(95, 20)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "Brugernavn:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(548, 58)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(82, 20)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "Password:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(550, 146)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(78, 20)
        Me.Label11.TabIndex = 19
        Me.Label11.Text = "Ledelsen:"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(542, 102)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(0, 20)
        Me.Label12.TabIndex = 20
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(501, 198)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(128, 20)
        Me.Label13.TabIndex = 21
        Me.Label13.Text = "Beredskabsplan:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(429, 242)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(201, 20)
        Me.Label14.TabIndex = 22
        Me.Label14.Text = "Tidsforbrug til mødt på afd.:"
        '
        'Brugernavn
        '
        Me.Brugernavn.BackColor = System.Drawing.Color.Yellow
        Me.Brugernavn.Location = New System.Drawing.Point(639, 14)
        Me.Brugernavn.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Brugernavn.MaxLength = 140
        Me.Brugernavn.Name = "Brugernavn"
        Me.Brugernavn.Size = New System.Drawing.Size(148, 26)
        Me.Brugernavn.TabIndex = 8
        '
        'Password
        '
        Me.Password.Location = New System.Drawing.Point(639, 54)
        Me.Password.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Password.MaxLength = 140
        Me.Password.Name = "Password"
        Me.Password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Password.Size = New System.Drawing.Size(148, 26)
        Me.Password.TabIndex = 9
        '
        'Password1
        '
        Me.Password1.Location = New System.Drawing.Point(639, 92)
        Me.Password1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Password1.MaxLength = 140
        Me.Password1.Name = "Password1"
        Me.Password1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Password1.Size = New System.Drawing.Size(148, 26)
        Me.Password1.TabIndex = 10
        '
        'Lnej
        '
        Me.Lnej.AccessibleName = ""
        Me.Lnej.BackColor = System.Drawing.Color.Yellow
        Me.Lnej.Location = New System.Drawing.Point(9, 20)
        Me.Lnej.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Lnej.Name = "Lnej"
        Me.Lnej.Size = New System.Drawing.Size(62, 26)
        Me.Lnej.TabIndex = 11
        Me.Lnej.Text = "Nej"
        Me.Lnej.UseVisualStyleBackColor = False
        '
        'Lja
        '
        Me.Lja.AutoSize = True
        Me.Lja.BackColor = System.Drawing.Color.Yellow
        Me.Lja.Location = New System.Drawing.Point(80, 20)
        Me.Lja.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Lja.Name = "Lja"
        Me.Lja.Size = New System.Drawing.Size(44, 24)
        Me.Lja.TabIndex = 12
        Me.Lja.Tag = ""
        Me.Lja.Text = "Ja"
        Me.Lja.UseVisualStyleBackColor = False
        '
        'bnej
        '
        Me.bnej.AutoSize = True
        Me.bnej.BackColor = System.Drawing.Color.Yellow
        Me.bnej.Location = New System.Drawing.Point(9, 18)
        Me.bnej.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.bnej.Name = "bnej"
        Me.bnej.Size = New System.Drawing.Size(50, 24)
        Me.bnej.TabIndex = 13
        Me.bnej.Text = "Nej"
        Me.bnej.UseVisualStyleBackColor = False
        '
        'Bja
        '
        Me.Bja.AutoSize = True
        Me.Bja.BackColor = System.Drawing.Color.Yellow
        Me.Bja.Location = New System.Drawing.Point(80, 18)
        Me.Bja.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Bja.Name = "Bja"
        Me.Bja.Size = New System.Drawing.Size(44, 24)
        Me.Bja.TabIndex = 14
        Me.Bja.Text = "Ja"
        Me.Bja.UseVisualStyleBackColor = False
        '
        'timer
        '
        Me.timer.Location = New System.Drawing.Point(638, 240)
        Me.timer.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.timer.Name = "timer"
        Me.timer.Size = New System.Drawing.Size(45, 26)
        Me.timer.TabIndex = 15
        '
        'min
        '
        Me.min.Location = New System.Drawing.Point(710, 240)
        Me.min.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.min.Name = "min"
        Me.min.Size = New System.Drawing.Size(62, 26)
        Me.min.TabIndex = 16
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(680, 242)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(18, 20)
        Me.Label15.TabIndex = 32
        Me.Label15.Text = "T"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(780, 242)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(38, 20)
        Me.Label16.TabIndex = 33
        Me.Label16.Text = "Min."
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(528, 98)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(102, 20)
        Me.Label17.TabIndex = 34
        Me.Label17.Text = "Gentag Pass"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.Lnej)
        Me.GroupBox1.Controls.Add(Me.Lja)
        Me.GroupBox1.Location = New System.Drawing.Point(639, 122)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Size = New System.Drawing.Size(150, 55)
        Me.GroupBox1.TabIndex = 35
        Me.GroupBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.bnej)
        Me.GroupBox2.Controls.Add(Me.Bja)
        Me.GroupBox2.Location = New System.Drawing.Point(639, 178)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox2.Size = New System.Drawing.Size(150, 54)
        Me.GroupBox2.TabIndex = 36
        Me.GroupBox2.TabStop = False
        '
        'Anuller
        '
        Me.Anuller.Location = New System.Drawing.Point(916, 702)
        Me.Anuller.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Anuller.Name = "Anuller"
        Me.Anuller.Size = New System.Drawing.Size(112, 35)
        Me.Anuller.TabIndex = 19
        Me.Anuller.Text = "Annuller"
        Me.Anuller.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.Mobnr)
        Me.GroupBox3.Controls.Add(Me.Fastnr)
        Me.GroupBox3.Location = New System.Drawing.Point(298, 165)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox3.Size = New System.Drawing.Size(130, 86)
        Me.GroupBox3.TabIndex = 42
        Me.GroupBox3.TabStop = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(33, 48)
        Me.Label19.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(82, 20)
        Me.Label19.TabIndex = 3
        Me.Label19.Text = "opkaldsnr."
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(34, 26)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(91, 20)
        Me.Label18.TabIndex = 2
        Me.Label18.Text = "Foretrukne "
        '
        'Mobnr
        '
        Me.Mobnr.AutoSize = True
        Me.Mobnr.Location = New System.Drawing.Point(3, 58)
        Me.Mobnr.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Mobnr.Name = "Mobnr"
        Me.Mobnr.Size = New System.Drawing.Size(14, 13)
        Me.Mobnr.TabIndex = 1
        Me.Mobnr.TabStop = True
        Me.Mobnr.UseVisualStyleBackColor = True
        '
        'Fastnr
        '
        Me.Fastnr.AutoSize = True
        Me.Fastnr.Location = New System.Drawing.Point(3, 20)
        Me.Fastnr.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Fastnr.Name = "Fastnr"
        Me.Fastnr.Size = New System.Drawing.Size(14, 13)
        Me.Fastnr.TabIndex = 0
        Me.Fastnr.TabStop = True
        Me.Fastnr.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Ansat3)
        Me.GroupBox4.Controls.Add(Me.Ansat1)
        Me.GroupBox4.Location = New System.Drawing.Point(34, 629)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox4.Size = New System.Drawing.Size(729, 46)
        Me.GroupBox4.TabIndex = 44
        Me.GroupBox4.TabStop = False
        '
        'Ansat3
        '
        Me.Ansat3.AutoSize = True
        Me.Ansat3.Location = New System.Drawing.Point(198, 14)
        Me.Ansat3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Ansat3.Name = "Ansat3"
        Me.Ansat3.Size = New System.Drawing.Size(101, 24)
        Me.Ansat3.TabIndex = 2
        Me.Ansat3.Text = "Ikke ansat"
        Me.Ansat3.UseVisualStyleBackColor = True
        '
        'Ansat1
        '
        Me.Ansat1.AutoSize = True
        Me.Ansat1.Checked = True
        Me.Ansat1.Location = New System.Drawing.Point(14, 14)
        Me.Ansat1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Ansat1.Name = "Ansat1"
        Me.Ansat1.Size = New System.Drawing.Size(151, 24)
        Me.Ansat1.TabIndex = 0
        Me.Ansat1.TabStop = True
        Me.Ansat1.Text = "Ansat på afdeling"
        Me.Ansat1.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(44, 362)
        Me.Label21.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(38, 20)
        Me.Label21.TabIndex = 45
        Me.Label21.Text = "Bet:"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(44, 402)
        Me.Label22.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(38, 20)
        Me.Label22.TabIndex = 46
        Me.Label22.Text = "Afd:"
        '
        'Pro
        '
        Me.Pro.BackColor = System.Drawing.Color.Yellow
        Me.Pro.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Pro.FormattingEnabled = True
        Me.Pro.Location = New System.Drawing.Point(92, 358)
        Me.Pro.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Pro.Name = "Pro"
        Me.Pro.Size = New System.Drawing.Size(266, 28)
        Me.Pro.TabIndex = 47
        '
        'Afd
        '
        Me.Afd.BackColor = System.Drawing.Color.Yellow
        Me.Afd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Afd.FormattingEnabled = True
        Me.Afd.Location = New System.Drawing.Point(92, 398)
        Me.Afd.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd.Name = "Afd"
        Me.Afd.Size = New System.Drawing.Size(180, 28)
        Me.Afd.TabIndex = 48
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(470, 362)
        Me.Label27.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(42, 20)
        Me.Label27.TabIndex = 98
        Me.Label27.Text = "Titel:"
        '
        'Filknap
        '
        Me.Filknap.Location = New System.Drawing.Point(832, 265)
        Me.Filknap.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Filknap.Name = "Filknap"
        Me.Filknap.Size = New System.Drawing.Size(147, 35)
        Me.Filknap.TabIndex = 101
        Me.Filknap.Text = "Nyt billede ..."
        Me.Filknap.UseVisualStyleBackColor = True
        '
        'Filupload
        '
        Me.Filupload.Location = New System.Drawing.Point(832, 302)
        Me.Filupload.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Filupload.Name = "Filupload"
        Me.Filupload.ReadOnly = True
        Me.Filupload.Size = New System.Drawing.Size(146, 26)
        Me.Filupload.TabIndex = 102
        Me.Filupload.Visible = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Slet_fra_plan
        '
        Me.Slet_fra_plan.Location = New System.Drawing.Point(418, 155)
        Me.Slet_fra_plan.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Slet_fra_plan.Name = "Slet_fra_plan"
        Me.Slet_fra_plan.Size = New System.Drawing.Size(177, 35)
        Me.Slet_fra_plan.TabIndex = 105
        Me.Slet_fra_plan.Text = "Fjern ID fra plan ...."
        Me.Slet_fra_plan.UseVisualStyleBackColor = True
        '
        'Ansat_Oversigt
        '
        Me.Ansat_Oversigt.BackColor = System.Drawing.Color.Gainsboro
        Me.Ansat_Oversigt.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Ansat_Oversigt.FullRowSelect = True
        Me.Ansat_Oversigt.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.Ansat_Oversigt.HideSelection = False
        Me.Ansat_Oversigt.HoverSelection = True
        Me.Ansat_Oversigt.Location = New System.Drawing.Point(9, 22)
        Me.Ansat_Oversigt.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Ansat_Oversigt.MultiSelect = False
        Me.Ansat_Oversigt.Name = "Ansat_Oversigt"
        Me.Ansat_Oversigt.Size = New System.Drawing.Size(738, 132)
        Me.Ansat_Oversigt.TabIndex = 6
        Me.Ansat_Oversigt.UseCompatibleStateImageBehavior = False
        Me.Ansat_Oversigt.View = System.Windows.Forms.View.Details
        '
        'Opret_Ny_Periode
        '
        Me.Opret_Ny_Periode.Location = New System.Drawing.Point(268, 155)
        Me.Opret_Ny_Periode.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Opret_Ny_Periode.Name = "Opret_Ny_Periode"
        Me.Opret_Ny_Periode.Size = New System.Drawing.Size(146, 35)
        Me.Opret_Ny_Periode.TabIndex = 109
        Me.Opret_Ny_Periode.Text = "Opret ny periode"
        Me.Opret_Ny_Periode.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.btnPlustid)
        Me.GroupBox5.Controls.Add(Me.DelestillingButton)
        Me.GroupBox5.Controls.Add(Me.Button7)
        Me.GroupBox5.Controls.Add(Me.PerioderSD)
        Me.GroupBox5.Controls.Add(Me.AddSymbol)
        Me.GroupBox5.Controls.Add(Me.SymbolDGV)
        Me.GroupBox5.Controls.Add(Me.Ansat_Oversigt)
        Me.GroupBox5.Controls.Add(Me.Slet_fra_plan)
        Me.GroupBox5.Controls.Add(Me.Opret_Ny_Periode)
        Me.GroupBox5.Location = New System.Drawing.Point(15, 440)
        Me.GroupBox5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox5.Size = New System.Drawing.Size(998, 191)
        Me.GroupBox5.TabIndex = 110
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Arbejdsplan"
        '
        'btnPlustid
        '
        Me.btnPlustid.BackColor = System.Drawing.SystemColors.Menu
        Me.btnPlustid.Location = New System.Drawing.Point(165, 155)
        Me.btnPlustid.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnPlustid.Name = "btnPlustid"
        Me.btnPlustid.Size = New System.Drawing.Size(94, 35)
        Me.btnPlustid.TabIndex = 123
        Me.btnPlustid.Text = "Plustid"
        Me.btnPlustid.UseVisualStyleBackColor = False
        '
        'DelestillingButton
        '
        Me.DelestillingButton.Enabled = False
        Me.DelestillingButton.Location = New System.Drawing.Point(603, 155)
        Me.DelestillingButton.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.DelestillingButton.Name = "DelestillingButton"
        Me.DelestillingButton.Size = New System.Drawing.Size(194, 35)
        Me.DelestillingButton.TabIndex = 122
        Me.DelestillingButton.Text = "Delestilling..."
        Me.DelestillingButton.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(124, 0)
        Me.Button7.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(242, 32)
        Me.Button7.TabIndex = 121
        Me.Button7.Text = "Converter koder til afsnit og Tjnr"
        Me.Button7.UseVisualStyleBackColor = True
        Me.Button7.Visible = False
        '
        'PerioderSD
        '
        Me.PerioderSD.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PerioderSD.Location = New System.Drawing.Point(9, 155)
        Me.PerioderSD.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PerioderSD.Name = "PerioderSD"
        Me.PerioderSD.Size = New System.Drawing.Size(147, 35)
        Me.PerioderSD.TabIndex = 112
        Me.PerioderSD.Text = "SD-Løn perioder"
        Me.PerioderSD.UseVisualStyleBackColor = False
        Me.PerioderSD.Visible = False
        '
        'AddSymbol
        '
        Me.AddSymbol.Location = New System.Drawing.Point(818, 155)
        Me.AddSymbol.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.AddSymbol.Name = "AddSymbol"
        Me.AddSymbol.Size = New System.Drawing.Size(112, 35)
        Me.AddSymbol.TabIndex = 111
        Me.AddSymbol.Text = "Nyt symbol..."
        Me.AddSymbol.UseVisualStyleBackColor = True
        '
        'SymbolDGV
        '
        Me.SymbolDGV.AllowUserToAddRows = False
        Me.SymbolDGV.AllowUserToDeleteRows = False
        Me.SymbolDGV.AllowUserToOrderColumns = True
        Me.SymbolDGV.AllowUserToResizeColumns = False
        Me.SymbolDGV.AllowUserToResizeRows = False
        Me.SymbolDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SymbolDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.SymbolDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.SymbolDGV.ColumnHeadersVisible = False
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SymbolDGV.DefaultCellStyle = DataGridViewCellStyle2
        Me.SymbolDGV.Location = New System.Drawing.Point(770, 22)
        Me.SymbolDGV.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SymbolDGV.Name = "SymbolDGV"
        Me.SymbolDGV.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SymbolDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.SymbolDGV.RowHeadersVisible = False
        Me.SymbolDGV.RowHeadersWidth = 62
        Me.SymbolDGV.Size = New System.Drawing.Size(213, 132)
        Me.SymbolDGV.TabIndex = 110
        '
        'ID_Fejl
        '
        Me.ID_Fejl.BackColor = System.Drawing.Color.Red
        Me.ID_Fejl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ID_Fejl.Location = New System.Drawing.Point(252, 12)
        Me.ID_Fejl.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ID_Fejl.Multiline = True
        Me.ID_Fejl.Name = "ID_Fejl"
        Me.ID_Fejl.Size = New System.Drawing.Size(412, 138)
        Me.ID_Fejl.TabIndex = 111
        Me.ID_Fejl.Visible = False
        '
        'Personale
        '
        Me.Personale.AllowUserToAddRows = False
        Me.Personale.AllowUserToDeleteRows = False
        Me.Personale.AllowUserToResizeColumns = False
        Me.Personale.AllowUserToResizeRows = False
        Me.Personale.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Personale.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.Personale.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Personale.DefaultCellStyle = DataGridViewCellStyle5
        Me.Personale.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.Personale.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Personale.Location = New System.Drawing.Point(9, 122)
        Me.Personale.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Personale.MultiSelect = False
        Me.Personale.Name = "Personale"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Personale.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.Personale.RowHeadersVisible = False
        Me.Personale.RowHeadersWidth = 62
        Me.Personale.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Personale.Size = New System.Drawing.Size(342, 625)
        Me.Personale.TabIndex = 112
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.ComboBox2)
        Me.Panel3.Controls.Add(Me.Label35)
        Me.Panel3.Controls.Add(Me.Button6)
        Me.Panel3.Controls.Add(Me.CPR)
        Me.Panel3.Controls.Add(Me.Label34)
        Me.Panel3.Controls.Add(Me.Emailexch)
        Me.Panel3.Controls.Add(Me.ReSendPass)
        Me.Panel3.Controls.Add(Me.paaroerendelabel)
        Me.Panel3.Controls.Add(Me.SymbolPanel)
        Me.Panel3.Controls.Add(Me.GroupBox5)
        Me.Panel3.Controls.Add(Me.Label8)
        Me.Panel3.Controls.Add(Me.ID_Fejl)
        Me.Panel3.Controls.Add(Me.GroupBox4)
        Me.Panel3.Controls.Add(Me.Navn)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Controls.Add(Me.Filknap)
        Me.Panel3.Controls.Add(Me.Adresse)
        Me.Panel3.Controls.Add(Me.Filupload)
        Me.Panel3.Controls.Add(Me.Tlffast)
        Me.Panel3.Controls.Add(Me.PictureBox1)
        Me.Panel3.Controls.Add(Me.Tlfmob)
        Me.Panel3.Controls.Add(Me.Lokal)
        Me.Panel3.Controls.Add(Me.Label27)
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Controls.Add(Me.Afd)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Controls.Add(Me.Pro)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Controls.Add(Me.Label22)
        Me.Panel3.Controls.Add(Me.Label5)
        Me.Panel3.Controls.Add(Me.Label21)
        Me.Panel3.Controls.Add(Me.Label6)
        Me.Panel3.Controls.Add(Me.Label7)
        Me.Panel3.Controls.Add(Me.PostBy)
        Me.Panel3.Controls.Add(Me.Email)
        Me.Panel3.Controls.Add(Me.GroupBox3)
        Me.Panel3.Controls.Add(Me.Ini)
        Me.Panel3.Controls.Add(Me.Label9)
        Me.Panel3.Controls.Add(Me.Password1)
        Me.Panel3.Controls.Add(Me.Label10)
        Me.Panel3.Controls.Add(Me.GroupBox1)
        Me.Panel3.Controls.Add(Me.Label11)
        Me.Panel3.Controls.Add(Me.GroupBox2)
        Me.Panel3.Controls.Add(Me.Label12)
        Me.Panel3.Controls.Add(Me.Label17)
        Me.Panel3.Controls.Add(Me.Label13)
        Me.Panel3.Controls.Add(Me.Label16)
        Me.Panel3.Controls.Add(Me.Label14)
        Me.Panel3.Controls.Add(Me.Label15)
        Me.Panel3.Controls.Add(Me.Brugernavn)
        Me.Panel3.Controls.Add(Me.min)
        Me.Panel3.Controls.Add(Me.Password)
        Me.Panel3.Controls.Add(Me.timer)
        Me.Panel3.Controls.Add(Me.Titel)
        Me.Panel3.Controls.Add(Me.TextBoxCPR)
        Me.Panel3.Location = New System.Drawing.Point(364, 12)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1017, 682)
        Me.Panel3.TabIndex = 113
        '
        'ComboBox2
        '
        Me.ComboBox2.BackColor = System.Drawing.Color.Yellow
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(514, 326)
        Me.ComboBox2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(127, 28)
        Me.ComboBox2.TabIndex = 122
        Me.ComboBox2.Visible = False
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(476, 331)
        Me.Label35.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(37, 20)
        Me.Label35.TabIndex = 121
        Me.Label35.Text = "Afs:"
        Me.Label35.Visible = False
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(780, 640)
        Me.Button6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(207, 35)
        Me.Button6.TabIndex = 120
        Me.Button6.Text = "Connect to another profil"
        Me.Button6.UseVisualStyleBackColor = True
        Me.Button6.Visible = False
        '
        'CPR
        '
        Me.CPR.AutoSize = True
        Me.CPR.Location = New System.Drawing.Point(466, 402)
        Me.CPR.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.CPR.Name = "CPR"
        Me.CPR.Size = New System.Drawing.Size(46, 20)
        Me.CPR.TabIndex = 118
        Me.CPR.Text = "CPR:"
        Me.CPR.Visible = False
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(3, 334)
        Me.Label34.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(79, 20)
        Me.Label34.TabIndex = 117
        Me.Label34.Text = "Email arb:"
        '
        'Emailexch
        '
        Me.Emailexch.Location = New System.Drawing.Point(92, 329)
        Me.Emailexch.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Emailexch.MaxLength = 140
        Me.Emailexch.Name = "Emailexch"
        Me.Emailexch.Size = New System.Drawing.Size(352, 26)
        Me.Emailexch.TabIndex = 116
        '
        'ReSendPass
        '
        Me.ReSendPass.Location = New System.Drawing.Point(812, 14)
        Me.ReSendPass.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ReSendPass.Name = "ReSendPass"
        Me.ReSendPass.Size = New System.Drawing.Size(194, 52)
        Me.ReSendPass.TabIndex = 112
        Me.ReSendPass.Text = "Send Brugernavn og " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "password"
        Me.ReSendPass.UseVisualStyleBackColor = True
        Me.ReSendPass.Visible = False
        '
        'paaroerendelabel
        '
        Me.paaroerendelabel.AutoSize = True
        Me.paaroerendelabel.Location = New System.Drawing.Point(633, 286)
        Me.paaroerendelabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.paaroerendelabel.Name = "paaroerendelabel"
        Me.paaroerendelabel.Size = New System.Drawing.Size(83, 20)
        Me.paaroerendelabel.TabIndex = 115
        Me.paaroerendelabel.TabStop = True
        Me.paaroerendelabel.Text = "Pårørende"
        '
        'SymbolPanel
        '
        Me.SymbolPanel.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.SymbolPanel.Controls.Add(Me.RetteSymbolString)
        Me.SymbolPanel.Controls.Add(Me.Label25)
        Me.SymbolPanel.Controls.Add(Me.Label20)
        Me.SymbolPanel.Controls.Add(Me.SymbolText)
        Me.SymbolPanel.Controls.Add(Me.ComboBox1)
        Me.SymbolPanel.Controls.Add(Me.SymbolAlleFunktionerCheckbox)
        Me.SymbolPanel.Controls.Add(Me.SymbolListBox)
        Me.SymbolPanel.Controls.Add(Me.Button3)
        Me.SymbolPanel.Controls.Add(Me.Button2)
        Me.SymbolPanel.Location = New System.Drawing.Point(651, 318)
        Me.SymbolPanel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SymbolPanel.Name = "SymbolPanel"
        Me.SymbolPanel.Size = New System.Drawing.Size(366, 312)
        Me.SymbolPanel.TabIndex = 112
        Me.SymbolPanel.Visible = False
        '
        'RetteSymbolString
        '
        Me.RetteSymbolString.Location = New System.Drawing.Point(22, 129)
        Me.RetteSymbolString.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RetteSymbolString.MaxLength = 140
        Me.RetteSymbolString.Name = "RetteSymbolString"
        Me.RetteSymbolString.Size = New System.Drawing.Size(320, 26)
        Me.RetteSymbolString.TabIndex = 115
        Me.RetteSymbolString.Visible = False
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(18, 6)
        Me.Label25.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(61, 20)
        Me.Label25.TabIndex = 114
        Me.Label25.Text = "Symbol"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(18, 166)
        Me.Label20.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(83, 20)
        Me.Label20.TabIndex = 113
        Me.Label20.Text = "Forklaring:"
        '
        'SymbolText
        '
        Me.SymbolText.Location = New System.Drawing.Point(22, 192)
        Me.SymbolText.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SymbolText.MaxLength = 140
        Me.SymbolText.Multiline = True
        Me.SymbolText.Name = "SymbolText"
        Me.SymbolText.Size = New System.Drawing.Size(320, 66)
        Me.SymbolText.TabIndex = 8
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(22, 32)
        Me.ComboBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(84, 28)
        Me.ComboBox1.TabIndex = 7
        '
        'SymbolAlleFunktionerCheckbox
        '
        Me.SymbolAlleFunktionerCheckbox.AutoSize = True
        Me.SymbolAlleFunktionerCheckbox.Checked = True
        Me.SymbolAlleFunktionerCheckbox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SymbolAlleFunktionerCheckbox.Location = New System.Drawing.Point(124, 5)
        Me.SymbolAlleFunktionerCheckbox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SymbolAlleFunktionerCheckbox.Name = "SymbolAlleFunktionerCheckbox"
        Me.SymbolAlleFunktionerCheckbox.Size = New System.Drawing.Size(136, 24)
        Me.SymbolAlleFunktionerCheckbox.TabIndex = 4
        Me.SymbolAlleFunktionerCheckbox.Text = "I alle funktioner"
        Me.SymbolAlleFunktionerCheckbox.UseVisualStyleBackColor = True
        '
        'SymbolListBox
        '
        Me.SymbolListBox.CheckOnClick = True
        Me.SymbolListBox.Enabled = False
        Me.SymbolListBox.FormattingEnabled = True
        Me.SymbolListBox.Location = New System.Drawing.Point(124, 32)
        Me.SymbolListBox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SymbolListBox.Name = "SymbolListBox"
        Me.SymbolListBox.Size = New System.Drawing.Size(218, 67)
        Me.SymbolListBox.TabIndex = 3
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(230, 269)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(112, 35)
        Me.Button3.TabIndex = 1
        Me.Button3.Text = "Annuller"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(44, 269)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(112, 35)
        Me.Button2.TabIndex = 0
        Me.Button2.Text = "OK"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.PictureBox1.Location = New System.Drawing.Point(832, 72)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(148, 188)
        Me.PictureBox1.TabIndex = 100
        Me.PictureBox1.TabStop = False
        '
        'Titel
        '
        Me.Titel.Location = New System.Drawing.Point(514, 358)
        Me.Titel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Titel.MaxLength = 50
        Me.Titel.Name = "Titel"
        Me.Titel.Size = New System.Drawing.Size(406, 26)
        Me.Titel.TabIndex = 113
        '
        'TextBoxCPR
        '
        Me.TextBoxCPR.Location = New System.Drawing.Point(514, 395)
        Me.TextBoxCPR.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TextBoxCPR.MaxLength = 50
        Me.TextBoxCPR.Name = "TextBoxCPR"
        Me.TextBoxCPR.ReadOnly = True
        Me.TextBoxCPR.Size = New System.Drawing.Size(406, 26)
        Me.TextBoxCPR.TabIndex = 119
        Me.TextBoxCPR.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.SteelBlue
        Me.Panel1.Controls.Add(Me.FatherID_tjek)
        Me.Panel1.Controls.Add(Me.ID_tjek)
        Me.Panel1.Controls.Add(Me.UserID_tjek)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Location = New System.Drawing.Point(360, 5)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1026, 742)
        Me.Panel1.TabIndex = 108
        Me.Panel1.Visible = False
        '
        'FatherID_tjek
        '
        Me.FatherID_tjek.Location = New System.Drawing.Point(24, 89)
        Me.FatherID_tjek.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.FatherID_tjek.Name = "FatherID_tjek"
        Me.FatherID_tjek.ReadOnly = True
        Me.FatherID_tjek.Size = New System.Drawing.Size(148, 26)
        Me.FatherID_tjek.TabIndex = 10
        Me.FatherID_tjek.Visible = False
        '
        'ID_tjek
        '
        Me.ID_tjek.Location = New System.Drawing.Point(24, 54)
        Me.ID_tjek.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ID_tjek.Name = "ID_tjek"
        Me.ID_tjek.ReadOnly = True
        Me.ID_tjek.Size = New System.Drawing.Size(148, 26)
        Me.ID_tjek.TabIndex = 9
        Me.ID_tjek.Visible = False
        '
        'UserID_tjek
        '
        Me.UserID_tjek.Location = New System.Drawing.Point(24, 18)
        Me.UserID_tjek.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UserID_tjek.Name = "UserID_tjek"
        Me.UserID_tjek.ReadOnly = True
        Me.UserID_tjek.Size = New System.Drawing.Size(148, 26)
        Me.UserID_tjek.TabIndex = 8
        Me.UserID_tjek.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.Panel2.Controls.Add(Me.Button8)
        Me.Panel2.Controls.Add(Me.Tjnr)
        Me.Panel2.Controls.Add(Me.TextBox1)
        Me.Panel2.Controls.Add(Me.Label30)
        Me.Panel2.Controls.Add(Me.CheckboxImport)
        Me.Panel2.Controls.Add(Me.NedskrivSHCheckbox)
        Me.Panel2.Controls.Add(Me.Label26)
        Me.Panel2.Controls.Add(Me.NormtidComboBox)
        Me.Panel2.Controls.Add(Me.Label24)
        Me.Panel2.Controls.Add(Me.OverenskomstCombo)
        Me.Panel2.Controls.Add(Me.Normtimer_antal)
        Me.Panel2.Controls.Add(Me.Normtimer)
        Me.Panel2.Controls.Add(Me.Label23)
        Me.Panel2.Controls.Add(Me.Tjenestenummer)
        Me.Panel2.Controls.Add(Me.Opret_periode)
        Me.Panel2.Controls.Add(Me.Slet_periode)
        Me.Panel2.Controls.Add(Me.Opret_Ny_Periode_OK)
        Me.Panel2.Controls.Add(Me.Button4)
        Me.Panel2.Controls.Add(Me.Vikar_new)
        Me.Panel2.Controls.Add(Me.DateTimePicker1)
        Me.Panel2.Controls.Add(Me.DateTimePicker2)
        Me.Panel2.Location = New System.Drawing.Point(357, 25)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(573, 514)
        Me.Panel2.TabIndex = 7
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(410, 372)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(147, 32)
        Me.Button8.TabIndex = 23
        Me.Button8.Text = "Helligdage tjek"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Tjnr
        '
        Me.Tjnr.Location = New System.Drawing.Point(394, 288)
        Me.Tjnr.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Tjnr.Name = "Tjnr"
        Me.Tjnr.Size = New System.Drawing.Size(162, 26)
        Me.Tjnr.TabIndex = 22
        Me.Tjnr.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(448, 242)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(68, 26)
        Me.TextBox1.TabIndex = 21
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(390, 249)
        Me.Label30.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(52, 20)
        Me.Label30.TabIndex = 20
        Me.Label30.Text = "Timer:"
        '
        'CheckboxImport
        '
        Me.CheckboxImport.AutoSize = True
        Me.CheckboxImport.Location = New System.Drawing.Point(18, 131)
        Me.CheckboxImport.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckboxImport.Name = "CheckboxImport"
        Me.CheckboxImport.Size = New System.Drawing.Size(251, 24)
        Me.CheckboxImport.TabIndex = 19
        Me.CheckboxImport.Text = "Kun import (Evt. fra anden plan)"
        Me.CheckboxImport.UseVisualStyleBackColor = True
        '
        'NedskrivSHCheckbox
        '
        Me.NedskrivSHCheckbox.AutoSize = True
        Me.NedskrivSHCheckbox.Location = New System.Drawing.Point(232, 325)
        Me.NedskrivSHCheckbox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NedskrivSHCheckbox.Name = "NedskrivSHCheckbox"
        Me.NedskrivSHCheckbox.Size = New System.Drawing.Size(140, 44)
        Me.NedskrivSHCheckbox.TabIndex = 18
        Me.NedskrivSHCheckbox.Text = "Nedskrivning af " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "helligdage"
        Me.NedskrivSHCheckbox.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(123, 377)
        Me.Label26.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(100, 20)
        Me.Label26.TabIndex = 17
        Me.Label26.Text = "Normperiode"
        '
        'NormtidComboBox
        '
        Me.NormtidComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NormtidComboBox.FormattingEnabled = True
        Me.NormtidComboBox.Items.AddRange(New Object() {"1", "2"})
        Me.NormtidComboBox.Location = New System.Drawing.Point(230, 378)
        Me.NormtidComboBox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NormtidComboBox.Name = "NormtidComboBox"
        Me.NormtidComboBox.Size = New System.Drawing.Size(151, 28)
        Me.NormtidComboBox.TabIndex = 16
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(108, 289)
        Me.Label24.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(115, 20)
        Me.Label24.TabIndex = 15
        Me.Label24.Text = "Overenskomst:"
        '
        'OverenskomstCombo
        '
        Me.OverenskomstCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.OverenskomstCombo.FormattingEnabled = True
        Me.OverenskomstCombo.Location = New System.Drawing.Point(230, 286)
        Me.OverenskomstCombo.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.OverenskomstCombo.Name = "OverenskomstCombo"
        Me.OverenskomstCombo.Size = New System.Drawing.Size(151, 28)
        Me.OverenskomstCombo.TabIndex = 14
        '
        'Normtimer_antal
        '
        Me.Normtimer_antal.Location = New System.Drawing.Point(231, 242)
        Me.Normtimer_antal.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Normtimer_antal.Name = "Normtimer_antal"
        Me.Normtimer_antal.Size = New System.Drawing.Size(100, 26)
        Me.Normtimer_antal.TabIndex = 13
        '
        'Normtimer
        '
        Me.Normtimer.AutoSize = True
        Me.Normtimer.Location = New System.Drawing.Point(88, 245)
        Me.Normtimer.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Normtimer.Name = "Normtimer"
        Me.Normtimer.Size = New System.Drawing.Size(134, 20)
        Me.Normtimer.TabIndex = 12
        Me.Normtimer.Text = "Ansættelsesbrøk:"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(176, 195)
        Me.Label23.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(47, 20)
        Me.Label23.TabIndex = 10
        Me.Label23.Text = "Tj.nr.:"
        '
        'Tjenestenummer
        '
        Me.Tjenestenummer.Location = New System.Drawing.Point(231, 191)
        Me.Tjenestenummer.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tjenestenummer.Name = "Tjenestenummer"
        Me.Tjenestenummer.Size = New System.Drawing.Size(148, 26)
        Me.Tjenestenummer.TabIndex = 9
        '
        'Opret_periode
        '
        Me.Opret_periode.AutoSize = True
        Me.Opret_periode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Opret_periode.Location = New System.Drawing.Point(212, 18)
        Me.Opret_periode.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Opret_periode.Name = "Opret_periode"
        Me.Opret_periode.Size = New System.Drawing.Size(101, 13)
        Me.Opret_periode.TabIndex = 5
        Me.Opret_periode.Text = "Opret ny periode"
        '
        'Slet_periode
        '
        Me.Slet_periode.Location = New System.Drawing.Point(182, 460)
        Me.Slet_periode.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Slet_periode.Name = "Slet_periode"
        Me.Slet_periode.Size = New System.Drawing.Size(258, 35)
        Me.Slet_periode.TabIndex = 6
        Me.Slet_periode.Text = "Slet perioden"
        Me.Slet_periode.UseVisualStyleBackColor = True
        Me.Slet_periode.Visible = False
        '
        'Opret_Ny_Periode_OK
        '
        Me.Opret_Ny_Periode_OK.Location = New System.Drawing.Point(182, 415)
        Me.Opret_Ny_Periode_OK.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Opret_Ny_Periode_OK.Name = "Opret_Ny_Periode_OK"
        Me.Opret_Ny_Periode_OK.Size = New System.Drawing.Size(112, 35)
        Me.Opret_Ny_Periode_OK.TabIndex = 0
        Me.Opret_Ny_Periode_OK.Text = "OK"
        Me.Opret_Ny_Periode_OK.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(333, 415)
        Me.Button4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(112, 35)
        Me.Button4.TabIndex = 1
        Me.Button4.Text = "Cancel"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Vikar_new
        '
        Me.Vikar_new.AutoSize = True
        Me.Vikar_new.Location = New System.Drawing.Point(298, 131)
        Me.Vikar_new.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Vikar_new.Name = "Vikar_new"
        Me.Vikar_new.Size = New System.Drawing.Size(235, 24)
        Me.Vikar_new.TabIndex = 4
        Me.Vikar_new.Text = "Timelønnet/Lånemedarbejder"
        Me.Vikar_new.UseVisualStyleBackColor = True
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Location = New System.Drawing.Point(81, 48)
        Me.DateTimePicker1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(298, 26)
        Me.DateTimePicker1.TabIndex = 2
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.Location = New System.Drawing.Point(81, 92)
        Me.DateTimePicker2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Size = New System.Drawing.Size(298, 26)
        Me.DateTimePicker2.TabIndex = 3
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "star.jpg")
        Me.ImageList1.Images.SetKeyName(1, "baby.png")
        Me.ImageList1.Images.SetKeyName(2, "Telephone-icon.png")
        Me.ImageList1.Images.SetKeyName(3, "1.png")
        Me.ImageList1.Images.SetKeyName(4, "2.png")
        Me.ImageList1.Images.SetKeyName(5, "3.png")
        Me.ImageList1.Images.SetKeyName(6, "3BlueWhite.png")
        Me.ImageList1.Images.SetKeyName(7, "3GreenBlack.png")
        Me.ImageList1.Images.SetKeyName(8, "3LiteBlueBlack.png")
        Me.ImageList1.Images.SetKeyName(9, "3OrangeBlack.png")
        Me.ImageList1.Images.SetKeyName(10, "3Pink.png")
        Me.ImageList1.Images.SetKeyName(11, "3TurquoiseBlack.png")
        Me.ImageList1.Images.SetKeyName(12, "3YellowBlack.png")
        Me.ImageList1.Images.SetKeyName(13, "4.png")
        Me.ImageList1.Images.SetKeyName(14, "4016.png")
        Me.ImageList1.Images.SetKeyName(15, "ss.png")
        Me.ImageList1.Images.SetKeyName(16, "U016.png")
        Me.ImageList1.Images.SetKeyName(17, "S016.png")
        Me.ImageList1.Images.SetKeyName(18, "MR016.png")
        Me.ImageList1.Images.SetKeyName(19, "DH016.png")
        Me.ImageList1.Images.SetKeyName(20, "CT016.png")
        Me.ImageList1.Images.SetKeyName(21, "1F1.png")
        Me.ImageList1.Images.SetKeyName(22, "BB.png")
        Me.ImageList1.Images.SetKeyName(23, "1C1.png")
        Me.ImageList1.Images.SetKeyName(24, "Lungs20.png")
        Me.ImageList1.Images.SetKeyName(25, "Heart20T.png")
        Me.ImageList1.Images.SetKeyName(26, "1B1.png")
        Me.ImageList1.Images.SetKeyName(27, "1BIL1.png")
        Me.ImageList1.Images.SetKeyName(28, "Kanyle016.png")
        Me.ImageList1.Images.SetKeyName(29, "Needle20.png")
        Me.ImageList1.Images.SetKeyName(30, "Sproejte.png")
        Me.ImageList1.Images.SetKeyName(31, "minus.jpg")
        Me.ImageList1.Images.SetKeyName(32, "ok.jpg")
        Me.ImageList1.Images.SetKeyName(33, "greenup.jpg")
        Me.ImageList1.Images.SetKeyName(34, "RedBall1w.png")
        Me.ImageList1.Images.SetKeyName(35, "RedBall2w.png")
        Me.ImageList1.Images.SetKeyName(36, "RedBall3w.png")
        Me.ImageList1.Images.SetKeyName(37, "RedBall4w.png")
        Me.ImageList1.Images.SetKeyName(38, "RedBall5w.png")
        Me.ImageList1.Images.SetKeyName(39, "RedBallWhite.png")
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.CheckBox1)
        Me.GroupBox6.Controls.Add(Me.Fast)
        Me.GroupBox6.Controls.Add(Me.Timeloenned)
        Me.GroupBox6.Controls.Add(Me.Seegen)
        Me.GroupBox6.Controls.Add(Me.Seaktive)
        Me.GroupBox6.Controls.Add(Me.Se3)
        Me.GroupBox6.Controls.Add(Me.Filternavn)
        Me.GroupBox6.Controls.Add(Me.Label28)
        Me.GroupBox6.Location = New System.Drawing.Point(9, 5)
        Me.GroupBox6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox6.Size = New System.Drawing.Size(342, 120)
        Me.GroupBox6.TabIndex = 114
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Filter"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(216, 75)
        Me.CheckBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(106, 24)
        Me.CheckBox1.TabIndex = 17
        Me.CheckBox1.Text = "Se login tid"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Fast
        '
        Me.Fast.AutoSize = True
        Me.Fast.Checked = True
        Me.Fast.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Fast.Location = New System.Drawing.Point(9, 46)
        Me.Fast.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Fast.Name = "Fast"
        Me.Fast.Size = New System.Drawing.Size(60, 24)
        Me.Fast.TabIndex = 16
        Me.Fast.Text = "Fast"
        Me.Fast.UseVisualStyleBackColor = True
        '
        'Timeloenned
        '
        Me.Timeloenned.AutoSize = True
        Me.Timeloenned.Checked = True
        Me.Timeloenned.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Timeloenned.Location = New System.Drawing.Point(78, 46)
        Me.Timeloenned.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Timeloenned.Name = "Timeloenned"
        Me.Timeloenned.Size = New System.Drawing.Size(119, 24)
        Me.Timeloenned.TabIndex = 15
        Me.Timeloenned.Text = "Timelønnede"
        Me.Timeloenned.UseVisualStyleBackColor = True
        '
        'Seegen
        '
        Me.Seegen.AutoSize = True
        Me.Seegen.Checked = True
        Me.Seegen.Location = New System.Drawing.Point(9, 20)
        Me.Seegen.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Seegen.Name = "Seegen"
        Me.Seegen.Size = New System.Drawing.Size(191, 24)
        Me.Seegen.TabIndex = 9
        Me.Seegen.TabStop = True
        Me.Seegen.Text = "Ansatte på arbejdsplan"
        Me.Seegen.UseVisualStyleBackColor = True
        '
        'Seaktive
        '
        Me.Seaktive.AutoSize = True
        Me.Seaktive.Location = New System.Drawing.Point(218, 20)
        Me.Seaktive.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Seaktive.Name = "Seaktive"
        Me.Seaktive.Size = New System.Drawing.Size(111, 24)
        Me.Seaktive.TabIndex = 14
        Me.Seaktive.Text = "Alle ansatte"
        Me.Seaktive.UseVisualStyleBackColor = True
        '
        'Se3
        '
        Me.Se3.AutoSize = True
        Me.Se3.Location = New System.Drawing.Point(218, 49)
        Me.Se3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Se3.Name = "Se3"
        Me.Se3.Size = New System.Drawing.Size(115, 24)
        Me.Se3.TabIndex = 11
        Me.Se3.Text = "Ikke ansatte"
        Me.Se3.UseVisualStyleBackColor = True
        '
        'Filternavn
        '
        Me.Filternavn.Location = New System.Drawing.Point(56, 74)
        Me.Filternavn.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Filternavn.Name = "Filternavn"
        Me.Filternavn.Size = New System.Drawing.Size(148, 26)
        Me.Filternavn.TabIndex = 13
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(4, 78)
        Me.Label28.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(49, 20)
        Me.Label28.TabIndex = 12
        Me.Label28.Text = "Navn:"
        '
        'GemOgLuk
        '
        Me.GemOgLuk.BackColor = System.Drawing.Color.Yellow
        Me.GemOgLuk.Location = New System.Drawing.Point(1197, 702)
        Me.GemOgLuk.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GemOgLuk.Name = "GemOgLuk"
        Me.GemOgLuk.Size = New System.Drawing.Size(172, 35)
        Me.GemOgLuk.TabIndex = 115
        Me.GemOgLuk.Text = "Luk"
        Me.GemOgLuk.UseVisualStyleBackColor = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(18, 18)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1426, 805)
        Me.TabControl1.TabIndex = 116
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Controls.Add(Me.GroupBox6)
        Me.TabPage1.Controls.Add(Me.Personale)
        Me.TabPage1.Controls.Add(Me.GemOgLuk)
        Me.TabPage1.Controls.Add(Me.Button1)
        Me.TabPage1.Controls.Add(Me.Anuller)
        Me.TabPage1.Controls.Add(Me.Panel3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 29)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage1.Size = New System.Drawing.Size(1418, 772)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Rediger data"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Button5)
        Me.TabPage2.Controls.Add(Me.MonthCalendar1)
        Me.TabPage2.Controls.Add(Me.PanelWR)
        Me.TabPage2.Controls.Add(Me.GroupBox7)
        Me.TabPage2.Controls.Add(Me.DataGridViewATR)
        Me.TabPage2.Location = New System.Drawing.Point(4, 29)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage2.Size = New System.Drawing.Size(1418, 772)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Arbejdstids regler"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(1170, 46)
        Me.Button5.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(236, 38)
        Me.Button5.TabIndex = 122
        Me.Button5.Text = "Rediger lokalregel visning"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.FirstDayOfWeek = System.Windows.Forms.Day.Monday
        Me.MonthCalendar1.Location = New System.Drawing.Point(801, 358)
        Me.MonthCalendar1.Margin = New System.Windows.Forms.Padding(14, 14, 14, 14)
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.ShowWeekNumbers = True
        Me.MonthCalendar1.TabIndex = 121
        Me.MonthCalendar1.Visible = False
        '
        'PanelWR
        '
        Me.PanelWR.Controls.Add(Me.NyLinieRegler)
        Me.PanelWR.Controls.Add(Me.CancelReglerDato)
        Me.PanelWR.Controls.Add(Me.GemRegelerDato)
        Me.PanelWR.Controls.Add(Me.DGVWRTime)
        Me.PanelWR.Location = New System.Drawing.Point(346, 165)
        Me.PanelWR.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PanelWR.Name = "PanelWR"
        Me.PanelWR.Size = New System.Drawing.Size(436, 234)
        Me.PanelWR.TabIndex = 116
        Me.PanelWR.Visible = False
        '
        'NyLinieRegler
        '
        Me.NyLinieRegler.Location = New System.Drawing.Point(394, 5)
        Me.NyLinieRegler.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NyLinieRegler.Name = "NyLinieRegler"
        Me.NyLinieRegler.Size = New System.Drawing.Size(28, 178)
        Me.NyLinieRegler.TabIndex = 120
        Me.NyLinieRegler.Text = "N" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "y" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "l" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "i" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "n" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "i" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "e"
        Me.NyLinieRegler.UseVisualStyleBackColor = True
        '
        'CancelReglerDato
        '
        Me.CancelReglerDato.Location = New System.Drawing.Point(220, 191)
        Me.CancelReglerDato.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CancelReglerDato.Name = "CancelReglerDato"
        Me.CancelReglerDato.Size = New System.Drawing.Size(112, 35)
        Me.CancelReglerDato.TabIndex = 119
        Me.CancelReglerDato.Text = "Cancel"
        Me.CancelReglerDato.UseVisualStyleBackColor = True
        '
        'GemRegelerDato
        '
        Me.GemRegelerDato.Location = New System.Drawing.Point(99, 191)
        Me.GemRegelerDato.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GemRegelerDato.Name = "GemRegelerDato"
        Me.GemRegelerDato.Size = New System.Drawing.Size(112, 35)
        Me.GemRegelerDato.TabIndex = 118
        Me.GemRegelerDato.Text = "Gem"
        Me.GemRegelerDato.UseVisualStyleBackColor = True
        '
        'DGVWRTime
        '
        Me.DGVWRTime.AllowUserToAddRows = False
        Me.DGVWRTime.AllowUserToDeleteRows = False
        Me.DGVWRTime.AllowUserToResizeColumns = False
        Me.DGVWRTime.AllowUserToResizeRows = False
        Me.DGVWRTime.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVWRTime.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.DGVWRTime.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVWRTime.DefaultCellStyle = DataGridViewCellStyle8
        Me.DGVWRTime.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.DGVWRTime.Location = New System.Drawing.Point(4, 5)
        Me.DGVWRTime.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.DGVWRTime.MultiSelect = False
        Me.DGVWRTime.Name = "DGVWRTime"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVWRTime.RowHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.DGVWRTime.RowHeadersVisible = False
        Me.DGVWRTime.RowHeadersWidth = 62
        Me.DGVWRTime.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGVWRTime.Size = New System.Drawing.Size(381, 178)
        Me.DGVWRTime.TabIndex = 117
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Panelknap1)
        Me.GroupBox7.Controls.Add(Me.Fast2)
        Me.GroupBox7.Controls.Add(Me.Timeloenned2)
        Me.GroupBox7.Controls.Add(Me.Filternavn2)
        Me.GroupBox7.Controls.Add(Me.Label29)
        Me.GroupBox7.Location = New System.Drawing.Point(9, 9)
        Me.GroupBox7.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox7.Size = New System.Drawing.Size(549, 85)
        Me.GroupBox7.TabIndex = 115
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Filter"
        '
        'Panelknap1
        '
        Me.Panelknap1.Controls.Add(Me.Label31)
        Me.Panelknap1.Controls.Add(Me.ComboBoxGrupper)
        Me.Panelknap1.Location = New System.Drawing.Point(218, 15)
        Me.Panelknap1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panelknap1.Name = "Panelknap1"
        Me.Panelknap1.Size = New System.Drawing.Size(162, 60)
        Me.Panelknap1.TabIndex = 119
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(4, 0)
        Me.Label31.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(105, 20)
        Me.Label31.TabIndex = 106
        Me.Label31.Text = "Vælg gruppe:"
        '
        'ComboBoxGrupper
        '
        Me.ComboBoxGrupper.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGrupper.DropDownWidth = 190
        Me.ComboBoxGrupper.FormattingEnabled = True
        Me.ComboBoxGrupper.Location = New System.Drawing.Point(4, 22)
        Me.ComboBoxGrupper.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboBoxGrupper.Name = "ComboBoxGrupper"
        Me.ComboBoxGrupper.Size = New System.Drawing.Size(140, 28)
        Me.ComboBoxGrupper.TabIndex = 105
        '
        'Fast2
        '
        Me.Fast2.AutoSize = True
        Me.Fast2.Checked = True
        Me.Fast2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Fast2.Location = New System.Drawing.Point(9, 15)
        Me.Fast2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Fast2.Name = "Fast2"
        Me.Fast2.Size = New System.Drawing.Size(60, 24)
        Me.Fast2.TabIndex = 16
        Me.Fast2.Text = "Fast"
        Me.Fast2.UseVisualStyleBackColor = True
        '
        'Timeloenned2
        '
        Me.Timeloenned2.AutoSize = True
        Me.Timeloenned2.Checked = True
        Me.Timeloenned2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Timeloenned2.Location = New System.Drawing.Point(78, 15)
        Me.Timeloenned2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Timeloenned2.Name = "Timeloenned2"
        Me.Timeloenned2.Size = New System.Drawing.Size(119, 24)
        Me.Timeloenned2.TabIndex = 15
        Me.Timeloenned2.Text = "Timelønnede"
        Me.Timeloenned2.UseVisualStyleBackColor = True
        '
        'Filternavn2
        '
        Me.Filternavn2.Location = New System.Drawing.Point(56, 42)
        Me.Filternavn2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Filternavn2.Name = "Filternavn2"
        Me.Filternavn2.Size = New System.Drawing.Size(148, 26)
        Me.Filternavn2.TabIndex = 13
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(4, 49)
        Me.Label29.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(49, 20)
        Me.Label29.TabIndex = 12
        Me.Label29.Text = "Navn:"
        '
        'DataGridViewATR
        '
        Me.DataGridViewATR.AllowUserToAddRows = False
        Me.DataGridViewATR.AllowUserToDeleteRows = False
        Me.DataGridViewATR.AllowUserToResizeColumns = False
        Me.DataGridViewATR.AllowUserToResizeRows = False
        Me.DataGridViewATR.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewATR.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.DataGridViewATR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewATR.DefaultCellStyle = DataGridViewCellStyle11
        Me.DataGridViewATR.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.DataGridViewATR.Location = New System.Drawing.Point(9, 102)
        Me.DataGridViewATR.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.DataGridViewATR.Name = "DataGridViewATR"
        Me.DataGridViewATR.ReadOnly = True
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewATR.RowHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.DataGridViewATR.RowHeadersVisible = False
        Me.DataGridViewATR.RowHeadersWidth = 62
        Me.DataGridViewATR.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridViewATR.Size = New System.Drawing.Size(1396, 652)
        Me.DataGridViewATR.TabIndex = 113
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.MonthCalendar2)
        Me.TabPage3.Controls.Add(Me.PanelSTP)
        Me.TabPage3.Controls.Add(Me.GroupBox8)
        Me.TabPage3.Controls.Add(Me.DataGridViewSTP)
        Me.TabPage3.Location = New System.Drawing.Point(4, 29)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage3.Size = New System.Drawing.Size(1418, 772)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Særlige tidspunkter"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'MonthCalendar2
        '
        Me.MonthCalendar2.FirstDayOfWeek = System.Windows.Forms.Day.Monday
        Me.MonthCalendar2.Location = New System.Drawing.Point(789, 354)
        Me.MonthCalendar2.Margin = New System.Windows.Forms.Padding(14, 14, 14, 14)
        Me.MonthCalendar2.Name = "MonthCalendar2"
        Me.MonthCalendar2.ShowWeekNumbers = True
        Me.MonthCalendar2.TabIndex = 123
        Me.MonthCalendar2.Visible = False
        '
        'PanelSTP
        '
        Me.PanelSTP.Controls.Add(Me.NyLinieSTP)
        Me.PanelSTP.Controls.Add(Me.CancelSTP)
        Me.PanelSTP.Controls.Add(Me.GemSTP)
        Me.PanelSTP.Controls.Add(Me.DGVSTP)
        Me.PanelSTP.Location = New System.Drawing.Point(334, 162)
        Me.PanelSTP.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PanelSTP.Name = "PanelSTP"
        Me.PanelSTP.Size = New System.Drawing.Size(436, 234)
        Me.PanelSTP.TabIndex = 122
        Me.PanelSTP.Visible = False
        '
        'NyLinieSTP
        '
        Me.NyLinieSTP.Location = New System.Drawing.Point(394, 5)
        Me.NyLinieSTP.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NyLinieSTP.Name = "NyLinieSTP"
        Me.NyLinieSTP.Size = New System.Drawing.Size(28, 178)
        Me.NyLinieSTP.TabIndex = 120
        Me.NyLinieSTP.Text = "N" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "y" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "l" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "i" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "n" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "i" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "e"
        Me.NyLinieSTP.UseVisualStyleBackColor = True
        '
        'CancelSTP
        '
        Me.CancelSTP.Location = New System.Drawing.Point(220, 191)
        Me.CancelSTP.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CancelSTP.Name = "CancelSTP"
        Me.CancelSTP.Size = New System.Drawing.Size(112, 35)
        Me.CancelSTP.TabIndex = 119
        Me.CancelSTP.Text = "Cancel"
        Me.CancelSTP.UseVisualStyleBackColor = True
        '
        'GemSTP
        '
        Me.GemSTP.Location = New System.Drawing.Point(99, 191)
        Me.GemSTP.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GemSTP.Name = "GemSTP"
        Me.GemSTP.Size = New System.Drawing.Size(112, 35)
        Me.GemSTP.TabIndex = 118
        Me.GemSTP.Text = "Gem"
        Me.GemSTP.UseVisualStyleBackColor = True
        '
        'DGVSTP
        '
        Me.DGVSTP.AllowUserToAddRows = False
        Me.DGVSTP.AllowUserToDeleteRows = False
        Me.DGVSTP.AllowUserToResizeColumns = False
        Me.DGVSTP.AllowUserToResizeRows = False
        Me.DGVSTP.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVSTP.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.DGVSTP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVSTP.DefaultCellStyle = DataGridViewCellStyle14
        Me.DGVSTP.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.DGVSTP.Location = New System.Drawing.Point(4, 5)
        Me.DGVSTP.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.DGVSTP.MultiSelect = False
        Me.DGVSTP.Name = "DGVSTP"
        Me.DGVSTP.ReadOnly = True
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVSTP.RowHeadersDefaultCellStyle = DataGridViewCellStyle15
        Me.DGVSTP.RowHeadersVisible = False
        Me.DGVSTP.RowHeadersWidth = 62
        Me.DGVSTP.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGVSTP.Size = New System.Drawing.Size(381, 178)
        Me.DGVSTP.TabIndex = 117
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Panel5)
        Me.GroupBox8.Controls.Add(Me.Fast3)
        Me.GroupBox8.Controls.Add(Me.Timeloenned3)
        Me.GroupBox8.Controls.Add(Me.Filternavn3)
        Me.GroupBox8.Controls.Add(Me.Label33)
        Me.GroupBox8.Location = New System.Drawing.Point(9, 9)
        Me.GroupBox8.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox8.Size = New System.Drawing.Size(549, 85)
        Me.GroupBox8.TabIndex = 118
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Filter"
        Me.GroupBox8.Visible = False
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Label32)
        Me.Panel5.Controls.Add(Me.ComboBoxGrupper2)
        Me.Panel5.Location = New System.Drawing.Point(218, 15)
        Me.Panel5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(162, 60)
        Me.Panel5.TabIndex = 119
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(4, 0)
        Me.Label32.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(105, 20)
        Me.Label32.TabIndex = 106
        Me.Label32.Text = "Vælg gruppe:"
        '
        'ComboBoxGrupper2
        '
        Me.ComboBoxGrupper2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGrupper2.DropDownWidth = 190
        Me.ComboBoxGrupper2.FormattingEnabled = True
        Me.ComboBoxGrupper2.Location = New System.Drawing.Point(4, 22)
        Me.ComboBoxGrupper2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboBoxGrupper2.Name = "ComboBoxGrupper2"
        Me.ComboBoxGrupper2.Size = New System.Drawing.Size(140, 28)
        Me.ComboBoxGrupper2.TabIndex = 105
        '
        'Fast3
        '
        Me.Fast3.AutoSize = True
        Me.Fast3.Checked = True
        Me.Fast3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Fast3.Location = New System.Drawing.Point(9, 15)
        Me.Fast3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Fast3.Name = "Fast3"
        Me.Fast3.Size = New System.Drawing.Size(60, 24)
        Me.Fast3.TabIndex = 16
        Me.Fast3.Text = "Fast"
        Me.Fast3.UseVisualStyleBackColor = True
        '
        'Timeloenned3
        '
        Me.Timeloenned3.AutoSize = True
        Me.Timeloenned3.Checked = True
        Me.Timeloenned3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Timeloenned3.Location = New System.Drawing.Point(78, 15)
        Me.Timeloenned3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Timeloenned3.Name = "Timeloenned3"
        Me.Timeloenned3.Size = New System.Drawing.Size(119, 24)
        Me.Timeloenned3.TabIndex = 15
        Me.Timeloenned3.Text = "Timelønnede"
        Me.Timeloenned3.UseVisualStyleBackColor = True
        '
        'Filternavn3
        '
        Me.Filternavn3.Location = New System.Drawing.Point(56, 42)
        Me.Filternavn3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Filternavn3.Name = "Filternavn3"
        Me.Filternavn3.Size = New System.Drawing.Size(148, 26)
        Me.Filternavn3.TabIndex = 13
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(4, 49)
        Me.Label33.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(49, 20)
        Me.Label33.TabIndex = 12
        Me.Label33.Text = "Navn:"
        '
        'DataGridViewSTP
        '
        Me.DataGridViewSTP.AllowUserToAddRows = False
        Me.DataGridViewSTP.AllowUserToDeleteRows = False
        Me.DataGridViewSTP.AllowUserToResizeColumns = False
        Me.DataGridViewSTP.AllowUserToResizeRows = False
        Me.DataGridViewSTP.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle16.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle16.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewSTP.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle16
        Me.DataGridViewSTP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle17.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewSTP.DefaultCellStyle = DataGridViewCellStyle17
        Me.DataGridViewSTP.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.DataGridViewSTP.Location = New System.Drawing.Point(9, 102)
        Me.DataGridViewSTP.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.DataGridViewSTP.Name = "DataGridViewSTP"
        Me.DataGridViewSTP.ReadOnly = True
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle18.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewSTP.RowHeadersDefaultCellStyle = DataGridViewCellStyle18
        Me.DataGridViewSTP.RowHeadersVisible = False
        Me.DataGridViewSTP.RowHeadersWidth = 62
        Me.DataGridViewSTP.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridViewSTP.Size = New System.Drawing.Size(1396, 652)
        Me.DataGridViewSTP.TabIndex = 117
        Me.DataGridViewSTP.Visible = False
        '
        'RedigerData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1468, 868)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "RedigerData"
        Me.Text = "NorneTix Oprette personale"
        CType(Me.timer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.min, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.SymbolDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Personale, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.SymbolPanel.ResumeLayout(False)
        Me.SymbolPanel.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.PanelWR.ResumeLayout(False)
        CType(Me.DGVWRTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.Panelknap1.ResumeLayout(False)
        Me.Panelknap1.PerformLayout()
        CType(Me.DataGridViewATR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.PanelSTP.ResumeLayout(False)
        CType(Me.DGVSTP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        CType(Me.DataGridViewSTP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
