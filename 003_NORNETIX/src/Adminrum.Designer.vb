Partial Class Adminrum
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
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
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.AdminTab = New System.Windows.Forms.TabControl()
        Me.Rum = New System.Windows.Forms.TabPage()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Wizard_knap = New System.Windows.Forms.Button()
        Me.PanelForetrukne = New System.Windows.Forms.Panel()
        Me.Foretrukne_listbox = New System.Windows.Forms.CheckedListBox()
        Me.FortrukneKoder = New System.Windows.Forms.Label()
        Me.PanelBeskrivelse = New System.Windows.Forms.Panel()
        Me.Funktionsbeskrivelse = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Kodepanel = New System.Windows.Forms.Panel()
        Me.Kodebox = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.ToUger = New System.Windows.Forms.RadioButton()
        Me.EnUge = New System.Windows.Forms.RadioButton()
        Me.Bemanding2box = New System.Windows.Forms.GroupBox()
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
        Me.Plandgv1 = New System.Windows.Forms.DataGridView()
        Me.Bemanding1box = New System.Windows.Forms.GroupBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dag7 = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dag4 = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dag2 = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dag3 = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.dag5 = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.dag6 = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.dag1 = New System.Windows.Forms.NumericUpDown()
        Me.opdate = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Up1 = New System.Windows.Forms.Button()
        Me.Down1 = New System.Windows.Forms.Button()
        Me.Printdgv = New System.Windows.Forms.DataGridView()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.up = New System.Windows.Forms.Button()
        Me.down = New System.Windows.Forms.Button()
        Me.Rfdgv = New System.Windows.Forms.DataGridView()
        Me.Data = New System.Windows.Forms.TabPage()
        Me.datadgv = New System.Windows.Forms.DataGridView()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.LabelFunk = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.KontrolNewLabel = New System.Windows.Forms.Label()
        Me.KontrolLabel = New System.Windows.Forms.Label()
        Me.KonfliktDGV = New System.Windows.Forms.DataGridView()
        Me.Arbejdstidsaftaler = New System.Windows.Forms.TabPage()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.NonCodesWeekendsHolydays = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.StregSunday = New System.Windows.Forms.CheckBox()
        Me.StregSaturday = New System.Windows.Forms.CheckBox()
        Me.StregFriday = New System.Windows.Forms.CheckBox()
        Me.StregThursday = New System.Windows.Forms.CheckBox()
        Me.StregWednesday = New System.Windows.Forms.CheckBox()
        Me.StregTuesday = New System.Windows.Forms.CheckBox()
        Me.StregMonday = New System.Windows.Forms.CheckBox()
        Me.NoBlockUserRulesWishPlan = New System.Windows.Forms.CheckBox()
        Me.ArbejdstidsreglerChecked = New System.Windows.Forms.CheckBox()
        Me.Genereltab = New System.Windows.Forms.TabPage()
        Me.OtherPlansPanel = New System.Windows.Forms.Panel()
        Me.OtherplansList = New System.Windows.Forms.CheckedListBox()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.WishFromDate = New System.Windows.Forms.Label()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.ForespoergselCantWishWeeksFromNow = New System.Windows.Forms.NumericUpDown()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.VisAntalICelleBruger = New System.Windows.Forms.CheckBox()
        Me.VisAntalICelle = New System.Windows.Forms.CheckBox()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.TimerPrUgeNorm = New System.Windows.Forms.NumericUpDown()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.LogoutTime = New System.Windows.Forms.NumericUpDown()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.ShowOnlyAcceptPlans = New System.Windows.Forms.CheckBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.CheckedListBoxFunktioner = New System.Windows.Forms.CheckedListBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.AutofordelFaaKompetencer = New System.Windows.Forms.CheckBox()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxFerie = New System.Windows.Forms.PictureBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxOffTime = New System.Windows.Forms.PictureBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.PictureBoxKonflikt = New System.Windows.Forms.PictureBox()
        Me.PictureBox11 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxUkendt = New System.Windows.Forms.PictureBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.PictureBox10 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxSog = New System.Windows.Forms.PictureBox()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxVikar = New System.Windows.Forms.PictureBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.PictureBoxForkertArbejdstid = New System.Windows.Forms.PictureBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.VisNonKompetence = New System.Windows.Forms.CheckBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.C = New System.Windows.Forms.PictureBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Rest_tid_vises = New System.Windows.Forms.NumericUpDown()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.SendMessageOnlyAccepted = New System.Windows.Forms.CheckBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Besked_antal_dage = New System.Windows.Forms.NumericUpDown()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Funktionspage = New System.Windows.Forms.TabPage()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.Slet_funktions_regel = New System.Windows.Forms.Button()
        Me.Funktions_regel_box = New System.Windows.Forms.GroupBox()
        Me.Nm_min = New System.Windows.Forms.NumericUpDown()
        Me.Id11 = New System.Windows.Forms.TextBox()
        Me.Funktion_regler = New System.Windows.Forms.TextBox()
        Me.Nm_Max_antal = New System.Windows.Forms.NumericUpDown()
        Me.Nm_Max_antal_efter = New System.Windows.Forms.NumericUpDown()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Opret_ny_Fregel = New System.Windows.Forms.Button()
        Me.Cancel = New System.Windows.Forms.Button()
        Me.Gem_funktionregler = New System.Windows.Forms.Button()
        Me.dgv_Funktions_regler = New System.Windows.Forms.DataGridView()
        Me.Optælling = New System.Windows.Forms.TabPage()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.TextBoxCountToDayTime = New System.Windows.Forms.TextBox()
        Me.TextBoxCountFromDayTime = New System.Windows.Forms.TextBox()
        Me.ComboBoxCountToDay = New System.Windows.Forms.ComboBox()
        Me.ComboBoxCountFromDay = New System.Windows.Forms.ComboBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.SeeOtherChoise = New System.Windows.Forms.CheckBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.VagsedlerNorm = New System.Windows.Forms.NumericUpDown()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.VagsedlerDGV = New System.Windows.Forms.DataGridView()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.AdminTab.SuspendLayout()
        Me.Rum.SuspendLayout()
        Me.PanelForetrukne.SuspendLayout()
        Me.PanelBeskrivelse.SuspendLayout()
        Me.Kodepanel.SuspendLayout()
        Me.Bemanding2box.SuspendLayout()
        CType(Me.Uge2Dag7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge2Dag4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge2Dag2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge2Dag3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge2Dag5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge2Dag6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Uge2Dag1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Plandgv1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Bemanding1box.SuspendLayout()
        CType(Me.dag7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dag4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dag2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dag3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dag5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dag6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dag1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.Printdgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.Rfdgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Data.SuspendLayout()
        CType(Me.datadgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.KonfliktDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Arbejdstidsaftaler.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Genereltab.SuspendLayout()
        Me.OtherPlansPanel.SuspendLayout()
        Me.Panel11.SuspendLayout()
        CType(Me.ForespoergselCantWishWeeksFromNow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel10.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.TimerPrUgeNorm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel9.SuspendLayout()
        CType(Me.LogoutTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel8.SuspendLayout()
        Me.Panel7.SuspendLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxFerie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxOffTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKonflikt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxUkendt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxSog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxVikar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxForkertArbejdstid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.C, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.Rest_tid_vises, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        CType(Me.Besked_antal_dage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Funktionspage.SuspendLayout()
        Me.Funktions_regel_box.SuspendLayout()
        CType(Me.Nm_min, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Nm_Max_antal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Nm_Max_antal_efter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgv_Funktions_regler, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Optælling.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        CType(Me.VagsedlerNorm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VagsedlerDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AdminTab
        '
        Me.AdminTab.Controls.Add(Me.Rum)
        Me.AdminTab.Controls.Add(Me.TabPage2)
        Me.AdminTab.Controls.Add(Me.TabPage3)
        Me.AdminTab.Controls.Add(Me.Data)
        Me.AdminTab.Controls.Add(Me.TabPage4)
        Me.AdminTab.Controls.Add(Me.Arbejdstidsaftaler)
        Me.AdminTab.Controls.Add(Me.Genereltab)
        Me.AdminTab.Controls.Add(Me.Funktionspage)
        Me.AdminTab.Controls.Add(Me.Optælling)
        Me.AdminTab.Controls.Add(Me.TabPage1)
        Me.AdminTab.Controls.Add(Me.TabPage5)
        Me.AdminTab.Location = New System.Drawing.Point(18, 20)
        Me.AdminTab.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.AdminTab.Name = "AdminTab"
        Me.AdminTab.SelectedIndex = 0
        Me.AdminTab.Size = New System.Drawing.Size(1348, 980)
        Me.AdminTab.TabIndex = 0
        '
        'Rum
        '
        Me.Rum.Controls.Add(Me.Button2)
        Me.Rum.Controls.Add(Me.Wizard_knap)
        Me.Rum.Controls.Add(Me.PanelForetrukne)
        Me.Rum.Controls.Add(Me.PanelBeskrivelse)
        Me.Rum.Controls.Add(Me.Kodepanel)
        Me.Rum.Controls.Add(Me.ToUger)
        Me.Rum.Controls.Add(Me.EnUge)
        Me.Rum.Controls.Add(Me.Bemanding2box)
        Me.Rum.Controls.Add(Me.Plandgv1)
        Me.Rum.Controls.Add(Me.Bemanding1box)
        Me.Rum.Controls.Add(Me.opdate)
        Me.Rum.Location = New System.Drawing.Point(4, 29)
        Me.Rum.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Rum.Name = "Rum"
        Me.Rum.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Rum.Size = New System.Drawing.Size(1340, 947)
        Me.Rum.TabIndex = 0
        Me.Rum.Text = "Funktioner"
        Me.Rum.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(316, 5)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(192, 35)
        Me.Button2.TabIndex = 26
        Me.Button2.Text = "Optælling af personer"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'Wizard_knap
        '
        Me.Wizard_knap.Location = New System.Drawing.Point(4, 5)
        Me.Wizard_knap.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Wizard_knap.Name = "Wizard_knap"
        Me.Wizard_knap.Size = New System.Drawing.Size(303, 35)
        Me.Wizard_knap.TabIndex = 25
        Me.Wizard_knap.Text = "Wizard - Rediger funktioner"
        Me.Wizard_knap.UseVisualStyleBackColor = True
        Me.Wizard_knap.Visible = False
        '
        'PanelForetrukne
        '
        Me.PanelForetrukne.Controls.Add(Me.Foretrukne_listbox)
        Me.PanelForetrukne.Controls.Add(Me.FortrukneKoder)
        Me.PanelForetrukne.Location = New System.Drawing.Point(1032, 565)
        Me.PanelForetrukne.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PanelForetrukne.Name = "PanelForetrukne"
        Me.PanelForetrukne.Size = New System.Drawing.Size(300, 109)
        Me.PanelForetrukne.TabIndex = 24
        '
        'Foretrukne_listbox
        '
        Me.Foretrukne_listbox.Enabled = False
        Me.Foretrukne_listbox.FormattingEnabled = True
        Me.Foretrukne_listbox.Location = New System.Drawing.Point(6, 32)
        Me.Foretrukne_listbox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Foretrukne_listbox.Name = "Foretrukne_listbox"
        Me.Foretrukne_listbox.Size = New System.Drawing.Size(266, 73)
        Me.Foretrukne_listbox.TabIndex = 1
        '
        'FortrukneKoder
        '
        Me.FortrukneKoder.AutoSize = True
        Me.FortrukneKoder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FortrukneKoder.Location = New System.Drawing.Point(2, 8)
        Me.FortrukneKoder.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.FortrukneKoder.Name = "FortrukneKoder"
        Me.FortrukneKoder.Size = New System.Drawing.Size(157, 20)
        Me.FortrukneKoder.TabIndex = 0
        Me.FortrukneKoder.Text = "Foretrukne koder:"
        '
        'PanelBeskrivelse
        '
        Me.PanelBeskrivelse.Controls.Add(Me.Funktionsbeskrivelse)
        Me.PanelBeskrivelse.Controls.Add(Me.Label35)
        Me.PanelBeskrivelse.Controls.Add(Me.Label36)
        Me.PanelBeskrivelse.Location = New System.Drawing.Point(1032, 683)
        Me.PanelBeskrivelse.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PanelBeskrivelse.Name = "PanelBeskrivelse"
        Me.PanelBeskrivelse.Size = New System.Drawing.Size(300, 108)
        Me.PanelBeskrivelse.TabIndex = 23
        '
        'Funktionsbeskrivelse
        '
        Me.Funktionsbeskrivelse.Location = New System.Drawing.Point(6, 31)
        Me.Funktionsbeskrivelse.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Funktionsbeskrivelse.Multiline = True
        Me.Funktionsbeskrivelse.Name = "Funktionsbeskrivelse"
        Me.Funktionsbeskrivelse.ReadOnly = True
        Me.Funktionsbeskrivelse.Size = New System.Drawing.Size(265, 73)
        Me.Funktionsbeskrivelse.TabIndex = 19
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(-2, 145)
        Me.Label35.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(0, 20)
        Me.Label35.TabIndex = 21
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(2, 0)
        Me.Label36.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(197, 20)
        Me.Label36.TabIndex = 20
        Me.Label36.Text = "Funktions beskrivelse:"
        '
        'Kodepanel
        '
        Me.Kodepanel.Controls.Add(Me.Kodebox)
        Me.Kodepanel.Controls.Add(Me.Label34)
        Me.Kodepanel.Controls.Add(Me.Label33)
        Me.Kodepanel.Location = New System.Drawing.Point(1032, 435)
        Me.Kodepanel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Kodepanel.Name = "Kodepanel"
        Me.Kodepanel.Size = New System.Drawing.Size(300, 120)
        Me.Kodepanel.TabIndex = 22
        '
        'Kodebox
        '
        Me.Kodebox.Location = New System.Drawing.Point(4, 31)
        Me.Kodebox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Kodebox.Multiline = True
        Me.Kodebox.Name = "Kodebox"
        Me.Kodebox.ReadOnly = True
        Me.Kodebox.Size = New System.Drawing.Size(268, 53)
        Me.Kodebox.TabIndex = 19
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(0, 91)
        Me.Label34.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(175, 20)
        Me.Label34.TabIndex = 21
        Me.Label34.Text = "Skal komma separeres."
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(2, 6)
        Me.Label33.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(291, 20)
        Me.Label33.TabIndex = 20
        Me.Label33.Text = "Koder der tilhører denne funktion:"
        '
        'ToUger
        '
        Me.ToUger.AutoSize = True
        Me.ToUger.Enabled = False
        Me.ToUger.Location = New System.Drawing.Point(1178, 5)
        Me.ToUger.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ToUger.Name = "ToUger"
        Me.ToUger.Size = New System.Drawing.Size(144, 24)
        Me.ToUger.TabIndex = 17
        Me.ToUger.TabStop = True
        Me.ToUger.Text = "Forskel på uger"
        Me.ToUger.UseVisualStyleBackColor = True
        '
        'EnUge
        '
        Me.EnUge.AutoSize = True
        Me.EnUge.Enabled = False
        Me.EnUge.Location = New System.Drawing.Point(1035, 5)
        Me.EnUge.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.EnUge.Name = "EnUge"
        Me.EnUge.Size = New System.Drawing.Size(126, 24)
        Me.EnUge.TabIndex = 16
        Me.EnUge.TabStop = True
        Me.EnUge.Text = "Ens alle uger"
        Me.EnUge.UseVisualStyleBackColor = True
        '
        'Bemanding2box
        '
        Me.Bemanding2box.Controls.Add(Me.Label18)
        Me.Bemanding2box.Controls.Add(Me.Label19)
        Me.Bemanding2box.Controls.Add(Me.Label20)
        Me.Bemanding2box.Controls.Add(Me.Uge2Dag7)
        Me.Bemanding2box.Controls.Add(Me.Label21)
        Me.Bemanding2box.Controls.Add(Me.Uge2Dag4)
        Me.Bemanding2box.Controls.Add(Me.Label22)
        Me.Bemanding2box.Controls.Add(Me.Uge2Dag2)
        Me.Bemanding2box.Controls.Add(Me.Label23)
        Me.Bemanding2box.Controls.Add(Me.Uge2Dag3)
        Me.Bemanding2box.Controls.Add(Me.Label24)
        Me.Bemanding2box.Controls.Add(Me.Uge2Dag5)
        Me.Bemanding2box.Controls.Add(Me.Label25)
        Me.Bemanding2box.Controls.Add(Me.Uge2Dag6)
        Me.Bemanding2box.Controls.Add(Me.Label26)
        Me.Bemanding2box.Controls.Add(Me.Uge2Dag1)
        Me.Bemanding2box.Enabled = False
        Me.Bemanding2box.Location = New System.Drawing.Point(1178, 40)
        Me.Bemanding2box.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Bemanding2box.Name = "Bemanding2box"
        Me.Bemanding2box.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Bemanding2box.Size = New System.Drawing.Size(126, 386)
        Me.Bemanding2box.TabIndex = 15
        Me.Bemanding2box.TabStop = False
        Me.Bemanding2box.Text = "Bemanding2"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(9, 349)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(108, 20)
        Me.Label18.TabIndex = 13
        Me.Label18.Text = "0 = rum lukket"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(63, 25)
        Me.Label19.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(46, 20)
        Me.Label19.TabIndex = 4
        Me.Label19.Text = "Antal"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(9, 63)
        Me.Label20.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(40, 20)
        Me.Label20.TabIndex = 3
        Me.Label20.Text = "Man"
        '
        'Uge2Dag7
        '
        Me.Uge2Dag7.Location = New System.Drawing.Point(60, 300)
        Me.Uge2Dag7.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Uge2Dag7.Name = "Uge2Dag7"
        Me.Uge2Dag7.Size = New System.Drawing.Size(56, 26)
        Me.Uge2Dag7.TabIndex = 12
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(9, 103)
        Me.Label21.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(34, 20)
        Me.Label21.TabIndex = 4
        Me.Label21.Text = "Tirs"
        '
        'Uge2Dag4
        '
        Me.Uge2Dag4.Location = New System.Drawing.Point(60, 180)
        Me.Uge2Dag4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Uge2Dag4.Name = "Uge2Dag4"
        Me.Uge2Dag4.Size = New System.Drawing.Size(56, 26)
        Me.Uge2Dag4.TabIndex = 11
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(9, 143)
        Me.Label22.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(38, 20)
        Me.Label22.TabIndex = 5
        Me.Label22.Text = "Ons"
        '
        'Uge2Dag2
        '
        Me.Uge2Dag2.Location = New System.Drawing.Point(60, 100)
        Me.Uge2Dag2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Uge2Dag2.Name = "Uge2Dag2"
        Me.Uge2Dag2.Size = New System.Drawing.Size(56, 26)
        Me.Uge2Dag2.TabIndex = 11
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(9, 183)
        Me.Label23.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(40, 20)
        Me.Label23.TabIndex = 6
        Me.Label23.Text = "Tors"
        '
        'Uge2Dag3
        '
        Me.Uge2Dag3.Location = New System.Drawing.Point(60, 140)
        Me.Uge2Dag3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Uge2Dag3.Name = "Uge2Dag3"
        Me.Uge2Dag3.Size = New System.Drawing.Size(56, 26)
        Me.Uge2Dag3.TabIndex = 10
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(9, 223)
        Me.Label24.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(33, 20)
        Me.Label24.TabIndex = 7
        Me.Label24.Text = "Fre"
        '
        'Uge2Dag5
        '
        Me.Uge2Dag5.Location = New System.Drawing.Point(60, 220)
        Me.Uge2Dag5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Uge2Dag5.Name = "Uge2Dag5"
        Me.Uge2Dag5.Size = New System.Drawing.Size(56, 26)
        Me.Uge2Dag5.TabIndex = 11
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(9, 263)
        Me.Label25.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(32, 20)
        Me.Label25.TabIndex = 8
        Me.Label25.Text = "Lør"
        '
        'Uge2Dag6
        '
        Me.Uge2Dag6.Location = New System.Drawing.Point(60, 260)
        Me.Uge2Dag6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Uge2Dag6.Name = "Uge2Dag6"
        Me.Uge2Dag6.Size = New System.Drawing.Size(56, 26)
        Me.Uge2Dag6.TabIndex = 11
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(9, 303)
        Me.Label26.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(38, 20)
        Me.Label26.TabIndex = 9
        Me.Label26.Text = "Søn"
        '
        'Uge2Dag1
        '
        Me.Uge2Dag1.Location = New System.Drawing.Point(60, 60)
        Me.Uge2Dag1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Uge2Dag1.Name = "Uge2Dag1"
        Me.Uge2Dag1.Size = New System.Drawing.Size(56, 26)
        Me.Uge2Dag1.TabIndex = 10
        '
        'Plandgv1
        '
        Me.Plandgv1.AllowUserToAddRows = False
        Me.Plandgv1.AllowUserToDeleteRows = False
        Me.Plandgv1.AllowUserToResizeColumns = False
        Me.Plandgv1.AllowUserToResizeRows = False
        Me.Plandgv1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.Plandgv1.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Plandgv1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.Plandgv1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Plandgv1.DefaultCellStyle = DataGridViewCellStyle2
        Me.Plandgv1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.Plandgv1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Plandgv1.Location = New System.Drawing.Point(0, 40)
        Me.Plandgv1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Plandgv1.MultiSelect = False
        Me.Plandgv1.Name = "Plandgv1"
        Me.Plandgv1.ReadOnly = True
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle20.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.Color.SteelBlue
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Plandgv1.RowHeadersDefaultCellStyle = DataGridViewCellStyle20
        Me.Plandgv1.RowHeadersVisible = False
        Me.Plandgv1.RowHeadersWidth = 62
        Me.Plandgv1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Plandgv1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.Plandgv1.Size = New System.Drawing.Size(1024, 751)
        Me.Plandgv1.TabIndex = 1
        '
        'Bemanding1box
        '
        Me.Bemanding1box.Controls.Add(Me.Label17)
        Me.Bemanding1box.Controls.Add(Me.Label16)
        Me.Bemanding1box.Controls.Add(Me.Label2)
        Me.Bemanding1box.Controls.Add(Me.dag7)
        Me.Bemanding1box.Controls.Add(Me.Label3)
        Me.Bemanding1box.Controls.Add(Me.dag4)
        Me.Bemanding1box.Controls.Add(Me.Label4)
        Me.Bemanding1box.Controls.Add(Me.dag2)
        Me.Bemanding1box.Controls.Add(Me.Label5)
        Me.Bemanding1box.Controls.Add(Me.dag3)
        Me.Bemanding1box.Controls.Add(Me.Label6)
        Me.Bemanding1box.Controls.Add(Me.dag5)
        Me.Bemanding1box.Controls.Add(Me.Label7)
        Me.Bemanding1box.Controls.Add(Me.dag6)
        Me.Bemanding1box.Controls.Add(Me.Label8)
        Me.Bemanding1box.Controls.Add(Me.dag1)
        Me.Bemanding1box.Enabled = False
        Me.Bemanding1box.Location = New System.Drawing.Point(1034, 40)
        Me.Bemanding1box.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Bemanding1box.Name = "Bemanding1box"
        Me.Bemanding1box.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Bemanding1box.Size = New System.Drawing.Size(126, 386)
        Me.Bemanding1box.TabIndex = 14
        Me.Bemanding1box.TabStop = False
        Me.Bemanding1box.Text = "Bemanding1"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(9, 349)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(108, 20)
        Me.Label17.TabIndex = 13
        Me.Label17.Text = "0 = rum lukket"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(63, 25)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(46, 20)
        Me.Label16.TabIndex = 4
        Me.Label16.Text = "Antal"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 63)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 20)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Man"
        '
        'dag7
        '
        Me.dag7.Location = New System.Drawing.Point(60, 300)
        Me.dag7.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.dag7.Name = "dag7"
        Me.dag7.Size = New System.Drawing.Size(56, 26)
        Me.dag7.TabIndex = 12
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 103)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(34, 20)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Tirs"
        '
        'dag4
        '
        Me.dag4.Location = New System.Drawing.Point(60, 180)
        Me.dag4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.dag4.Name = "dag4"
        Me.dag4.Size = New System.Drawing.Size(56, 26)
        Me.dag4.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 143)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 20)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Ons"
        '
        'dag2
        '
        Me.dag2.Location = New System.Drawing.Point(60, 100)
        Me.dag2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.dag2.Name = "dag2"
        Me.dag2.Size = New System.Drawing.Size(56, 26)
        Me.dag2.TabIndex = 11
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(9, 183)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 20)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Tors"
        '
        'dag3
        '
        Me.dag3.Location = New System.Drawing.Point(60, 140)
        Me.dag3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.dag3.Name = "dag3"
        Me.dag3.Size = New System.Drawing.Size(56, 26)
        Me.dag3.TabIndex = 10
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(9, 223)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(33, 20)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Fre"
        '
        'dag5
        '
        Me.dag5.Location = New System.Drawing.Point(60, 220)
        Me.dag5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.dag5.Name = "dag5"
        Me.dag5.Size = New System.Drawing.Size(56, 26)
        Me.dag5.TabIndex = 11
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(9, 263)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(32, 20)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Lør"
        '
        'dag6
        '
        Me.dag6.Location = New System.Drawing.Point(60, 260)
        Me.dag6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.dag6.Name = "dag6"
        Me.dag6.Size = New System.Drawing.Size(56, 26)
        Me.dag6.TabIndex = 11
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(9, 303)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(38, 20)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Søn"
        '
        'dag1
        '
        Me.dag1.Location = New System.Drawing.Point(60, 60)
        Me.dag1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.dag1.Name = "dag1"
        Me.dag1.Size = New System.Drawing.Size(56, 26)
        Me.dag1.TabIndex = 10
        '
        'opdate
        '
        Me.opdate.Location = New System.Drawing.Point(292, 731)
        Me.opdate.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.opdate.Name = "opdate"
        Me.opdate.Size = New System.Drawing.Size(112, 35)
        Me.opdate.TabIndex = 2
        Me.opdate.Text = "Update"
        Me.opdate.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Up1)
        Me.TabPage2.Controls.Add(Me.Down1)
        Me.TabPage2.Controls.Add(Me.Printdgv)
        Me.TabPage2.Location = New System.Drawing.Point(4, 29)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage2.Size = New System.Drawing.Size(1340, 947)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Print opsætning"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Up1
        '
        Me.Up1.BackgroundImage = My.Resources.Resources.uparrow
        Me.Up1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Up1.Location = New System.Drawing.Point(632, 263)
        Me.Up1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Up1.Name = "Up1"
        Me.Up1.Size = New System.Drawing.Size(39, 66)
        Me.Up1.TabIndex = 7
        Me.Up1.UseVisualStyleBackColor = True
        '
        'Down1
        '
        Me.Down1.BackgroundImage = My.Resources.Resources.downarrow
        Me.Down1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Down1.Location = New System.Drawing.Point(632, 338)
        Me.Down1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Down1.Name = "Down1"
        Me.Down1.Size = New System.Drawing.Size(39, 66)
        Me.Down1.TabIndex = 6
        Me.Down1.UseVisualStyleBackColor = True
        '
        'Printdgv
        '
        Me.Printdgv.AllowUserToAddRows = False
        Me.Printdgv.AllowUserToDeleteRows = False
        Me.Printdgv.AllowUserToOrderColumns = True
        Me.Printdgv.AllowUserToResizeColumns = False
        Me.Printdgv.AllowUserToResizeRows = False
        Me.Printdgv.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.Printdgv.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Printdgv.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.Printdgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle24.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle24.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle24.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle24.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle24.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Printdgv.DefaultCellStyle = DataGridViewCellStyle24
        Me.Printdgv.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.Printdgv.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Printdgv.Location = New System.Drawing.Point(0, 0)
        Me.Printdgv.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Printdgv.MultiSelect = False
        Me.Printdgv.Name = "Printdgv"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Printdgv.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.Printdgv.RowHeadersVisible = False
        Me.Printdgv.RowHeadersWidth = 62
        Me.Printdgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.Printdgv.Size = New System.Drawing.Size(609, 769)
        Me.Printdgv.TabIndex = 2
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.up)
        Me.TabPage3.Controls.Add(Me.down)
        Me.TabPage3.Controls.Add(Me.Rfdgv)
        Me.TabPage3.Location = New System.Drawing.Point(4, 29)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage3.Size = New System.Drawing.Size(1340, 947)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Rækkefølge fordeling"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'up
        '
        Me.up.BackgroundImage = My.Resources.Resources.uparrow
        Me.up.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.up.Location = New System.Drawing.Point(530, 265)
        Me.up.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.up.Name = "up"
        Me.up.Size = New System.Drawing.Size(39, 66)
        Me.up.TabIndex = 5
        Me.up.UseVisualStyleBackColor = True
        Me.up.Visible = False
        '
        'down
        '
        Me.down.BackgroundImage = My.Resources.Resources.downarrow
        Me.down.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.down.Location = New System.Drawing.Point(530, 340)
        Me.down.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.down.Name = "down"
        Me.down.Size = New System.Drawing.Size(39, 66)
        Me.down.TabIndex = 4
        Me.down.UseVisualStyleBackColor = True
        Me.down.Visible = False
        '
        'Rfdgv
        '
        Me.Rfdgv.AllowUserToAddRows = False
        Me.Rfdgv.AllowUserToDeleteRows = False
        Me.Rfdgv.AllowUserToOrderColumns = True
        Me.Rfdgv.AllowUserToResizeColumns = False
        Me.Rfdgv.AllowUserToResizeRows = False
        Me.Rfdgv.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.Rfdgv.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Rfdgv.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.Rfdgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Rfdgv.DefaultCellStyle = DataGridViewCellStyle6
        Me.Rfdgv.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.Rfdgv.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Rfdgv.Location = New System.Drawing.Point(0, 2)
        Me.Rfdgv.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Rfdgv.MultiSelect = False
        Me.Rfdgv.Name = "Rfdgv"
        Me.Rfdgv.ReadOnly = True
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Rfdgv.RowHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.Rfdgv.RowHeadersVisible = False
        Me.Rfdgv.RowHeadersWidth = 62
        Me.Rfdgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.Rfdgv.Size = New System.Drawing.Size(520, 769)
        Me.Rfdgv.TabIndex = 3
        '
        'Data
        '
        Me.Data.Controls.Add(Me.datadgv)
        Me.Data.Location = New System.Drawing.Point(4, 29)
        Me.Data.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Data.Name = "Data"
        Me.Data.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Data.Size = New System.Drawing.Size(1340, 947)
        Me.Data.TabIndex = 3
        Me.Data.Text = "Data fra anden arbejdsplan"
        Me.Data.UseVisualStyleBackColor = True
        '
        'datadgv
        '
        Me.datadgv.AllowUserToAddRows = False
        Me.datadgv.AllowUserToDeleteRows = False
        Me.datadgv.AllowUserToOrderColumns = True
        Me.datadgv.AllowUserToResizeColumns = False
        Me.datadgv.AllowUserToResizeRows = False
        Me.datadgv.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.datadgv.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.datadgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.datadgv.DefaultCellStyle = DataGridViewCellStyle9
        Me.datadgv.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.datadgv.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.datadgv.Location = New System.Drawing.Point(-2, 2)
        Me.datadgv.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.datadgv.MultiSelect = False
        Me.datadgv.Name = "datadgv"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.datadgv.RowHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.datadgv.RowHeadersVisible = False
        Me.datadgv.RowHeadersWidth = 62
        Me.datadgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.datadgv.Size = New System.Drawing.Size(1338, 769)
        Me.datadgv.TabIndex = 4
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.LabelFunk)
        Me.TabPage4.Controls.Add(Me.StatusStrip1)
        Me.TabPage4.Controls.Add(Me.Label27)
        Me.TabPage4.Controls.Add(Me.KontrolNewLabel)
        Me.TabPage4.Controls.Add(Me.KontrolLabel)
        Me.TabPage4.Controls.Add(Me.KonfliktDGV)
        Me.TabPage4.Location = New System.Drawing.Point(4, 29)
        Me.TabPage4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage4.Size = New System.Drawing.Size(1340, 947)
        Me.TabPage4.TabIndex = 5
        Me.TabPage4.Text = "Konflikter"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'LabelFunk
        '
        Me.LabelFunk.AutoSize = True
        Me.LabelFunk.Location = New System.Drawing.Point(1212, 9)
        Me.LabelFunk.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelFunk.Name = "LabelFunk"
        Me.LabelFunk.Size = New System.Drawing.Size(66, 20)
        Me.LabelFunk.TabIndex = 6
        Me.LabelFunk.Text = "Label46"
        Me.LabelFunk.Visible = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(4, 920)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(2, 0, 21, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(1332, 22)
        Me.StatusStrip1.TabIndex = 5
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.BackColor = System.Drawing.Color.LightBlue
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 15)
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.Yellow
        Me.Label27.Location = New System.Drawing.Point(9, 9)
        Me.Label27.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(100, 20)
        Me.Label27.TabIndex = 4
        Me.Label27.Text = "Gul = Ej fjern"
        '
        'KontrolNewLabel
        '
        Me.KontrolNewLabel.AutoSize = True
        Me.KontrolNewLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KontrolNewLabel.Location = New System.Drawing.Point(518, 11)
        Me.KontrolNewLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.KontrolNewLabel.Name = "KontrolNewLabel"
        Me.KontrolNewLabel.Size = New System.Drawing.Size(314, 20)
        Me.KontrolNewLabel.TabIndex = 3
        Me.KontrolNewLabel.Text = "Afkryds hvor man kan være samtidig"
        '
        'KontrolLabel
        '
        Me.KontrolLabel.AutoSize = True
        Me.KontrolLabel.Location = New System.Drawing.Point(518, 9)
        Me.KontrolLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.KontrolLabel.Name = "KontrolLabel"
        Me.KontrolLabel.Size = New System.Drawing.Size(296, 20)
        Me.KontrolLabel.TabIndex = 2
        Me.KontrolLabel.Text = "Afkryds hvor man ikke kan være samtidig"
        '
        'KonfliktDGV
        '
        Me.KonfliktDGV.AllowDrop = True
        Me.KonfliktDGV.AllowUserToAddRows = False
        Me.KonfliktDGV.AllowUserToDeleteRows = False
        Me.KonfliktDGV.AllowUserToResizeColumns = False
        Me.KonfliktDGV.AllowUserToResizeRows = False
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.KonfliktDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.KonfliktDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.KonfliktDGV.Cursor = System.Windows.Forms.Cursors.Arrow
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.KonfliktDGV.DefaultCellStyle = DataGridViewCellStyle12
        Me.KonfliktDGV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.KonfliktDGV.EnableHeadersVisualStyles = False
        Me.KonfliktDGV.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.KonfliktDGV.Location = New System.Drawing.Point(9, 38)
        Me.KonfliktDGV.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.KonfliktDGV.MultiSelect = False
        Me.KonfliktDGV.Name = "KonfliktDGV"
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.KonfliktDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.KonfliktDGV.RowHeadersVisible = False
        Me.KonfliktDGV.RowHeadersWidth = 62
        Me.KonfliktDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.KonfliktDGV.Size = New System.Drawing.Size(1318, 732)
        Me.KonfliktDGV.TabIndex = 1
        '
        'Arbejdstidsaftaler
        '
        Me.Arbejdstidsaftaler.Controls.Add(Me.Label59)
        Me.Arbejdstidsaftaler.Controls.Add(Me.NonCodesWeekendsHolydays)
        Me.Arbejdstidsaftaler.Controls.Add(Me.GroupBox2)
        Me.Arbejdstidsaftaler.Controls.Add(Me.NoBlockUserRulesWishPlan)
        Me.Arbejdstidsaftaler.Controls.Add(Me.ArbejdstidsreglerChecked)
        Me.Arbejdstidsaftaler.Location = New System.Drawing.Point(4, 29)
        Me.Arbejdstidsaftaler.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Arbejdstidsaftaler.Name = "Arbejdstidsaftaler"
        Me.Arbejdstidsaftaler.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Arbejdstidsaftaler.Size = New System.Drawing.Size(1340, 947)
        Me.Arbejdstidsaftaler.TabIndex = 6
        Me.Arbejdstidsaftaler.Text = "Arbejdstidsregler"
        Me.Arbejdstidsaftaler.UseVisualStyleBackColor = True
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(123, 329)
        Me.Label59.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(556, 20)
        Me.Label59.TabIndex = 6
        Me.Label59.Text = "Koder der ikke må bruges i weekender og helligdage: (Skal komma separeres)"
        '
        'NonCodesWeekendsHolydays
        '
        Me.NonCodesWeekendsHolydays.Location = New System.Drawing.Point(123, 358)
        Me.NonCodesWeekendsHolydays.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NonCodesWeekendsHolydays.Name = "NonCodesWeekendsHolydays"
        Me.NonCodesWeekendsHolydays.Size = New System.Drawing.Size(385, 26)
        Me.NonCodesWeekendsHolydays.TabIndex = 5
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.StregSunday)
        Me.GroupBox2.Controls.Add(Me.StregSaturday)
        Me.GroupBox2.Controls.Add(Me.StregFriday)
        Me.GroupBox2.Controls.Add(Me.StregThursday)
        Me.GroupBox2.Controls.Add(Me.StregWednesday)
        Me.GroupBox2.Controls.Add(Me.StregTuesday)
        Me.GroupBox2.Controls.Add(Me.StregMonday)
        Me.GroupBox2.Location = New System.Drawing.Point(123, 205)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox2.Size = New System.Drawing.Size(447, 78)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Stregdag efter vagt"
        '
        'StregSunday
        '
        Me.StregSunday.AutoSize = True
        Me.StregSunday.Location = New System.Drawing.Point(380, 31)
        Me.StregSunday.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.StregSunday.Name = "StregSunday"
        Me.StregSunday.Size = New System.Drawing.Size(46, 24)
        Me.StregSunday.TabIndex = 6
        Me.StregSunday.Text = "S"
        Me.StregSunday.UseVisualStyleBackColor = True
        '
        'StregSaturday
        '
        Me.StregSaturday.AutoSize = True
        Me.StregSaturday.Location = New System.Drawing.Point(318, 31)
        Me.StregSaturday.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.StregSaturday.Name = "StregSaturday"
        Me.StregSaturday.Size = New System.Drawing.Size(44, 24)
        Me.StregSaturday.TabIndex = 5
        Me.StregSaturday.Text = "L"
        Me.StregSaturday.UseVisualStyleBackColor = True
        '
        'StregFriday
        '
        Me.StregFriday.AutoSize = True
        Me.StregFriday.Location = New System.Drawing.Point(256, 31)
        Me.StregFriday.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.StregFriday.Name = "StregFriday"
        Me.StregFriday.Size = New System.Drawing.Size(45, 24)
        Me.StregFriday.TabIndex = 4
        Me.StregFriday.Text = "F"
        Me.StregFriday.UseVisualStyleBackColor = True
        '
        'StregThursday
        '
        Me.StregThursday.AutoSize = True
        Me.StregThursday.Location = New System.Drawing.Point(195, 31)
        Me.StregThursday.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.StregThursday.Name = "StregThursday"
        Me.StregThursday.Size = New System.Drawing.Size(44, 24)
        Me.StregThursday.TabIndex = 3
        Me.StregThursday.Text = "T"
        Me.StregThursday.UseVisualStyleBackColor = True
        '
        'StregWednesday
        '
        Me.StregWednesday.AutoSize = True
        Me.StregWednesday.Location = New System.Drawing.Point(134, 31)
        Me.StregWednesday.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.StregWednesday.Name = "StregWednesday"
        Me.StregWednesday.Size = New System.Drawing.Size(47, 24)
        Me.StregWednesday.TabIndex = 2
        Me.StregWednesday.Text = "O"
        Me.StregWednesday.UseVisualStyleBackColor = True
        '
        'StregTuesday
        '
        Me.StregTuesday.AutoSize = True
        Me.StregTuesday.Location = New System.Drawing.Point(72, 31)
        Me.StregTuesday.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.StregTuesday.Name = "StregTuesday"
        Me.StregTuesday.Size = New System.Drawing.Size(44, 24)
        Me.StregTuesday.TabIndex = 1
        Me.StregTuesday.Text = "T"
        Me.StregTuesday.UseVisualStyleBackColor = True
        '
        'StregMonday
        '
        Me.StregMonday.AutoSize = True
        Me.StregMonday.Location = New System.Drawing.Point(10, 31)
        Me.StregMonday.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.StregMonday.Name = "StregMonday"
        Me.StregMonday.Size = New System.Drawing.Size(48, 24)
        Me.StregMonday.TabIndex = 0
        Me.StregMonday.Text = "M"
        Me.StregMonday.UseVisualStyleBackColor = True
        '
        'NoBlockUserRulesWishPlan
        '
        Me.NoBlockUserRulesWishPlan.AutoSize = True
        Me.NoBlockUserRulesWishPlan.Location = New System.Drawing.Point(123, 137)
        Me.NoBlockUserRulesWishPlan.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NoBlockUserRulesWishPlan.Name = "NoBlockUserRulesWishPlan"
        Me.NoBlockUserRulesWishPlan.Size = New System.Drawing.Size(556, 24)
        Me.NoBlockUserRulesWishPlan.TabIndex = 2
        Me.NoBlockUserRulesWishPlan.Text = "Bruger kan overtræde arbejdstidsregler i Ønskeplan, uden at blive blokeret"
        Me.NoBlockUserRulesWishPlan.UseVisualStyleBackColor = True
        '
        'ArbejdstidsreglerChecked
        '
        Me.ArbejdstidsreglerChecked.AutoSize = True
        Me.ArbejdstidsreglerChecked.Location = New System.Drawing.Point(123, 71)
        Me.ArbejdstidsreglerChecked.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ArbejdstidsreglerChecked.Name = "ArbejdstidsreglerChecked"
        Me.ArbejdstidsreglerChecked.Size = New System.Drawing.Size(217, 24)
        Me.ArbejdstidsreglerChecked.TabIndex = 0
        Me.ArbejdstidsreglerChecked.Text = "Aktivere arbejdstidsregler."
        Me.ArbejdstidsreglerChecked.UseVisualStyleBackColor = True
        '
        'Genereltab
        '
        Me.Genereltab.Controls.Add(Me.OtherPlansPanel)
        Me.Genereltab.Controls.Add(Me.Panel11)
        Me.Genereltab.Controls.Add(Me.Panel10)
        Me.Genereltab.Controls.Add(Me.Panel5)
        Me.Genereltab.Controls.Add(Me.Panel9)
        Me.Genereltab.Controls.Add(Me.Panel8)
        Me.Genereltab.Controls.Add(Me.Panel7)
        Me.Genereltab.Controls.Add(Me.Panel6)
        Me.Genereltab.Controls.Add(Me.Panel4)
        Me.Genereltab.Controls.Add(Me.Panel2)
        Me.Genereltab.Controls.Add(Me.Panel1)
        Me.Genereltab.Controls.Add(Me.Panel3)
        Me.Genereltab.Location = New System.Drawing.Point(4, 29)
        Me.Genereltab.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Genereltab.Name = "Genereltab"
        Me.Genereltab.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Genereltab.Size = New System.Drawing.Size(1340, 947)
        Me.Genereltab.TabIndex = 7
        Me.Genereltab.Text = "Generelt"
        Me.Genereltab.UseVisualStyleBackColor = True
        '
        'OtherPlansPanel
        '
        Me.OtherPlansPanel.BackColor = System.Drawing.Color.Gainsboro
        Me.OtherPlansPanel.Controls.Add(Me.OtherplansList)
        Me.OtherPlansPanel.Controls.Add(Me.Label79)
        Me.OtherPlansPanel.Location = New System.Drawing.Point(1018, 455)
        Me.OtherPlansPanel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.OtherPlansPanel.Name = "OtherPlansPanel"
        Me.OtherPlansPanel.Size = New System.Drawing.Size(314, 448)
        Me.OtherPlansPanel.TabIndex = 13
        Me.OtherPlansPanel.Visible = False
        '
        'OtherplansList
        '
        Me.OtherplansList.CheckOnClick = True
        Me.OtherplansList.FormattingEnabled = True
        Me.OtherplansList.Location = New System.Drawing.Point(9, 61)
        Me.OtherplansList.Name = "OtherplansList"
        Me.OtherplansList.Size = New System.Drawing.Size(287, 372)
        Me.OtherplansList.TabIndex = 2
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label79.Location = New System.Drawing.Point(5, 18)
        Me.Label79.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(291, 40)
        Me.Label79.TabIndex = 1
        Me.Label79.Text = "Hvilke andre planer må se denne " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "plan og personale"
        '
        'Panel11
        '
        Me.Panel11.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel11.Controls.Add(Me.WishFromDate)
        Me.Panel11.Controls.Add(Me.Label72)
        Me.Panel11.Controls.Add(Me.ForespoergselCantWishWeeksFromNow)
        Me.Panel11.Controls.Add(Me.Label71)
        Me.Panel11.Location = New System.Drawing.Point(38, 802)
        Me.Panel11.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(580, 102)
        Me.Panel11.TabIndex = 13
        '
        'WishFromDate
        '
        Me.WishFromDate.AutoSize = True
        Me.WishFromDate.Location = New System.Drawing.Point(296, 69)
        Me.WishFromDate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.WishFromDate.Name = "WishFromDate"
        Me.WishFromDate.Size = New System.Drawing.Size(44, 20)
        Me.WishFromDate.TabIndex = 14
        Me.WishFromDate.Text = "Dato"
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(94, 68)
        Me.Label72.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(197, 20)
        Me.Label72.TabIndex = 13
        Me.Label72.Text = "Kan lige nu ønske fra dato:"
        '
        'ForespoergselCantWishWeeksFromNow
        '
        Me.ForespoergselCantWishWeeksFromNow.Location = New System.Drawing.Point(18, 65)
        Me.ForespoergselCantWishWeeksFromNow.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ForespoergselCantWishWeeksFromNow.Maximum = New Decimal(New Integer() {53, 0, 0, 0})
        Me.ForespoergselCantWishWeeksFromNow.Name = "ForespoergselCantWishWeeksFromNow"
        Me.ForespoergselCantWishWeeksFromNow.Size = New System.Drawing.Size(68, 26)
        Me.ForespoergselCantWishWeeksFromNow.TabIndex = 2
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label71.Location = New System.Drawing.Point(10, 5)
        Me.Label71.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(479, 40)
        Me.Label71.TabIndex = 0
        Me.Label71.Text = """Forespørgsler om frihed/ændringer"", " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "kan ikke ønskes indenfor antal uger fra dato (Hele uge" &
    "r)"
        '
        'Panel10
        '
        Me.Panel10.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel10.Controls.Add(Me.VisAntalICelleBruger)
        Me.Panel10.Controls.Add(Me.VisAntalICelle)
        Me.Panel10.Controls.Add(Me.Label68)
        Me.Panel10.Location = New System.Drawing.Point(38, 443)
        Me.Panel10.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(580, 89)
        Me.Panel10.TabIndex = 15
        '
        'VisAntalICelleBruger
        '
        Me.VisAntalICelleBruger.AutoSize = True
        Me.VisAntalICelleBruger.Location = New System.Drawing.Point(14, 57)
        Me.VisAntalICelleBruger.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.VisAntalICelleBruger.Name = "VisAntalICelleBruger"
        Me.VisAntalICelleBruger.Size = New System.Drawing.Size(427, 24)
        Me.VisAntalICelleBruger.TabIndex = 7
        Me.VisAntalICelleBruger.Text = "Vis antal i funktion/opsætning i alle funktioner for bruger"
        Me.VisAntalICelleBruger.UseVisualStyleBackColor = True
        '
        'VisAntalICelle
        '
        Me.VisAntalICelle.AutoSize = True
        Me.VisAntalICelle.Location = New System.Drawing.Point(15, 29)
        Me.VisAntalICelle.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.VisAntalICelle.Name = "VisAntalICelle"
        Me.VisAntalICelle.Size = New System.Drawing.Size(461, 24)
        Me.VisAntalICelle.TabIndex = 6
        Me.VisAntalICelle.Text = "Vis antal i funktion/opsætning i alle funktioner for planlægger"
        Me.VisAntalICelle.UseVisualStyleBackColor = True
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label68.Location = New System.Drawing.Point(10, 5)
        Me.Label68.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(208, 20)
        Me.Label68.TabIndex = 0
        Me.Label68.Text = "Vis antal i hver funktion"
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel5.Controls.Add(Me.Label46)
        Me.Panel5.Controls.Add(Me.Label47)
        Me.Panel5.Controls.Add(Me.Label66)
        Me.Panel5.Controls.Add(Me.TimerPrUgeNorm)
        Me.Panel5.Controls.Add(Me.Label67)
        Me.Panel5.Location = New System.Drawing.Point(38, 309)
        Me.Panel5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(580, 125)
        Me.Panel5.TabIndex = 14
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.Location = New System.Drawing.Point(15, 5)
        Me.Label46.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(234, 20)
        Me.Label46.TabIndex = 4
        Me.Label46.Text = "Advar ved for få normtimer"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(168, 88)
        Me.Label47.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(250, 20)
        Me.Label47.TabIndex = 3
        Me.Label47.Text = "(1 - 40 timer/uge) (0 = deaktiveres)"
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(15, 88)
        Me.Label66.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(52, 20)
        Me.Label66.TabIndex = 2
        Me.Label66.Text = "Timer:"
        '
        'TimerPrUgeNorm
        '
        Me.TimerPrUgeNorm.Location = New System.Drawing.Point(92, 82)
        Me.TimerPrUgeNorm.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TimerPrUgeNorm.Maximum = New Decimal(New Integer() {40, 0, 0, 0})
        Me.TimerPrUgeNorm.Name = "TimerPrUgeNorm"
        Me.TimerPrUgeNorm.Size = New System.Drawing.Size(63, 26)
        Me.TimerPrUgeNorm.TabIndex = 1
        Me.TimerPrUgeNorm.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(15, 34)
        Me.Label67.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(305, 40)
        Me.Label67.TabIndex = 0
        Me.Label67.Text = "Angiv antal timer/uge den skal advare ved." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Standard = 4 timer/uge" & Global.Microsoft.VisualBasic.ChrW(13) &
    Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Panel9
        '
        Me.Panel9.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel9.Controls.Add(Me.Label62)
        Me.Panel9.Controls.Add(Me.Label63)
        Me.Panel9.Controls.Add(Me.Label64)
        Me.Panel9.Controls.Add(Me.LogoutTime)
        Me.Panel9.Controls.Add(Me.Label65)
        Me.Panel9.Location = New System.Drawing.Point(664, 14)
        Me.Panel9.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(668, 125)
        Me.Panel9.TabIndex = 10
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label62.Location = New System.Drawing.Point(15, 5)
        Me.Label62.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(191, 20)
        Me.Label62.TabIndex = 4
        Me.Label62.Text = "Log ud af arbejdsplan"
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(212, 80)
        Me.Label63.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(121, 20)
        Me.Label63.TabIndex = 3
        Me.Label63.Text = "(3 - 30 minutter)"
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(15, 80)
        Me.Label64.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(71, 20)
        Me.Label64.TabIndex = 2
        Me.Label64.Text = "Minutter:"
        '
        'LogoutTime
        '
        Me.LogoutTime.Location = New System.Drawing.Point(96, 77)
        Me.LogoutTime.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.LogoutTime.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.LogoutTime.Minimum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.LogoutTime.Name = "LogoutTime"
        Me.LogoutTime.Size = New System.Drawing.Size(106, 26)
        Me.LogoutTime.TabIndex = 1
        Me.LogoutTime.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(15, 34)
        Me.Label65.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(468, 40)
        Me.Label65.TabIndex = 0
        Me.Label65.Text = "Angiv antal minutter inden planen automatisk logger brugeren ud " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ved inaktivitet."
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel8.Controls.Add(Me.ShowOnlyAcceptPlans)
        Me.Panel8.Controls.Add(Me.Label58)
        Me.Panel8.Location = New System.Drawing.Point(664, 374)
        Me.Panel8.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(668, 71)
        Me.Panel8.TabIndex = 12
        '
        'ShowOnlyAcceptPlans
        '
        Me.ShowOnlyAcceptPlans.AutoSize = True
        Me.ShowOnlyAcceptPlans.Location = New System.Drawing.Point(15, 29)
        Me.ShowOnlyAcceptPlans.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ShowOnlyAcceptPlans.Name = "ShowOnlyAcceptPlans"
        Me.ShowOnlyAcceptPlans.Size = New System.Drawing.Size(80, 24)
        Me.ShowOnlyAcceptPlans.TabIndex = 6
        Me.ShowOnlyAcceptPlans.Text = "Blokér"
        Me.ShowOnlyAcceptPlans.UseVisualStyleBackColor = True
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label58.Location = New System.Drawing.Point(10, 5)
        Me.Label58.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(315, 20)
        Me.Label58.TabIndex = 0
        Me.Label58.Text = "Blokér visning af ikke frigivede uger."
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel7.Controls.Add(Me.Label61)
        Me.Panel7.Controls.Add(Me.Label60)
        Me.Panel7.Controls.Add(Me.CheckedListBoxFunktioner)
        Me.Panel7.Controls.Add(Me.Label57)
        Me.Panel7.Controls.Add(Me.ListBox1)
        Me.Panel7.Controls.Add(Me.Label55)
        Me.Panel7.Controls.Add(Me.AutofordelFaaKompetencer)
        Me.Panel7.Controls.Add(Me.TrackBar1)
        Me.Panel7.Controls.Add(Me.Label56)
        Me.Panel7.Location = New System.Drawing.Point(38, 535)
        Me.Panel7.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(580, 260)
        Me.Panel7.TabIndex = 13
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(12, 134)
        Me.Label61.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(235, 20)
        Me.Label61.TabIndex = 12
        Me.Label61.Text = "Funktioner de ej må indsættes i:"
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(336, 6)
        Me.Label60.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(73, 20)
        Me.Label60.TabIndex = 11
        Me.Label60.Text = "Personer"
        '
        'CheckedListBoxFunktioner
        '
        Me.CheckedListBoxFunktioner.CheckOnClick = True
        Me.CheckedListBoxFunktioner.FormattingEnabled = True
        Me.CheckedListBoxFunktioner.Location = New System.Drawing.Point(15, 157)
        Me.CheckedListBoxFunktioner.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckedListBoxFunktioner.Name = "CheckedListBoxFunktioner"
        Me.CheckedListBoxFunktioner.Size = New System.Drawing.Size(288, 96)
        Me.CheckedListBoxFunktioner.TabIndex = 10
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(362, 162)
        Me.Label57.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(40, 20)
        Me.Label57.TabIndex = 9
        Me.Label57.Text = "1 % " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 20
        Me.ListBox1.Location = New System.Drawing.Point(340, 28)
        Me.ListBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(223, 124)
        Me.ListBox1.TabIndex = 8
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(492, 162)
        Me.Label55.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(58, 20)
        Me.Label55.TabIndex = 7
        Me.Label55.Text = "100 % " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'AutofordelFaaKompetencer
        '
        Me.AutofordelFaaKompetencer.AutoSize = True
        Me.AutofordelFaaKompetencer.Location = New System.Drawing.Point(15, 89)
        Me.AutofordelFaaKompetencer.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.AutofordelFaaKompetencer.Name = "AutofordelFaaKompetencer"
        Me.AutofordelFaaKompetencer.Size = New System.Drawing.Size(303, 24)
        Me.AutofordelFaaKompetencer.TabIndex = 6
        Me.AutofordelFaaKompetencer.Text = "Autofordel  med få kompetencer først."
        Me.AutofordelFaaKompetencer.UseVisualStyleBackColor = True
        '
        'TrackBar1
        '
        Me.TrackBar1.Location = New System.Drawing.Point(366, 186)
        Me.TrackBar1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(160, 69)
        Me.TrackBar1.TabIndex = 1
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label56.Location = New System.Drawing.Point(10, 25)
        Me.Label56.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(287, 60)
        Me.Label56.TabIndex = 0
        Me.Label56.Text = "Autofordel personale med færre " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "kompetencer end gennemsnittet, " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "før an" &
    "dre i autofordelingen."
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel6.Controls.Add(Me.CheckBox2)
        Me.Panel6.Controls.Add(Me.GroupBox1)
        Me.Panel6.Controls.Add(Me.Label30)
        Me.Panel6.Location = New System.Drawing.Point(664, 455)
        Me.Panel6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(346, 448)
        Me.Panel6.TabIndex = 12
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(15, 55)
        Me.CheckBox2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(83, 24)
        Me.CheckBox2.TabIndex = 25
        Me.CheckBox2.Text = "Ændre"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PictureBox2)
        Me.GroupBox1.Controls.Add(Me.PictureBoxFerie)
        Me.GroupBox1.Controls.Add(Me.Label70)
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Controls.Add(Me.PictureBoxOffTime)
        Me.GroupBox1.Controls.Add(Me.Label54)
        Me.GroupBox1.Controls.Add(Me.Label50)
        Me.GroupBox1.Controls.Add(Me.PictureBoxKonflikt)
        Me.GroupBox1.Controls.Add(Me.PictureBox11)
        Me.GroupBox1.Controls.Add(Me.PictureBoxUkendt)
        Me.GroupBox1.Controls.Add(Me.Label48)
        Me.GroupBox1.Controls.Add(Me.Label53)
        Me.GroupBox1.Controls.Add(Me.Label49)
        Me.GroupBox1.Controls.Add(Me.PictureBox10)
        Me.GroupBox1.Controls.Add(Me.PictureBoxSog)
        Me.GroupBox1.Controls.Add(Me.PictureBox9)
        Me.GroupBox1.Controls.Add(Me.Label51)
        Me.GroupBox1.Controls.Add(Me.PictureBox7)
        Me.GroupBox1.Controls.Add(Me.PictureBoxVikar)
        Me.GroupBox1.Controls.Add(Me.PictureBox6)
        Me.GroupBox1.Controls.Add(Me.Label52)
        Me.GroupBox1.Controls.Add(Me.PictureBoxForkertArbejdstid)
        Me.GroupBox1.Enabled = False
        Me.GroupBox1.Location = New System.Drawing.Point(15, 51)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Size = New System.Drawing.Size(331, 397)
        Me.GroupBox1.TabIndex = 24
        Me.GroupBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Orchid
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox2.Location = New System.Drawing.Point(201, 340)
        Me.PictureBox2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(28, 28)
        Me.PictureBox2.TabIndex = 30
        Me.PictureBox2.TabStop = False
        '
        'PictureBoxFerie
        '
        Me.PictureBoxFerie.BackColor = System.Drawing.Color.White
        Me.PictureBoxFerie.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxFerie.Location = New System.Drawing.Point(9, 340)
        Me.PictureBoxFerie.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBoxFerie.Name = "PictureBoxFerie"
        Me.PictureBoxFerie.Size = New System.Drawing.Size(28, 28)
        Me.PictureBoxFerie.TabIndex = 29
        Me.PictureBoxFerie.TabStop = False
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(8, 372)
        Me.Label70.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(45, 20)
        Me.Label70.TabIndex = 28
        Me.Label70.Text = "Ferie"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Bisque
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Location = New System.Drawing.Point(203, 288)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(28, 28)
        Me.PictureBox1.TabIndex = 27
        Me.PictureBox1.TabStop = False
        '
        'PictureBoxOffTime
        '
        Me.PictureBoxOffTime.BackColor = System.Drawing.Color.White
        Me.PictureBoxOffTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxOffTime.Location = New System.Drawing.Point(9, 288)
        Me.PictureBoxOffTime.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBoxOffTime.Name = "PictureBoxOffTime"
        Me.PictureBoxOffTime.Size = New System.Drawing.Size(28, 28)
        Me.PictureBoxOffTime.TabIndex = 26
        Me.PictureBoxOffTime.TabStop = False
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(8, 321)
        Me.Label54.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(321, 20)
        Me.Label54.TabIndex = 25
        Me.Label54.Text = "Ikke helt korrekt arbejdstid, men acceptabelt"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(159, 8)
        Me.Label50.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(114, 20)
        Me.Label50.TabIndex = 24
        Me.Label50.Text = "Standard farve"
        '
        'PictureBoxKonflikt
        '
        Me.PictureBoxKonflikt.BackColor = System.Drawing.Color.White
        Me.PictureBoxKonflikt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxKonflikt.Location = New System.Drawing.Point(9, 37)
        Me.PictureBoxKonflikt.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBoxKonflikt.Name = "PictureBoxKonflikt"
        Me.PictureBoxKonflikt.Size = New System.Drawing.Size(28, 28)
        Me.PictureBoxKonflikt.TabIndex = 7
        Me.PictureBoxKonflikt.TabStop = False
        '
        'PictureBox11
        '
        Me.PictureBox11.BackColor = System.Drawing.Color.Red
        Me.PictureBox11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox11.Location = New System.Drawing.Point(203, 240)
        Me.PictureBox11.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(28, 28)
        Me.PictureBox11.TabIndex = 23
        Me.PictureBox11.TabStop = False
        '
        'PictureBoxUkendt
        '
        Me.PictureBoxUkendt.BackColor = System.Drawing.Color.White
        Me.PictureBoxUkendt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxUkendt.Location = New System.Drawing.Point(9, 240)
        Me.PictureBoxUkendt.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBoxUkendt.Name = "PictureBoxUkendt"
        Me.PictureBoxUkendt.Size = New System.Drawing.Size(28, 28)
        Me.PictureBoxUkendt.TabIndex = 22
        Me.PictureBoxUkendt.TabStop = False
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(8, 63)
        Me.Label48.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(265, 20)
        Me.Label48.TabIndex = 6
        Me.Label48.Text = "Konflikter mellem indsatte funktioner"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(5, 269)
        Me.Label53.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(171, 20)
        Me.Label53.TabIndex = 21
        Me.Label53.Text = "Ukendt ID / Dobbelt ID"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(8, 113)
        Me.Label49.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(98, 20)
        Me.Label49.TabIndex = 8
        Me.Label49.Text = "Ved søgning"
        '
        'PictureBox10
        '
        Me.PictureBox10.BackColor = System.Drawing.Color.Orange
        Me.PictureBox10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox10.Location = New System.Drawing.Point(201, 191)
        Me.PictureBox10.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(28, 28)
        Me.PictureBox10.TabIndex = 20
        Me.PictureBox10.TabStop = False
        '
        'PictureBoxSog
        '
        Me.PictureBoxSog.BackColor = System.Drawing.Color.White
        Me.PictureBoxSog.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxSog.Location = New System.Drawing.Point(9, 88)
        Me.PictureBoxSog.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBoxSog.Name = "PictureBoxSog"
        Me.PictureBoxSog.Size = New System.Drawing.Size(28, 28)
        Me.PictureBoxSog.TabIndex = 9
        Me.PictureBoxSog.TabStop = False
        '
        'PictureBox9
        '
        Me.PictureBox9.BackColor = System.Drawing.Color.YellowGreen
        Me.PictureBox9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox9.Location = New System.Drawing.Point(203, 138)
        Me.PictureBox9.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(28, 28)
        Me.PictureBox9.TabIndex = 19
        Me.PictureBox9.TabStop = False
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(8, 163)
        Me.Label51.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(133, 20)
        Me.Label51.TabIndex = 12
        Me.Label51.Text = "Vikar ikke på plan"
        '
        'PictureBox7
        '
        Me.PictureBox7.BackColor = System.Drawing.Color.LightGreen
        Me.PictureBox7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox7.Location = New System.Drawing.Point(203, 88)
        Me.PictureBox7.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(28, 28)
        Me.PictureBox7.TabIndex = 17
        Me.PictureBox7.TabStop = False
        '
        'PictureBoxVikar
        '
        Me.PictureBoxVikar.BackColor = System.Drawing.Color.White
        Me.PictureBoxVikar.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxVikar.Location = New System.Drawing.Point(9, 138)
        Me.PictureBoxVikar.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBoxVikar.Name = "PictureBoxVikar"
        Me.PictureBoxVikar.Size = New System.Drawing.Size(28, 28)
        Me.PictureBoxVikar.TabIndex = 13
        Me.PictureBoxVikar.TabStop = False
        '
        'PictureBox6
        '
        Me.PictureBox6.BackColor = System.Drawing.Color.Yellow
        Me.PictureBox6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox6.Location = New System.Drawing.Point(203, 37)
        Me.PictureBox6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(28, 28)
        Me.PictureBox6.TabIndex = 16
        Me.PictureBox6.TabStop = False
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(8, 215)
        Me.Label52.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(161, 20)
        Me.Label52.TabIndex = 14
        Me.Label52.Text = "Ved forkert arbejdstid"
        '
        'PictureBoxForkertArbejdstid
        '
        Me.PictureBoxForkertArbejdstid.BackColor = System.Drawing.Color.White
        Me.PictureBoxForkertArbejdstid.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxForkertArbejdstid.Location = New System.Drawing.Point(9, 189)
        Me.PictureBoxForkertArbejdstid.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBoxForkertArbejdstid.Name = "PictureBoxForkertArbejdstid"
        Me.PictureBoxForkertArbejdstid.Size = New System.Drawing.Size(28, 28)
        Me.PictureBoxForkertArbejdstid.TabIndex = 15
        Me.PictureBoxForkertArbejdstid.TabStop = False
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(10, 11)
        Me.Label30.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(259, 40)
        Me.Label30.TabIndex = 0
        Me.Label30.Text = "Ændre standard farver for fejl" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Anbefales ikke)"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel4.Controls.Add(Me.VisNonKompetence)
        Me.Panel4.Controls.Add(Me.Label38)
        Me.Panel4.Location = New System.Drawing.Point(664, 282)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(668, 83)
        Me.Panel4.TabIndex = 11
        '
        'VisNonKompetence
        '
        Me.VisNonKompetence.AutoSize = True
        Me.VisNonKompetence.Location = New System.Drawing.Point(15, 49)
        Me.VisNonKompetence.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.VisNonKompetence.Name = "VisNonKompetence"
        Me.VisNonKompetence.Size = New System.Drawing.Size(377, 24)
        Me.VisNonKompetence.TabIndex = 6
        Me.VisNonKompetence.Text = "Vis hvis ansat ikke har kompetence til funktionen"
        Me.VisNonKompetence.UseVisualStyleBackColor = True
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(10, 5)
        Me.Label38.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(420, 40)
        Me.Label38.TabIndex = 0
        Me.Label38.Text = "Vis hvis ansat ikke har kompetence til funktionen" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Rød dot til venstre for navn)"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel2.Controls.Add(Me.C)
        Me.Panel2.Controls.Add(Me.Label40)
        Me.Panel2.Controls.Add(Me.Label39)
        Me.Panel2.Location = New System.Drawing.Point(38, 182)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(580, 118)
        Me.Panel2.TabIndex = 10
        '
        'C
        '
        Me.C.BackColor = System.Drawing.Color.White
        Me.C.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.C.Location = New System.Drawing.Point(15, 60)
        Me.C.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.C.Name = "C"
        Me.C.Size = New System.Drawing.Size(38, 39)
        Me.C.TabIndex = 5
        Me.C.TabStop = False
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(68, 60)
        Me.Label40.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(426, 40)
        Me.Label40.TabIndex = 4
        Me.Label40.Text = "Bruger denne farve hvis rummet er lukket og der ikke er isat" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "personale." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(10, 25)
        Me.Label39.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(269, 20)
        Me.Label39.TabIndex = 0
        Me.Label39.Text = "Baggrundsfarve ved lukket rum"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel1.Controls.Add(Me.Label41)
        Me.Panel1.Controls.Add(Me.Label28)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Rest_tid_vises)
        Me.Panel1.Controls.Add(Me.Label29)
        Me.Panel1.Location = New System.Drawing.Point(664, 148)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(668, 125)
        Me.Panel1.TabIndex = 9
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(15, 5)
        Me.Label41.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(219, 20)
        Me.Label41.TabIndex = 4
        Me.Label41.Text = "Rest tid der ikke er brugt"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(237, 80)
        Me.Label28.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(257, 20)
        Me.Label28.TabIndex = 3
        Me.Label28.Text = "0 = tjekker ikke  (anbefales 60 min.)"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 80)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Minutter:"
        '
        'Rest_tid_vises
        '
        Me.Rest_tid_vises.Location = New System.Drawing.Point(96, 77)
        Me.Rest_tid_vises.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Rest_tid_vises.Maximum = New Decimal(New Integer() {600, 0, 0, 0})
        Me.Rest_tid_vises.Name = "Rest_tid_vises"
        Me.Rest_tid_vises.Size = New System.Drawing.Size(106, 26)
        Me.Rest_tid_vises.TabIndex = 1
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(15, 34)
        Me.Label29.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(331, 40)
        Me.Label29.TabIndex = 0
        Me.Label29.Text = "Viser ansatte der ikke er blevet brugt," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "når ledighed er over det angivet antal minutter"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel3.Controls.Add(Me.SendMessageOnlyAccepted)
        Me.Panel3.Controls.Add(Me.Label37)
        Me.Panel3.Controls.Add(Me.Label32)
        Me.Panel3.Controls.Add(Me.Besked_antal_dage)
        Me.Panel3.Controls.Add(Me.Label31)
        Me.Panel3.Location = New System.Drawing.Point(38, 15)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(580, 157)
        Me.Panel3.TabIndex = 8
        '
        'SendMessageOnlyAccepted
        '
        Me.SendMessageOnlyAccepted.AutoSize = True
        Me.SendMessageOnlyAccepted.Location = New System.Drawing.Point(166, 118)
        Me.SendMessageOnlyAccepted.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SendMessageOnlyAccepted.Name = "SendMessageOnlyAccepted"
        Me.SendMessageOnlyAccepted.Size = New System.Drawing.Size(306, 24)
        Me.SendMessageOnlyAccepted.TabIndex = 6
        Me.SendMessageOnlyAccepted.Text = "Send kun besked, hvis ugen er frigivet."
        Me.SendMessageOnlyAccepted.UseVisualStyleBackColor = True
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(10, 80)
        Me.Label37.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(350, 20)
        Me.Label37.TabIndex = 3
        Me.Label37.Text = "fra dages dato. Ved ""0"" sender den ikke besked."
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(10, 54)
        Me.Label32.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(551, 20)
        Me.Label32.TabIndex = 2
        Me.Label32.Text = "Sender besked når der rettes inden for det antal dage der er angivet i boksen"
        '
        'Besked_antal_dage
        '
        Me.Besked_antal_dage.Location = New System.Drawing.Point(16, 114)
        Me.Besked_antal_dage.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Besked_antal_dage.Maximum = New Decimal(New Integer() {365, 0, 0, 0})
        Me.Besked_antal_dage.Name = "Besked_antal_dage"
        Me.Besked_antal_dage.Size = New System.Drawing.Size(106, 26)
        Me.Besked_antal_dage.TabIndex = 1
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(10, 25)
        Me.Label31.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(478, 20)
        Me.Label31.TabIndex = 0
        Me.Label31.Text = "Skal sende besked til bruger ved ændring af arbejdstid. "
        '
        'Funktionspage
        '
        Me.Funktionspage.Controls.Add(Me.Label69)
        Me.Funktionspage.Controls.Add(Me.Slet_funktions_regel)
        Me.Funktionspage.Controls.Add(Me.Funktions_regel_box)
        Me.Funktionspage.Controls.Add(Me.Opret_ny_Fregel)
        Me.Funktionspage.Controls.Add(Me.Cancel)
        Me.Funktionspage.Controls.Add(Me.Gem_funktionregler)
        Me.Funktionspage.Controls.Add(Me.dgv_Funktions_regler)
        Me.Funktionspage.Location = New System.Drawing.Point(4, 29)
        Me.Funktionspage.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Funktionspage.Name = "Funktionspage"
        Me.Funktionspage.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Funktionspage.Size = New System.Drawing.Size(1340, 947)
        Me.Funktionspage.TabIndex = 8
        Me.Funktionspage.Text = "Begrænsninger "
        Me.Funktionspage.UseVisualStyleBackColor = True
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label69.Location = New System.Drawing.Point(126, 29)
        Me.Label69.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(861, 20)
        Me.Label69.TabIndex = 16
        Me.Label69.Text = "Opret begrænsninger for hvor mange dage pr. uge personalet må fordelses til én el" &
    "ler flere funktioner"
        '
        'Slet_funktions_regel
        '
        Me.Slet_funktions_regel.Location = New System.Drawing.Point(1032, 194)
        Me.Slet_funktions_regel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Slet_funktions_regel.Name = "Slet_funktions_regel"
        Me.Slet_funktions_regel.Size = New System.Drawing.Size(189, 40)
        Me.Slet_funktions_regel.TabIndex = 17
        Me.Slet_funktions_regel.Text = "Slet"
        Me.Slet_funktions_regel.UseVisualStyleBackColor = True
        Me.Slet_funktions_regel.Visible = False
        '
        'Funktions_regel_box
        '
        Me.Funktions_regel_box.Controls.Add(Me.Nm_min)
        Me.Funktions_regel_box.Controls.Add(Me.Id11)
        Me.Funktions_regel_box.Controls.Add(Me.Funktion_regler)
        Me.Funktions_regel_box.Controls.Add(Me.Nm_Max_antal)
        Me.Funktions_regel_box.Controls.Add(Me.Nm_Max_antal_efter)
        Me.Funktions_regel_box.Controls.Add(Me.Label42)
        Me.Funktions_regel_box.Controls.Add(Me.Label45)
        Me.Funktions_regel_box.Controls.Add(Me.Label43)
        Me.Funktions_regel_box.Controls.Add(Me.Label44)
        Me.Funktions_regel_box.Location = New System.Drawing.Point(130, 63)
        Me.Funktions_regel_box.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Funktions_regel_box.Name = "Funktions_regel_box"
        Me.Funktions_regel_box.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Funktions_regel_box.Size = New System.Drawing.Size(892, 218)
        Me.Funktions_regel_box.TabIndex = 16
        Me.Funktions_regel_box.TabStop = False
        '
        'Nm_min
        '
        Me.Nm_min.Location = New System.Drawing.Point(398, 182)
        Me.Nm_min.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Nm_min.Maximum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.Nm_min.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Nm_min.Name = "Nm_min"
        Me.Nm_min.Size = New System.Drawing.Size(78, 26)
        Me.Nm_min.TabIndex = 7
        Me.Nm_min.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Id11
        '
        Me.Id11.Enabled = False
        Me.Id11.Location = New System.Drawing.Point(20, 77)
        Me.Id11.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Id11.Name = "Id11"
        Me.Id11.Size = New System.Drawing.Size(96, 26)
        Me.Id11.TabIndex = 15
        '
        'Funktion_regler
        '
        Me.Funktion_regler.Location = New System.Drawing.Point(20, 43)
        Me.Funktion_regler.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Funktion_regler.Name = "Funktion_regler"
        Me.Funktion_regler.Size = New System.Drawing.Size(301, 26)
        Me.Funktion_regler.TabIndex = 4
        '
        'Nm_Max_antal
        '
        Me.Nm_Max_antal.Location = New System.Drawing.Point(398, 43)
        Me.Nm_Max_antal.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Nm_Max_antal.Maximum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.Nm_Max_antal.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Nm_Max_antal.Name = "Nm_Max_antal"
        Me.Nm_Max_antal.Size = New System.Drawing.Size(78, 26)
        Me.Nm_Max_antal.TabIndex = 5
        Me.Nm_Max_antal.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Nm_Max_antal_efter
        '
        Me.Nm_Max_antal_efter.Location = New System.Drawing.Point(398, 112)
        Me.Nm_Max_antal_efter.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Nm_Max_antal_efter.Maximum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.Nm_Max_antal_efter.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Nm_Max_antal_efter.Name = "Nm_Max_antal_efter"
        Me.Nm_Max_antal_efter.Size = New System.Drawing.Size(78, 26)
        Me.Nm_Max_antal_efter.TabIndex = 6
        Me.Nm_Max_antal_efter.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(20, 14)
        Me.Label42.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(165, 20)
        Me.Label42.TabIndex = 8
        Me.Label42.Text = "Navn på begrænsning"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(393, 157)
        Me.Label45.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(488, 20)
        Me.Label45.TabIndex = 11
        Me.Label45.Text = "Dage ude af funktion, efter opnået ""max. antal dage efter hinanden"""
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(393, 14)
        Me.Label43.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(196, 20)
        Me.Label43.TabIndex = 9
        Me.Label43.Text = "Max. antal dage på en uge"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(393, 88)
        Me.Label44.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(228, 20)
        Me.Label44.TabIndex = 10
        Me.Label44.Text = "Max. antal dage efter hinanden"
        '
        'Opret_ny_Fregel
        '
        Me.Opret_ny_Fregel.Location = New System.Drawing.Point(1032, 29)
        Me.Opret_ny_Fregel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Opret_ny_Fregel.Name = "Opret_ny_Fregel"
        Me.Opret_ny_Fregel.Size = New System.Drawing.Size(189, 40)
        Me.Opret_ny_Fregel.TabIndex = 14
        Me.Opret_ny_Fregel.Text = "Opret ny"
        Me.Opret_ny_Fregel.UseVisualStyleBackColor = True
        '
        'Cancel
        '
        Me.Cancel.Location = New System.Drawing.Point(1032, 148)
        Me.Cancel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(189, 40)
        Me.Cancel.TabIndex = 13
        Me.Cancel.Text = "Cancel"
        Me.Cancel.UseVisualStyleBackColor = True
        '
        'Gem_funktionregler
        '
        Me.Gem_funktionregler.Location = New System.Drawing.Point(1032, 75)
        Me.Gem_funktionregler.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Gem_funktionregler.Name = "Gem_funktionregler"
        Me.Gem_funktionregler.Size = New System.Drawing.Size(189, 66)
        Me.Gem_funktionregler.TabIndex = 12
        Me.Gem_funktionregler.Text = "Gem"
        Me.Gem_funktionregler.UseVisualStyleBackColor = True
        '
        'dgv_Funktions_regler
        '
        Me.dgv_Funktions_regler.AllowUserToAddRows = False
        Me.dgv_Funktions_regler.AllowUserToDeleteRows = False
        Me.dgv_Funktions_regler.AllowUserToOrderColumns = True
        Me.dgv_Funktions_regler.AllowUserToResizeColumns = False
        Me.dgv_Funktions_regler.AllowUserToResizeRows = False
        Me.dgv_Funktions_regler.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgv_Funktions_regler.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgv_Funktions_regler.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.dgv_Funktions_regler.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv_Funktions_regler.Cursor = System.Windows.Forms.Cursors.Hand
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgv_Funktions_regler.DefaultCellStyle = DataGridViewCellStyle15
        Me.dgv_Funktions_regler.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgv_Funktions_regler.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.dgv_Funktions_regler.Location = New System.Drawing.Point(130, 291)
        Me.dgv_Funktions_regler.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.dgv_Funktions_regler.MultiSelect = False
        Me.dgv_Funktions_regler.Name = "dgv_Funktions_regler"
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle16.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle16.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgv_Funktions_regler.RowHeadersDefaultCellStyle = DataGridViewCellStyle16
        Me.dgv_Funktions_regler.RowHeadersVisible = False
        Me.dgv_Funktions_regler.RowHeadersWidth = 62
        Me.dgv_Funktions_regler.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgv_Funktions_regler.Size = New System.Drawing.Size(1090, 552)
        Me.dgv_Funktions_regler.TabIndex = 3
        '
        'Optælling
        '
        Me.Optælling.Controls.Add(Me.Label75)
        Me.Optælling.Controls.Add(Me.Label74)
        Me.Optælling.Controls.Add(Me.Label73)
        Me.Optælling.Controls.Add(Me.TextBoxCountToDayTime)
        Me.Optælling.Controls.Add(Me.TextBoxCountFromDayTime)
        Me.Optælling.Controls.Add(Me.ComboBoxCountToDay)
        Me.Optælling.Controls.Add(Me.ComboBoxCountFromDay)
        Me.Optælling.Location = New System.Drawing.Point(4, 29)
        Me.Optælling.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Optælling.Name = "Optælling"
        Me.Optælling.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Optælling.Size = New System.Drawing.Size(1340, 947)
        Me.Optælling.TabIndex = 9
        Me.Optælling.Text = "Optælling"
        Me.Optælling.UseVisualStyleBackColor = True
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(446, 106)
        Me.Label75.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(28, 20)
        Me.Label75.TabIndex = 6
        Me.Label75.Text = "Til:"
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Location = New System.Drawing.Point(34, 106)
        Me.Label74.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(80, 20)
        Me.Label74.TabIndex = 5
        Me.Label74.Text = "Tæller fra:"
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(34, 69)
        Me.Label73.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(150, 20)
        Me.Label73.TabIndex = 4
        Me.Label73.Text = "Weekend optælling:"
        '
        'TextBoxCountToDayTime
        '
        Me.TextBoxCountToDayTime.Location = New System.Drawing.Point(676, 102)
        Me.TextBoxCountToDayTime.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TextBoxCountToDayTime.Name = "TextBoxCountToDayTime"
        Me.TextBoxCountToDayTime.Size = New System.Drawing.Size(100, 26)
        Me.TextBoxCountToDayTime.TabIndex = 3
        '
        'TextBoxCountFromDayTime
        '
        Me.TextBoxCountFromDayTime.Location = New System.Drawing.Point(316, 102)
        Me.TextBoxCountFromDayTime.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TextBoxCountFromDayTime.Name = "TextBoxCountFromDayTime"
        Me.TextBoxCountFromDayTime.Size = New System.Drawing.Size(100, 26)
        Me.TextBoxCountFromDayTime.TabIndex = 2
        '
        'ComboBoxCountToDay
        '
        Me.ComboBoxCountToDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCountToDay.FormattingEnabled = True
        Me.ComboBoxCountToDay.Location = New System.Drawing.Point(486, 102)
        Me.ComboBoxCountToDay.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboBoxCountToDay.Name = "ComboBoxCountToDay"
        Me.ComboBoxCountToDay.Size = New System.Drawing.Size(180, 28)
        Me.ComboBoxCountToDay.TabIndex = 1
        '
        'ComboBoxCountFromDay
        '
        Me.ComboBoxCountFromDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCountFromDay.FormattingEnabled = True
        Me.ComboBoxCountFromDay.Location = New System.Drawing.Point(126, 102)
        Me.ComboBoxCountFromDay.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboBoxCountFromDay.Name = "ComboBoxCountFromDay"
        Me.ComboBoxCountFromDay.Size = New System.Drawing.Size(180, 28)
        Me.ComboBoxCountFromDay.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.SeeOtherChoise)
        Me.TabPage1.Location = New System.Drawing.Point(4, 29)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage1.Size = New System.Drawing.Size(1340, 947)
        Me.TabPage1.TabIndex = 10
        Me.TabPage1.Text = "Ønskeplan"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'SeeOtherChoise
        '
        Me.SeeOtherChoise.AutoSize = True
        Me.SeeOtherChoise.Location = New System.Drawing.Point(57, 80)
        Me.SeeOtherChoise.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SeeOtherChoise.Name = "SeeOtherChoise"
        Me.SeeOtherChoise.Size = New System.Drawing.Size(321, 24)
        Me.SeeOtherChoise.TabIndex = 0
        Me.SeeOtherChoise.Text = "Personale kan se andres valg af funktion"
        Me.SeeOtherChoise.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Label78)
        Me.TabPage5.Controls.Add(Me.Label77)
        Me.TabPage5.Controls.Add(Me.VagsedlerNorm)
        Me.TabPage5.Controls.Add(Me.Button3)
        Me.TabPage5.Controls.Add(Me.Label76)
        Me.TabPage5.Controls.Add(Me.VagsedlerDGV)
        Me.TabPage5.Location = New System.Drawing.Point(4, 29)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(1340, 947)
        Me.TabPage5.TabIndex = 11
        Me.TabPage5.Text = "Vagtsedler"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.Location = New System.Drawing.Point(26, 842)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(173, 20)
        Me.Label78.TabIndex = 5
        Me.Label78.Text = "Koder der må benyttes:"
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.Location = New System.Drawing.Point(26, 862)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(51, 20)
        Me.Label77.TabIndex = 4
        Me.Label77.Text = "Koder"
        '
        'VagsedlerNorm
        '
        Me.VagsedlerNorm.Location = New System.Drawing.Point(739, 53)
        Me.VagsedlerNorm.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.VagsedlerNorm.Name = "VagsedlerNorm"
        Me.VagsedlerNorm.Size = New System.Drawing.Size(60, 26)
        Me.VagsedlerNorm.TabIndex = 1
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(376, 383)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(136, 68)
        Me.Button3.TabIndex = 3
        Me.Button3.Text = "Gem"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(412, 55)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(321, 20)
        Me.Label76.TabIndex = 2
        Me.Label76.Text = "Medarbejders ændring må påvirke med max:"
        '
        'VagsedlerDGV
        '
        Me.VagsedlerDGV.AllowUserToOrderColumns = True
        Me.VagsedlerDGV.AllowUserToResizeRows = False
        Me.VagsedlerDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.VagsedlerDGV.Location = New System.Drawing.Point(30, 23)
        Me.VagsedlerDGV.Name = "VagsedlerDGV"
        Me.VagsedlerDGV.RowHeadersVisible = False
        Me.VagsedlerDGV.RowHeadersWidth = 62
        Me.VagsedlerDGV.RowTemplate.Height = 28
        Me.VagsedlerDGV.Size = New System.Drawing.Size(328, 816)
        Me.VagsedlerDGV.TabIndex = 0
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(857, 35)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(26, 13)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "Søn"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(800, 35)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(22, 13)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "Lør"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(736, 35)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(22, 13)
        Me.Label11.TabIndex = 7
        Me.Label11.Text = "Fre"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(669, 35)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(28, 13)
        Me.Label12.TabIndex = 6
        Me.Label12.Text = "Tors"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(604, 35)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(26, 13)
        Me.Label13.TabIndex = 5
        Me.Label13.Text = "Ons"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(531, 35)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(24, 13)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "Tirs"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(468, 35)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(28, 13)
        Me.Label15.TabIndex = 3
        Me.Label15.Text = "Man"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle17.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle17
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle18.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle18
        Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.DataGridView1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle19.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle19.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle19.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle19.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle19.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle19
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowHeadersWidth = 62
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView1.Size = New System.Drawing.Size(380, 500)
        Me.DataGridView1.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(195, 475)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Update"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Adminrum
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1384, 1018)
        Me.Controls.Add(Me.AdminTab)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "Adminrum"
        Me.Text = "Administration af rum"
        Me.AdminTab.ResumeLayout(False)
        Me.Rum.ResumeLayout(False)
        Me.Rum.PerformLayout()
        Me.PanelForetrukne.ResumeLayout(False)
        Me.PanelForetrukne.PerformLayout()
        Me.PanelBeskrivelse.ResumeLayout(False)
        Me.PanelBeskrivelse.PerformLayout()
        Me.Kodepanel.ResumeLayout(False)
        Me.Kodepanel.PerformLayout()
        Me.Bemanding2box.ResumeLayout(False)
        Me.Bemanding2box.PerformLayout()
        CType(Me.Uge2Dag7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge2Dag4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge2Dag2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge2Dag3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge2Dag5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge2Dag6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge2Dag1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Plandgv1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Bemanding1box.ResumeLayout(False)
        Me.Bemanding1box.PerformLayout()
        CType(Me.dag7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dag4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dag2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dag3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dag5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dag6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dag1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.Printdgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.Rfdgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Data.ResumeLayout(False)
        CType(Me.datadgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.KonfliktDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Arbejdstidsaftaler.ResumeLayout(False)
        Me.Arbejdstidsaftaler.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Genereltab.ResumeLayout(False)
        Me.OtherPlansPanel.ResumeLayout(False)
        Me.OtherPlansPanel.PerformLayout()
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        CType(Me.ForespoergselCantWishWeeksFromNow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        CType(Me.TimerPrUgeNorm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        CType(Me.LogoutTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxFerie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxOffTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKonflikt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxUkendt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxSog, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxVikar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxForkertArbejdstid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.C, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.Rest_tid_vises, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.Besked_antal_dage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Funktionspage.ResumeLayout(False)
        Me.Funktionspage.PerformLayout()
        Me.Funktions_regel_box.ResumeLayout(False)
        Me.Funktions_regel_box.PerformLayout()
        CType(Me.Nm_min, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Nm_Max_antal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Nm_Max_antal_efter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgv_Funktions_regler, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Optælling.ResumeLayout(False)
        Me.Optælling.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        CType(Me.VagsedlerNorm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VagsedlerDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
