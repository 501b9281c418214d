Partial Class FunktionWIZ
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Label83.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(65, 20)
        Me.Label83.TabIndex = 104
        Me.Label83.Text = "Søndag"
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.Location = New System.Drawing.Point(681, 8)
        Me.Label82.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(59, 20)
        Me.Label82.TabIndex = 103
        Me.Label82.Text = "Lørdag"
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.Location = New System.Drawing.Point(510, 8)
        Me.Label81.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(60, 20)
        Me.Label81.TabIndex = 102
        Me.Label81.Text = "Fredag"
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.Location = New System.Drawing.Point(340, 8)
        Me.Label80.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(67, 20)
        Me.Label80.TabIndex = 101
        Me.Label80.Text = "Torsdag"
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(168, 8)
        Me.Label79.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(65, 20)
        Me.Label79.TabIndex = 100
        Me.Label79.Text = "Onsdag"
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.Location = New System.Drawing.Point(2, 8)
        Me.Label78.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(61, 20)
        Me.Label78.TabIndex = 99
        Me.Label78.Text = "Tirsdag"
        '
        'ComboFL1
        '
        Me.ComboFL1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFL1.DropDownWidth = 160
        Me.ComboFL1.FormattingEnabled = True
        Me.ComboFL1.Location = New System.Drawing.Point(4, 32)
        Me.ComboFL1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboFL1.Name = "ComboFL1"
        Me.ComboFL1.Size = New System.Drawing.Size(145, 28)
        Me.ComboFL1.TabIndex = 66
        '
        'ComboFL2
        '
        Me.ComboFL2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFL2.DropDownWidth = 160
        Me.ComboFL2.FormattingEnabled = True
        Me.ComboFL2.Location = New System.Drawing.Point(172, 32)
        Me.ComboFL2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboFL2.Name = "ComboFL2"
        Me.ComboFL2.Size = New System.Drawing.Size(145, 28)
        Me.ComboFL2.TabIndex = 68
        '
        'ComboFL3
        '
        Me.ComboFL3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFL3.DropDownWidth = 160
        Me.ComboFL3.FormattingEnabled = True
        Me.ComboFL3.Location = New System.Drawing.Point(345, 32)
        Me.ComboFL3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboFL3.Name = "ComboFL3"
        Me.ComboFL3.Size = New System.Drawing.Size(145, 28)
        Me.ComboFL3.TabIndex = 70
        '
        'ComboFL6
        '
        Me.ComboFL6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFL6.DropDownWidth = 160
        Me.ComboFL6.FormattingEnabled = True
        Me.ComboFL6.Location = New System.Drawing.Point(854, 32)
        Me.ComboFL6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboFL6.Name = "ComboFL6"
        Me.ComboFL6.Size = New System.Drawing.Size(145, 28)
        Me.ComboFL6.TabIndex = 76
        '
        'ComboFL4
        '
        Me.ComboFL4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFL4.DropDownWidth = 160
        Me.ComboFL4.FormattingEnabled = True
        Me.ComboFL4.Location = New System.Drawing.Point(514, 32)
        Me.ComboFL4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboFL4.Name = "ComboFL4"
        Me.ComboFL4.Size = New System.Drawing.Size(145, 28)
        Me.ComboFL4.TabIndex = 72
        '
        'ComboFL5
        '
        Me.ComboFL5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFL5.DropDownWidth = 160
        Me.ComboFL5.FormattingEnabled = True
        Me.ComboFL5.Location = New System.Drawing.Point(686, 32)
        Me.ComboFL5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboFL5.Name = "ComboFL5"
        Me.ComboFL5.Size = New System.Drawing.Size(145, 28)
        Me.ComboFL5.TabIndex = 74
        '
        'UligePanel
        '
        Me.UligePanel.Controls.Add(Me.UligeEnsAlleDage)
        Me.UligePanel.Controls.Add(Me.Label71)
        Me.UligePanel.Controls.Add(Me.ComboFU0)
        Me.UligePanel.Location = New System.Drawing.Point(-3, 191)
        Me.UligePanel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UligePanel.Name = "UligePanel"
        Me.UligePanel.Size = New System.Drawing.Size(1184, 102)
        Me.UligePanel.TabIndex = 96
        '
        'UligeEnsAlleDage
        '
        Me.UligeEnsAlleDage.Controls.Add(Me.ComboFU4)
        Me.UligeEnsAlleDage.Controls.Add(Me.ComboFU1)
        Me.UligeEnsAlleDage.Controls.Add(Me.ComboFU3)
        Me.UligeEnsAlleDage.Controls.Add(Me.ComboFU5)
        Me.UligeEnsAlleDage.Controls.Add(Me.ComboFU6)
        Me.UligeEnsAlleDage.Controls.Add(Me.ComboFU2)
        Me.UligeEnsAlleDage.Location = New System.Drawing.Point(170, 38)
        Me.UligeEnsAlleDage.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UligeEnsAlleDage.Name = "UligeEnsAlleDage"
        Me.UligeEnsAlleDage.Size = New System.Drawing.Size(1010, 49)
        Me.UligeEnsAlleDage.TabIndex = 94
        '
        'ComboFU4
        '
        Me.ComboFU4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFU4.DropDownWidth = 160
        Me.ComboFU4.FormattingEnabled = True
        Me.ComboFU4.Location = New System.Drawing.Point(512, 5)
        Me.ComboFU4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboFU4.Name = "ComboFU4"
        Me.ComboFU4.Size = New System.Drawing.Size(145, 28)
        Me.ComboFU4.TabIndex = 87
        '
        'ComboFU1
        '
        Me.ComboFU1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFU1.DropDownWidth = 160
        Me.ComboFU1.FormattingEnabled = True
        Me.ComboFU1.Location = New System.Drawing.Point(2, 5)
        Me.ComboFU1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboFU1.Name = "ComboFU1"
        Me.ComboFU1.Size = New System.Drawing.Size(145, 28)
        Me.ComboFU1.TabIndex = 81
        '
        'ComboFU3
        '
        Me.ComboFU3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFU3.DropDownWidth = 160
        Me.ComboFU3.FormattingEnabled = True
        Me.ComboFU3.Location = New System.Drawing.Point(342, 5)
        Me.ComboFU3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboFU3.Name = "ComboFU3"
        Me.ComboFU3.Size = New System.Drawing.Size(145, 28)
        Me.ComboFU3.TabIndex = 85
        '
        'ComboFU5
        '
        Me.ComboFU5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFU5.DropDownWidth = 160
        Me.ComboFU5.FormattingEnabled = True
        Me.ComboFU5.Location = New System.Drawing.Point(682, 5)
        Me.ComboFU5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboFU5.Name = "ComboFU5"
        Me.ComboFU5.Size = New System.Drawing.Size(145, 28)
        Me.ComboFU5.TabIndex = 89
        '
        'ComboFU6
        '
        Me.ComboFU6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFU6.DropDownWidth = 160
        Me.ComboFU6.FormattingEnabled = True
        Me.ComboFU6.Location = New System.Drawing.Point(850, 5)
        Me.ComboFU6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboFU6.Name = "ComboFU6"
        Me.ComboFU6.Size = New System.Drawing.Size(145, 28)
        Me.ComboFU6.TabIndex = 91
        '
        'ComboFU2
        '
        Me.ComboFU2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFU2.DropDownWidth = 160
        Me.ComboFU2.FormattingEnabled = True
        Me.ComboFU2.Location = New System.Drawing.Point(170, 5)
        Me.ComboFU2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboFU2.Name = "ComboFU2"
        Me.ComboFU2.Size = New System.Drawing.Size(145, 28)
        Me.ComboFU2.TabIndex = 83
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(6, 18)
        Me.Label71.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(81, 20)
        Me.Label71.TabIndex = 93
        Me.Label71.Text = "Ulige uger"
        '
        'ComboFU0
        '
        Me.ComboFU0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFU0.DropDownWidth = 160
        Me.ComboFU0.FormattingEnabled = True
        Me.ComboFU0.Location = New System.Drawing.Point(8, 42)
        Me.ComboFU0.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboFU0.Name = "ComboFU0"
        Me.ComboFU0.Size = New System.Drawing.Size(145, 28)
        Me.ComboFU0.TabIndex = 79
        '
        'SpcKomEnsUger
        '
        Me.SpcKomEnsUger.AutoSize = True
        Me.SpcKomEnsUger.Location = New System.Drawing.Point(308, 29)
        Me.SpcKomEnsUger.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SpcKomEnsUger.Name = "SpcKomEnsUger"
        Me.SpcKomEnsUger.Size = New System.Drawing.Size(99, 24)
        Me.SpcKomEnsUger.TabIndex = 95
        Me.SpcKomEnsUger.Text = "Ens uger"
        Me.SpcKomEnsUger.UseVisualStyleBackColor = True
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(4, 82)
        Me.Label76.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(75, 20)
        Me.Label76.TabIndex = 94
        Me.Label76.Text = "Lige uger"
        '
        'SpcKomEnsAlleDage
        '
        Me.SpcKomEnsAlleDage.AutoSize = True
        Me.SpcKomEnsAlleDage.Location = New System.Drawing.Point(9, 29)
        Me.SpcKomEnsAlleDage.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SpcKomEnsAlleDage.Name = "SpcKomEnsAlleDage"
        Me.SpcKomEnsAlleDage.Size = New System.Drawing.Size(131, 24)
        Me.SpcKomEnsAlleDage.TabIndex = 78
        Me.SpcKomEnsAlleDage.Text = "Ens alle dage"
        Me.SpcKomEnsAlleDage.UseVisualStyleBackColor = True
        '
        'ComboFL0
        '
        Me.ComboFL0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFL0.DropDownWidth = 160
        Me.ComboFL0.FormattingEnabled = True
        Me.ComboFL0.Location = New System.Drawing.Point(8, 132)
        Me.ComboFL0.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboFL0.Name = "ComboFL0"
        Me.ComboFL0.Size = New System.Drawing.Size(145, 28)
        Me.ComboFL0.TabIndex = 64
        '
        'Button17
        '
        Me.Button17.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button17.Location = New System.Drawing.Point(1203, 391)
        Me.Button17.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(112, 68)
        Me.Button17.TabIndex = 63
        Me.Button17.Text = "<"
        Me.Button17.UseVisualStyleBackColor = True
        '
        'TabPage14
        '
        Me.TabPage14.Controls.Add(Me.GB14)
        Me.TabPage14.Controls.Add(Me.Button20)
        Me.TabPage14.Controls.Add(Me.Button21)
        Me.TabPage14.Location = New System.Drawing.Point(4, 29)
        Me.TabPage14.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage14.Name = "TabPage14"
        Me.TabPage14.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage14.Size = New System.Drawing.Size(1338, 492)
        Me.TabPage14.TabIndex = 11
        Me.TabPage14.Text = "Prioritering"
        Me.TabPage14.UseVisualStyleBackColor = True
        '
        'GB14
        '
        Me.GB14.Controls.Add(Me.AutofordelRegelDGV)
        Me.GB14.Controls.Add(Me.Button19)
        Me.GB14.Controls.Add(Me.Button18)
        Me.GB14.Controls.Add(Me.GroupBox2)
        Me.GB14.Controls.Add(Me.NyRegel)
        Me.GB14.Location = New System.Drawing.Point(4, 9)
        Me.GB14.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GB14.Name = "GB14"
        Me.GB14.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GB14.Size = New System.Drawing.Size(1196, 471)
        Me.GB14.TabIndex = 66
        Me.GB14.TabStop = False
        '
        'AutofordelRegelDGV
        '
        Me.AutofordelRegelDGV.AllowUserToAddRows = False
        Me.AutofordelRegelDGV.AllowUserToDeleteRows = False
        Me.AutofordelRegelDGV.AllowUserToResizeColumns = False
        Me.AutofordelRegelDGV.AllowUserToResizeRows = False
        Me.AutofordelRegelDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.AutofordelRegelDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.AutofordelRegelDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.AutofordelRegelDGV.DefaultCellStyle = DataGridViewCellStyle7
        Me.AutofordelRegelDGV.Location = New System.Drawing.Point(9, 34)
        Me.AutofordelRegelDGV.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.AutofordelRegelDGV.Name = "AutofordelRegelDGV"
        Me.AutofordelRegelDGV.ReadOnly = True
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.AutofordelRegelDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.AutofordelRegelDGV.RowHeadersVisible = False
        Me.AutofordelRegelDGV.RowHeadersWidth = 62
        Me.AutofordelRegelDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.AutofordelRegelDGV.Size = New System.Drawing.Size(537, 392)
        Me.AutofordelRegelDGV.TabIndex = 0
        '
        'Button19
        '
        Me.Button19.BackgroundImage = My.Resources.Resources.uparrow
        Me.Button19.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button19.Location = New System.Drawing.Point(555, 149)
        Me.Button19.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(39, 42)
        Me.Button19.TabIndex = 11
        Me.Button19.UseVisualStyleBackColor = True
        Me.Button19.Visible = False
        '
        'Button18
        '
        Me.Button18.BackgroundImage = My.Resources.Resources.downarrow
        Me.Button18.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button18.Location = New System.Drawing.Point(555, 225)
        Me.Button18.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(39, 42)
        Me.Button18.TabIndex = 10
        Me.Button18.UseVisualStyleBackColor = True
        Me.Button18.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ForstFraGruppe)
        Me.GroupBox2.Controls.Add(Me.Vagtkodebox)
        Me.GroupBox2.Controls.Add(Me.Button22)
        Me.GroupBox2.Controls.Add(Me.Label66)
        Me.GroupBox2.Controls.Add(Me.GemRegel)
        Me.GroupBox2.Controls.Add(Me.MandagRegel)
        Me.GroupBox2.Controls.Add(Me.Label68)
        Me.GroupBox2.Controls.Add(Me.ComboBox1)
        Me.GroupBox2.Controls.Add(Me.NumericUpDown5)
        Me.GroupBox2.Controls.Add(Me.TirsdagRegel)
        Me.GroupBox2.Controls.Add(Me.TorsdagRegel)
        Me.GroupBox2.Controls.Add(Me.AllDay)
        Me.GroupBox2.Controls.Add(Me.OnsdagRegel)
        Me.GroupBox2.Controls.Add(Me.FredagRegel)
        Me.GroupBox2.Controls.Add(Me.LordagRegel)
        Me.GroupBox2.Controls.Add(Me.TidBox)
        Me.GroupBox2.Controls.Add(Me.SondagRegel)
        Me.GroupBox2.Enabled = False
        Me.GroupBox2.Location = New System.Drawing.Point(603, 5)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox2.Size = New System.Drawing.Size(562, 462)
        Me.GroupBox2.TabIndex = 17
        Me.GroupBox2.TabStop = False
        '
        'ForstFraGruppe
        '
        Me.ForstFraGruppe.Controls.Add(Me.Label73)
        Me.ForstFraGruppe.Controls.Add(Me.Gruppebox)
        Me.ForstFraGruppe.Location = New System.Drawing.Point(36, 288)
        Me.ForstFraGruppe.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ForstFraGruppe.Name = "ForstFraGruppe"
        Me.ForstFraGruppe.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ForstFraGruppe.Size = New System.Drawing.Size(498, 111)
        Me.ForstFraGruppe.TabIndex = 111
        Me.ForstFraGruppe.TabStop = False
        Me.ForstFraGruppe.Visible = False
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(9, 18)
        Me.Label73.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(449, 20)
        Me.Label73.TabIndex = 112
        Me.Label73.Text = "Personer fra denne gruppe bliver fordelt til denne funktion først"
        Me.Label73.Visible = False
        '
        'Gruppebox
        '
        Me.Gruppebox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Gruppebox.FormattingEnabled = True
        Me.Gruppebox.Location = New System.Drawing.Point(14, 49)
        Me.Gruppebox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Gruppebox.Name = "Gruppebox"
        Me.Gruppebox.Size = New System.Drawing.Size(337, 28)
        Me.Gruppebox.TabIndex = 0
        '
        'Vagtkodebox
        '
        Me.Vagtkodebox.Controls.Add(Me.Label70)
        Me.Vagtkodebox.Controls.Add(Me.VagtkodefordelTextBox)
        Me.Vagtkodebox.Location = New System.Drawing.Point(86, 52)
        Me.Vagtkodebox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Vagtkodebox.Name = "Vagtkodebox"
        Me.Vagtkodebox.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Vagtkodebox.Size = New System.Drawing.Size(498, 111)
        Me.Vagtkodebox.TabIndex = 107
        Me.Vagtkodebox.TabStop = False
        Me.Vagtkodebox.Visible = False
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(9, 86)
        Me.Label70.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(406, 20)
        Me.Label70.TabIndex = 110
        Me.Label70.Text = "Ved flere koder, skal der sættes komma mellem koderne"
        '
        'VagtkodefordelTextBox
        '
        Me.VagtkodefordelTextBox.Location = New System.Drawing.Point(10, 14)
        Me.VagtkodefordelTextBox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.VagtkodefordelTextBox.Multiline = True
        Me.VagtkodefordelTextBox.Name = "VagtkodefordelTextBox"
        Me.VagtkodefordelTextBox.Size = New System.Drawing.Size(476, 66)
        Me.VagtkodefordelTextBox.TabIndex = 0
        '
        'Button22
        '
        Me.Button22.Location = New System.Drawing.Point(264, 414)
        Me.Button22.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(112, 35)
        Me.Button22.TabIndex = 109
        Me.Button22.Text = "Cancel"
        Me.Button22.UseVisualStyleBackColor = True
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(9, 25)
        Me.Label66.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(47, 20)
        Me.Label66.TabIndex = 3
        Me.Label66.Text = "Type:"
        '
        'GemRegel
        '
        Me.GemRegel.Location = New System.Drawing.Point(142, 415)
        Me.GemRegel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GemRegel.Name = "GemRegel"
        Me.GemRegel.Size = New System.Drawing.Size(112, 35)
        Me.GemRegel.TabIndex = 108
        Me.GemRegel.Text = "Gem"
        Me.GemRegel.UseVisualStyleBackColor = True
        '
        'MandagRegel
        '
        Me.MandagRegel.AutoSize = True
        Me.MandagRegel.Location = New System.Drawing.Point(417, 220)
        Me.MandagRegel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MandagRegel.Name = "MandagRegel"
        Me.MandagRegel.Size = New System.Drawing.Size(93, 24)
        Me.MandagRegel.TabIndex = 1
        Me.MandagRegel.Text = "Mandag"
        Me.MandagRegel.UseVisualStyleBackColor = True
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(22, 180)
        Me.Label68.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(267, 40)
        Me.Label68.TabIndex = 15
        Me.Label68.Text = "Indsæt antal efter denne prioritering:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(0 = max)"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"Vælg", "ArbejdsTid", "Vagtkode", "Først fra gruppe"})
        Me.ComboBox1.Location = New System.Drawing.Point(69, 20)
        Me.ComboBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(232, 28)
        Me.ComboBox1.TabIndex = 100
        '
        'NumericUpDown5
        '
        Me.NumericUpDown5.Location = New System.Drawing.Point(297, 178)
        Me.NumericUpDown5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown5.Name = "NumericUpDown5"
        Me.NumericUpDown5.Size = New System.Drawing.Size(82, 26)
        Me.NumericUpDown5.TabIndex = 107
        '
        'TirsdagRegel
        '
        Me.TirsdagRegel.AutoSize = True
        Me.TirsdagRegel.Location = New System.Drawing.Point(417, 252)
        Me.TirsdagRegel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TirsdagRegel.Name = "TirsdagRegel"
        Me.TirsdagRegel.Size = New System.Drawing.Size(87, 24)
        Me.TirsdagRegel.TabIndex = 4
        Me.TirsdagRegel.Text = "Tirsdag"
        Me.TirsdagRegel.UseVisualStyleBackColor = True
        '
        'TorsdagRegel
        '
        Me.TorsdagRegel.AutoSize = True
        Me.TorsdagRegel.Location = New System.Drawing.Point(417, 322)
        Me.TorsdagRegel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TorsdagRegel.Name = "TorsdagRegel"
        Me.TorsdagRegel.Size = New System.Drawing.Size(93, 24)
        Me.TorsdagRegel.TabIndex = 5
        Me.TorsdagRegel.Text = "Torsdag"
        Me.TorsdagRegel.UseVisualStyleBackColor = True
        '
        'AllDay
        '
        Me.AllDay.AutoSize = True
        Me.AllDay.Location = New System.Drawing.Point(417, 178)
        Me.AllDay.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.AllDay.Name = "AllDay"
        Me.AllDay.Size = New System.Drawing.Size(101, 24)
        Me.AllDay.TabIndex = 12
        Me.AllDay.Text = "Alle dage"
        Me.AllDay.UseVisualStyleBackColor = True
        '
        'OnsdagRegel
        '
        Me.OnsdagRegel.AutoSize = True
        Me.OnsdagRegel.Location = New System.Drawing.Point(417, 288)
        Me.OnsdagRegel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.OnsdagRegel.Name = "OnsdagRegel"
        Me.OnsdagRegel.Size = New System.Drawing.Size(91, 24)
        Me.OnsdagRegel.TabIndex = 5
        Me.OnsdagRegel.Text = "Onsdag"
        Me.OnsdagRegel.UseVisualStyleBackColor = True
        '
        'FredagRegel
        '
        Me.FredagRegel.AutoSize = True
        Me.FredagRegel.Location = New System.Drawing.Point(417, 358)
        Me.FredagRegel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.FredagRegel.Name = "FredagRegel"
        Me.FredagRegel.Size = New System.Drawing.Size(86, 24)
        Me.FredagRegel.TabIndex = 6
        Me.FredagRegel.Text = "Fredag"
        Me.FredagRegel.UseVisualStyleBackColor = True
        '
        'LordagRegel
        '
        Me.LordagRegel.AutoSize = True
        Me.LordagRegel.Location = New System.Drawing.Point(417, 394)
        Me.LordagRegel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.LordagRegel.Name = "LordagRegel"
        Me.LordagRegel.Size = New System.Drawing.Size(85, 24)
        Me.LordagRegel.TabIndex = 7
        Me.LordagRegel.Text = "Lørdag"
        Me.LordagRegel.UseVisualStyleBackColor = True
        '
        'TidBox
        '
        Me.TidBox.Controls.Add(Me.RegelTidTil2)
        Me.TidBox.Controls.Add(Me.RegelTidTil0)
        Me.TidBox.Controls.Add(Me.RegelTidFra2)
        Me.TidBox.Controls.Add(Me.RegelTidFra0)
        Me.TidBox.Controls.Add(Me.Label67)
        Me.TidBox.Controls.Add(Me.Label69)
        Me.TidBox.Controls.Add(Me.RegelTidFra1)
        Me.TidBox.Controls.Add(Me.RegelTidTil1)
        Me.TidBox.Location = New System.Drawing.Point(14, 62)
        Me.TidBox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TidBox.Name = "TidBox"
        Me.TidBox.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TidBox.Size = New System.Drawing.Size(498, 111)
        Me.TidBox.TabIndex = 9
        Me.TidBox.TabStop = False
        Me.TidBox.Visible = False
        '
        'RegelTidTil2
        '
        Me.RegelTidTil2.Location = New System.Drawing.Point(404, 51)
        Me.RegelTidTil2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RegelTidTil2.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.RegelTidTil2.Name = "RegelTidTil2"
        Me.RegelTidTil2.Size = New System.Drawing.Size(60, 26)
        Me.RegelTidTil2.TabIndex = 106
        '
        'RegelTidTil0
        '
        Me.RegelTidTil0.Location = New System.Drawing.Point(250, 51)
        Me.RegelTidTil0.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RegelTidTil0.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.RegelTidTil0.Name = "RegelTidTil0"
        Me.RegelTidTil0.Size = New System.Drawing.Size(60, 26)
        Me.RegelTidTil0.TabIndex = 104
        '
        'RegelTidFra2
        '
        Me.RegelTidFra2.Location = New System.Drawing.Point(182, 51)
        Me.RegelTidFra2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RegelTidFra2.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.RegelTidFra2.Name = "RegelTidFra2"
        Me.RegelTidFra2.Size = New System.Drawing.Size(60, 26)
        Me.RegelTidFra2.TabIndex = 103
        '
        'RegelTidFra0
        '
        Me.RegelTidFra0.Location = New System.Drawing.Point(22, 51)
        Me.RegelTidFra0.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RegelTidFra0.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.RegelTidFra0.Name = "RegelTidFra0"
        Me.RegelTidFra0.Size = New System.Drawing.Size(60, 26)
        Me.RegelTidFra0.TabIndex = 101
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(84, 26)
        Me.Label67.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(106, 20)
        Me.Label67.TabIndex = 62
        Me.Label67.Text = "Fra kl. (07:00)"
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(310, 26)
        Me.Label69.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(97, 20)
        Me.Label69.TabIndex = 63
        Me.Label69.Text = "Til kl. (15:00)"
        '
        'RegelTidFra1
        '
        Me.RegelTidFra1.Location = New System.Drawing.Point(88, 51)
        Me.RegelTidFra1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RegelTidFra1.Name = "RegelTidFra1"
        Me.RegelTidFra1.Size = New System.Drawing.Size(84, 26)
        Me.RegelTidFra1.TabIndex = 102
        '
        'RegelTidTil1
        '
        Me.RegelTidTil1.Location = New System.Drawing.Point(315, 51)
        Me.RegelTidTil1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RegelTidTil1.Name = "RegelTidTil1"
        Me.RegelTidTil1.Size = New System.Drawing.Size(84, 26)
        Me.RegelTidTil1.TabIndex = 105
        '
        'SondagRegel
        '
        Me.SondagRegel.AutoSize = True
        Me.SondagRegel.Location = New System.Drawing.Point(417, 425)
        Me.SondagRegel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SondagRegel.Name = "SondagRegel"
        Me.SondagRegel.Size = New System.Drawing.Size(91, 24)
        Me.SondagRegel.TabIndex = 8
        Me.SondagRegel.Text = "Søndag"
        Me.SondagRegel.UseVisualStyleBackColor = True
        '
        'NyRegel
        '
        Me.NyRegel.Location = New System.Drawing.Point(434, 431)
        Me.NyRegel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NyRegel.Name = "NyRegel"
        Me.NyRegel.Size = New System.Drawing.Size(112, 35)
        Me.NyRegel.TabIndex = 13
        Me.NyRegel.Text = "Opret ny"
        Me.NyRegel.UseVisualStyleBackColor = True
        '
        'Button20
        '
        Me.Button20.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button20.Location = New System.Drawing.Point(1209, 395)
        Me.Button20.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(112, 68)
        Me.Button20.TabIndex = 65
        Me.Button20.Text = "<"
        Me.Button20.UseVisualStyleBackColor = True
        '
        'Button21
        '
        Me.Button21.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button21.Location = New System.Drawing.Point(1209, 20)
        Me.Button21.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(112, 366)
        Me.Button21.TabIndex = 64
        Me.Button21.Text = "N" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "æ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "s" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "t" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "e"
        Me.Button21.UseVisualStyleBackColor = True
        '
        'Opretny
        '
        Me.Opretny.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Opretny.Location = New System.Drawing.Point(18, 18)
        Me.Opretny.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Opretny.Name = "Opretny"
        Me.Opretny.Size = New System.Drawing.Size(316, 42)
        Me.Opretny.TabIndex = 4
        Me.Opretny.Text = "Opret ny funktion"
        Me.Opretny.UseVisualStyleBackColor = True
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'TabCtlHidden
        '
        Me.TabCtlHidden.Location = New System.Drawing.Point(1815, 140)
        Me.TabCtlHidden.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabCtlHidden.Name = "TabCtlHidden"
        Me.TabCtlHidden.SelectedIndex = 0
        Me.TabCtlHidden.Size = New System.Drawing.Size(300, 154)
        Me.TabCtlHidden.TabIndex = 4
        Me.TabCtlHidden.Visible = False
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToOrderColumns = True
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle10
        Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.DataGridView1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.DataGridView1.Location = New System.Drawing.Point(18, 118)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowHeadersWidth = 62
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView1.Size = New System.Drawing.Size(316, 512)
        Me.DataGridView1.TabIndex = 43
        '
        'Gem1
        '
        Me.Gem1.Enabled = False
        Me.Gem1.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Gem1.Location = New System.Drawing.Point(578, 562)
        Me.Gem1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Gem1.Name = "Gem1"
        Me.Gem1.Size = New System.Drawing.Size(578, 60)
        Me.Gem1.TabIndex = 41
        Me.Gem1.Text = "Gem"
        Me.Gem1.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(1164, 562)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(207, 60)
        Me.Button1.TabIndex = 44
        Me.Button1.Text = "Cancel"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(18, 94)
        Me.Label31.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(198, 20)
        Me.Label31.TabIndex = 39
        Me.Label31.Text = "Dobbelt klik for at redigere."
        '
        'Gem2
        '
        Me.Gem2.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Gem2.Location = New System.Drawing.Point(1476, 562)
        Me.Gem2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Gem2.Name = "Gem2"
        Me.Gem2.Size = New System.Drawing.Size(216, 60)
        Me.Gem2.TabIndex = 45
        Me.Gem2.Tag = "Gem og luk"
        Me.Gem2.Text = "Gem og luk"
        Me.Gem2.UseVisualStyleBackColor = True
        '
        'contextMenuForColumn2
        '
        Me.contextMenuForColumn2.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.contextMenuForColumn2.Name = "contextMenuForColumn2"
        Me.contextMenuForColumn2.Size = New System.Drawing.Size(61, 4)
        '
        'UdgaaetFunktioner
        '
        Me.UdgaaetFunktioner.AutoSize = True
        Me.UdgaaetFunktioner.Location = New System.Drawing.Point(22, 66)
        Me.UdgaaetFunktioner.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UdgaaetFunktioner.Name = "UdgaaetFunktioner"
        Me.UdgaaetFunktioner.Size = New System.Drawing.Size(165, 24)
        Me.UdgaaetFunktioner.TabIndex = 46
        Me.UdgaaetFunktioner.Text = "Inaktive funktioner"
        Me.UdgaaetFunktioner.UseVisualStyleBackColor = True
        '
        'FunktionWIZ
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1707, 635)
        Me.Controls.Add(Me.UdgaaetFunktioner)
        Me.Controls.Add(Me.Gem2)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Gem1)
        Me.Controls.Add(Me.Opretny)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.TabCtlHidden)
        Me.Controls.Add(Me.TabControl1)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FunktionWIZ"
        Me.Text = "Rum / funktion Wiz"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GB2.ResumeLayout(False)
        Me.GB2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ImportGroupbox.ResumeLayout(False)
        Me.ImportGroupbox.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GB3.ResumeLayout(False)
        Me.GB3.PerformLayout()
        CType(Me.SlutTil1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SlutFra1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StartTil1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StartFra1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.GB4.ResumeLayout(False)
        Me.GB4.PerformLayout()
        Me.Bemanding1box.ResumeLayout(False)
        Me.Bemanding1box.PerformLayout()
        Me.DifantalBox1.ResumeLayout(False)
        Me.DifantalBox1.PerformLayout()
        CType(Me.dag7Max, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dag4Max, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dag2Max, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dag3Max, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dag5Max, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dag6Max, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dag1Max, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Avanceret_moedetider_GB1.ResumeLayout(False)
        Me.Avanceret_moedetider_GB1.PerformLayout()
        CType(Me.dag7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dag4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dag2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dag3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dag5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dag6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dag1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Bemanding2box.ResumeLayout(False)
        Me.Bemanding2box.PerformLayout()
        Me.DifantalBox2.ResumeLayout(False)
        Me.DifantalBox2.PerformLayout()
        CType(Me.Uge2Dag7Max, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge2Dag4Max, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge2Dag2max, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge2Dag3Max, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge2Dag5Max, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge2Dag6Max, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge2Dag1max, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Avanceret_moedetider_GB2.ResumeLayout(False)
        Me.Avanceret_moedetider_GB2.PerformLayout()
        CType(Me.Uge2Dag7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge2Dag4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge2Dag2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge2Dag3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge2Dag5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge2Dag6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uge2Dag1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.GB5.ResumeLayout(False)
        Me.GB5.PerformLayout()
        Me.Kodepanel.ResumeLayout(False)
        Me.Kodepanel.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.GB6.ResumeLayout(False)
        Me.PanelForetrukne.ResumeLayout(False)
        Me.PanelForetrukne.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.GB7.ResumeLayout(False)
        Me.Standard.ResumeLayout(False)
        Me.TabPage11.ResumeLayout(False)
        Me.PanelBeskrivelse.ResumeLayout(False)
        Me.PanelBeskrivelse.PerformLayout()
        Me.TabPage12.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel_beksriv_ulige_uger.ResumeLayout(False)
        Me.Panel_beksriv_ulige_uger.PerformLayout()
        Me.TabPage8.ResumeLayout(False)
        Me.GB8.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.LookBackDays, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBoxGenerelt.ResumeLayout(False)
        Me.GroupBoxGenerelt.PerformLayout()
        Me.EjFjernPanel.ResumeLayout(False)
        Me.EjFjernPanel.PerformLayout()
        Me.AutofordelingBox.ResumeLayout(False)
        Me.AutofordelingBox.PerformLayout()
        CType(Me.AntalDageITræk, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatPanel.ResumeLayout(False)
        Me.StatPanel.PerformLayout()
        CType(Me.StatRegnAntalFoer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatRegnAntalEfter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.MaxFarve, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Farve_baggrund_funktion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.B, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage9.ResumeLayout(False)
        Me.GB9.ResumeLayout(False)
        Me.GB9.PerformLayout()
        CType(Me.Printdgv1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Printdgv2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage10.ResumeLayout(False)
        Me.GB10.ResumeLayout(False)
        Me.GB10.PerformLayout()
        Me.TabPage13.ResumeLayout(False)
        Me.GB11.ResumeLayout(False)
        Me.GB11.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.FunktionKompetencestyrendePanel.ResumeLayout(False)
        Me.FunktionKompetencestyrendePanel.PerformLayout()
        Me.LigeEnsAlleDage.ResumeLayout(False)
        Me.LigeEnsAlleDage.PerformLayout()
        Me.UligePanel.ResumeLayout(False)
        Me.UligePanel.PerformLayout()
        Me.UligeEnsAlleDage.ResumeLayout(False)
        Me.TabPage14.ResumeLayout(False)
        Me.GB14.ResumeLayout(False)
        CType(Me.AutofordelRegelDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ForstFraGruppe.ResumeLayout(False)
        Me.ForstFraGruppe.PerformLayout()
        Me.Vagtkodebox.ResumeLayout(False)
        Me.Vagtkodebox.PerformLayout()
        CType(Me.NumericUpDown5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TidBox.ResumeLayout(False)
        Me.TidBox.PerformLayout()
        CType(Me.RegelTidTil2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RegelTidTil0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RegelTidFra2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RegelTidFra0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
