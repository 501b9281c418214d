<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Vagtsedler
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Vagtdgv = New System.Windows.Forms.DataGridView()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FilToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LukToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Sogalle = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.SogAfviste = New System.Windows.Forms.RadioButton()
        Me.Sogikkegodkendte = New System.Windows.Forms.RadioButton()
        Me.Soggodkendte = New System.Windows.Forms.RadioButton()
        Me.Alle = New System.Windows.Forms.RadioButton()
        Me.Fraogtil = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Slet_Knap = New System.Windows.Forms.Button()
        Me.ButtonAfvis = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        CType(Me.Vagtdgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Vagtdgv
        '
        Me.Vagtdgv.AllowUserToAddRows = False
        Me.Vagtdgv.AllowUserToDeleteRows = False
        Me.Vagtdgv.AllowUserToResizeColumns = False
        Me.Vagtdgv.AllowUserToResizeRows = False
        Me.Vagtdgv.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Vagtdgv.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.Vagtdgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Vagtdgv.DefaultCellStyle = DataGridViewCellStyle2
        Me.Vagtdgv.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.Vagtdgv.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Vagtdgv.Location = New System.Drawing.Point(16, 98)
        Me.Vagtdgv.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Vagtdgv.Name = "Vagtdgv"
        Me.Vagtdgv.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Vagtdgv.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.Vagtdgv.RowHeadersVisible = False
        Me.Vagtdgv.RowHeadersWidth = 62
        Me.Vagtdgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Vagtdgv.Size = New System.Drawing.Size(963, 404)
        Me.Vagtdgv.TabIndex = 32
        '
        'MenuStrip1
        '
        Me.MenuStrip1.GripMargin = New System.Windows.Forms.Padding(2, 2, 0, 2)
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FilToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(8, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(995, 33)
        Me.MenuStrip1.TabIndex = 33
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FilToolStripMenuItem
        '
        Me.FilToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintToolStripMenuItem, Me.LukToolStripMenuItem})
        Me.FilToolStripMenuItem.Name = "FilToolStripMenuItem"
        Me.FilToolStripMenuItem.Size = New System.Drawing.Size(45, 29)
        Me.FilToolStripMenuItem.Text = "Fil"
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(209, 34)
        Me.PrintToolStripMenuItem.Text = "Print..."
        '
        'LukToolStripMenuItem
        '
        Me.LukToolStripMenuItem.Name = "LukToolStripMenuItem"
        Me.LukToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.W), System.Windows.Forms.Keys)
        Me.LukToolStripMenuItem.Size = New System.Drawing.Size(209, 34)
        Me.LukToolStripMenuItem.Text = "Luk"
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Location = New System.Drawing.Point(45, 14)
        Me.DateTimePicker1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(180, 22)
        Me.DateTimePicker1.TabIndex = 34
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.Location = New System.Drawing.Point(285, 14)
        Me.DateTimePicker2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Size = New System.Drawing.Size(172, 22)
        Me.DateTimePicker2.TabIndex = 35
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 18)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(28, 16)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "Fra"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(253, 18)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 16)
        Me.Label2.TabIndex = 37
        Me.Label2.Text = "Til"
        '
        'Sogalle
        '
        Me.Sogalle.AutoSize = True
        Me.Sogalle.Location = New System.Drawing.Point(8, 9)
        Me.Sogalle.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Sogalle.Name = "Sogalle"
        Me.Sogalle.Size = New System.Drawing.Size(56, 20)
        Me.Sogalle.TabIndex = 38
        Me.Sogalle.Text = "Alle"
        Me.Sogalle.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.SogAfviste)
        Me.GroupBox1.Controls.Add(Me.Sogikkegodkendte)
        Me.GroupBox1.Controls.Add(Me.Soggodkendte)
        Me.GroupBox1.Controls.Add(Me.Sogalle)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(467, 6)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(361, 36)
        Me.GroupBox1.TabIndex = 39
        Me.GroupBox1.TabStop = False
        '
        'SogAfviste
        '
        Me.SogAfviste.AutoSize = True
        Me.SogAfviste.Location = New System.Drawing.Point(279, 9)
        Me.SogAfviste.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SogAfviste.Name = "SogAfviste"
        Me.SogAfviste.Size = New System.Drawing.Size(73, 20)
        Me.SogAfviste.TabIndex = 41
        Me.SogAfviste.Text = "Afviste"
        Me.SogAfviste.UseVisualStyleBackColor = True
        '
        'Sogikkegodkendte
        '
        Me.Sogikkegodkendte.AutoSize = True
        Me.Sogikkegodkendte.Location = New System.Drawing.Point(184, 9)
        Me.Sogikkegodkendte.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Sogikkegodkendte.Name = "Sogikkegodkendte"
        Me.Sogikkegodkendte.Size = New System.Drawing.Size(82, 20)
        Me.Sogikkegodkendte.TabIndex = 40
        Me.Sogikkegodkendte.Text = "Afventer"
        Me.Sogikkegodkendte.UseVisualStyleBackColor = True
        '
        'Soggodkendte
        '
        Me.Soggodkendte.AutoSize = True
        Me.Soggodkendte.Location = New System.Drawing.Point(73, 9)
        Me.Soggodkendte.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Soggodkendte.Name = "Soggodkendte"
        Me.Soggodkendte.Size = New System.Drawing.Size(100, 20)
        Me.Soggodkendte.TabIndex = 39
        Me.Soggodkendte.Text = "Godkendte"
        Me.Soggodkendte.UseVisualStyleBackColor = True
        '
        'Alle
        '
        Me.Alle.AutoSize = True
        Me.Alle.Location = New System.Drawing.Point(16, 34)
        Me.Alle.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Alle.Name = "Alle"
        Me.Alle.Size = New System.Drawing.Size(172, 20)
        Me.Alle.TabIndex = 40
        Me.Alle.Text = "Vis alle til godkendelse"
        Me.Alle.UseVisualStyleBackColor = True
        '
        'Fraogtil
        '
        Me.Fraogtil.AutoSize = True
        Me.Fraogtil.Location = New System.Drawing.Point(16, 66)
        Me.Fraogtil.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Fraogtil.Name = "Fraogtil"
        Me.Fraogtil.Size = New System.Drawing.Size(21, 20)
        Me.Fraogtil.TabIndex = 41
        Me.Fraogtil.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.DateTimePicker1)
        Me.GroupBox2.Controls.Add(Me.DateTimePicker2)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.GroupBox1)
        Me.GroupBox2.Enabled = False
        Me.GroupBox2.Location = New System.Drawing.Point(43, 46)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox2.Size = New System.Drawing.Size(840, 44)
        Me.GroupBox2.TabIndex = 42
        Me.GroupBox2.TabStop = False
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(285, 34)
        Me.CheckBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(139, 21)
        Me.CheckBox1.TabIndex = 40
        Me.CheckBox1.Text = "Sorter efter navne"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Slet_Knap
        '
        Me.Slet_Knap.Location = New System.Drawing.Point(134, 510)
        Me.Slet_Knap.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Slet_Knap.Name = "Slet_Knap"
        Me.Slet_Knap.Size = New System.Drawing.Size(133, 28)
        Me.Slet_Knap.TabIndex = 43
        Me.Slet_Knap.Text = "Godkend alle"
        Me.Slet_Knap.UseVisualStyleBackColor = True
        '
        'ButtonAfvis
        '
        Me.ButtonAfvis.Location = New System.Drawing.Point(845, 508)
        Me.ButtonAfvis.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ButtonAfvis.Name = "ButtonAfvis"
        Me.ButtonAfvis.Size = New System.Drawing.Size(133, 28)
        Me.ButtonAfvis.TabIndex = 44
        Me.ButtonAfvis.Text = "Afvis aktuelle"
        Me.ButtonAfvis.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(12, 510)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(100, 28)
        Me.Button2.TabIndex = 46
        Me.Button2.Text = "Opdater"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Vagtsedler
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(995, 562)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.ButtonAfvis)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Slet_Knap)
        Me.Controls.Add(Me.Fraogtil)
        Me.Controls.Add(Me.Alle)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.Vagtdgv)
        Me.Controls.Add(Me.GroupBox2)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "Vagtsedler"
        Me.Text = "Vagtsedler"
        CType(Me.Vagtdgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Vagtdgv As System.Windows.Forms.DataGridView
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FilToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LukToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Sogalle As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Sogikkegodkendte As System.Windows.Forms.RadioButton
    Friend WithEvents Soggodkendte As System.Windows.Forms.RadioButton
    Friend WithEvents Alle As System.Windows.Forms.RadioButton
    Friend WithEvents Fraogtil As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Slet_Knap As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents SogAfviste As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonAfvis As Button
    Friend WithEvents Button2 As Button
End Class
