<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Telefonreadonlytxt
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Telefonreadonlytxt))
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.LokalGridView = New System.Windows.Forms.DataGridView()
        Me.PersonGridView = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FilToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LukToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TelefonNrToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.opdatere = New System.Windows.Forms.Button()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LokalGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PersonGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(254, 28)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(214, 20)
        Me.TextBox1.TabIndex = 0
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
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.GridColor = System.Drawing.SystemColors.ActiveBorder
        Me.DataGridView1.Location = New System.Drawing.Point(12, 53)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridView1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(419, 316)
        Me.DataGridView1.TabIndex = 37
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
        Me.LokalGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.LokalGridView.GridColor = System.Drawing.SystemColors.ActiveBorder
        Me.LokalGridView.Location = New System.Drawing.Point(437, 54)
        Me.LokalGridView.MultiSelect = False
        Me.LokalGridView.Name = "LokalGridView"
        Me.LokalGridView.ReadOnly = True
        Me.LokalGridView.RowHeadersVisible = False
        Me.LokalGridView.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.LokalGridView.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.LokalGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.LokalGridView.Size = New System.Drawing.Size(256, 316)
        Me.LokalGridView.TabIndex = 40
        '
        'PersonGridView
        '
        Me.PersonGridView.AllowUserToAddRows = False
        Me.PersonGridView.AllowUserToDeleteRows = False
        Me.PersonGridView.AllowUserToResizeRows = False
        Me.PersonGridView.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.PersonGridView.BackgroundColor = System.Drawing.SystemColors.ActiveBorder
        Me.PersonGridView.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.PersonGridView.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.PersonGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.PersonGridView.GridColor = System.Drawing.SystemColors.ActiveBorder
        Me.PersonGridView.Location = New System.Drawing.Point(12, 372)
        Me.PersonGridView.MultiSelect = False
        Me.PersonGridView.Name = "PersonGridView"
        Me.PersonGridView.ReadOnly = True
        Me.PersonGridView.RowHeadersVisible = False
        Me.PersonGridView.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.PersonGridView.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.PersonGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.PersonGridView.Size = New System.Drawing.Size(681, 175)
        Me.PersonGridView.TabIndex = 41
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(222, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 42
        Me.Label1.Text = "Søg:"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FilToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(705, 24)
        Me.MenuStrip1.TabIndex = 43
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FilToolStripMenuItem
        '
        Me.FilToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TelefonNrToolStripMenuItem, Me.LukToolStripMenuItem})
        Me.FilToolStripMenuItem.Name = "FilToolStripMenuItem"
        Me.FilToolStripMenuItem.Size = New System.Drawing.Size(29, 20)
        Me.FilToolStripMenuItem.Text = "Fil"
        '
        'LukToolStripMenuItem
        '
        Me.LukToolStripMenuItem.Name = "LukToolStripMenuItem"
        Me.LukToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.W), System.Windows.Forms.Keys)
        Me.LukToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.LukToolStripMenuItem.Text = "Luk"
        '
        'TelefonNrToolStripMenuItem
        '
        Me.TelefonNrToolStripMenuItem.Name = "TelefonNrToolStripMenuItem"
        Me.TelefonNrToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.TelefonNrToolStripMenuItem.Text = "Telefon nr."
        '
        'opdatere
        '
        Me.opdatere.Location = New System.Drawing.Point(26, 67)
        Me.opdatere.Name = "opdatere"
        Me.opdatere.Size = New System.Drawing.Size(75, 23)
        Me.opdatere.TabIndex = 44
        Me.opdatere.Text = "opdatere"
        Me.opdatere.UseVisualStyleBackColor = True
        '
        'Telefonreadtxt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(705, 559)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.opdatere)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PersonGridView)
        Me.Controls.Add(Me.LokalGridView)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Telefonreadtxt"
        Me.Text = "Telefon Bogen"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LokalGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PersonGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents LokalGridView As DataGridView
    Friend WithEvents PersonGridView As DataGridView
    Friend WithEvents Label1 As Label
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents FilToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LukToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TelefonNrToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents opdatere As Button
End Class
