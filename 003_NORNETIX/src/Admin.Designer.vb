Partial Class Admin
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.Adgang = New System.Windows.Forms.TabPage()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.SogBox = New System.Windows.Forms.TextBox()
        Me.Nyperson = New System.Windows.Forms.Button()
        Me.Gem = New System.Windows.Forms.Button()
        Me.Anullere = New System.Windows.Forms.Button()
        Me.Redigereknap = New System.Windows.Forms.Button()
        Me.Redigerebox = New System.Windows.Forms.GroupBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.LogUd = New System.Windows.Forms.TextBox()
        Me.Titel = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.SendSom = New System.Windows.Forms.TextBox()
        Me.Betcombo = New System.Windows.Forms.ComboBox()
        Me.Afdcombo = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Lnej = New System.Windows.Forms.RadioButton()
        Me.Lja = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.bnej = New System.Windows.Forms.RadioButton()
        Me.Bja = New System.Windows.Forms.RadioButton()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.min = New System.Windows.Forms.NumericUpDown()
        Me.timer = New System.Windows.Forms.NumericUpDown()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Lokal = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Email = New System.Windows.Forms.TextBox()
        Me.Mobnr = New System.Windows.Forms.RadioButton()
        Me.Fastnr = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Procombo = New System.Windows.Forms.Label()
        Me.Navn = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Adr = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Post = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Tlf = New System.Windows.Forms.TextBox()
        Me.Pass2 = New System.Windows.Forms.TextBox()
        Me.Tlfmob = New System.Windows.Forms.TextBox()
        Me.Pass = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Bruger = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ID = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.alle = New System.Windows.Forms.RadioButton()
        Me.a1 = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.a3 = New System.Windows.Forms.RadioButton()
        Me.AnsatBox = New System.Windows.Forms.GroupBox()
        Me.R1 = New System.Windows.Forms.RadioButton()
        Me.R3 = New System.Windows.Forms.RadioButton()
        Me.Sortlogin = New System.Windows.Forms.Button()
        Me.Sortulast = New System.Windows.Forms.Button()
        Me.UlastDGV = New System.Windows.Forms.DataGridView()
        Me.Ulastdgvknap = New System.Windows.Forms.Button()
        Me.Adgangtab = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.AdminOvervaag = New System.Windows.Forms.CheckBox()
        Me.Adminadgang = New System.Windows.Forms.CheckBox()
        Me.Gemsuperknap = New System.Windows.Forms.Button()
        Me.NybrugerAdgangknap = New System.Windows.Forms.Button()
        Me.AdgangDGV = New System.Windows.Forms.DataGridView()
        Me.AlleAdgangDGV = New System.Windows.Forms.DataGridView()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Afdeling11 = New System.Windows.Forms.Label()
        Me.Afdeling12 = New System.Windows.Forms.Label()
        Me.Afdbox12 = New System.Windows.Forms.GroupBox()
        Me.Afd12link = New System.Windows.Forms.RadioButton()
        Me.Afd12doc = New System.Windows.Forms.RadioButton()
        Me.Bhupdate12 = New System.Windows.Forms.Button()
        Me.h12 = New System.Windows.Forms.TextBox()
        Me.b12 = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.slet12 = New System.Windows.Forms.Label()
        Me.AfdplanOK12 = New System.Windows.Forms.Label()
        Me.Kat12 = New System.Windows.Forms.Button()
        Me.Afd12fil = New System.Windows.Forms.Button()
        Me.Afd12text = New System.Windows.Forms.TextBox()
        Me.Afdbox11 = New System.Windows.Forms.GroupBox()
        Me.Afd11link = New System.Windows.Forms.RadioButton()
        Me.Afd11doc = New System.Windows.Forms.RadioButton()
        Me.Bhupdate11 = New System.Windows.Forms.Button()
        Me.h11 = New System.Windows.Forms.TextBox()
        Me.b11 = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.slet11 = New System.Windows.Forms.Label()
        Me.AfdplanOK11 = New System.Windows.Forms.Label()
        Me.Kat11 = New System.Windows.Forms.Button()
        Me.Afd11fil = New System.Windows.Forms.Button()
        Me.Afd11text = New System.Windows.Forms.TextBox()
        Me.Afdeling10 = New System.Windows.Forms.Label()
        Me.Afdbox10 = New System.Windows.Forms.GroupBox()
        Me.Afd10link = New System.Windows.Forms.RadioButton()
        Me.Afd10doc = New System.Windows.Forms.RadioButton()
        Me.Bhupdate10 = New System.Windows.Forms.Button()
        Me.h10 = New System.Windows.Forms.TextBox()
        Me.b10 = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.slet10 = New System.Windows.Forms.Label()
        Me.AfdplanOK10 = New System.Windows.Forms.Label()
        Me.Kat10 = New System.Windows.Forms.Button()
        Me.Afd10fil = New System.Windows.Forms.Button()
        Me.Afd10text = New System.Windows.Forms.TextBox()
        Me.Afdeling9 = New System.Windows.Forms.Label()
        Me.Afdbox9 = New System.Windows.Forms.GroupBox()
        Me.Afd9link = New System.Windows.Forms.RadioButton()
        Me.Afd9doc = New System.Windows.Forms.RadioButton()
        Me.Bhupdate9 = New System.Windows.Forms.Button()
        Me.h9 = New System.Windows.Forms.TextBox()
        Me.b9 = New System.Windows.Forms.TextBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.slet9 = New System.Windows.Forms.Label()
        Me.AfdplanOK9 = New System.Windows.Forms.Label()
        Me.Kat9 = New System.Windows.Forms.Button()
        Me.Afd9fil = New System.Windows.Forms.Button()
        Me.Afd9text = New System.Windows.Forms.TextBox()
        Me.Afdeling8 = New System.Windows.Forms.Label()
        Me.Afdbox8 = New System.Windows.Forms.GroupBox()
        Me.Afd8link = New System.Windows.Forms.RadioButton()
        Me.Afd8doc = New System.Windows.Forms.RadioButton()
        Me.Bhupdate8 = New System.Windows.Forms.Button()
        Me.h8 = New System.Windows.Forms.TextBox()
        Me.b8 = New System.Windows.Forms.TextBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.slet8 = New System.Windows.Forms.Label()
        Me.AfdplanOK8 = New System.Windows.Forms.Label()
        Me.Kat8 = New System.Windows.Forms.Button()
        Me.Afd8fil = New System.Windows.Forms.Button()
        Me.Afd8text = New System.Windows.Forms.TextBox()
        Me.Afdeling7 = New System.Windows.Forms.Label()
        Me.Afdbox7 = New System.Windows.Forms.GroupBox()
        Me.Afd7link = New System.Windows.Forms.RadioButton()
        Me.Afd7doc = New System.Windows.Forms.RadioButton()
        Me.Bhupdate7 = New System.Windows.Forms.Button()
        Me.h7 = New System.Windows.Forms.TextBox()
        Me.b7 = New System.Windows.Forms.TextBox()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.slet7 = New System.Windows.Forms.Label()
        Me.AfdplanOK7 = New System.Windows.Forms.Label()
        Me.Kat7 = New System.Windows.Forms.Button()
        Me.Afd7fil = New System.Windows.Forms.Button()
        Me.Afd7text = New System.Windows.Forms.TextBox()
        Me.Afdeling6 = New System.Windows.Forms.Label()
        Me.Afdbox6 = New System.Windows.Forms.GroupBox()
        Me.Afd6link = New System.Windows.Forms.RadioButton()
        Me.Afd6doc = New System.Windows.Forms.RadioButton()
        Me.Bhupdate6 = New System.Windows.Forms.Button()
        Me.h6 = New System.Windows.Forms.TextBox()
        Me.b6 = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.slet6 = New System.Windows.Forms.Label()
        Me.AfdplanOK6 = New System.Windows.Forms.Label()
        Me.Kat6 = New System.Windows.Forms.Button()
        Me.Afd6fil = New System.Windows.Forms.Button()
        Me.Afd6text = New System.Windows.Forms.TextBox()
        Me.Afdeling5 = New System.Windows.Forms.Label()
        Me.Afdbox5 = New System.Windows.Forms.GroupBox()
        Me.Afd5link = New System.Windows.Forms.RadioButton()
        Me.Afd5doc = New System.Windows.Forms.RadioButton()
        Me.Bhupdate5 = New System.Windows.Forms.Button()
        Me.h5 = New System.Windows.Forms.TextBox()
        Me.b5 = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.slet5 = New System.Windows.Forms.Label()
        Me.AfdplanOK5 = New System.Windows.Forms.Label()
        Me.Kat5 = New System.Windows.Forms.Button()
        Me.Afd5fil = New System.Windows.Forms.Button()
        Me.Afd5text = New System.Windows.Forms.TextBox()
        Me.Afdeling2 = New System.Windows.Forms.Label()
        Me.Afdeling4 = New System.Windows.Forms.Label()
        Me.Afdbox4 = New System.Windows.Forms.GroupBox()
        Me.Afd4link = New System.Windows.Forms.RadioButton()
        Me.Afd4doc = New System.Windows.Forms.RadioButton()
        Me.Bhupdate4 = New System.Windows.Forms.Button()
        Me.h4 = New System.Windows.Forms.TextBox()
        Me.b4 = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.slet4 = New System.Windows.Forms.Label()
        Me.AfdplanOK4 = New System.Windows.Forms.Label()
        Me.Kat4 = New System.Windows.Forms.Button()
        Me.Afd4fil = New System.Windows.Forms.Button()
        Me.Afd4text = New System.Windows.Forms.TextBox()
        Me.Afdeling3 = New System.Windows.Forms.Label()
        Me.Afdbox3 = New System.Windows.Forms.GroupBox()
        Me.Afd3link = New System.Windows.Forms.RadioButton()
        Me.Afd3doc = New System.Windows.Forms.RadioButton()
        Me.Bhupdate3 = New System.Windows.Forms.Button()
        Me.h3 = New System.Windows.Forms.TextBox()
        Me.b3 = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.slet3 = New System.Windows.Forms.Label()
        Me.AfdplanOK3 = New System.Windows.Forms.Label()
        Me.Kat3 = New System.Windows.Forms.Button()
        Me.Afd3fil = New System.Windows.Forms.Button()
        Me.Afd3text = New System.Windows.Forms.TextBox()
        Me.Afdbox2 = New System.Windows.Forms.GroupBox()
        Me.Afd2link = New System.Windows.Forms.RadioButton()
        Me.Afd2doc = New System.Windows.Forms.RadioButton()
        Me.Bhupdate2 = New System.Windows.Forms.Button()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.h2 = New System.Windows.Forms.TextBox()
        Me.b2 = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.slet2 = New System.Windows.Forms.Label()
        Me.AfdplanOK2 = New System.Windows.Forms.Label()
        Me.Kat2 = New System.Windows.Forms.Button()
        Me.Afd2text = New System.Windows.Forms.TextBox()
        Me.Afd2fil = New System.Windows.Forms.Button()
        Me.Afdeling1 = New System.Windows.Forms.Label()
        Me.Afdbox1 = New System.Windows.Forms.GroupBox()
        Me.Afd1link = New System.Windows.Forms.RadioButton()
        Me.Afd1doc = New System.Windows.Forms.RadioButton()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.slet1 = New System.Windows.Forms.Label()
        Me.AfdplanOK1 = New System.Windows.Forms.Label()
        Me.Bhupdate1 = New System.Windows.Forms.Button()
        Me.h1 = New System.Windows.Forms.TextBox()
        Me.Kat1 = New System.Windows.Forms.Button()
        Me.b1 = New System.Windows.Forms.TextBox()
        Me.Afd1text = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Afd1fil = New System.Windows.Forms.Button()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.KommentarNedluk = New System.Windows.Forms.TextBox()
        Me.Id1Nedluk = New System.Windows.Forms.TextBox()
        Me.SletNedluk = New System.Windows.Forms.Button()
        Me.NyNedluk = New System.Windows.Forms.Button()
        Me.GemNedluk = New System.Windows.Forms.Button()
        Me.AfbrydNedluk = New System.Windows.Forms.Button()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.TypeListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.LockCrossPlans = New System.Windows.Forms.CheckBox()
        Me.Licenser = New System.Windows.Forms.Button()
        Me.Superbruger = New System.Windows.Forms.GroupBox()
        Me.Superbr = New System.Windows.Forms.CheckBox()
        Me.Everybody = New System.Windows.Forms.CheckBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.planlagger = New System.Windows.Forms.CheckBox()
        Me.Sti_dokumenter = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Falles = New System.Windows.Forms.Label()
        Me.IndsatFalles = New System.Windows.Forms.Button()
        Me.SletFalles = New System.Windows.Forms.Button()
        Me.ListBox17 = New System.Windows.Forms.ListBox()
        Me.LabelAfd4 = New System.Windows.Forms.Label()
        Me.Groupboxafd4 = New System.Windows.Forms.GroupBox()
        Me.Indsat16 = New System.Windows.Forms.Button()
        Me.Slet16 = New System.Windows.Forms.Button()
        Me.Indsat15 = New System.Windows.Forms.Button()
        Me.Slet15 = New System.Windows.Forms.Button()
        Me.Indsat14 = New System.Windows.Forms.Button()
        Me.Slet14 = New System.Windows.Forms.Button()
        Me.Indsat13 = New System.Windows.Forms.Button()
        Me.Slet13 = New System.Windows.Forms.Button()
        Me.ListBox13 = New System.Windows.Forms.ListBox()
        Me.ListBox14 = New System.Windows.Forms.ListBox()
        Me.ListBox15 = New System.Windows.Forms.ListBox()
        Me.ListBox16 = New System.Windows.Forms.ListBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TexttoListbox = New System.Windows.Forms.TextBox()
        Me.LabelAfd1 = New System.Windows.Forms.Label()
        Me.LabelAfd2 = New System.Windows.Forms.Label()
        Me.LabelAfd3 = New System.Windows.Forms.Label()
        Me.Bet4 = New System.Windows.Forms.Label()
        Me.Bet3 = New System.Windows.Forms.Label()
        Me.Bet2 = New System.Windows.Forms.Label()
        Me.Bet1 = New System.Windows.Forms.Label()
        Me.Groupboxafd3 = New System.Windows.Forms.GroupBox()
        Me.Indsat12 = New System.Windows.Forms.Button()
        Me.SLet012 = New System.Windows.Forms.Button()
        Me.Indsat11 = New System.Windows.Forms.Button()
        Me.Slet011 = New System.Windows.Forms.Button()
        Me.Indsat10 = New System.Windows.Forms.Button()
        Me.Slet010 = New System.Windows.Forms.Button()
        Me.Indsat9 = New System.Windows.Forms.Button()
        Me.Slet09 = New System.Windows.Forms.Button()
        Me.ListBox9 = New System.Windows.Forms.ListBox()
        Me.ListBox10 = New System.Windows.Forms.ListBox()
        Me.ListBox11 = New System.Windows.Forms.ListBox()
        Me.ListBox12 = New System.Windows.Forms.ListBox()
        Me.Groupboxafd2 = New System.Windows.Forms.GroupBox()
        Me.Indsat8 = New System.Windows.Forms.Button()
        Me.ListBox5 = New System.Windows.Forms.ListBox()
        Me.Slet08 = New System.Windows.Forms.Button()
        Me.ListBox6 = New System.Windows.Forms.ListBox()
        Me.Indsat7 = New System.Windows.Forms.Button()
        Me.ListBox7 = New System.Windows.Forms.ListBox()
        Me.Slet07 = New System.Windows.Forms.Button()
        Me.ListBox8 = New System.Windows.Forms.ListBox()
        Me.Indsat6 = New System.Windows.Forms.Button()
        Me.Slet06 = New System.Windows.Forms.Button()
        Me.Slet05 = New System.Windows.Forms.Button()
        Me.Indsat5 = New System.Windows.Forms.Button()
        Me.Groupboxafd1 = New System.Windows.Forms.GroupBox()
        Me.Indsat4 = New System.Windows.Forms.Button()
        Me.Slet04 = New System.Windows.Forms.Button()
        Me.Indsat3 = New System.Windows.Forms.Button()
        Me.Slet03 = New System.Windows.Forms.Button()
        Me.Indsat2 = New System.Windows.Forms.Button()
        Me.Slet02 = New System.Windows.Forms.Button()
        Me.Indsat1 = New System.Windows.Forms.Button()
        Me.Slet01 = New System.Windows.Forms.Button()
        Me.ListBox4 = New System.Windows.Forms.ListBox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.ListBox3 = New System.Windows.Forms.ListBox()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.UdgiveGemButton = New System.Windows.Forms.Button()
        Me.NyUdgive = New System.Windows.Forms.Button()
        Me.UdstilDGV = New System.Windows.Forms.DataGridView()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.AfdComboBox = New System.Windows.Forms.ComboBox()
        Me.SletList3 = New System.Windows.Forms.Button()
        Me.SletList2 = New System.Windows.Forms.Button()
        Me.SletList1 = New System.Windows.Forms.Button()
        Me.Opdatere_Popup = New System.Windows.Forms.Button()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.List3dato2 = New System.Windows.Forms.TextBox()
        Me.List3dato1 = New System.Windows.Forms.TextBox()
        Me.List2dato2 = New System.Windows.Forms.TextBox()
        Me.List2dato1 = New System.Windows.Forms.TextBox()
        Me.List1dato2 = New System.Windows.Forms.TextBox()
        Me.List1dato1 = New System.Windows.Forms.TextBox()
        Me.Up3 = New System.Windows.Forms.Button()
        Me.Down3 = New System.Windows.Forms.Button()
        Me.Up2 = New System.Windows.Forms.Button()
        Me.Down2 = New System.Windows.Forms.Button()
        Me.Up1 = New System.Windows.Forms.Button()
        Me.Down1 = New System.Windows.Forms.Button()
        Me.List3 = New System.Windows.Forms.ListView()
        Me.List2 = New System.Windows.Forms.ListView()
        Me.List1 = New System.Windows.Forms.ListView()
        Me.CList2 = New System.Windows.Forms.ListView()
        Me.CList3 = New System.Windows.Forms.ListView()
        Me.CList1 = New System.Windows.Forms.ListView()
        Me.Robot = New System.Windows.Forms.TabPage()
        Me.OpretnyRobot = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.TextBoxTopInst = New System.Windows.Forms.TextBox()
        Me.ComboBoxInstFromPlan = New System.Windows.Forms.ComboBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBoxId1Robot = New System.Windows.Forms.TextBox()
        Me.AfbrydRobot = New System.Windows.Forms.Button()
        Me.GemRobot = New System.Windows.Forms.Button()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.TextBoxInst = New System.Windows.Forms.TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.DataGridViewRobot = New System.Windows.Forms.DataGridView()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label80 = New System.Windows.Forms.Label()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.TabControl1.SuspendLayout()
        Me.Adgang.SuspendLayout()
        Me.Redigerebox.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.min, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.timer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.AnsatBox.SuspendLayout()
        CType(Me.UlastDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Adgangtab.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.AdgangDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AlleAdgangDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        Me.Afdbox12.SuspendLayout()
        Me.Afdbox11.SuspendLayout()
        Me.Afdbox10.SuspendLayout()
        Me.Afdbox9.SuspendLayout()
        Me.Afdbox8.SuspendLayout()
        Me.Afdbox7.SuspendLayout()
        Me.Afdbox6.SuspendLayout()
        Me.Afdbox5.SuspendLayout()
        Me.Afdbox4.SuspendLayout()
        Me.Afdbox3.SuspendLayout()
        Me.Afdbox2.SuspendLayout()
        Me.Afdbox1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Superbruger.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Groupboxafd4.SuspendLayout()
        Me.Groupboxafd3.SuspendLayout()
        Me.Groupboxafd2.SuspendLayout()
        Me.Groupboxafd1.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        CType(Me.UdstilDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.Robot.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DataGridViewRobot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.Adgang)
        Me.TabControl1.Controls.Add(Me.Adgangtab)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.Robot)
        Me.TabControl1.Location = New System.Drawing.Point(20, 18)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1412, 1195)
        Me.TabControl1.TabIndex = 100
        '
        'Adgang
        '
        Me.Adgang.Controls.Add(Me.Button2)
        Me.Adgang.Controls.Add(Me.Label44)
        Me.Adgang.Controls.Add(Me.SogBox)
        Me.Adgang.Controls.Add(Me.Nyperson)
        Me.Adgang.Controls.Add(Me.Gem)
        Me.Adgang.Controls.Add(Me.Anullere)
        Me.Adgang.Controls.Add(Me.Redigereknap)
        Me.Adgang.Controls.Add(Me.Redigerebox)
        Me.Adgang.Controls.Add(Me.GroupBox2)
        Me.Adgang.Controls.Add(Me.AnsatBox)
        Me.Adgang.Controls.Add(Me.Sortlogin)
        Me.Adgang.Controls.Add(Me.Sortulast)
        Me.Adgang.Controls.Add(Me.UlastDGV)
        Me.Adgang.Controls.Add(Me.Ulastdgvknap)
        Me.Adgang.Location = New System.Drawing.Point(4, 29)
        Me.Adgang.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Adgang.Name = "Adgang"
        Me.Adgang.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Adgang.Size = New System.Drawing.Size(1404, 1162)
        Me.Adgang.TabIndex = 0
        Me.Adgang.Text = "Redigere"
        Me.Adgang.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(844, 102)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(112, 35)
        Me.Button2.TabIndex = 79
        Me.Button2.Text = "Planer"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(9, 58)
        Me.Label44.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(42, 20)
        Me.Label44.TabIndex = 78
        Me.Label44.Text = "Søg:"
        '
        'SogBox
        '
        Me.SogBox.Location = New System.Drawing.Point(54, 54)
        Me.SogBox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SogBox.Name = "SogBox"
        Me.SogBox.Size = New System.Drawing.Size(148, 26)
        Me.SogBox.TabIndex = 77
        '
        'Nyperson
        '
        Me.Nyperson.Location = New System.Drawing.Point(960, 240)
        Me.Nyperson.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Nyperson.Name = "Nyperson"
        Me.Nyperson.Size = New System.Drawing.Size(136, 35)
        Me.Nyperson.TabIndex = 76
        Me.Nyperson.Text = "Opret Person"
        Me.Nyperson.UseVisualStyleBackColor = True
        '
        'Gem
        '
        Me.Gem.Enabled = False
        Me.Gem.Location = New System.Drawing.Point(783, 240)
        Me.Gem.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Gem.Name = "Gem"
        Me.Gem.Size = New System.Drawing.Size(112, 35)
        Me.Gem.TabIndex = 75
        Me.Gem.Text = "Gem"
        Me.Gem.UseVisualStyleBackColor = True
        '
        'Anullere
        '
        Me.Anullere.Enabled = False
        Me.Anullere.Location = New System.Drawing.Point(662, 240)
        Me.Anullere.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Anullere.Name = "Anullere"
        Me.Anullere.Size = New System.Drawing.Size(112, 35)
        Me.Anullere.TabIndex = 74
        Me.Anullere.Text = "Anullere"
        Me.Anullere.UseVisualStyleBackColor = True
        '
        'Redigereknap
        '
        Me.Redigereknap.Location = New System.Drawing.Point(540, 240)
        Me.Redigereknap.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Redigereknap.Name = "Redigereknap"
        Me.Redigereknap.Size = New System.Drawing.Size(112, 35)
        Me.Redigereknap.TabIndex = 73
        Me.Redigereknap.Text = "Redigere"
        Me.Redigereknap.UseVisualStyleBackColor = True
        '
        'Redigerebox
        '
        Me.Redigerebox.Controls.Add(Me.Label40)
        Me.Redigerebox.Controls.Add(Me.Label36)
        Me.Redigerebox.Controls.Add(Me.LogUd)
        Me.Redigerebox.Controls.Add(Me.Titel)
        Me.Redigerebox.Controls.Add(Me.Label21)
        Me.Redigerebox.Controls.Add(Me.Label20)
        Me.Redigerebox.Controls.Add(Me.SendSom)
        Me.Redigerebox.Controls.Add(Me.Betcombo)
        Me.Redigerebox.Controls.Add(Me.Afdcombo)
        Me.Redigerebox.Controls.Add(Me.GroupBox3)
        Me.Redigerebox.Controls.Add(Me.GroupBox4)
        Me.Redigerebox.Controls.Add(Me.Label16)
        Me.Redigerebox.Controls.Add(Me.Label15)
        Me.Redigerebox.Controls.Add(Me.min)
        Me.Redigerebox.Controls.Add(Me.timer)
        Me.Redigerebox.Controls.Add(Me.Label17)
        Me.Redigerebox.Controls.Add(Me.Label18)
        Me.Redigerebox.Controls.Add(Me.Label19)
        Me.Redigerebox.Controls.Add(Me.Label14)
        Me.Redigerebox.Controls.Add(Me.Lokal)
        Me.Redigerebox.Controls.Add(Me.Label11)
        Me.Redigerebox.Controls.Add(Me.Email)
        Me.Redigerebox.Controls.Add(Me.Mobnr)
        Me.Redigerebox.Controls.Add(Me.Fastnr)
        Me.Redigerebox.Controls.Add(Me.Label2)
        Me.Redigerebox.Controls.Add(Me.Procombo)
        Me.Redigerebox.Controls.Add(Me.Navn)
        Me.Redigerebox.Controls.Add(Me.Label12)
        Me.Redigerebox.Controls.Add(Me.Adr)
        Me.Redigerebox.Controls.Add(Me.Label10)
        Me.Redigerebox.Controls.Add(Me.Post)
        Me.Redigerebox.Controls.Add(Me.Label9)
        Me.Redigerebox.Controls.Add(Me.Label3)
        Me.Redigerebox.Controls.Add(Me.Label8)
        Me.Redigerebox.Controls.Add(Me.Label4)
        Me.Redigerebox.Controls.Add(Me.Label7)
        Me.Redigerebox.Controls.Add(Me.Tlf)
        Me.Redigerebox.Controls.Add(Me.Pass2)
        Me.Redigerebox.Controls.Add(Me.Tlfmob)
        Me.Redigerebox.Controls.Add(Me.Pass)
        Me.Redigerebox.Controls.Add(Me.Label5)
        Me.Redigerebox.Controls.Add(Me.Bruger)
        Me.Redigerebox.Controls.Add(Me.Label6)
        Me.Redigerebox.Controls.Add(Me.ID)
        Me.Redigerebox.Enabled = False
        Me.Redigerebox.Location = New System.Drawing.Point(540, 272)
        Me.Redigerebox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Redigerebox.Name = "Redigerebox"
        Me.Redigerebox.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Redigerebox.Size = New System.Drawing.Size(556, 708)
        Me.Redigerebox.TabIndex = 72
        Me.Redigerebox.TabStop = False
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(168, 322)
        Me.Label40.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(108, 20)
        Me.Label40.TabIndex = 100
        Me.Label40.Text = "min. (0=aldrig)"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(2, 322)
        Me.Label36.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(79, 20)
        Me.Label36.TabIndex = 99
        Me.Label36.Text = "Log udtid:"
        '
        'LogUd
        '
        Me.LogUd.Enabled = False
        Me.LogUd.Location = New System.Drawing.Point(88, 318)
        Me.LogUd.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.LogUd.Name = "LogUd"
        Me.LogUd.Size = New System.Drawing.Size(68, 26)
        Me.LogUd.TabIndex = 98
        '
        'Titel
        '
        Me.Titel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Titel.FormattingEnabled = True
        Me.Titel.Location = New System.Drawing.Point(400, 278)
        Me.Titel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Titel.Name = "Titel"
        Me.Titel.Size = New System.Drawing.Size(145, 28)
        Me.Titel.TabIndex = 97
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(352, 282)
        Me.Label21.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(42, 20)
        Me.Label21.TabIndex = 96
        Me.Label21.Text = "Titel:"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(2, 398)
        Me.Label20.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(188, 20)
        Me.Label20.TabIndex = 95
        Me.Label20.Text = "Kan sende nyheder som: "
        '
        'SendSom
        '
        Me.SendSom.Location = New System.Drawing.Point(192, 392)
        Me.SendSom.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SendSom.MaxLength = 140
        Me.SendSom.Name = "SendSom"
        Me.SendSom.Size = New System.Drawing.Size(354, 26)
        Me.SendSom.TabIndex = 94
        '
        'Betcombo
        '
        Me.Betcombo.BackColor = System.Drawing.Color.Yellow
        Me.Betcombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Betcombo.FormattingEnabled = True
        Me.Betcombo.Location = New System.Drawing.Point(400, 238)
        Me.Betcombo.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Betcombo.Name = "Betcombo"
        Me.Betcombo.Size = New System.Drawing.Size(145, 28)
        Me.Betcombo.TabIndex = 90
        '
        'Afdcombo
        '
        Me.Afdcombo.BackColor = System.Drawing.Color.Yellow
        Me.Afdcombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Afdcombo.FormattingEnabled = True
        Me.Afdcombo.Location = New System.Drawing.Point(400, 195)
        Me.Afdcombo.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afdcombo.Name = "Afdcombo"
        Me.Afdcombo.Size = New System.Drawing.Size(145, 28)
        Me.Afdcombo.TabIndex = 89
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Yellow
        Me.GroupBox3.Controls.Add(Me.Lnej)
        Me.GroupBox3.Controls.Add(Me.Lja)
        Me.GroupBox3.Location = New System.Drawing.Point(88, 432)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox3.Size = New System.Drawing.Size(150, 42)
        Me.GroupBox3.TabIndex = 87
        Me.GroupBox3.TabStop = False
        '
        'Lnej
        '
        Me.Lnej.AccessibleName = ""
        Me.Lnej.BackColor = System.Drawing.Color.Transparent
        Me.Lnej.Location = New System.Drawing.Point(9, 14)
        Me.Lnej.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Lnej.Name = "Lnej"
        Me.Lnej.Size = New System.Drawing.Size(62, 26)
        Me.Lnej.TabIndex = 11
        Me.Lnej.Text = "Nej"
        Me.Lnej.UseVisualStyleBackColor = False
        '
        'Lja
        '
        Me.Lja.BackColor = System.Drawing.Color.Transparent
        Me.Lja.Location = New System.Drawing.Point(80, 14)
        Me.Lja.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Lja.Name = "Lja"
        Me.Lja.Size = New System.Drawing.Size(54, 26)
        Me.Lja.TabIndex = 12
        Me.Lja.Tag = ""
        Me.Lja.Text = "Ja"
        Me.Lja.UseVisualStyleBackColor = False
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.Color.Yellow
        Me.GroupBox4.Controls.Add(Me.bnej)
        Me.GroupBox4.Controls.Add(Me.Bja)
        Me.GroupBox4.Location = New System.Drawing.Point(399, 431)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox4.Size = New System.Drawing.Size(150, 45)
        Me.GroupBox4.TabIndex = 88
        Me.GroupBox4.TabStop = False
        '
        'bnej
        '
        Me.bnej.Location = New System.Drawing.Point(9, 14)
        Me.bnej.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.bnej.Name = "bnej"
        Me.bnej.Size = New System.Drawing.Size(62, 26)
        Me.bnej.TabIndex = 13
        Me.bnej.Text = "Nej"
        Me.bnej.UseVisualStyleBackColor = True
        '
        'Bja
        '
        Me.Bja.Location = New System.Drawing.Point(80, 14)
        Me.Bja.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Bja.Name = "Bja"
        Me.Bja.Size = New System.Drawing.Size(54, 26)
        Me.Bja.TabIndex = 14
        Me.Bja.Text = "Ja"
        Me.Bja.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(510, 488)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(38, 20)
        Me.Label16.TabIndex = 86
        Me.Label16.Text = "Min."
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(414, 488)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(18, 20)
        Me.Label15.TabIndex = 85
        Me.Label15.Text = "T"
        '
        'min
        '
        Me.min.Location = New System.Drawing.Point(440, 485)
        Me.min.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.min.Name = "min"
        Me.min.Size = New System.Drawing.Size(62, 26)
        Me.min.TabIndex = 81
        '
        'timer
        '
        Me.timer.Location = New System.Drawing.Point(368, 485)
        Me.timer.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.timer.Name = "timer"
        Me.timer.Size = New System.Drawing.Size(45, 26)
        Me.timer.TabIndex = 80
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(159, 488)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(201, 20)
        Me.Label17.TabIndex = 84
        Me.Label17.Text = "Tidsforbrug til mødt på afd.:"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(268, 446)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(128, 20)
        Me.Label18.TabIndex = 83
        Me.Label18.Text = "Beredskabsplan:"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(0, 449)
        Me.Label19.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(78, 20)
        Me.Label19.TabIndex = 82
        Me.Label19.Text = "Ledelsen:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(10, 278)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(69, 20)
        Me.Label14.TabIndex = 79
        Me.Label14.Text = "Lokal.nr:"
        '
        'Lokal
        '
        Me.Lokal.Location = New System.Drawing.Point(90, 272)
        Me.Lokal.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Lokal.MaxLength = 50
        Me.Lokal.Name = "Lokal"
        Me.Lokal.Size = New System.Drawing.Size(139, 26)
        Me.Lokal.TabIndex = 78
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(30, 151)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(52, 20)
        Me.Label11.TabIndex = 77
        Me.Label11.Text = "Email:"
        '
        'Email
        '
        Me.Email.Location = New System.Drawing.Point(90, 146)
        Me.Email.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Email.MaxLength = 140
        Me.Email.Name = "Email"
        Me.Email.Size = New System.Drawing.Size(169, 26)
        Me.Email.TabIndex = 76
        '
        'Mobnr
        '
        Me.Mobnr.AutoSize = True
        Me.Mobnr.Location = New System.Drawing.Point(240, 238)
        Me.Mobnr.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Mobnr.Name = "Mobnr"
        Me.Mobnr.Size = New System.Drawing.Size(21, 20)
        Me.Mobnr.TabIndex = 75
        Me.Mobnr.TabStop = True
        Me.Mobnr.UseVisualStyleBackColor = True
        '
        'Fastnr
        '
        Me.Fastnr.AutoSize = True
        Me.Fastnr.Location = New System.Drawing.Point(240, 195)
        Me.Fastnr.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Fastnr.Name = "Fastnr"
        Me.Fastnr.Size = New System.Drawing.Size(21, 20)
        Me.Fastnr.TabIndex = 74
        Me.Fastnr.TabStop = True
        Me.Fastnr.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(28, 29)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 20)
        Me.Label2.TabIndex = 53
        Me.Label2.Text = "Navn:"
        '
        'Procombo
        '
        Me.Procombo.AutoSize = True
        Me.Procombo.Location = New System.Drawing.Point(358, 242)
        Me.Procombo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Procombo.Name = "Procombo"
        Me.Procombo.Size = New System.Drawing.Size(38, 20)
        Me.Procombo.TabIndex = 71
        Me.Procombo.Text = "Bet:"
        '
        'Navn
        '
        Me.Navn.BackColor = System.Drawing.Color.Yellow
        Me.Navn.Location = New System.Drawing.Point(92, 25)
        Me.Navn.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Navn.MaxLength = 140
        Me.Navn.Name = "Navn"
        Me.Navn.Size = New System.Drawing.Size(168, 26)
        Me.Navn.TabIndex = 52
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(358, 208)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(38, 20)
        Me.Label12.TabIndex = 70
        Me.Label12.Text = "Afd:"
        '
        'Adr
        '
        Me.Adr.Location = New System.Drawing.Point(92, 65)
        Me.Adr.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Adr.MaxLength = 140
        Me.Adr.Name = "Adr"
        Me.Adr.Size = New System.Drawing.Size(168, 26)
        Me.Adr.TabIndex = 54
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(290, 151)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(106, 20)
        Me.Label10.TabIndex = 69
        Me.Label10.Text = "Gentag kode:"
        '
        'Post
        '
        Me.Post.Location = New System.Drawing.Point(92, 106)
        Me.Post.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Post.MaxLength = 140
        Me.Post.Name = "Post"
        Me.Post.Size = New System.Drawing.Size(168, 26)
        Me.Post.TabIndex = 55
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(284, 111)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(112, 20)
        Me.Label9.TabIndex = 68
        Me.Label9.Text = "Adgangskode:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 69)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 20)
        Me.Label3.TabIndex = 56
        Me.Label3.Text = "Adresse:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(300, 69)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(95, 20)
        Me.Label8.TabIndex = 67
        Me.Label8.Text = "Brugernavn:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 111)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 20)
        Me.Label4.TabIndex = 57
        Me.Label4.Text = "Post/By:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(366, 29)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(30, 20)
        Me.Label7.TabIndex = 66
        Me.Label7.Text = "ID:"
        '
        'Tlf
        '
        Me.Tlf.Location = New System.Drawing.Point(92, 191)
        Me.Tlf.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tlf.MaxLength = 50
        Me.Tlf.Name = "Tlf"
        Me.Tlf.Size = New System.Drawing.Size(138, 26)
        Me.Tlf.TabIndex = 58
        '
        'Pass2
        '
        Me.Pass2.Location = New System.Drawing.Point(400, 146)
        Me.Pass2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Pass2.MaxLength = 140
        Me.Pass2.Name = "Pass2"
        Me.Pass2.PasswordChar = "*"c
        Me.Pass2.Size = New System.Drawing.Size(148, 26)
        Me.Pass2.TabIndex = 65
        '
        'Tlfmob
        '
        Me.Tlfmob.Location = New System.Drawing.Point(92, 232)
        Me.Tlfmob.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tlfmob.MaxLength = 50
        Me.Tlfmob.Name = "Tlfmob"
        Me.Tlfmob.Size = New System.Drawing.Size(138, 26)
        Me.Tlfmob.TabIndex = 59
        '
        'Pass
        '
        Me.Pass.Location = New System.Drawing.Point(400, 106)
        Me.Pass.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Pass.MaxLength = 140
        Me.Pass.Name = "Pass"
        Me.Pass.PasswordChar = "*"c
        Me.Pass.Size = New System.Drawing.Size(148, 26)
        Me.Pass.TabIndex = 64
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(50, 195)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(30, 20)
        Me.Label5.TabIndex = 60
        Me.Label5.Text = "Tlf:"
        '
        'Bruger
        '
        Me.Bruger.BackColor = System.Drawing.Color.Yellow
        Me.Bruger.Location = New System.Drawing.Point(400, 65)
        Me.Bruger.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Bruger.MaxLength = 140
        Me.Bruger.Name = "Bruger"
        Me.Bruger.Size = New System.Drawing.Size(148, 26)
        Me.Bruger.TabIndex = 63
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(20, 238)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(61, 20)
        Me.Label6.TabIndex = 61
        Me.Label6.Text = "Mob.tlf:"
        '
        'ID
        '
        Me.ID.BackColor = System.Drawing.Color.Yellow
        Me.ID.Location = New System.Drawing.Point(400, 25)
        Me.ID.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ID.MaxLength = 40
        Me.ID.Name = "ID"
        Me.ID.Size = New System.Drawing.Size(76, 26)
        Me.ID.TabIndex = 62
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.alle)
        Me.GroupBox2.Controls.Add(Me.a1)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.a3)
        Me.GroupBox2.Location = New System.Drawing.Point(9, -5)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox2.Size = New System.Drawing.Size(522, 49)
        Me.GroupBox2.TabIndex = 50
        Me.GroupBox2.TabStop = False
        '
        'alle
        '
        Me.alle.AutoSize = True
        Me.alle.Location = New System.Drawing.Point(50, 15)
        Me.alle.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.alle.Name = "alle"
        Me.alle.Size = New System.Drawing.Size(60, 24)
        Me.alle.TabIndex = 44
        Me.alle.TabStop = True
        Me.alle.Text = "Alle"
        Me.alle.UseVisualStyleBackColor = True
        '
        'a1
        '
        Me.a1.AutoSize = True
        Me.a1.Location = New System.Drawing.Point(122, 15)
        Me.a1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.a1.Name = "a1"
        Me.a1.Size = New System.Drawing.Size(76, 24)
        Me.a1.TabIndex = 45
        Me.a1.TabStop = True
        Me.a1.Text = "Ansat"
        Me.a1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 20)
        Me.Label1.TabIndex = 48
        Me.Label1.Text = "Vis:"
        '
        'a3
        '
        Me.a3.AutoSize = True
        Me.a3.Location = New System.Drawing.Point(204, 15)
        Me.a3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.a3.Name = "a3"
        Me.a3.Size = New System.Drawing.Size(108, 24)
        Me.a3.TabIndex = 47
        Me.a3.TabStop = True
        Me.a3.Text = "Ikke ansat"
        Me.a3.UseVisualStyleBackColor = True
        '
        'AnsatBox
        '
        Me.AnsatBox.Controls.Add(Me.R1)
        Me.AnsatBox.Controls.Add(Me.R3)
        Me.AnsatBox.Enabled = False
        Me.AnsatBox.Location = New System.Drawing.Point(540, 89)
        Me.AnsatBox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.AnsatBox.Name = "AnsatBox"
        Me.AnsatBox.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.AnsatBox.Size = New System.Drawing.Size(258, 94)
        Me.AnsatBox.TabIndex = 49
        Me.AnsatBox.TabStop = False
        '
        'R1
        '
        Me.R1.AutoSize = True
        Me.R1.Location = New System.Drawing.Point(9, 18)
        Me.R1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.R1.Name = "R1"
        Me.R1.Size = New System.Drawing.Size(158, 24)
        Me.R1.TabIndex = 41
        Me.R1.TabStop = True
        Me.R1.Text = "Ansat på afdeling"
        Me.R1.UseVisualStyleBackColor = True
        '
        'R3
        '
        Me.R3.AutoSize = True
        Me.R3.Location = New System.Drawing.Point(9, 54)
        Me.R3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.R3.Name = "R3"
        Me.R3.Size = New System.Drawing.Size(108, 24)
        Me.R3.TabIndex = 43
        Me.R3.TabStop = True
        Me.R3.Text = "Ikke ansat"
        Me.R3.UseVisualStyleBackColor = True
        '
        'Sortlogin
        '
        Me.Sortlogin.Location = New System.Drawing.Point(376, 51)
        Me.Sortlogin.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Sortlogin.Name = "Sortlogin"
        Me.Sortlogin.Size = New System.Drawing.Size(154, 35)
        Me.Sortlogin.TabIndex = 40
        Me.Sortlogin.Text = "Sorter login"
        Me.Sortlogin.UseVisualStyleBackColor = True
        '
        'Sortulast
        '
        Me.Sortulast.Location = New System.Drawing.Point(213, 51)
        Me.Sortulast.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Sortulast.Name = "Sortulast"
        Me.Sortulast.Size = New System.Drawing.Size(154, 35)
        Me.Sortulast.TabIndex = 39
        Me.Sortulast.Text = "Sorter ulæst"
        Me.Sortulast.UseVisualStyleBackColor = True
        '
        'UlastDGV
        '
        Me.UlastDGV.AllowUserToAddRows = False
        Me.UlastDGV.AllowUserToDeleteRows = False
        Me.UlastDGV.AllowUserToResizeColumns = False
        Me.UlastDGV.AllowUserToResizeRows = False
        Me.UlastDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.UlastDGV.BackgroundColor = System.Drawing.SystemColors.ActiveBorder
        Me.UlastDGV.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.UlastDGV.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.UlastDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.UlastDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.UlastDGV.DefaultCellStyle = DataGridViewCellStyle2
        Me.UlastDGV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.UlastDGV.GridColor = System.Drawing.SystemColors.ActiveBorder
        Me.UlastDGV.Location = New System.Drawing.Point(9, 89)
        Me.UlastDGV.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UlastDGV.MultiSelect = False
        Me.UlastDGV.Name = "UlastDGV"
        Me.UlastDGV.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.UlastDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.UlastDGV.RowHeadersVisible = False
        Me.UlastDGV.RowHeadersWidth = 51
        Me.UlastDGV.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.UlastDGV.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.UlastDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.UlastDGV.Size = New System.Drawing.Size(522, 891)
        Me.UlastDGV.TabIndex = 1
        '
        'Ulastdgvknap
        '
        Me.Ulastdgvknap.Location = New System.Drawing.Point(380, 509)
        Me.Ulastdgvknap.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Ulastdgvknap.Name = "Ulastdgvknap"
        Me.Ulastdgvknap.Size = New System.Drawing.Size(112, 35)
        Me.Ulastdgvknap.TabIndex = 51
        Me.Ulastdgvknap.Text = "Opdatere"
        Me.Ulastdgvknap.UseVisualStyleBackColor = True
        '
        'Adgangtab
        '
        Me.Adgangtab.Controls.Add(Me.Panel1)
        Me.Adgangtab.Controls.Add(Me.AdminOvervaag)
        Me.Adgangtab.Controls.Add(Me.Adminadgang)
        Me.Adgangtab.Controls.Add(Me.Gemsuperknap)
        Me.Adgangtab.Controls.Add(Me.NybrugerAdgangknap)
        Me.Adgangtab.Controls.Add(Me.AdgangDGV)
        Me.Adgangtab.Controls.Add(Me.AlleAdgangDGV)
        Me.Adgangtab.Location = New System.Drawing.Point(4, 29)
        Me.Adgangtab.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Adgangtab.Name = "Adgangtab"
        Me.Adgangtab.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Adgangtab.Size = New System.Drawing.Size(1404, 1162)
        Me.Adgangtab.TabIndex = 1
        Me.Adgangtab.Text = "Adgang"
        Me.Adgangtab.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.ComboBox3)
        Me.Panel1.Location = New System.Drawing.Point(1029, 229)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(278, 40)
        Me.Panel1.TabIndex = 43
        Me.Panel1.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(195, 2)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 35)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ComboBox3
        '
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Location = New System.Drawing.Point(4, 2)
        Me.ComboBox3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(180, 28)
        Me.ComboBox3.TabIndex = 0
        '
        'AdminOvervaag
        '
        Me.AdminOvervaag.AutoSize = True
        Me.AdminOvervaag.Enabled = False
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
    End Sub

    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Public WithEvents TabControl1 As System.Windows.Forms.TabControl
    Public WithEvents Adgang As System.Windows.Forms.TabPage
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents SogBox As System.Windows.Forms.TextBox

    Public WithEvents Nyperson As System.Windows.Forms.Button
    Public WithEvents Gem As System.Windows.Forms.Button
    Public WithEvents Anullere As System.Windows.Forms.Button
    Friend WithEvents Redigereknap As System.Windows.Forms.Button
    Friend WithEvents Redigerebox As System.Windows.Forms.GroupBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents LogUd As System.Windows.Forms.TextBox
    Friend WithEvents Titel As System.Windows.Forms.ComboBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents SendSom As System.Windows.Forms.TextBox
    Friend WithEvents Betcombo As System.Windows.Forms.ComboBox
    Friend WithEvents Afdcombo As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Lnej As System.Windows.Forms.RadioButton
    Friend WithEvents Lja As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents bnej As System.Windows.Forms.RadioButton
    Friend WithEvents Bja As System.Windows.Forms.RadioButton
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents min As System.Windows.Forms.NumericUpDown
    Friend WithEvents timer As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Lokal As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Email As System.Windows.Forms.TextBox
    Friend WithEvents Mobnr As System.Windows.Forms.RadioButton
    Friend WithEvents Fastnr As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Procombo As System.Windows.Forms.Label
    Friend WithEvents Navn As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Adr As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Post As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Tlf As System.Windows.Forms.TextBox
    Friend WithEvents Pass2 As System.Windows.Forms.TextBox
    Friend WithEvents Tlfmob As System.Windows.Forms.TextBox
    Friend WithEvents Pass As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Bruger As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ID As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents alle As System.Windows.Forms.RadioButton
    Friend WithEvents a1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents a3 As System.Windows.Forms.RadioButton
    Friend WithEvents AnsatBox As System.Windows.Forms.GroupBox
    Friend WithEvents R1 As System.Windows.Forms.RadioButton
    Friend WithEvents R3 As System.Windows.Forms.RadioButton
    Friend WithEvents Sortlogin As System.Windows.Forms.Button
    Friend WithEvents Sortulast As System.Windows.Forms.Button
    Friend WithEvents UlastDGV As System.Windows.Forms.DataGridView
    Friend WithEvents Ulastdgvknap As System.Windows.Forms.Button
    Public WithEvents Adgangtab As System.Windows.Forms.TabPage

    Public WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents Button1 As System.Windows.Forms.Button
    Public WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Public WithEvents AdminOvervaag As System.Windows.Forms.CheckBox
    Public WithEvents Adminadgang As System.Windows.Forms.CheckBox
    Public WithEvents Gemsuperknap As System.Windows.Forms.Button
    Public WithEvents NybrugerAdgangknap As System.Windows.Forms.Button
    Public WithEvents AdgangDGV As System.Windows.Forms.DataGridView
    Public WithEvents AlleAdgangDGV As System.Windows.Forms.DataGridView
    Public WithEvents TabPage1 As System.Windows.Forms.TabPage

    Friend WithEvents Afdeling11 As System.Windows.Forms.Label
    Friend WithEvents Afdeling12 As System.Windows.Forms.Label
    Friend WithEvents Afdbox12 As System.Windows.Forms.GroupBox
    Public WithEvents Afd12link As System.Windows.Forms.RadioButton
    Public WithEvents Afd12doc As System.Windows.Forms.RadioButton
    Public WithEvents Bhupdate12 As System.Windows.Forms.Button
    Public WithEvents h12 As System.Windows.Forms.TextBox
    Public WithEvents b12 As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Public WithEvents slet12 As System.Windows.Forms.Label
    Public WithEvents AfdplanOK12 As System.Windows.Forms.Label
    Public WithEvents Kat12 As System.Windows.Forms.Button
    Public WithEvents Afd12fil As System.Windows.Forms.Button
    Public WithEvents Afd12text As System.Windows.Forms.TextBox
    Friend WithEvents Afdbox11 As System.Windows.Forms.GroupBox
    Public WithEvents Afd11link As System.Windows.Forms.RadioButton
    Public WithEvents Afd11doc As System.Windows.Forms.RadioButton
    Public WithEvents Bhupdate11 As System.Windows.Forms.Button
    Public WithEvents h11 As System.Windows.Forms.TextBox
    Public WithEvents b11 As System.Windows.Forms.TextBox
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Public WithEvents slet11 As System.Windows.Forms.Label
    Public WithEvents AfdplanOK11 As System.Windows.Forms.Label
    Public WithEvents Kat11 As System.Windows.Forms.Button
    Public WithEvents Afd11fil As System.Windows.Forms.Button
    Public WithEvents Afd11text As System.Windows.Forms.TextBox
    Friend WithEvents Afdeling10 As System.Windows.Forms.Label
    Friend WithEvents Afdbox10 As System.Windows.Forms.GroupBox
    Public WithEvents Afd10link As System.Windows.Forms.RadioButton
    Public WithEvents Afd10doc As System.Windows.Forms.RadioButton
    Public WithEvents Bhupdate10 As System.Windows.Forms.Button
    Public WithEvents h10 As System.Windows.Forms.TextBox
    Public WithEvents b10 As System.Windows.Forms.TextBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Public WithEvents slet10 As System.Windows.Forms.Label
    Public WithEvents AfdplanOK10 As System.Windows.Forms.Label
    Public WithEvents Kat10 As System.Windows.Forms.Button
    Public WithEvents Afd10fil As System.Windows.Forms.Button
    Public WithEvents Afd10text As System.Windows.Forms.TextBox
    Friend WithEvents Afdeling9 As System.Windows.Forms.Label
    Friend WithEvents Afdbox9 As System.Windows.Forms.GroupBox
    Public WithEvents Afd9link As System.Windows.Forms.RadioButton
    Public WithEvents Afd9doc As System.Windows.Forms.RadioButton
    Public WithEvents Bhupdate9 As System.Windows.Forms.Button
    Public WithEvents h9 As System.Windows.Forms.TextBox
    Public WithEvents b9 As System.Windows.Forms.TextBox
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Public WithEvents slet9 As System.Windows.Forms.Label
    Public WithEvents AfdplanOK9 As System.Windows.Forms.Label
    Public WithEvents Kat9 As System.Windows.Forms.Button
    Public WithEvents Afd9fil As System.Windows.Forms.Button
    Public WithEvents Afd9text As System.Windows.Forms.TextBox
    Friend WithEvents Afdeling8 As System.Windows.Forms.Label
    Friend WithEvents Afdbox8 As System.Windows.Forms.GroupBox
    Public WithEvents Afd8link As System.Windows.Forms.RadioButton
    Public WithEvents Afd8doc As System.Windows.Forms.RadioButton
    Public WithEvents Bhupdate8 As System.Windows.Forms.Button
    Public WithEvents h8 As System.Windows.Forms.TextBox
    Public WithEvents b8 As System.Windows.Forms.TextBox
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Public WithEvents slet8 As System.Windows.Forms.Label
    Public WithEvents AfdplanOK8 As System.Windows.Forms.Label
    Public WithEvents Kat8 As System.Windows.Forms.Button
    Public WithEvents Afd8fil As System.Windows.Forms.Button
    Public WithEvents Afd8text As System.Windows.Forms.TextBox
    Friend WithEvents Afdeling7 As System.Windows.Forms.Label
    Friend WithEvents Afdbox7 As System.Windows.Forms.GroupBox
    Public WithEvents Afd7link As System.Windows.Forms.RadioButton
    Public WithEvents Afd7doc As System.Windows.Forms.RadioButton
    Public WithEvents Bhupdate7 As System.Windows.Forms.Button
    Public WithEvents h7 As System.Windows.Forms.TextBox
    Public WithEvents b7 As System.Windows.Forms.TextBox
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Public WithEvents slet7 As System.Windows.Forms.Label
    Public WithEvents AfdplanOK7 As System.Windows.Forms.Label
    Public WithEvents Kat7 As System.Windows.Forms.Button
    Public WithEvents Afd7fil As System.Windows.Forms.Button
    Public WithEvents Afd7text As System.Windows.Forms.TextBox
    Friend WithEvents Afdeling6 As System.Windows.Forms.Label
    Friend WithEvents Afdbox6 As System.Windows.Forms.GroupBox
    Public WithEvents Afd6link As System.Windows.Forms.RadioButton
    Public WithEvents Afd6doc As System.Windows.Forms.RadioButton
    Public WithEvents Bhupdate6 As System.Windows.Forms.Button
    Public WithEvents h6 As System.Windows.Forms.TextBox
    Public WithEvents b6 As System.Windows.Forms.TextBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Public WithEvents slet6 As System.Windows.Forms.Label
    Public WithEvents AfdplanOK6 As System.Windows.Forms.Label
    Public WithEvents Kat6 As System.Windows.Forms.Button
    Public WithEvents Afd6fil As System.Windows.Forms.Button
    Public WithEvents Afd6text As System.Windows.Forms.TextBox
    Friend WithEvents Afdeling5 As System.Windows.Forms.Label
    Friend WithEvents Afdbox5 As System.Windows.Forms.GroupBox
    Public WithEvents Afd5link As System.Windows.Forms.RadioButton
    Public WithEvents Afd5doc As System.Windows.Forms.RadioButton
    Public WithEvents Bhupdate5 As System.Windows.Forms.Button
    Public WithEvents h5 As System.Windows.Forms.TextBox
    Public WithEvents b5 As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Public WithEvents slet5 As System.Windows.Forms.Label
    Public WithEvents AfdplanOK5 As System.Windows.Forms.Label
    Public WithEvents Kat5 As System.Windows.Forms.Button
    Public WithEvents Afd5fil As System.Windows.Forms.Button
    Public WithEvents Afd5text As System.Windows.Forms.TextBox
    Friend WithEvents Afdeling2 As System.Windows.Forms.Label
    Friend WithEvents Afdeling4 As System.Windows.Forms.Label
    Friend WithEvents Afdbox4 As System.Windows.Forms.GroupBox
    Public WithEvents Afd4link As System.Windows.Forms.RadioButton
    Public WithEvents Afd4doc As System.Windows.Forms.RadioButton
    Public WithEvents Bhupdate4 As System.Windows.Forms.Button
    Public WithEvents h4 As System.Windows.Forms.TextBox
    Public WithEvents b4 As System.Windows.Forms.TextBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Public WithEvents slet4 As System.Windows.Forms.Label
    Public WithEvents AfdplanOK4 As System.Windows.Forms.Label
    Public WithEvents Kat4 As System.Windows.Forms.Button
    Public WithEvents Afd4fil As System.Windows.Forms.Button
    Public WithEvents Afd4text As System.Windows.Forms.TextBox
    Friend WithEvents Afdeling3 As System.Windows.Forms.Label
    Friend WithEvents Afdbox3 As System.Windows.Forms.GroupBox
    Public WithEvents Afd3link As System.Windows.Forms.RadioButton
    Public WithEvents Afd3doc As System.Windows.Forms.RadioButton
    Public WithEvents Bhupdate3 As System.Windows.Forms.Button
    Public WithEvents h3 As System.Windows.Forms.TextBox
    Public WithEvents b3 As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Public WithEvents slet3 As System.Windows.Forms.Label
    Public WithEvents AfdplanOK3 As System.Windows.Forms.Label
    Public WithEvents Kat3 As System.Windows.Forms.Button
    Public WithEvents Afd3fil As System.Windows.Forms.Button
    Public WithEvents Afd3text As System.Windows.Forms.TextBox
    Friend WithEvents Afdbox2 As System.Windows.Forms.GroupBox
    Public WithEvents Afd2link As System.Windows.Forms.RadioButton
    Public WithEvents Afd2doc As System.Windows.Forms.RadioButton
    Public WithEvents Bhupdate2 As System.Windows.Forms.Button
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Public WithEvents h2 As System.Windows.Forms.TextBox
    Public WithEvents b2 As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Public WithEvents slet2 As System.Windows.Forms.Label
    Public WithEvents AfdplanOK2 As System.Windows.Forms.Label
    Public WithEvents Kat2 As System.Windows.Forms.Button
    Public WithEvents Afd2text As System.Windows.Forms.TextBox
    Public WithEvents Afd2fil As System.Windows.Forms.Button
    Public WithEvents Afdeling1 As System.Windows.Forms.Label
    Public WithEvents Afdbox1 As System.Windows.Forms.GroupBox
    Public WithEvents Afd1link As System.Windows.Forms.RadioButton
    Public WithEvents Afd1doc As System.Windows.Forms.RadioButton
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Public WithEvents slet1 As System.Windows.Forms.Label
    Public WithEvents AfdplanOK1 As System.Windows.Forms.Label
    Public WithEvents Bhupdate1 As System.Windows.Forms.Button
    Public WithEvents h1 As System.Windows.Forms.TextBox
    Public WithEvents Kat1 As System.Windows.Forms.Button
    Public WithEvents b1 As System.Windows.Forms.TextBox
    Public WithEvents Afd1text As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Afd1fil As System.Windows.Forms.Button
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Public WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Public WithEvents Label79 As System.Windows.Forms.Label
    Public WithEvents KommentarNedluk As System.Windows.Forms.TextBox
    Public WithEvents Id1Nedluk As System.Windows.Forms.TextBox
    Public WithEvents SletNedluk As System.Windows.Forms.Button
    Public WithEvents NyNedluk As System.Windows.Forms.Button
    Public WithEvents GemNedluk As System.Windows.Forms.Button
    Public WithEvents AfbrydNedluk As System.Windows.Forms.Button
    Public WithEvents Label78 As System.Windows.Forms.Label
    Public WithEvents Label77 As System.Windows.Forms.Label
    Public WithEvents TypeListBox1 As System.Windows.Forms.CheckedListBox
    Public WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Public WithEvents Label76 As System.Windows.Forms.Label
    Public WithEvents LockCrossPlans As System.Windows.Forms.CheckBox
    Public WithEvents Licenser As System.Windows.Forms.Button
    Public WithEvents Superbruger As System.Windows.Forms.GroupBox
    Public WithEvents Superbr As System.Windows.Forms.CheckBox
    Public WithEvents Everybody As System.Windows.Forms.CheckBox
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents planlagger As System.Windows.Forms.CheckBox
    Public WithEvents Sti_dokumenter As System.Windows.Forms.TextBox
    Public WithEvents Label24 As System.Windows.Forms.Label
    Public WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Falles As System.Windows.Forms.Label
    Public WithEvents IndsatFalles As System.Windows.Forms.Button
    Public WithEvents SletFalles As System.Windows.Forms.Button
    Friend WithEvents ListBox17 As System.Windows.Forms.ListBox
    Friend WithEvents LabelAfd4 As System.Windows.Forms.Label
    Friend WithEvents Groupboxafd4 As System.Windows.Forms.GroupBox
    Public WithEvents Indsat16 As System.Windows.Forms.Button
    Public WithEvents Slet16 As System.Windows.Forms.Button
    Public WithEvents Indsat15 As System.Windows.Forms.Button
    Public WithEvents Slet15 As System.Windows.Forms.Button
    Public WithEvents Indsat14 As System.Windows.Forms.Button
    Public WithEvents Slet14 As System.Windows.Forms.Button
    Public WithEvents Indsat13 As System.Windows.Forms.Button
    Public WithEvents Slet13 As System.Windows.Forms.Button
    Friend WithEvents ListBox13 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox14 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox15 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox16 As System.Windows.Forms.ListBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TexttoListbox As System.Windows.Forms.TextBox
    Friend WithEvents LabelAfd1 As System.Windows.Forms.Label
    Friend WithEvents LabelAfd2 As System.Windows.Forms.Label
    Friend WithEvents LabelAfd3 As System.Windows.Forms.Label
    Friend WithEvents Bet4 As System.Windows.Forms.Label
    Friend WithEvents Bet3 As System.Windows.Forms.Label
    Friend WithEvents Bet2 As System.Windows.Forms.Label
    Friend WithEvents Bet1 As System.Windows.Forms.Label
    Friend WithEvents Groupboxafd3 As System.Windows.Forms.GroupBox
    Public WithEvents Indsat12 As System.Windows.Forms.Button
    Public WithEvents SLet012 As System.Windows.Forms.Button
    Public WithEvents Indsat11 As System.Windows.Forms.Button
    Public WithEvents Slet011 As System.Windows.Forms.Button
    Public WithEvents Indsat10 As System.Windows.Forms.Button
    Public WithEvents Slet010 As System.Windows.Forms.Button
    Public WithEvents Indsat9 As System.Windows.Forms.Button
    Public WithEvents Slet09 As System.Windows.Forms.Button
    Friend WithEvents ListBox9 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox10 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox11 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox12 As System.Windows.Forms.ListBox
    Friend WithEvents Groupboxafd2 As System.Windows.Forms.GroupBox
    Public WithEvents Indsat8 As System.Windows.Forms.Button
    Friend WithEvents ListBox5 As System.Windows.Forms.ListBox
    Public WithEvents Slet08 As System.Windows.Forms.Button
    Friend WithEvents ListBox6 As System.Windows.Forms.ListBox
    Public WithEvents Indsat7 As System.Windows.Forms.Button
    Friend WithEvents ListBox7 As System.Windows.Forms.ListBox
    Public WithEvents Slet07 As System.Windows.Forms.Button
    Friend WithEvents ListBox8 As System.Windows.Forms.ListBox
    Public WithEvents Indsat6 As System.Windows.Forms.Button
    Public WithEvents Slet06 As System.Windows.Forms.Button
    Public WithEvents Slet05 As System.Windows.Forms.Button
    Public WithEvents Indsat5 As System.Windows.Forms.Button
    Friend WithEvents Groupboxafd1 As System.Windows.Forms.GroupBox
    Public WithEvents Indsat4 As System.Windows.Forms.Button
    Public WithEvents Slet04 As System.Windows.Forms.Button
    Public WithEvents Indsat3 As System.Windows.Forms.Button
    Public WithEvents Slet03 As System.Windows.Forms.Button
    Public WithEvents Indsat2 As System.Windows.Forms.Button
    Public WithEvents Slet02 As System.Windows.Forms.Button
    Public WithEvents Indsat1 As System.Windows.Forms.Button
    Public WithEvents Slet01 As System.Windows.Forms.Button
    Friend WithEvents ListBox4 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox3 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Public WithEvents TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents UdgiveGemButton As System.Windows.Forms.Button
    Public WithEvents NyUdgive As System.Windows.Forms.Button
    Public WithEvents UdstilDGV As System.Windows.Forms.DataGridView
    Public WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents AfdComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SletList3 As System.Windows.Forms.Button
    Friend WithEvents SletList2 As System.Windows.Forms.Button
    Friend WithEvents SletList1 As System.Windows.Forms.Button
    Friend WithEvents Opdatere_Popup As System.Windows.Forms.Button
    Public WithEvents Label43 As System.Windows.Forms.Label
    Public WithEvents List3dato2 As System.Windows.Forms.TextBox
    Public WithEvents List3dato1 As System.Windows.Forms.TextBox
    Public WithEvents List2dato2 As System.Windows.Forms.TextBox
    Public WithEvents List2dato1 As System.Windows.Forms.TextBox
    Public WithEvents List1dato2 As System.Windows.Forms.TextBox
    Public WithEvents List1dato1 As System.Windows.Forms.TextBox
    Friend WithEvents Up3 As System.Windows.Forms.Button
    Friend WithEvents Down3 As System.Windows.Forms.Button
    Friend WithEvents Up2 As System.Windows.Forms.Button
    Friend WithEvents Down2 As System.Windows.Forms.Button
    Friend WithEvents Up1 As System.Windows.Forms.Button
    Friend WithEvents Down1 As System.Windows.Forms.Button
    Public WithEvents List3 As System.Windows.Forms.ListView
    Public WithEvents List2 As System.Windows.Forms.ListView
    Public WithEvents List1 As System.Windows.Forms.ListView
    Friend WithEvents CList2 As System.Windows.Forms.ListView
    Friend WithEvents CList3 As System.Windows.Forms.ListView
    Friend WithEvents CList1 As System.Windows.Forms.ListView
    Public WithEvents Robot As System.Windows.Forms.TabPage
    Public WithEvents OpretnyRobot As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents TextBoxTopInst As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxInstFromPlan As System.Windows.Forms.ComboBox
    Public WithEvents Button3 As System.Windows.Forms.Button
    Public WithEvents TextBox3 As System.Windows.Forms.TextBox
    Public WithEvents TextBoxId1Robot As System.Windows.Forms.TextBox
    Public WithEvents AfbrydRobot As System.Windows.Forms.Button
    Public WithEvents GemRobot As System.Windows.Forms.Button
    Public WithEvents TextBox6 As System.Windows.Forms.TextBox
    Public WithEvents TextBox5 As System.Windows.Forms.TextBox
    Public WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Public WithEvents TextBoxInst As System.Windows.Forms.TextBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Public WithEvents DataGridViewRobot As System.Windows.Forms.DataGridView
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Label80 As System.Windows.Forms.Label
    Public WithEvents Label81 As System.Windows.Forms.Label

End Class
