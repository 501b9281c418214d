<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AfvigerSkema
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AfvigerSkema))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.VagtsedlerTab = New System.Windows.Forms.TabPage()
        Me.Radio102 = New System.Windows.Forms.RadioButton()
        Me.Radio101 = New System.Windows.Forms.RadioButton()
        Me.Nytopkald = New System.Windows.Forms.Button()
        Me.RadioAndet = New System.Windows.Forms.RadioButton()
        Me.RadioVagtopkald = New System.Windows.Forms.RadioButton()
        Me.RadioAfsp = New System.Windows.Forms.RadioButton()
        Me.RadioOverarbejde = New System.Windows.Forms.RadioButton()
        Me.Vagtdgv = New System.Windows.Forms.DataGridView()
        Me.VSslet = New System.Windows.Forms.Button()
        Me.VSId1 = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Kodelabel = New System.Windows.Forms.Label()
        Me.StartTid = New System.Windows.Forms.TextBox()
        Me.SlutTid = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ialttimer = New System.Windows.Forms.Label()
        Me.ialtmin = New System.Windows.Forms.Label()
        Me.Datevagtplan = New System.Windows.Forms.DateTimePicker()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Tekstvagtsedler = New System.Windows.Forms.TextBox()
        Me.VSannullere = New System.Windows.Forms.Button()
        Me.OpdatereVS = New System.Windows.Forms.Button()
        Me.Vagtgem = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FilToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LukToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SeVagtopkaldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Fane = New System.Windows.Forms.TextBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.VagtsedlerTab.SuspendLayout()
        CType(Me.Vagtdgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.VagtsedlerTab)
        Me.TabControl1.Location = New System.Drawing.Point(18, 45)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(891, 962)
        Me.TabControl1.TabIndex = 0
        '
        'VagtsedlerTab
        '
        Me.VagtsedlerTab.BackColor = System.Drawing.SystemColors.Control
        Me.VagtsedlerTab.Controls.Add(Me.Radio102)
        Me.VagtsedlerTab.Controls.Add(Me.Radio101)
        Me.VagtsedlerTab.Controls.Add(Me.Nytopkald)
        Me.VagtsedlerTab.Controls.Add(Me.RadioAndet)
        Me.VagtsedlerTab.Controls.Add(Me.RadioVagtopkald)
        Me.VagtsedlerTab.Controls.Add(Me.RadioAfsp)
        Me.VagtsedlerTab.Controls.Add(Me.RadioOverarbejde)
        Me.VagtsedlerTab.Controls.Add(Me.Vagtdgv)
        Me.VagtsedlerTab.Controls.Add(Me.VSslet)
        Me.VagtsedlerTab.Controls.Add(Me.VSId1)
        Me.VagtsedlerTab.Controls.Add(Me.GroupBox2)
        Me.VagtsedlerTab.Controls.Add(Me.VSannullere)
        Me.VagtsedlerTab.Controls.Add(Me.OpdatereVS)
        Me.VagtsedlerTab.Controls.Add(Me.Vagtgem)
        Me.VagtsedlerTab.Location = New System.Drawing.Point(4, 29)
        Me.VagtsedlerTab.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.VagtsedlerTab.Name = "VagtsedlerTab"
        Me.VagtsedlerTab.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.VagtsedlerTab.Size = New System.Drawing.Size(883, 929)
        Me.VagtsedlerTab.TabIndex = 1
        Me.VagtsedlerTab.Text = "Vagtsedler"
        '
        'Radio102
        '
        Me.Radio102.AutoSize = True
        Me.Radio102.Location = New System.Drawing.Point(589, 43)
        Me.Radio102.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Radio102.Name = "Radio102"
        Me.Radio102.Size = New System.Drawing.Size(150, 24)
        Me.Radio102.TabIndex = 78
        Me.Radio102.TabStop = True
        Me.Radio102.Text = "-  EU timer (102)"
        Me.Radio102.UseVisualStyleBackColor = True
        Me.Radio102.Visible = False
        '
        'Radio101
        '
        Me.Radio101.AutoSize = True
        Me.Radio101.Location = New System.Drawing.Point(589, 9)
        Me.Radio101.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Radio101.Name = "Radio101"
        Me.Radio101.Size = New System.Drawing.Size(150, 24)
        Me.Radio101.TabIndex = 77
        Me.Radio101.TabStop = True
        Me.Radio101.Text = "+ EU timer (101)"
        Me.Radio101.UseVisualStyleBackColor = True
        '
        'Nytopkald
        '
        Me.Nytopkald.Enabled = False
        Me.Nytopkald.Location = New System.Drawing.Point(756, 5)
        Me.Nytopkald.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Nytopkald.Name = "Nytopkald"
        Me.Nytopkald.Size = New System.Drawing.Size(112, 35)
        Me.Nytopkald.TabIndex = 69
        Me.Nytopkald.Text = "Nyt Opkald"
        Me.Nytopkald.UseVisualStyleBackColor = True
        '
        'RadioAndet
        '
        Me.RadioAndet.AutoSize = True
        Me.RadioAndet.Location = New System.Drawing.Point(483, 9)
        Me.RadioAndet.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioAndet.Name = "RadioAndet"
        Me.RadioAndet.Size = New System.Drawing.Size(77, 24)
        Me.RadioAndet.TabIndex = 68
        Me.RadioAndet.TabStop = True
        Me.RadioAndet.Text = "Andet"
        Me.RadioAndet.UseVisualStyleBackColor = True
        '
        'RadioVagtopkald
        '
        Me.RadioVagtopkald.AutoSize = True
        Me.RadioVagtopkald.Location = New System.Drawing.Point(224, 9)
        Me.RadioVagtopkald.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioVagtopkald.Name = "RadioVagtopkald"
        Me.RadioVagtopkald.Size = New System.Drawing.Size(115, 24)
        Me.RadioVagtopkald.TabIndex = 66
        Me.RadioVagtopkald.TabStop = True
        Me.RadioVagtopkald.Text = "Vagtopkald"
        Me.RadioVagtopkald.UseVisualStyleBackColor = True
        '
        'RadioAfsp
        '
        Me.RadioAfsp.AutoSize = True
        Me.RadioAfsp.Location = New System.Drawing.Point(347, 9)
        Me.RadioAfsp.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioAfsp.Name = "RadioAfsp"
        Me.RadioAfsp.Size = New System.Drawing.Size(128, 24)
        Me.RadioAfsp.TabIndex = 67
        Me.RadioAfsp.TabStop = True
        Me.RadioAfsp.Text = "Afspadsering"
        Me.RadioAfsp.UseVisualStyleBackColor = True
        '
        'RadioOverarbejde
        '
        Me.RadioOverarbejde.AutoSize = True
        Me.RadioOverarbejde.Location = New System.Drawing.Point(18, 9)
        Me.RadioOverarbejde.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioOverarbejde.Name = "RadioOverarbejde"
        Me.RadioOverarbejde.Size = New System.Drawing.Size(204, 24)
        Me.RadioOverarbejde.TabIndex = 65
        Me.RadioOverarbejde.TabStop = True
        Me.RadioOverarbejde.Text = "Overarbejde/merarbejde"
        Me.RadioOverarbejde.UseVisualStyleBackColor = True
        '
        'Vagtdgv
        '
        Me.Vagtdgv.AllowUserToAddRows = False
        Me.Vagtdgv.AllowUserToDeleteRows = False
        Me.Vagtdgv.AllowUserToResizeColumns = False
        Me.Vagtdgv.AllowUserToResizeRows = False
        Me.Vagtdgv.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.Vagtdgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Vagtdgv.DefaultCellStyle = DataGridViewCellStyle4
        Me.Vagtdgv.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.Vagtdgv.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Vagtdgv.Location = New System.Drawing.Point(9, 492)
        Me.Vagtdgv.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Vagtdgv.MultiSelect = False
        Me.Vagtdgv.Name = "Vagtdgv"
        Me.Vagtdgv.ReadOnly = True
        Me.Vagtdgv.RowHeadersVisible = False
        Me.Vagtdgv.RowHeadersWidth = 62
        Me.Vagtdgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Vagtdgv.Size = New System.Drawing.Size(861, 427)
        Me.Vagtdgv.TabIndex = 53
        '
        'VSslet
        '
        Me.VSslet.Location = New System.Drawing.Point(515, 448)
        Me.VSslet.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.VSslet.Name = "VSslet"
        Me.VSslet.Size = New System.Drawing.Size(112, 35)
        Me.VSslet.TabIndex = 75
        Me.VSslet.Text = "Slet"
        Me.VSslet.UseVisualStyleBackColor = True
        '
        'VSId1
        '
        Me.VSId1.Location = New System.Drawing.Point(551, 511)
        Me.VSId1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.VSId1.Name = "VSId1"
        Me.VSId1.Size = New System.Drawing.Size(148, 26)
        Me.VSId1.TabIndex = 59
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Kodelabel)
        Me.GroupBox2.Controls.Add(Me.StartTid)
        Me.GroupBox2.Controls.Add(Me.SlutTid)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.GroupBox1)
        Me.GroupBox2.Controls.Add(Me.Datevagtplan)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.Tekstvagtsedler)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 77)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox2.Size = New System.Drawing.Size(860, 360)
        Me.GroupBox2.TabIndex = 70
        Me.GroupBox2.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(615, 74)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(103, 20)
        Me.Label2.TabIndex = 81
        Me.Label2.Text = "Vagtkodning:"
        '
        'Kodelabel
        '
        Me.Kodelabel.AutoSize = True
        Me.Kodelabel.Location = New System.Drawing.Point(615, 98)
        Me.Kodelabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Kodelabel.Name = "Kodelabel"
        Me.Kodelabel.Size = New System.Drawing.Size(67, 20)
        Me.Kodelabel.TabIndex = 80
        Me.Kodelabel.Tag = " "
        Me.Kodelabel.Text = "Kodning"
        '
        'StartTid
        '
        Me.StartTid.Location = New System.Drawing.Point(58, 102)
        Me.StartTid.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.StartTid.MaxLength = 5
        Me.StartTid.Name = "StartTid"
        Me.StartTid.Size = New System.Drawing.Size(54, 26)
        Me.StartTid.TabIndex = 71
        Me.StartTid.Text = "00:00"
        '
        'SlutTid
        '
        Me.SlutTid.Location = New System.Drawing.Point(244, 98)
        Me.SlutTid.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SlutTid.MaxLength = 5
        Me.SlutTid.Name = "SlutTid"
        Me.SlutTid.Size = New System.Drawing.Size(54, 26)
        Me.SlutTid.TabIndex = 72
        Me.SlutTid.Text = "00:00"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(9, 74)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(113, 20)
        Me.Label8.TabIndex = 38
        Me.Label8.Text = "Opkald startet:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(405, 74)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(77, 20)
        Me.Label14.TabIndex = 46
        Me.Label14.Text = "Varighed:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(9, 20)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(162, 20)
        Me.Label7.TabIndex = 35
        Me.Label7.Text = "Vagten er påbegyndt:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.ialttimer)
        Me.GroupBox1.Controls.Add(Me.ialtmin)
        Me.GroupBox1.Location = New System.Drawing.Point(408, 89)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Size = New System.Drawing.Size(84, 43)
        Me.GroupBox1.TabIndex = 58
        Me.GroupBox1.TabStop = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(30, 15)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(13, 20)
        Me.Label15.TabIndex = 57
        Me.Label15.Text = ":"
        '
        'ialttimer
        '
        Me.ialttimer.AutoSize = True
        Me.ialttimer.Location = New System.Drawing.Point(4, 15)
        Me.ialttimer.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ialttimer.Name = "ialttimer"
        Me.ialttimer.Size = New System.Drawing.Size(27, 20)
        Me.ialttimer.TabIndex = 55
        Me.ialttimer.Text = "00"
        '
        'ialtmin
        '
        Me.ialtmin.AutoSize = True
        Me.ialtmin.Location = New System.Drawing.Point(44, 15)
        Me.ialtmin.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ialtmin.Name = "ialtmin"
        Me.ialtmin.Size = New System.Drawing.Size(27, 20)
        Me.ialtmin.TabIndex = 56
        Me.ialtmin.Text = "00"
        '
        'Datevagtplan
        '
        Me.Datevagtplan.Location = New System.Drawing.Point(182, 14)
        Me.Datevagtplan.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Datevagtplan.Name = "Datevagtplan"
        Me.Datevagtplan.Size = New System.Drawing.Size(205, 26)
        Me.Datevagtplan.TabIndex = 70
        Me.Datevagtplan.Value = New Date(3008, 7, 6, 20, 25, 0, 0)
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(174, 74)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(125, 20)
        Me.Label11.TabIndex = 41
        Me.Label11.Text = "Opkald afsluttet:"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(10, 145)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(108, 20)
        Me.Label17.TabIndex = 52
        Me.Label17.Text = "Beskriv årsag:"
        '
        'Tekstvagtsedler
        '
        Me.Tekstvagtsedler.Location = New System.Drawing.Point(15, 169)
        Me.Tekstvagtsedler.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tekstvagtsedler.MaxLength = 500
        Me.Tekstvagtsedler.Multiline = True
        Me.Tekstvagtsedler.Name = "Tekstvagtsedler"
        Me.Tekstvagtsedler.Size = New System.Drawing.Size(523, 115)
        Me.Tekstvagtsedler.TabIndex = 73
        '
        'VSannullere
        '
        Me.VSannullere.Location = New System.Drawing.Point(755, 448)
        Me.VSannullere.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.VSannullere.Name = "VSannullere"
        Me.VSannullere.Size = New System.Drawing.Size(112, 35)
        Me.VSannullere.TabIndex = 76
        Me.VSannullere.Text = "Annullere"
        Me.VSannullere.UseVisualStyleBackColor = True
        '
        'OpdatereVS
        '
        Me.OpdatereVS.Location = New System.Drawing.Point(9, 492)
        Me.OpdatereVS.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.OpdatereVS.Name = "OpdatereVS"
        Me.OpdatereVS.Size = New System.Drawing.Size(112, 35)
        Me.OpdatereVS.TabIndex = 59
        Me.OpdatereVS.Text = "Opdatere"
        Me.OpdatereVS.UseVisualStyleBackColor = False
        '
        'Vagtgem
        '
        Me.Vagtgem.Location = New System.Drawing.Point(637, 448)
        Me.Vagtgem.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Vagtgem.Name = "Vagtgem"
        Me.Vagtgem.Size = New System.Drawing.Size(112, 35)
        Me.Vagtgem.TabIndex = 74
        Me.Vagtgem.Text = "Gem"
        Me.Vagtgem.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.GripMargin = New System.Windows.Forms.Padding(2, 2, 0, 2)
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FilToolStripMenuItem, Me.SeVagtopkaldToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(927, 33)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FilToolStripMenuItem
        '
        Me.FilToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LukToolStripMenuItem})
        Me.FilToolStripMenuItem.Name = "FilToolStripMenuItem"
        Me.FilToolStripMenuItem.Size = New System.Drawing.Size(45, 29)
        Me.FilToolStripMenuItem.Text = "Fil"
        '
        'LukToolStripMenuItem
        '
        Me.LukToolStripMenuItem.Name = "LukToolStripMenuItem"
        Me.LukToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.W), System.Windows.Forms.Keys)
        Me.LukToolStripMenuItem.Size = New System.Drawing.Size(209, 34)
        Me.LukToolStripMenuItem.Text = "Luk"
        '
        'SeVagtopkaldToolStripMenuItem
        '
        Me.SeVagtopkaldToolStripMenuItem.Name = "SeVagtopkaldToolStripMenuItem"
        Me.SeVagtopkaldToolStripMenuItem.Size = New System.Drawing.Size(241, 29)
        Me.SeVagtopkaldToolStripMenuItem.Text = "Vis tidligere indberetninger"
        '
        'Fane
        '
        Me.Fane.Location = New System.Drawing.Point(640, 5)
        Me.Fane.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Fane.Name = "Fane"
        Me.Fane.Size = New System.Drawing.Size(148, 26)
        Me.Fane.TabIndex = 64
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'AfvigerSkema
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(927, 1025)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.Fane)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "AfvigerSkema"
        Me.Text = "Vagtsedler"
        Me.TabControl1.ResumeLayout(False)
        Me.VagtsedlerTab.ResumeLayout(False)
        Me.VagtsedlerTab.PerformLayout()
        CType(Me.Vagtdgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

End Sub
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents VagtsedlerTab As TabPage
    Friend WithEvents Vagtgem As Button
    Friend WithEvents Vagtdgv As DataGridView
    Friend WithEvents Label17 As Label
    Friend WithEvents Tekstvagtsedler As TextBox
    Friend WithEvents Label14 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Datevagtplan As DateTimePicker
    Friend WithEvents ialttimer As Label
    Friend WithEvents ialtmin As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents OpdatereVS As Button
    Friend WithEvents VSannullere As Button
    Friend WithEvents Nytopkald As Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents VSId1 As TextBox
    Friend WithEvents VSslet As Button
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents FilToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LukToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Fane As TextBox
    Friend WithEvents Timer1 As Timer
    Friend WithEvents SeVagtopkaldToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RadioAfsp As RadioButton
    Friend WithEvents RadioOverarbejde As RadioButton
    Friend WithEvents RadioAndet As RadioButton
    Friend WithEvents RadioVagtopkald As RadioButton
    Friend WithEvents SlutTid As TextBox
    Friend WithEvents StartTid As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Kodelabel As Label
    Friend WithEvents Radio101 As RadioButton
    Friend WithEvents Radio102 As RadioButton
End Class
