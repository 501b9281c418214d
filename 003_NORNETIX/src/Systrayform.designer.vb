Partial Class Systrayform
    Inherits System.Windows.Forms.Form

    'OBS_ Den nødvendige designerprocedure
    'Der kan ændres i den ved hjælp af designeren.  
    'Lav ikke om ved hjælp af kodeeditoren.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Systrayform))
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
        Me.Kalender = New System.Windows.Forms.RichTextBox()
        Me.Valgtrum = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LabelDato = New System.Windows.Forms.Label()
        Me.LabelFrem = New System.Windows.Forms.Label()
        Me.KnapTilbage = New System.Windows.Forms.Label()
        Me.BotKalender = New System.Windows.Forms.Button()
        Me.SogAlle = New System.Windows.Forms.CheckBox()
        Me.Dag = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Tid = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.DokumenterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FlereToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Arbdgv = New System.Windows.Forms.DataGridView()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.LokalGridView = New System.Windows.Forms.DataGridView()
        Me.NavnGridview = New System.Windows.Forms.DataGridView()
        Me.Rum = New System.Windows.Forms.TextBox()
        Me.TimerKnapper = New System.Windows.Forms.Timer(Me.components)
        Me.TimerTlf = New System.Windows.Forms.Timer(Me.components)
        Me.Nextdayfront = New System.Windows.Forms.Label()
        Me.Pridayfront = New System.Windows.Forms.Label()
        Me.Idag = New System.Windows.Forms.Label()
        Me.SpringIdag = New System.Windows.Forms.Label()
        Me.ShowWork = New System.Windows.Forms.Panel()
        Me.ExchangeAppLabel = New System.Windows.Forms.Label()
        Me.EmailPic = New System.Windows.Forms.PictureBox()
        Me.LokalLabel = New System.Windows.Forms.Label()
        Me.NavnLabel = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.WebBrowser2 = New System.Windows.Forms.WebBrowser()
        Me.TimerMødetider_to_kalender = New System.Windows.Forms.Timer(Me.components)
        Me.TimerNewsPopup = New System.Windows.Forms.Timer(Me.components)
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.GroupBox1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.Arbdgv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LokalGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NavnGridview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ShowWork.SuspendLayout()
        CType(Me.EmailPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Kalender
        '
        Me.Kalender.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Kalender.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Kalender.Location = New System.Drawing.Point(194, 168)
        Me.Kalender.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Kalender.Name = "Kalender"
        Me.Kalender.ReadOnly = True
        Me.Kalender.Size = New System.Drawing.Size(390, 114)
        Me.Kalender.TabIndex = 3
        Me.Kalender.Text = ""
        '
        'Valgtrum
        '
        Me.Valgtrum.Location = New System.Drawing.Point(189, 14)
        Me.Valgtrum.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Valgtrum.Name = "Valgtrum"
        Me.Valgtrum.Size = New System.Drawing.Size(164, 28)
        Me.Valgtrum.TabIndex = 6
        Me.Valgtrum.Text = "Vælg ->"
        Me.Valgtrum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(81, 17)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 20)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Søg:"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(24, 40)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(163, 26)
        Me.TextBox1.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Controls.Add(Me.LabelDato)
        Me.GroupBox1.Controls.Add(Me.LabelFrem)
        Me.GroupBox1.Controls.Add(Me.KnapTilbage)
        Me.GroupBox1.Controls.Add(Me.Kalender)
        Me.GroupBox1.Controls.Add(Me.BotKalender)
        Me.GroupBox1.Controls.Add(Me.SogAlle)
        Me.GroupBox1.Controls.Add(Me.Dag)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Tid)
        Me.GroupBox1.Controls.Add(Me.MenuStrip1)
        Me.GroupBox1.Controls.Add(Me.Arbdgv)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Valgtrum)
        Me.GroupBox1.Location = New System.Drawing.Point(4, -5)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Size = New System.Drawing.Size(592, 286)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        '
        'LabelDato
        '
        Me.LabelDato.Location = New System.Drawing.Point(429, 12)
        Me.LabelDato.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelDato.Name = "LabelDato"
        Me.LabelDato.Size = New System.Drawing.Size(88, 28)
        Me.LabelDato.TabIndex = 25
        Me.LabelDato.Text = "I dag"
        Me.LabelDato.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelFrem
        '
        Me.LabelFrem.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LabelFrem.Location = New System.Drawing.Point(514, 12)
        Me.LabelFrem.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelFrem.Name = "LabelFrem"
        Me.LabelFrem.Size = New System.Drawing.Size(39, 28)
        Me.LabelFrem.TabIndex = 27
        Me.LabelFrem.Text = ">"
        Me.LabelFrem.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'KnapTilbage
        '
        Me.KnapTilbage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.KnapTilbage.Location = New System.Drawing.Point(394, 12)
        Me.KnapTilbage.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.KnapTilbage.Name = "KnapTilbage"
        Me.KnapTilbage.Size = New System.Drawing.Size(39, 28)
        Me.KnapTilbage.TabIndex = 26
        Me.KnapTilbage.Text = "<"
        Me.KnapTilbage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BotKalender
        '
        Me.BotKalender.BackColor = System.Drawing.Color.Silver
        Me.BotKalender.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.BotKalender.Image = CType(resources.GetObject("BotKalender.Image"), System.Drawing.Image)
        Me.BotKalender.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BotKalender.Location = New System.Drawing.Point(39, 208)
        Me.BotKalender.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.BotKalender.Name = "BotKalender"
        Me.BotKalender.Size = New System.Drawing.Size(128, 38)
        Me.BotKalender.TabIndex = 24
        Me.BotKalender.Text = "Kalender "
        Me.BotKalender.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BotKalender.UseVisualStyleBackColor = False
        '
        'SogAlle
        '
        Me.SogAlle.AutoSize = True
        Me.SogAlle.Checked = True
        Me.SogAlle.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SogAlle.Location = New System.Drawing.Point(42, 14)
        Me.SogAlle.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SogAlle.Name = "SogAlle"
        Me.SogAlle.Size = New System.Drawing.Size(126, 24)
        Me.SogAlle.TabIndex = 23
        Me.SogAlle.Text = "Søg alle afs.."
        Me.SogAlle.UseVisualStyleBackColor = True
        '
        'Dag
        '
        Me.Dag.AutoSize = True
        Me.Dag.Location = New System.Drawing.Point(38, 251)
        Me.Dag.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Dag.Name = "Dag"
        Me.Dag.Size = New System.Drawing.Size(39, 20)
        Me.Dag.TabIndex = 22
        Me.Dag.Text = "Dag"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 8)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(15, 294)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Nornetix"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Tid
        '
        Me.Tid.AutoSize = True
        Me.Tid.Location = New System.Drawing.Point(80, 251)
        Me.Tid.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Tid.Name = "Tid"
        Me.Tid.Size = New System.Drawing.Size(0, 20)
        Me.Tid.TabIndex = 21
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AutoSize = False
        Me.MenuStrip1.BackColor = System.Drawing.Color.Silver
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.GripMargin = New System.Windows.Forms.Padding(0)
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DokumenterToolStripMenuItem, Me.FlereToolStripMenuItem})
        Me.MenuStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.MenuStrip1.Location = New System.Drawing.Point(24, 80)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.MenuStrip1.Size = New System.Drawing.Size(165, 123)
        Me.MenuStrip1.Stretch = False
        Me.MenuStrip1.TabIndex = 18
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'DokumenterToolStripMenuItem
        '
        Me.DokumenterToolStripMenuItem.Name = "DokumenterToolStripMenuItem"
        Me.DokumenterToolStripMenuItem.Size = New System.Drawing.Size(131, 24)
        Me.DokumenterToolStripMenuItem.Text = "Dokumenter"
        '
        'FlereToolStripMenuItem
        '
        Me.FlereToolStripMenuItem.Name = "FlereToolStripMenuItem"
        Me.FlereToolStripMenuItem.Size = New System.Drawing.Size(101, 24)
        Me.FlereToolStripMenuItem.Text = "Flere >>"
        Me.FlereToolStripMenuItem.Visible = False
        '
        'Arbdgv
        '
        Me.Arbdgv.AllowUserToAddRows = False
        Me.Arbdgv.AllowUserToDeleteRows = False
        Me.Arbdgv.AllowUserToResizeColumns = False
        Me.Arbdgv.AllowUserToResizeRows = False
        Me.Arbdgv.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.Arbdgv.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.Arbdgv.BackgroundColor = System.Drawing.Color.White
        Me.Arbdgv.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Arbdgv.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.Arbdgv.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Sunken
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Arbdgv.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.Arbdgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Arbdgv.ColumnHeadersVisible = False
        Me.Arbdgv.Cursor = System.Windows.Forms.Cursors.Hand
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Arbdgv.DefaultCellStyle = DataGridViewCellStyle2
        Me.Arbdgv.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.Arbdgv.GridColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Arbdgv.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Arbdgv.Location = New System.Drawing.Point(194, 42)
        Me.Arbdgv.Margin = New System.Windows.Forms.Padding(0)
        Me.Arbdgv.MultiSelect = False
        Me.Arbdgv.Name = "Arbdgv"
        Me.Arbdgv.ReadOnly = True
        Me.Arbdgv.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Arbdgv.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.Arbdgv.RowHeadersVisible = False
        Me.Arbdgv.RowHeadersWidth = 62
        Me.Arbdgv.RowTemplate.Height = 20
        Me.Arbdgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.Arbdgv.Size = New System.Drawing.Size(390, 115)
        Me.Arbdgv.TabIndex = 17
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(926, 612)
        Me.WebBrowser1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(30, 31)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(344, 88)
        Me.WebBrowser1.TabIndex = 24
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.BackgroundColor = System.Drawing.SystemColors.ActiveBorder
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridView1.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridView1.GridColor = System.Drawing.SystemColors.ActiveBorder
        Me.DataGridView1.Location = New System.Drawing.Point(644, 37)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowHeadersWidth = 62
        Me.DataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridView1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(406, 234)
        Me.DataGridView1.TabIndex = 38
        '
        'LokalGridView
        '
        Me.LokalGridView.AllowUserToAddRows = False
        Me.LokalGridView.AllowUserToDeleteRows = False
        Me.LokalGridView.AllowUserToResizeRows = False
        Me.LokalGridView.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.LokalGridView.BackgroundColor = System.Drawing.SystemColors.ActiveBorder
        Me.LokalGridView.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LokalGridView.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.LokalGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.LokalGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.LokalGridView.DefaultCellStyle = DataGridViewCellStyle8
        Me.LokalGridView.GridColor = System.Drawing.SystemColors.ActiveBorder
        Me.LokalGridView.Location = New System.Drawing.Point(644, 0)
        Me.LokalGridView.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.LokalGridView.MultiSelect = False
        Me.LokalGridView.Name = "LokalGridView"
        Me.LokalGridView.ReadOnly = True
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.LokalGridView.RowHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.LokalGridView.RowHeadersVisible = False
        Me.LokalGridView.RowHeadersWidth = 62
        Me.LokalGridView.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.LokalGridView.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.LokalGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.LokalGridView.Size = New System.Drawing.Size(309, 234)
        Me.LokalGridView.TabIndex = 41
        Me.LokalGridView.Visible = False
        '
        'NavnGridview
        '
        Me.NavnGridview.AllowUserToAddRows = False
        Me.NavnGridview.AllowUserToDeleteRows = False
        Me.NavnGridview.AllowUserToResizeRows = False
        Me.NavnGridview.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.NavnGridview.BackgroundColor = System.Drawing.SystemColors.ActiveBorder
        Me.NavnGridview.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.NavnGridview.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.NavnGridview.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.NavnGridview.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.NavnGridview.DefaultCellStyle = DataGridViewCellStyle11
        Me.NavnGridview.GridColor = System.Drawing.SystemColors.ActiveBorder
        Me.NavnGridview.Location = New System.Drawing.Point(644, 72)
        Me.NavnGridview.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NavnGridview.MultiSelect = False
        Me.NavnGridview.Name = "NavnGridview"
        Me.NavnGridview.ReadOnly = True
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.NavnGridview.RowHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.NavnGridview.RowHeadersVisible = False
        Me.NavnGridview.RowHeadersWidth = 62
        Me.NavnGridview.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.NavnGridview.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.NavnGridview.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.NavnGridview.Size = New System.Drawing.Size(340, 218)
        Me.NavnGridview.TabIndex = 42
        '
        'Rum
        '
        Me.Rum.Location = New System.Drawing.Point(4, 86)
        Me.Rum.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Rum.Multiline = True
        Me.Rum.Name = "Rum"
        Me.Rum.ReadOnly = True
        Me.Rum.Size = New System.Drawing.Size(330, 118)
        Me.Rum.TabIndex = 44
        '
        'TimerTlf
        '
        Me.TimerTlf.Enabled = True
        Me.TimerTlf.Interval = 3600000
        '
        'Nextdayfront
        '
        Me.Nextdayfront.AutoSize = True
        Me.Nextdayfront.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Nextdayfront.Location = New System.Drawing.Point(200, 2)
        Me.Nextdayfront.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Nextdayfront.Name = "Nextdayfront"
        Me.Nextdayfront.Size = New System.Drawing.Size(18, 20)
        Me.Nextdayfront.TabIndex = 49
        Me.Nextdayfront.Text = ">"
        Me.ToolTip1.SetToolTip(Me.Nextdayfront, "Frem")
        '
        'Pridayfront
        '
        Me.Pridayfront.AutoSize = True
        Me.Pridayfront.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Pridayfront.Location = New System.Drawing.Point(120, 2)
        Me.Pridayfront.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Pridayfront.Name = "Pridayfront"
        Me.Pridayfront.Size = New System.Drawing.Size(18, 20)
        Me.Pridayfront.TabIndex = 50
        Me.Pridayfront.Text = "<"
        Me.ToolTip1.SetToolTip(Me.Pridayfront, "Tilbage")
        '
        'Idag
        '
        Me.Idag.AutoSize = True
        Me.Idag.Location = New System.Drawing.Point(150, 62)
        Me.Idag.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Idag.Name = "Idag"
        Me.Idag.Size = New System.Drawing.Size(41, 20)
        Me.Idag.TabIndex = 51
        Me.Idag.Text = "Idag"
        '
        'SpringIdag
        '
        Me.SpringIdag.AutoSize = True
        Me.SpringIdag.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SpringIdag.Location = New System.Drawing.Point(148, 2)
        Me.SpringIdag.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.SpringIdag.Name = "SpringIdag"
        Me.SpringIdag.Size = New System.Drawing.Size(41, 20)
        Me.SpringIdag.TabIndex = 52
        Me.SpringIdag.Text = "Idag"
        '
        'ShowWork
        '
        Me.ShowWork.Controls.Add(Me.Idag)
        Me.ShowWork.Controls.Add(Me.ExchangeAppLabel)
        Me.ShowWork.Controls.Add(Me.EmailPic)
        Me.ShowWork.Controls.Add(Me.LokalLabel)
        Me.ShowWork.Controls.Add(Me.NavnLabel)
        Me.ShowWork.Controls.Add(Me.SpringIdag)
        Me.ShowWork.Controls.Add(Me.Rum)
        Me.ShowWork.Controls.Add(Me.Pridayfront)
        Me.ShowWork.Controls.Add(Me.Nextdayfront)
        Me.ShowWork.Controls.Add(Me.Panel1)
        Me.ShowWork.Location = New System.Drawing.Point(698, 302)
        Me.ShowWork.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ShowWork.Name = "ShowWork"
        Me.ShowWork.Size = New System.Drawing.Size(340, 211)
        Me.ShowWork.TabIndex = 53
        '
        'ExchangeAppLabel
        '
        Me.ExchangeAppLabel.AutoSize = True
        Me.ExchangeAppLabel.Location = New System.Drawing.Point(26, 62)
        Me.ExchangeAppLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ExchangeAppLabel.Name = "ExchangeAppLabel"
        Me.ExchangeAppLabel.Size = New System.Drawing.Size(80, 20)
        Me.ExchangeAppLabel.TabIndex = 58
        Me.ExchangeAppLabel.Text = "Exchange"
        '
        'EmailPic
        '
        Me.EmailPic.Cursor = System.Windows.Forms.Cursors.Help
        Me.EmailPic.Image = My.Resources.Resources.Ur
        Me.EmailPic.Location = New System.Drawing.Point(6, 62)
        Me.EmailPic.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.EmailPic.Name = "EmailPic"
        Me.EmailPic.Size = New System.Drawing.Size(22, 23)
        Me.EmailPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.EmailPic.TabIndex = 57
        Me.EmailPic.TabStop = False
        '
        'LokalLabel
        '
        Me.LokalLabel.AutoSize = True
        Me.LokalLabel.BackColor = System.Drawing.Color.White
        Me.LokalLabel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LokalLabel.Location = New System.Drawing.Point(308, 32)
        Me.LokalLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LokalLabel.Name = "LokalLabel"
        Me.LokalLabel.Size = New System.Drawing.Size(30, 20)
        Me.LokalLabel.TabIndex = 55
        Me.LokalLabel.Text = "Tlf"
        '
        'NavnLabel
        '
        Me.NavnLabel.AutoSize = True
        Me.NavnLabel.BackColor = System.Drawing.Color.White
        Me.NavnLabel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NavnLabel.Location = New System.Drawing.Point(4, 32)
        Me.NavnLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.NavnLabel.Name = "NavnLabel"
        Me.NavnLabel.Size = New System.Drawing.Size(53, 20)
        Me.NavnLabel.TabIndex = 54
        Me.NavnLabel.Text = "Navn"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Location = New System.Drawing.Point(4, 29)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(332, 28)
        Me.Panel1.TabIndex = 56
        '
        'WebBrowser2
        '
        Me.WebBrowser2.Location = New System.Drawing.Point(932, 669)
        Me.WebBrowser2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.WebBrowser2.MinimumSize = New System.Drawing.Size(30, 31)
        Me.WebBrowser2.Name = "WebBrowser2"
        Me.WebBrowser2.Size = New System.Drawing.Size(344, 88)
        Me.WebBrowser2.TabIndex = 54
        '
        'TimerMødetider_to_kalender
        '
        Me.TimerMødetider_to_kalender.Enabled = True
        Me.TimerMødetider_to_kalender.Interval = 60000
        '
        'TimerNewsPopup
        '
        Me.TimerNewsPopup.Interval = 1
        '
        'PictureBox3
        '
        Me.PictureBox3.ErrorImage = CType(resources.GetObject("PictureBox3.ErrorImage"), System.Drawing.Image)
        Me.PictureBox3.Image = My.Resources.Resources.sort1
        Me.PictureBox3.Location = New System.Drawing.Point(15, 315)
        Me.PictureBox3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(734, 6)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 47
        Me.PictureBox3.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.ErrorImage = CType(resources.GetObject("PictureBox4.ErrorImage"), System.Drawing.Image)
        Me.PictureBox4.Image = My.Resources.Resources.sort1
        Me.PictureBox4.Location = New System.Drawing.Point(15, 323)
        Me.PictureBox4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(734, 6)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox4.TabIndex = 48
        Me.PictureBox4.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.ErrorImage = CType(resources.GetObject("PictureBox2.ErrorImage"), System.Drawing.Image)
        Me.PictureBox2.Image = My.Resources.Resources.sort1
        Me.PictureBox2.Location = New System.Drawing.Point(15, 300)
        Me.PictureBox2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(734, 6)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 46
        Me.PictureBox2.TabStop = False
        '
        'Systrayform
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(1160, 555)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.WebBrowser2)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.ShowWork)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.NavnGridview)
        Me.Controls.Add(Me.LokalGridView)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "Systrayform"
        Me.Text = "NorneTix front"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.Arbdgv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LokalGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NavnGridview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ShowWork.ResumeLayout(False)
        Me.ShowWork.PerformLayout()
        CType(Me.EmailPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents Kalender As System.Windows.Forms.RichTextBox
    Friend WithEvents Valgtrum As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelDato As System.Windows.Forms.Label
    Friend WithEvents LabelFrem As System.Windows.Forms.Label
    Friend WithEvents KnapTilbage As System.Windows.Forms.Label
    Friend WithEvents BotKalender As System.Windows.Forms.Button
    Friend WithEvents SogAlle As System.Windows.Forms.CheckBox
    Friend WithEvents Dag As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Tid As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents DokumenterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FlereToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Arbdgv As System.Windows.Forms.DataGridView
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents LokalGridView As System.Windows.Forms.DataGridView
    Friend WithEvents TimerKnapper As System.Windows.Forms.Timer
    Friend WithEvents TimerTlf As System.Windows.Forms.Timer
    Friend WithEvents Nextdayfront As System.Windows.Forms.Label
    Friend WithEvents Pridayfront As System.Windows.Forms.Label
    Friend WithEvents SpringIdag As System.Windows.Forms.Label
    Friend WithEvents ShowWork As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents WebBrowser2 As System.Windows.Forms.WebBrowser
    Friend WithEvents TimerMødetider_to_kalender As System.Windows.Forms.Timer
    Friend WithEvents TimerNewsPopup As System.Windows.Forms.Timer
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
End Class
