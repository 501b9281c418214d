Partial Class Admin
    Inherits System.Windows.Forms.Form


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.AdminOvervaag.Location = New System.Drawing.Point(684, 331)
        Me.AdminOvervaag.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.AdminOvervaag.Name = "AdminOvervaag"
        Me.AdminOvervaag.Size = New System.Drawing.Size(229, 24)
        Me.AdminOvervaag.TabIndex = 44
        Me.AdminOvervaag.Text = "Admin ""Overvågningslisten"""
        Me.AdminOvervaag.UseVisualStyleBackColor = True
        '
        'Adminadgang
        '
        Me.Adminadgang.AutoSize = True
        Me.Adminadgang.Enabled = False
        Me.Adminadgang.Location = New System.Drawing.Point(534, 331)
        Me.Adminadgang.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Adminadgang.Name = "Adminadgang"
        Me.Adminadgang.Size = New System.Drawing.Size(138, 24)
        Me.Adminadgang.TabIndex = 42
        Me.Adminadgang.Text = "Admin adgang"
        Me.Adminadgang.UseVisualStyleBackColor = True
        '
        'Gemsuperknap
        '
        Me.Gemsuperknap.Enabled = False
        Me.Gemsuperknap.Location = New System.Drawing.Point(975, 322)
        Me.Gemsuperknap.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Gemsuperknap.Name = "Gemsuperknap"
        Me.Gemsuperknap.Size = New System.Drawing.Size(112, 35)
        Me.Gemsuperknap.TabIndex = 41
        Me.Gemsuperknap.Text = "Gem"
        Me.Gemsuperknap.UseVisualStyleBackColor = True
        '
        'NybrugerAdgangknap
        '
        Me.NybrugerAdgangknap.Location = New System.Drawing.Point(494, 386)
        Me.NybrugerAdgangknap.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NybrugerAdgangknap.Name = "NybrugerAdgangknap"
        Me.NybrugerAdgangknap.Size = New System.Drawing.Size(32, 35)
        Me.NybrugerAdgangknap.TabIndex = 39
        Me.NybrugerAdgangknap.Text = ">"
        Me.NybrugerAdgangknap.UseVisualStyleBackColor = True
        '
        'AdgangDGV
        '
        Me.AdgangDGV.AllowUserToAddRows = False
        Me.AdgangDGV.AllowUserToDeleteRows = False
        Me.AdgangDGV.AllowUserToResizeColumns = False
        Me.AdgangDGV.AllowUserToResizeRows = False
        Me.AdgangDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.AdgangDGV.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.AdgangDGV.BackgroundColor = System.Drawing.SystemColors.ActiveBorder
        Me.AdgangDGV.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.AdgangDGV.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle22.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle22.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle22.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle22.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle22.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.AdgangDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle22
        Me.AdgangDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle23.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle23.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle23.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle23.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle23.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.AdgangDGV.DefaultCellStyle = DataGridViewCellStyle23
        Me.AdgangDGV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.AdgangDGV.GridColor = System.Drawing.SystemColors.ActiveBorder
        Me.AdgangDGV.Location = New System.Drawing.Point(534, 362)
        Me.AdgangDGV.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.AdgangDGV.MultiSelect = False
        Me.AdgangDGV.Name = "AdgangDGV"
        Me.AdgangDGV.ReadOnly = True
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle24.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle24.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle24.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle24.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle24.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.AdgangDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle24
        Me.AdgangDGV.RowHeadersVisible = False
        Me.AdgangDGV.RowHeadersWidth = 51
        Me.AdgangDGV.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.AdgangDGV.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.AdgangDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.AdgangDGV.Size = New System.Drawing.Size(554, 614)
        Me.AdgangDGV.TabIndex = 38
        '
        'AlleAdgangDGV
        '
        Me.AlleAdgangDGV.AllowUserToAddRows = False
        Me.AlleAdgangDGV.AllowUserToDeleteRows = False
        Me.AlleAdgangDGV.AllowUserToResizeColumns = False
        Me.AlleAdgangDGV.AllowUserToResizeRows = False
        Me.AlleAdgangDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.AlleAdgangDGV.BackgroundColor = System.Drawing.SystemColors.ActiveBorder
        Me.AlleAdgangDGV.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.AlleAdgangDGV.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        DataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle25.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle25.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle25.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle25.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle25.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.AlleAdgangDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle25
        Me.AlleAdgangDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle26.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle26.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle26.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle26.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle26.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.AlleAdgangDGV.DefaultCellStyle = DataGridViewCellStyle26
        Me.AlleAdgangDGV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.AlleAdgangDGV.GridColor = System.Drawing.SystemColors.ActiveBorder
        Me.AlleAdgangDGV.Location = New System.Drawing.Point(9, 9)
        Me.AlleAdgangDGV.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.AlleAdgangDGV.MultiSelect = False
        Me.AlleAdgangDGV.Name = "AlleAdgangDGV"
        Me.AlleAdgangDGV.ReadOnly = True
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle27.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle27.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle27.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle27.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle27.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.AlleAdgangDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle27
        Me.AlleAdgangDGV.RowHeadersVisible = False
        Me.AlleAdgangDGV.RowHeadersWidth = 51
        Me.AlleAdgangDGV.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.AlleAdgangDGV.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.AlleAdgangDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.AlleAdgangDGV.Size = New System.Drawing.Size(474, 966)
        Me.AlleAdgangDGV.TabIndex = 37
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Afdeling11)
        Me.TabPage1.Controls.Add(Me.Afdeling12)
        Me.TabPage1.Controls.Add(Me.Afdbox12)
        Me.TabPage1.Controls.Add(Me.Afdbox11)
        Me.TabPage1.Controls.Add(Me.Afdeling10)
        Me.TabPage1.Controls.Add(Me.Afdbox10)
        Me.TabPage1.Controls.Add(Me.Afdeling9)
        Me.TabPage1.Controls.Add(Me.Afdbox9)
        Me.TabPage1.Controls.Add(Me.Afdeling8)
        Me.TabPage1.Controls.Add(Me.Afdbox8)
        Me.TabPage1.Controls.Add(Me.Afdeling7)
        Me.TabPage1.Controls.Add(Me.Afdbox7)
        Me.TabPage1.Controls.Add(Me.Afdeling6)
        Me.TabPage1.Controls.Add(Me.Afdbox6)
        Me.TabPage1.Controls.Add(Me.Afdeling5)
        Me.TabPage1.Controls.Add(Me.Afdbox5)
        Me.TabPage1.Controls.Add(Me.Afdeling2)
        Me.TabPage1.Controls.Add(Me.Afdeling4)
        Me.TabPage1.Controls.Add(Me.Afdbox4)
        Me.TabPage1.Controls.Add(Me.Afdeling3)
        Me.TabPage1.Controls.Add(Me.Afdbox3)
        Me.TabPage1.Controls.Add(Me.Afdbox2)
        Me.TabPage1.Controls.Add(Me.Afdeling1)
        Me.TabPage1.Controls.Add(Me.Afdbox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 29)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage1.Size = New System.Drawing.Size(1404, 1162)
        Me.TabPage1.TabIndex = 2
        Me.TabPage1.Text = "Beredskabsplaner"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Afdeling11
        '
        Me.Afdeling11.AutoSize = True
        Me.Afdeling11.Location = New System.Drawing.Point(20, 952)
        Me.Afdeling11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Afdeling11.Name = "Afdeling11"
        Me.Afdeling11.Size = New System.Drawing.Size(76, 20)
        Me.Afdeling11.TabIndex = 36
        Me.Afdeling11.Text = "Afdeling4"
        Me.Afdeling11.Visible = False
        '
        'Afdeling12
        '
        Me.Afdeling12.AutoSize = True
        Me.Afdeling12.Location = New System.Drawing.Point(711, 952)
        Me.Afdeling12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Afdeling12.Name = "Afdeling12"
        Me.Afdeling12.Size = New System.Drawing.Size(76, 20)
        Me.Afdeling12.TabIndex = 39
        Me.Afdeling12.Text = "Afdeling4"
        Me.Afdeling12.Visible = False
        '
        'Afdbox12
        '
        Me.Afdbox12.Controls.Add(Me.Afd12link)
        Me.Afdbox12.Controls.Add(Me.Afd12doc)
        Me.Afdbox12.Controls.Add(Me.Bhupdate12)
        Me.Afdbox12.Controls.Add(Me.h12)
        Me.Afdbox12.Controls.Add(Me.b12)
        Me.Afdbox12.Controls.Add(Me.Label26)
        Me.Afdbox12.Controls.Add(Me.Label41)
        Me.Afdbox12.Controls.Add(Me.Label42)
        Me.Afdbox12.Controls.Add(Me.slet12)
        Me.Afdbox12.Controls.Add(Me.AfdplanOK12)
        Me.Afdbox12.Controls.Add(Me.Kat12)
        Me.Afdbox12.Controls.Add(Me.Afd12fil)
        Me.Afdbox12.Controls.Add(Me.Afd12text)
        Me.Afdbox12.Location = New System.Drawing.Point(706, 962)
        Me.Afdbox12.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afdbox12.Name = "Afdbox12"
        Me.Afdbox12.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afdbox12.Size = New System.Drawing.Size(666, 178)
        Me.Afdbox12.TabIndex = 38
        Me.Afdbox12.TabStop = False
        Me.Afdbox12.Visible = False
        '
        'Afd12link
        '
        Me.Afd12link.AutoSize = True
        Me.Afd12link.Location = New System.Drawing.Point(114, 15)
        Me.Afd12link.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd12link.Name = "Afd12link"
        Me.Afd12link.Size = New System.Drawing.Size(63, 24)
        Me.Afd12link.TabIndex = 35
        Me.Afd12link.TabStop = True
        Me.Afd12link.Text = "Link"
        Me.Afd12link.UseVisualStyleBackColor = True
        '
        'Afd12doc
        '
        Me.Afd12doc.AutoSize = True
        Me.Afd12doc.Location = New System.Drawing.Point(14, 15)
        Me.Afd12doc.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd12doc.Name = "Afd12doc"
        Me.Afd12doc.Size = New System.Drawing.Size(63, 24)
        Me.Afd12doc.TabIndex = 34
        Me.Afd12doc.TabStop = True
        Me.Afd12doc.Text = "Doc"
        Me.Afd12doc.UseVisualStyleBackColor = True
        '
        'Bhupdate12
        '
        Me.Bhupdate12.Location = New System.Drawing.Point(532, 134)
        Me.Bhupdate12.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Bhupdate12.Name = "Bhupdate12"
        Me.Bhupdate12.Size = New System.Drawing.Size(112, 35)
        Me.Bhupdate12.TabIndex = 31
        Me.Bhupdate12.Text = "Opdatere"
        Me.Bhupdate12.UseVisualStyleBackColor = True
        '
        'h12
        '
        Me.h12.Location = New System.Drawing.Point(374, 138)
        Me.h12.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.h12.Name = "h12"
        Me.h12.Size = New System.Drawing.Size(148, 26)
        Me.h12.TabIndex = 30
        '
        'b12
        '
        Me.b12.Location = New System.Drawing.Point(204, 138)
        Me.b12.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.b12.Name = "b12"
        Me.b12.Size = New System.Drawing.Size(148, 26)
        Me.b12.TabIndex = 29
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(369, 112)
        Me.Label26.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(87, 20)
        Me.Label26.TabIndex = 28
        Me.Label26.Text = "Hjertestop:"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(200, 112)
        Me.Label41.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(56, 20)
        Me.Label41.TabIndex = 27
        Me.Label41.Text = "Brand:"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(195, 15)
        Me.Label42.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(124, 20)
        Me.Label42.TabIndex = 26
        Me.Label42.Text = "Beredskabsplan"
        '
        'slet12
        '
        Me.slet12.AutoSize = True
        Me.slet12.Cursor = System.Windows.Forms.Cursors.Hand
        Me.slet12.Location = New System.Drawing.Point(387, 82)
        Me.slet12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.slet12.Name = "slet12"
        Me.slet12.Size = New System.Drawing.Size(37, 20)
        Me.slet12.TabIndex = 18
        Me.slet12.Text = "Slet"
        Me.slet12.Visible = False
        '
        'AfdplanOK12
        '
        Me.AfdplanOK12.AutoSize = True
        Me.AfdplanOK12.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AfdplanOK12.Location = New System.Drawing.Point(282, 82)
        Me.AfdplanOK12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.AfdplanOK12.Name = "AfdplanOK12"
        Me.AfdplanOK12.Size = New System.Drawing.Size(84, 20)
        Me.AfdplanOK12.TabIndex = 16
        Me.AfdplanOK12.Text = "Ingen plan"
        '
        'Kat12
        '
        Me.Kat12.Enabled = False
        Me.Kat12.Location = New System.Drawing.Point(532, 38)
        Me.Kat12.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Kat12.Name = "Kat12"
        Me.Kat12.Size = New System.Drawing.Size(112, 35)
        Me.Kat12.TabIndex = 5
        Me.Kat12.Text = "Upload"
        Me.Kat12.UseVisualStyleBackColor = True
        '
        'Afd12fil
        '
        Me.Afd12fil.Location = New System.Drawing.Point(486, 38)
        Me.Afd12fil.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd12fil.Name = "Afd12fil"
        Me.Afd12fil.Size = New System.Drawing.Size(38, 35)
        Me.Afd12fil.TabIndex = 6
        Me.Afd12fil.Text = "..."
        Me.Afd12fil.UseVisualStyleBackColor = True
        '
        'Afd12text
        '
        Me.Afd12text.Location = New System.Drawing.Point(200, 40)
        Me.Afd12text.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd12text.Name = "Afd12text"
        Me.Afd12text.ReadOnly = True
        Me.Afd12text.Size = New System.Drawing.Size(276, 26)
        Me.Afd12text.TabIndex = 9
        '
        'Afdbox11
        '
        Me.Afdbox11.Controls.Add(Me.Afd11link)
        Me.Afdbox11.Controls.Add(Me.Afd11doc)
        Me.Afdbox11.Controls.Add(Me.Bhupdate11)
        Me.Afdbox11.Controls.Add(Me.h11)
        Me.Afdbox11.Controls.Add(Me.b11)
        Me.Afdbox11.Controls.Add(Me.Label52)
        Me.Afdbox11.Controls.Add(Me.Label53)
        Me.Afdbox11.Controls.Add(Me.Label54)
        Me.Afdbox11.Controls.Add(Me.slet11)
        Me.Afdbox11.Controls.Add(Me.AfdplanOK11)
        Me.Afdbox11.Controls.Add(Me.Kat11)
        Me.Afdbox11.Controls.Add(Me.Afd11fil)
        Me.Afdbox11.Controls.Add(Me.Afd11text)
        Me.Afdbox11.Location = New System.Drawing.Point(9, 962)
        Me.Afdbox11.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afdbox11.Name = "Afdbox11"
        Me.Afdbox11.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afdbox11.Size = New System.Drawing.Size(666, 175)
        Me.Afdbox11.TabIndex = 37
        Me.Afdbox11.TabStop = False
        Me.Afdbox11.Visible = False
        '
        'Afd11link
        '
        Me.Afd11link.AutoSize = True
        Me.Afd11link.Location = New System.Drawing.Point(114, 15)
        Me.Afd11link.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd11link.Name = "Afd11link"
        Me.Afd11link.Size = New System.Drawing.Size(63, 24)
        Me.Afd11link.TabIndex = 35
        Me.Afd11link.TabStop = True
        Me.Afd11link.Text = "Link"
        Me.Afd11link.UseVisualStyleBackColor = True
        '
        'Afd11doc
        '
        Me.Afd11doc.AutoSize = True
        Me.Afd11doc.Location = New System.Drawing.Point(14, 15)
        Me.Afd11doc.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd11doc.Name = "Afd11doc"
        Me.Afd11doc.Size = New System.Drawing.Size(63, 24)
        Me.Afd11doc.TabIndex = 34
        Me.Afd11doc.TabStop = True
        Me.Afd11doc.Text = "Doc"
        Me.Afd11doc.UseVisualStyleBackColor = True
        '
        'Bhupdate11
        '
        Me.Bhupdate11.Location = New System.Drawing.Point(532, 125)
        Me.Bhupdate11.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Bhupdate11.Name = "Bhupdate11"
        Me.Bhupdate11.Size = New System.Drawing.Size(112, 35)
        Me.Bhupdate11.TabIndex = 31
        Me.Bhupdate11.Text = "Opdatere"
        Me.Bhupdate11.UseVisualStyleBackColor = True
        '
        'h11
        '
        Me.h11.Location = New System.Drawing.Point(374, 128)
        Me.h11.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.h11.Name = "h11"
        Me.h11.Size = New System.Drawing.Size(148, 26)
        Me.h11.TabIndex = 30
        '
        'b11
        '
        Me.b11.Location = New System.Drawing.Point(204, 128)
        Me.b11.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.b11.Name = "b11"
        Me.b11.Size = New System.Drawing.Size(148, 26)
        Me.b11.TabIndex = 29
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(369, 102)
        Me.Label52.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(87, 20)
        Me.Label52.TabIndex = 28
        Me.Label52.Text = "Hjertestop:"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(200, 102)
        Me.Label53.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(56, 20)
        Me.Label53.TabIndex = 27
        Me.Label53.Text = "Brand:"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(195, 15)
        Me.Label54.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(124, 20)
        Me.Label54.TabIndex = 26
        Me.Label54.Text = "Beredskabsplan"
        '
        'slet11
        '
        Me.slet11.AutoSize = True
        Me.slet11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.slet11.Location = New System.Drawing.Point(387, 82)
        Me.slet11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.slet11.Name = "slet11"
        Me.slet11.Size = New System.Drawing.Size(37, 20)
        Me.slet11.TabIndex = 18
        Me.slet11.Text = "Slet"
        Me.slet11.Visible = False
        '
        'AfdplanOK11
        '
        Me.AfdplanOK11.AutoSize = True
        Me.AfdplanOK11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AfdplanOK11.Location = New System.Drawing.Point(282, 82)
        Me.AfdplanOK11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.AfdplanOK11.Name = "AfdplanOK11"
        Me.AfdplanOK11.Size = New System.Drawing.Size(84, 20)
        Me.AfdplanOK11.TabIndex = 16
        Me.AfdplanOK11.Text = "Ingen plan"
        '
        'Kat11
        '
        Me.Kat11.Enabled = False
        Me.Kat11.Location = New System.Drawing.Point(532, 38)
        Me.Kat11.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Kat11.Name = "Kat11"
        Me.Kat11.Size = New System.Drawing.Size(112, 35)
        Me.Kat11.TabIndex = 5
        Me.Kat11.Text = "Upload"
        Me.Kat11.UseVisualStyleBackColor = True
        '
        'Afd11fil
        '
        Me.Afd11fil.Location = New System.Drawing.Point(486, 38)
        Me.Afd11fil.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd11fil.Name = "Afd11fil"
        Me.Afd11fil.Size = New System.Drawing.Size(38, 35)
        Me.Afd11fil.TabIndex = 6
        Me.Afd11fil.Text = "..."
        Me.Afd11fil.UseVisualStyleBackColor = True
        '
        'Afd11text
        '
        Me.Afd11text.Location = New System.Drawing.Point(200, 40)
        Me.Afd11text.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd11text.Name = "Afd11text"
        Me.Afd11text.ReadOnly = True
        Me.Afd11text.Size = New System.Drawing.Size(276, 26)
        Me.Afd11text.TabIndex = 9
        '
        'Afdeling10
        '
        Me.Afdeling10.AutoSize = True
        Me.Afdeling10.Location = New System.Drawing.Point(711, 768)
        Me.Afdeling10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Afdeling10.Name = "Afdeling10"
        Me.Afdeling10.Size = New System.Drawing.Size(76, 20)
        Me.Afdeling10.TabIndex = 36
        Me.Afdeling10.Text = "Afdeling4"
        Me.Afdeling10.Visible = False
        '
        'Afdbox10
        '
        Me.Afdbox10.Controls.Add(Me.Afd10link)
        Me.Afdbox10.Controls.Add(Me.Afd10doc)
        Me.Afdbox10.Controls.Add(Me.Bhupdate10)
        Me.Afdbox10.Controls.Add(Me.h10)
        Me.Afdbox10.Controls.Add(Me.b10)
        Me.Afdbox10.Controls.Add(Me.Label55)
        Me.Afdbox10.Controls.Add(Me.Label56)
        Me.Afdbox10.Controls.Add(Me.Label57)
        Me.Afdbox10.Controls.Add(Me.slet10)
        Me.Afdbox10.Controls.Add(Me.AfdplanOK10)
        Me.Afdbox10.Controls.Add(Me.Kat10)
        Me.Afdbox10.Controls.Add(Me.Afd10fil)
        Me.Afdbox10.Controls.Add(Me.Afd10text)
        Me.Afdbox10.Location = New System.Drawing.Point(706, 778)
        Me.Afdbox10.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afdbox10.Name = "Afdbox10"
        Me.Afdbox10.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afdbox10.Size = New System.Drawing.Size(666, 178)
        Me.Afdbox10.TabIndex = 35
        Me.Afdbox10.TabStop = False
        Me.Afdbox10.Visible = False
        '
        'Afd10link
        '
        Me.Afd10link.AutoSize = True
        Me.Afd10link.Location = New System.Drawing.Point(114, 15)
        Me.Afd10link.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd10link.Name = "Afd10link"
        Me.Afd10link.Size = New System.Drawing.Size(63, 24)
        Me.Afd10link.TabIndex = 35
        Me.Afd10link.TabStop = True
        Me.Afd10link.Text = "Link"
        Me.Afd10link.UseVisualStyleBackColor = True
        '
        'Afd10doc
        '
        Me.Afd10doc.AutoSize = True
        Me.Afd10doc.Location = New System.Drawing.Point(14, 15)
        Me.Afd10doc.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd10doc.Name = "Afd10doc"
        Me.Afd10doc.Size = New System.Drawing.Size(63, 24)
        Me.Afd10doc.TabIndex = 34
        Me.Afd10doc.TabStop = True
        Me.Afd10doc.Text = "Doc"
        Me.Afd10doc.UseVisualStyleBackColor = True
        '
        'Bhupdate10
        '
        Me.Bhupdate10.Location = New System.Drawing.Point(532, 134)
        Me.Bhupdate10.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Bhupdate10.Name = "Bhupdate10"
        Me.Bhupdate10.Size = New System.Drawing.Size(112, 35)
        Me.Bhupdate10.TabIndex = 31
        Me.Bhupdate10.Text = "Opdatere"
        Me.Bhupdate10.UseVisualStyleBackColor = True
        '
        'h10
        '
        Me.h10.Location = New System.Drawing.Point(374, 138)
        Me.h10.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.h10.Name = "h10"
        Me.h10.Size = New System.Drawing.Size(148, 26)
        Me.h10.TabIndex = 30
        '
        'b10
        '
        Me.b10.Location = New System.Drawing.Point(204, 138)
        Me.b10.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.b10.Name = "b10"
        Me.b10.Size = New System.Drawing.Size(148, 26)
        Me.b10.TabIndex = 29
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(369, 112)
        Me.Label55.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(87, 20)
        Me.Label55.TabIndex = 28
        Me.Label55.Text = "Hjertestop:"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(200, 112)
        Me.Label56.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(56, 20)
        Me.Label56.TabIndex = 27
        Me.Label56.Text = "Brand:"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(195, 15)
        Me.Label57.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(124, 20)
        Me.Label57.TabIndex = 26
        Me.Label57.Text = "Beredskabsplan"
        '
        'slet10
        '
        Me.slet10.AutoSize = True
        Me.slet10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.slet10.Location = New System.Drawing.Point(387, 82)
        Me.slet10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.slet10.Name = "slet10"
        Me.slet10.Size = New System.Drawing.Size(37, 20)
        Me.slet10.TabIndex = 18
        Me.slet10.Text = "Slet"
        Me.slet10.Visible = False
        '
        'AfdplanOK10
        '
        Me.AfdplanOK10.AutoSize = True
        Me.AfdplanOK10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AfdplanOK10.Location = New System.Drawing.Point(282, 82)
        Me.AfdplanOK10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.AfdplanOK10.Name = "AfdplanOK10"
        Me.AfdplanOK10.Size = New System.Drawing.Size(84, 20)
        Me.AfdplanOK10.TabIndex = 16
        Me.AfdplanOK10.Text = "Ingen plan"
        '
        'Kat10
        '
        Me.Kat10.Enabled = False
        Me.Kat10.Location = New System.Drawing.Point(532, 38)
        Me.Kat10.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Kat10.Name = "Kat10"
        Me.Kat10.Size = New System.Drawing.Size(112, 35)
        Me.Kat10.TabIndex = 5
        Me.Kat10.Text = "Upload"
        Me.Kat10.UseVisualStyleBackColor = True
        '
        'Afd10fil
        '
        Me.Afd10fil.Location = New System.Drawing.Point(486, 38)
        Me.Afd10fil.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd10fil.Name = "Afd10fil"
        Me.Afd10fil.Size = New System.Drawing.Size(38, 35)
        Me.Afd10fil.TabIndex = 6
        Me.Afd10fil.Text = "..."
        Me.Afd10fil.UseVisualStyleBackColor = True
        '
        'Afd10text
        '
        Me.Afd10text.Location = New System.Drawing.Point(200, 40)
        Me.Afd10text.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd10text.Name = "Afd10text"
        Me.Afd10text.ReadOnly = True
        Me.Afd10text.Size = New System.Drawing.Size(276, 26)
        Me.Afd10text.TabIndex = 9
        '
        'Afdeling9
        '
        Me.Afdeling9.AutoSize = True
        Me.Afdeling9.Location = New System.Drawing.Point(18, 768)
        Me.Afdeling9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Afdeling9.Name = "Afdeling9"
        Me.Afdeling9.Size = New System.Drawing.Size(76, 20)
        Me.Afdeling9.TabIndex = 34
        Me.Afdeling9.Text = "Afdeling4"
        Me.Afdeling9.Visible = False
        '
        'Afdbox9
        '
        Me.Afdbox9.Controls.Add(Me.Afd9link)
        Me.Afdbox9.Controls.Add(Me.Afd9doc)
        Me.Afdbox9.Controls.Add(Me.Bhupdate9)
        Me.Afdbox9.Controls.Add(Me.h9)
        Me.Afdbox9.Controls.Add(Me.b9)
        Me.Afdbox9.Controls.Add(Me.Label61)
        Me.Afdbox9.Controls.Add(Me.Label62)
        Me.Afdbox9.Controls.Add(Me.Label63)
        Me.Afdbox9.Controls.Add(Me.slet9)
        Me.Afdbox9.Controls.Add(Me.AfdplanOK9)
        Me.Afdbox9.Controls.Add(Me.Kat9)
        Me.Afdbox9.Controls.Add(Me.Afd9fil)
        Me.Afdbox9.Controls.Add(Me.Afd9text)
        Me.Afdbox9.Location = New System.Drawing.Point(9, 778)
        Me.Afdbox9.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afdbox9.Name = "Afdbox9"
        Me.Afdbox9.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afdbox9.Size = New System.Drawing.Size(666, 175)
        Me.Afdbox9.TabIndex = 33
        Me.Afdbox9.TabStop = False
        Me.Afdbox9.Visible = False
        '
        'Afd9link
        '
        Me.Afd9link.AutoSize = True
        Me.Afd9link.Location = New System.Drawing.Point(114, 15)
        Me.Afd9link.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd9link.Name = "Afd9link"
        Me.Afd9link.Size = New System.Drawing.Size(63, 24)
        Me.Afd9link.TabIndex = 35
        Me.Afd9link.TabStop = True
        Me.Afd9link.Text = "Link"
        Me.Afd9link.UseVisualStyleBackColor = True
        '
        'Afd9doc
        '
        Me.Afd9doc.AutoSize = True
        Me.Afd9doc.Location = New System.Drawing.Point(14, 15)
        Me.Afd9doc.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd9doc.Name = "Afd9doc"
        Me.Afd9doc.Size = New System.Drawing.Size(63, 24)
        Me.Afd9doc.TabIndex = 34
        Me.Afd9doc.TabStop = True
        Me.Afd9doc.Text = "Doc"
        Me.Afd9doc.UseVisualStyleBackColor = True
        '
        'Bhupdate9
        '
        Me.Bhupdate9.Location = New System.Drawing.Point(532, 125)
        Me.Bhupdate9.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Bhupdate9.Name = "Bhupdate9"
        Me.Bhupdate9.Size = New System.Drawing.Size(112, 35)
        Me.Bhupdate9.TabIndex = 31
        Me.Bhupdate9.Text = "Opdatere"
        Me.Bhupdate9.UseVisualStyleBackColor = True
        '
        'h9
        '
        Me.h9.Location = New System.Drawing.Point(374, 128)
        Me.h9.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.h9.Name = "h9"
        Me.h9.Size = New System.Drawing.Size(148, 26)
        Me.h9.TabIndex = 30
        '
        'b9
        '
        Me.b9.Location = New System.Drawing.Point(204, 128)
        Me.b9.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.b9.Name = "b9"
        Me.b9.Size = New System.Drawing.Size(148, 26)
        Me.b9.TabIndex = 29
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(369, 102)
        Me.Label61.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(87, 20)
        Me.Label61.TabIndex = 28
        Me.Label61.Text = "Hjertestop:"
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(200, 102)
        Me.Label62.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(56, 20)
        Me.Label62.TabIndex = 27
        Me.Label62.Text = "Brand:"
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(195, 15)
        Me.Label63.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(124, 20)
        Me.Label63.TabIndex = 26
        Me.Label63.Text = "Beredskabsplan"
        '
        'slet9
        '
        Me.slet9.AutoSize = True
        Me.slet9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.slet9.Location = New System.Drawing.Point(387, 82)
        Me.slet9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.slet9.Name = "slet9"
        Me.slet9.Size = New System.Drawing.Size(37, 20)
        Me.slet9.TabIndex = 18
        Me.slet9.Text = "Slet"
        Me.slet9.Visible = False
        '
        'AfdplanOK9
        '
        Me.AfdplanOK9.AutoSize = True
        Me.AfdplanOK9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AfdplanOK9.Location = New System.Drawing.Point(282, 82)
        Me.AfdplanOK9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.AfdplanOK9.Name = "AfdplanOK9"
        Me.AfdplanOK9.Size = New System.Drawing.Size(84, 20)
        Me.AfdplanOK9.TabIndex = 16
        Me.AfdplanOK9.Text = "Ingen plan"
        '
        'Kat9
        '
        Me.Kat9.Enabled = False
        Me.Kat9.Location = New System.Drawing.Point(532, 38)
        Me.Kat9.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Kat9.Name = "Kat9"
        Me.Kat9.Size = New System.Drawing.Size(112, 35)
        Me.Kat9.TabIndex = 5
        Me.Kat9.Text = "Upload"
        Me.Kat9.UseVisualStyleBackColor = True
        '
        'Afd9fil
        '
        Me.Afd9fil.Location = New System.Drawing.Point(486, 38)
        Me.Afd9fil.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd9fil.Name = "Afd9fil"
        Me.Afd9fil.Size = New System.Drawing.Size(38, 35)
        Me.Afd9fil.TabIndex = 6
        Me.Afd9fil.Text = "..."
        Me.Afd9fil.UseVisualStyleBackColor = True
        '
        'Afd9text
        '
        Me.Afd9text.Location = New System.Drawing.Point(200, 40)
        Me.Afd9text.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd9text.Name = "Afd9text"
        Me.Afd9text.ReadOnly = True
        Me.Afd9text.Size = New System.Drawing.Size(276, 26)
        Me.Afd9text.TabIndex = 9
        '
        'Afdeling8
        '
        Me.Afdeling8.AutoSize = True
        Me.Afdeling8.Location = New System.Drawing.Point(714, 578)
        Me.Afdeling8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Afdeling8.Name = "Afdeling8"
        Me.Afdeling8.Size = New System.Drawing.Size(66, 20)
        Me.Afdeling8.TabIndex = 32
        Me.Afdeling8.Text = "Label66"
        Me.Afdeling8.Visible = False
        '
        'Afdbox8
        '
        Me.Afdbox8.Controls.Add(Me.Afd8link)
        Me.Afdbox8.Controls.Add(Me.Afd8doc)
        Me.Afdbox8.Controls.Add(Me.Bhupdate8)
        Me.Afdbox8.Controls.Add(Me.h8)
        Me.Afdbox8.Controls.Add(Me.b8)
        Me.Afdbox8.Controls.Add(Me.Label67)
        Me.Afdbox8.Controls.Add(Me.Label68)
        Me.Afdbox8.Controls.Add(Me.Label69)
        Me.Afdbox8.Controls.Add(Me.slet8)
        Me.Afdbox8.Controls.Add(Me.AfdplanOK8)
        Me.Afdbox8.Controls.Add(Me.Kat8)
        Me.Afdbox8.Controls.Add(Me.Afd8fil)
        Me.Afdbox8.Controls.Add(Me.Afd8text)
        Me.Afdbox8.Location = New System.Drawing.Point(705, 588)
        Me.Afdbox8.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afdbox8.Name = "Afdbox8"
        Me.Afdbox8.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afdbox8.Size = New System.Drawing.Size(666, 175)
        Me.Afdbox8.TabIndex = 31
        Me.Afdbox8.TabStop = False
        Me.Afdbox8.Visible = False
        '
        'Afd8link
        '
        Me.Afd8link.AutoSize = True
        Me.Afd8link.Location = New System.Drawing.Point(114, 15)
        Me.Afd8link.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd8link.Name = "Afd8link"
        Me.Afd8link.Size = New System.Drawing.Size(63, 24)
        Me.Afd8link.TabIndex = 35
        Me.Afd8link.TabStop = True
        Me.Afd8link.Text = "Link"
        Me.Afd8link.UseVisualStyleBackColor = True
        '
        'Afd8doc
        '
        Me.Afd8doc.AutoSize = True
        Me.Afd8doc.Location = New System.Drawing.Point(14, 15)
        Me.Afd8doc.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd8doc.Name = "Afd8doc"
        Me.Afd8doc.Size = New System.Drawing.Size(63, 24)
        Me.Afd8doc.TabIndex = 34
        Me.Afd8doc.TabStop = True
        Me.Afd8doc.Text = "Doc"
        Me.Afd8doc.UseVisualStyleBackColor = True
        '
        'Bhupdate8
        '
        Me.Bhupdate8.Location = New System.Drawing.Point(534, 132)
        Me.Bhupdate8.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Bhupdate8.Name = "Bhupdate8"
        Me.Bhupdate8.Size = New System.Drawing.Size(112, 35)
        Me.Bhupdate8.TabIndex = 31
        Me.Bhupdate8.Text = "Opdatere"
        Me.Bhupdate8.UseVisualStyleBackColor = True
        '
        'h8
        '
        Me.h8.Location = New System.Drawing.Point(375, 135)
        Me.h8.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.h8.Name = "h8"
        Me.h8.Size = New System.Drawing.Size(148, 26)
        Me.h8.TabIndex = 30
        '
        'b8
        '
        Me.b8.Location = New System.Drawing.Point(206, 135)
        Me.b8.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.b8.Name = "b8"
        Me.b8.Size = New System.Drawing.Size(148, 26)
        Me.b8.TabIndex = 29
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(370, 111)
        Me.Label67.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(87, 20)
        Me.Label67.TabIndex = 28
        Me.Label67.Text = "Hjertestop:"
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(201, 111)
        Me.Label68.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(56, 20)
        Me.Label68.TabIndex = 27
        Me.Label68.Text = "Brand:"
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(195, 15)
        Me.Label69.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(124, 20)
        Me.Label69.TabIndex = 26
        Me.Label69.Text = "Beredskabsplan"
        '
        'slet8
        '
        Me.slet8.AutoSize = True
        Me.slet8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.slet8.Location = New System.Drawing.Point(387, 82)
        Me.slet8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.slet8.Name = "slet8"
        Me.slet8.Size = New System.Drawing.Size(37, 20)
        Me.slet8.TabIndex = 18
        Me.slet8.Text = "Slet"
        Me.slet8.Visible = False
        '
        'AfdplanOK8
        '
        Me.AfdplanOK8.AutoSize = True
        Me.AfdplanOK8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AfdplanOK8.Location = New System.Drawing.Point(282, 82)
        Me.AfdplanOK8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.AfdplanOK8.Name = "AfdplanOK8"
        Me.AfdplanOK8.Size = New System.Drawing.Size(84, 20)
        Me.AfdplanOK8.TabIndex = 16
        Me.AfdplanOK8.Text = "Ingen plan"
        '
        'Kat8
        '
        Me.Kat8.Enabled = False
        Me.Kat8.Location = New System.Drawing.Point(532, 38)
        Me.Kat8.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Kat8.Name = "Kat8"
        Me.Kat8.Size = New System.Drawing.Size(112, 35)
        Me.Kat8.TabIndex = 5
        Me.Kat8.Text = "Upload"
        Me.Kat8.UseVisualStyleBackColor = True
        '
        'Afd8fil
        '
        Me.Afd8fil.Location = New System.Drawing.Point(486, 38)
        Me.Afd8fil.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd8fil.Name = "Afd8fil"
        Me.Afd8fil.Size = New System.Drawing.Size(38, 35)
        Me.Afd8fil.TabIndex = 6
        Me.Afd8fil.Text = "..."
        Me.Afd8fil.UseVisualStyleBackColor = True
        '
        'Afd8text
        '
        Me.Afd8text.Location = New System.Drawing.Point(200, 40)
        Me.Afd8text.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd8text.Name = "Afd8text"
        Me.Afd8text.ReadOnly = True
        Me.Afd8text.Size = New System.Drawing.Size(276, 26)
        Me.Afd8text.TabIndex = 9
        '
        'Afdeling7
        '
        Me.Afdeling7.AutoSize = True
        Me.Afdeling7.Location = New System.Drawing.Point(22, 580)
        Me.Afdeling7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Afdeling7.Name = "Afdeling7"
        Me.Afdeling7.Size = New System.Drawing.Size(66, 20)
        Me.Afdeling7.TabIndex = 30
        Me.Afdeling7.Text = "Label72"
        Me.Afdeling7.Visible = False
        '
        'Afdbox7
        '
        Me.Afdbox7.Controls.Add(Me.Afd7link)
        Me.Afdbox7.Controls.Add(Me.Afd7doc)
        Me.Afdbox7.Controls.Add(Me.Bhupdate7)
        Me.Afdbox7.Controls.Add(Me.h7)
        Me.Afdbox7.Controls.Add(Me.b7)
        Me.Afdbox7.Controls.Add(Me.Label73)
        Me.Afdbox7.Controls.Add(Me.Label74)
        Me.Afdbox7.Controls.Add(Me.Label75)
        Me.Afdbox7.Controls.Add(Me.slet7)
        Me.Afdbox7.Controls.Add(Me.AfdplanOK7)
        Me.Afdbox7.Controls.Add(Me.Kat7)
        Me.Afdbox7.Controls.Add(Me.Afd7fil)
        Me.Afdbox7.Controls.Add(Me.Afd7text)
        Me.Afdbox7.Location = New System.Drawing.Point(9, 586)
        Me.Afdbox7.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afdbox7.Name = "Afdbox7"
        Me.Afdbox7.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afdbox7.Size = New System.Drawing.Size(666, 178)
        Me.Afdbox7.TabIndex = 29
        Me.Afdbox7.TabStop = False
        Me.Afdbox7.Visible = False
        '
        'Afd7link
        '
        Me.Afd7link.AutoSize = True
        Me.Afd7link.Location = New System.Drawing.Point(118, 15)
        Me.Afd7link.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd7link.Name = "Afd7link"
        Me.Afd7link.Size = New System.Drawing.Size(63, 24)
        Me.Afd7link.TabIndex = 33
        Me.Afd7link.TabStop = True
        Me.Afd7link.Text = "Link"
        Me.Afd7link.UseVisualStyleBackColor = True
        '
        'Afd7doc
        '
        Me.Afd7doc.AutoSize = True
        Me.Afd7doc.Location = New System.Drawing.Point(18, 15)
        Me.Afd7doc.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd7doc.Name = "Afd7doc"
        Me.Afd7doc.Size = New System.Drawing.Size(63, 24)
        Me.Afd7doc.TabIndex = 32
        Me.Afd7doc.TabStop = True
        Me.Afd7doc.Text = "Doc"
        Me.Afd7doc.UseVisualStyleBackColor = True
        '
        'Bhupdate7
        '
        Me.Bhupdate7.Location = New System.Drawing.Point(532, 132)
        Me.Bhupdate7.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Bhupdate7.Name = "Bhupdate7"
        Me.Bhupdate7.Size = New System.Drawing.Size(112, 35)
        Me.Bhupdate7.TabIndex = 31
        Me.Bhupdate7.Text = "Opdatere"
        Me.Bhupdate7.UseVisualStyleBackColor = True
        '
        'h7
        '
        Me.h7.Location = New System.Drawing.Point(374, 135)
        Me.h7.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.h7.Name = "h7"
        Me.h7.Size = New System.Drawing.Size(148, 26)
        Me.h7.TabIndex = 30
        '
        'b7
        '
        Me.b7.Location = New System.Drawing.Point(204, 135)
        Me.b7.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.b7.Name = "b7"
        Me.b7.Size = New System.Drawing.Size(148, 26)
        Me.b7.TabIndex = 29
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(369, 111)
        Me.Label73.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(87, 20)
        Me.Label73.TabIndex = 28
        Me.Label73.Text = "Hjertestop:"
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Location = New System.Drawing.Point(200, 111)
        Me.Label74.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(56, 20)
        Me.Label74.TabIndex = 27
        Me.Label74.Text = "Brand:"
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(195, 18)
        Me.Label75.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(124, 20)
        Me.Label75.TabIndex = 26
        Me.Label75.Text = "Beredskabsplan"
        '
        'slet7
        '
        Me.slet7.AutoSize = True
        Me.slet7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.slet7.Location = New System.Drawing.Point(387, 82)
        Me.slet7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.slet7.Name = "slet7"
        Me.slet7.Size = New System.Drawing.Size(37, 20)
        Me.slet7.TabIndex = 18
        Me.slet7.Text = "Slet"
        Me.slet7.Visible = False
        '
        'AfdplanOK7
        '
        Me.AfdplanOK7.AutoSize = True
        Me.AfdplanOK7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AfdplanOK7.Location = New System.Drawing.Point(282, 82)
        Me.AfdplanOK7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.AfdplanOK7.Name = "AfdplanOK7"
        Me.AfdplanOK7.Size = New System.Drawing.Size(84, 20)
        Me.AfdplanOK7.TabIndex = 16
        Me.AfdplanOK7.Text = "Ingen plan"
        '
        'Kat7
        '
        Me.Kat7.Enabled = False
        Me.Kat7.Location = New System.Drawing.Point(532, 38)
        Me.Kat7.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Kat7.Name = "Kat7"
        Me.Kat7.Size = New System.Drawing.Size(112, 35)
        Me.Kat7.TabIndex = 5
        Me.Kat7.Text = "Upload"
        Me.Kat7.UseVisualStyleBackColor = True
        '
        'Afd7fil
        '
        Me.Afd7fil.Location = New System.Drawing.Point(486, 38)
        Me.Afd7fil.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd7fil.Name = "Afd7fil"
        Me.Afd7fil.Size = New System.Drawing.Size(38, 35)
        Me.Afd7fil.TabIndex = 6
        Me.Afd7fil.Text = "..."
        Me.Afd7fil.UseVisualStyleBackColor = True
        '
        'Afd7text
        '
        Me.Afd7text.Location = New System.Drawing.Point(200, 42)
        Me.Afd7text.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd7text.Name = "Afd7text"
        Me.Afd7text.ReadOnly = True
        Me.Afd7text.Size = New System.Drawing.Size(276, 26)
        Me.Afd7text.TabIndex = 9
        '
        'Afdeling6
        '
        Me.Afdeling6.AutoSize = True
        Me.Afdeling6.Location = New System.Drawing.Point(711, 392)
        Me.Afdeling6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Afdeling6.Name = "Afdeling6"
        Me.Afdeling6.Size = New System.Drawing.Size(76, 20)
        Me.Afdeling6.TabIndex = 28
        Me.Afdeling6.Text = "Afdeling4"
        Me.Afdeling6.Visible = False
        '
        'Afdbox6
        '
        Me.Afdbox6.Controls.Add(Me.Afd6link)
        Me.Afdbox6.Controls.Add(Me.Afd6doc)
        Me.Afdbox6.Controls.Add(Me.Bhupdate6)
        Me.Afdbox6.Controls.Add(Me.h6)
        Me.Afdbox6.Controls.Add(Me.b6)
        Me.Afdbox6.Controls.Add(Me.Label49)
        Me.Afdbox6.Controls.Add(Me.Label50)
        Me.Afdbox6.Controls.Add(Me.Label51)
        Me.Afdbox6.Controls.Add(Me.slet6)
        Me.Afdbox6.Controls.Add(Me.AfdplanOK6)
        Me.Afdbox6.Controls.Add(Me.Kat6)
        Me.Afdbox6.Controls.Add(Me.Afd6fil)
        Me.Afdbox6.Controls.Add(Me.Afd6text)
        Me.Afdbox6.Location = New System.Drawing.Point(706, 402)
        Me.Afdbox6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afdbox6.Name = "Afdbox6"
        Me.Afdbox6.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afdbox6.Size = New System.Drawing.Size(666, 178)
        Me.Afdbox6.TabIndex = 27
        Me.Afdbox6.TabStop = False
        Me.Afdbox6.Visible = False
        '
        'Afd6link
        '
        Me.Afd6link.AutoSize = True
        Me.Afd6link.Location = New System.Drawing.Point(114, 15)
        Me.Afd6link.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd6link.Name = "Afd6link"
        Me.Afd6link.Size = New System.Drawing.Size(63, 24)
        Me.Afd6link.TabIndex = 35
        Me.Afd6link.TabStop = True
        Me.Afd6link.Text = "Link"
        Me.Afd6link.UseVisualStyleBackColor = True
        '
        'Afd6doc
        '
        Me.Afd6doc.AutoSize = True
        Me.Afd6doc.Location = New System.Drawing.Point(14, 15)
        Me.Afd6doc.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd6doc.Name = "Afd6doc"
        Me.Afd6doc.Size = New System.Drawing.Size(63, 24)
        Me.Afd6doc.TabIndex = 34
        Me.Afd6doc.TabStop = True
        Me.Afd6doc.Text = "Doc"
        Me.Afd6doc.UseVisualStyleBackColor = True
        '
        'Bhupdate6
        '
        Me.Bhupdate6.Location = New System.Drawing.Point(532, 134)
        Me.Bhupdate6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Bhupdate6.Name = "Bhupdate6"
        Me.Bhupdate6.Size = New System.Drawing.Size(112, 35)
        Me.Bhupdate6.TabIndex = 31
        Me.Bhupdate6.Text = "Opdatere"
        Me.Bhupdate6.UseVisualStyleBackColor = True
        '
        'h6
        '
        Me.h6.Location = New System.Drawing.Point(374, 138)
        Me.h6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.h6.Name = "h6"
        Me.h6.Size = New System.Drawing.Size(148, 26)
        Me.h6.TabIndex = 30
        '
        'b6
        '
        Me.b6.Location = New System.Drawing.Point(204, 138)
        Me.b6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.b6.Name = "b6"
        Me.b6.Size = New System.Drawing.Size(148, 26)
        Me.b6.TabIndex = 29
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(369, 112)
        Me.Label49.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(87, 20)
        Me.Label49.TabIndex = 28
        Me.Label49.Text = "Hjertestop:"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(200, 112)
        Me.Label50.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(56, 20)
        Me.Label50.TabIndex = 27
        Me.Label50.Text = "Brand:"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(195, 15)
        Me.Label51.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(124, 20)
        Me.Label51.TabIndex = 26
        Me.Label51.Text = "Beredskabsplan"
        '
        'slet6
        '
        Me.slet6.AutoSize = True
        Me.slet6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.slet6.Location = New System.Drawing.Point(387, 82)
        Me.slet6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.slet6.Name = "slet6"
        Me.slet6.Size = New System.Drawing.Size(37, 20)
        Me.slet6.TabIndex = 18
        Me.slet6.Text = "Slet"
        Me.slet6.Visible = False
        '
        'AfdplanOK6
        '
        Me.AfdplanOK6.AutoSize = True
        Me.AfdplanOK6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AfdplanOK6.Location = New System.Drawing.Point(282, 82)
        Me.AfdplanOK6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.AfdplanOK6.Name = "AfdplanOK6"
        Me.AfdplanOK6.Size = New System.Drawing.Size(84, 20)
        Me.AfdplanOK6.TabIndex = 16
        Me.AfdplanOK6.Text = "Ingen plan"
        '
        'Kat6
        '
        Me.Kat6.Enabled = False
        Me.Kat6.Location = New System.Drawing.Point(532, 38)
        Me.Kat6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Kat6.Name = "Kat6"
        Me.Kat6.Size = New System.Drawing.Size(112, 35)
        Me.Kat6.TabIndex = 5
        Me.Kat6.Text = "Upload"
        Me.Kat6.UseVisualStyleBackColor = True
        '
        'Afd6fil
        '
        Me.Afd6fil.Location = New System.Drawing.Point(486, 38)
        Me.Afd6fil.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd6fil.Name = "Afd6fil"
        Me.Afd6fil.Size = New System.Drawing.Size(38, 35)
        Me.Afd6fil.TabIndex = 6
        Me.Afd6fil.Text = "..."
        Me.Afd6fil.UseVisualStyleBackColor = True
        '
        'Afd6text
        '
        Me.Afd6text.Location = New System.Drawing.Point(200, 40)
        Me.Afd6text.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd6text.Name = "Afd6text"
        Me.Afd6text.ReadOnly = True
        Me.Afd6text.Size = New System.Drawing.Size(276, 26)
        Me.Afd6text.TabIndex = 9
        '
        'Afdeling5
        '
        Me.Afdeling5.AutoSize = True
        Me.Afdeling5.Location = New System.Drawing.Point(18, 392)
        Me.Afdeling5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Afdeling5.Name = "Afdeling5"
        Me.Afdeling5.Size = New System.Drawing.Size(76, 20)
        Me.Afdeling5.TabIndex = 26
        Me.Afdeling5.Text = "Afdeling4"
        Me.Afdeling5.Visible = False
        '
        'Afdbox5
        '
        Me.Afdbox5.Controls.Add(Me.Afd5link)
        Me.Afdbox5.Controls.Add(Me.Afd5doc)
        Me.Afdbox5.Controls.Add(Me.Bhupdate5)
        Me.Afdbox5.Controls.Add(Me.h5)
        Me.Afdbox5.Controls.Add(Me.b5)
        Me.Afdbox5.Controls.Add(Me.Label23)
        Me.Afdbox5.Controls.Add(Me.Label45)
        Me.Afdbox5.Controls.Add(Me.Label46)
        Me.Afdbox5.Controls.Add(Me.slet5)
        Me.Afdbox5.Controls.Add(Me.AfdplanOK5)
        Me.Afdbox5.Controls.Add(Me.Kat5)
        Me.Afdbox5.Controls.Add(Me.Afd5fil)
        Me.Afdbox5.Controls.Add(Me.Afd5text)
        Me.Afdbox5.Location = New System.Drawing.Point(9, 402)
        Me.Afdbox5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afdbox5.Name = "Afdbox5"
        Me.Afdbox5.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afdbox5.Size = New System.Drawing.Size(666, 175)
        Me.Afdbox5.TabIndex = 25
        Me.Afdbox5.TabStop = False
        Me.Afdbox5.Visible = False
        '
        'Afd5link
        '
        Me.Afd5link.AutoSize = True
        Me.Afd5link.Location = New System.Drawing.Point(114, 15)
        Me.Afd5link.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd5link.Name = "Afd5link"
        Me.Afd5link.Size = New System.Drawing.Size(63, 24)
        Me.Afd5link.TabIndex = 35
        Me.Afd5link.TabStop = True
        Me.Afd5link.Text = "Link"
        Me.Afd5link.UseVisualStyleBackColor = True
        '
        'Afd5doc
        '
        Me.Afd5doc.AutoSize = True
        Me.Afd5doc.Location = New System.Drawing.Point(14, 15)
        Me.Afd5doc.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd5doc.Name = "Afd5doc"
        Me.Afd5doc.Size = New System.Drawing.Size(63, 24)
        Me.Afd5doc.TabIndex = 34
        Me.Afd5doc.TabStop = True
        Me.Afd5doc.Text = "Doc"
        Me.Afd5doc.UseVisualStyleBackColor = True
        '
        'Bhupdate5
        '
        Me.Bhupdate5.Location = New System.Drawing.Point(532, 125)
        Me.Bhupdate5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Bhupdate5.Name = "Bhupdate5"
        Me.Bhupdate5.Size = New System.Drawing.Size(112, 35)
        Me.Bhupdate5.TabIndex = 31
        Me.Bhupdate5.Text = "Opdatere"
        Me.Bhupdate5.UseVisualStyleBackColor = True
        '
        'h5
        '
        Me.h5.Location = New System.Drawing.Point(374, 128)
        Me.h5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.h5.Name = "h5"
        Me.h5.Size = New System.Drawing.Size(148, 26)
        Me.h5.TabIndex = 30
        '
        'b5
        '
        Me.b5.Location = New System.Drawing.Point(204, 128)
        Me.b5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.b5.Name = "b5"
        Me.b5.Size = New System.Drawing.Size(148, 26)
        Me.b5.TabIndex = 29
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(369, 102)
        Me.Label23.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(87, 20)
        Me.Label23.TabIndex = 28
        Me.Label23.Text = "Hjertestop:"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(200, 102)
        Me.Label45.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(56, 20)
        Me.Label45.TabIndex = 27
        Me.Label45.Text = "Brand:"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(195, 15)
        Me.Label46.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(124, 20)
        Me.Label46.TabIndex = 26
        Me.Label46.Text = "Beredskabsplan"
        '
        'slet5
        '
        Me.slet5.AutoSize = True
        Me.slet5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.slet5.Location = New System.Drawing.Point(387, 82)
        Me.slet5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.slet5.Name = "slet5"
        Me.slet5.Size = New System.Drawing.Size(37, 20)
    End Sub

End Class
