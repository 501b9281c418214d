<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NormPerioderV2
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
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.NewText = New System.Windows.Forms.Label()
        Me.CancelSingle = New System.Windows.Forms.Button()
        Me.SaveSingle = New System.Windows.Forms.Button()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.CancelAll = New System.Windows.Forms.Button()
        Me.AddName = New System.Windows.Forms.Button()
        Me.DelName = New System.Windows.Forms.Button()
        Me.DelPeriod = New System.Windows.Forms.Button()
        Me.AddPeriod = New System.Windows.Forms.Button()
        Me.NormGruppe = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.NormNameTextbox = New System.Windows.Forms.TextBox()
        Me.CancelGruppeNavn = New System.Windows.Forms.Button()
        Me.SaveNormGruppeNavn = New System.Windows.Forms.Button()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(12, 31)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(178, 241)
        Me.DataGridView1.TabIndex = 0
        '
        'DataGridView2
        '
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToDeleteRows = False
        Me.DataGridView2.AllowUserToResizeColumns = False
        Me.DataGridView2.AllowUserToResizeRows = False
        Me.DataGridView2.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Location = New System.Drawing.Point(227, 31)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.ReadOnly = True
        Me.DataGridView2.RowHeadersVisible = False
        Me.DataGridView2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView2.Size = New System.Drawing.Size(264, 241)
        Me.DataGridView2.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.NewText)
        Me.Panel1.Controls.Add(Me.CancelSingle)
        Me.Panel1.Controls.Add(Me.SaveSingle)
        Me.Panel1.Controls.Add(Me.NumericUpDown1)
        Me.Panel1.Controls.Add(Me.DateTimePicker2)
        Me.Panel1.Controls.Add(Me.DateTimePicker1)
        Me.Panel1.Location = New System.Drawing.Point(270, 280)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(230, 158)
        Me.Panel1.TabIndex = 2
        Me.Panel1.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(160, 58)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Uger:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(5, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(21, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Til:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Fra:"
        '
        'NewText
        '
        Me.NewText.AutoSize = True
        Me.NewText.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.NewText.ForeColor = System.Drawing.SystemColors.Control
        Me.NewText.Location = New System.Drawing.Point(5, 4)
        Me.NewText.Name = "NewText"
        Me.NewText.Size = New System.Drawing.Size(85, 13)
        Me.NewText.TabIndex = 6
        Me.NewText.Text = "Opret ny periode"
        '
        'CancelSingle
        '
        Me.CancelSingle.Location = New System.Drawing.Point(128, 126)
        Me.CancelSingle.Name = "CancelSingle"
        Me.CancelSingle.Size = New System.Drawing.Size(75, 23)
        Me.CancelSingle.TabIndex = 5
        Me.CancelSingle.Text = "Cancel"
        Me.CancelSingle.UseVisualStyleBackColor = True
        '
        'SaveSingle
        '
        Me.SaveSingle.Location = New System.Drawing.Point(38, 126)
        Me.SaveSingle.Name = "SaveSingle"
        Me.SaveSingle.Size = New System.Drawing.Size(75, 23)
        Me.SaveSingle.TabIndex = 4
        Me.SaveSingle.Text = "Gem"
        Me.SaveSingle.UseVisualStyleBackColor = True
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(8, 96)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {53, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(46, 20)
        Me.NumericUpDown1.TabIndex = 2
        Me.NumericUpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.Location = New System.Drawing.Point(6, 71)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Size = New System.Drawing.Size(148, 20)
        Me.DateTimePicker2.TabIndex = 1
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Location = New System.Drawing.Point(8, 34)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(148, 20)
        Me.DateTimePicker1.TabIndex = 0
        '
        'CancelAll
        '
        Me.CancelAll.Location = New System.Drawing.Point(225, 615)
        Me.CancelAll.Name = "CancelAll"
        Me.CancelAll.Size = New System.Drawing.Size(75, 23)
        Me.CancelAll.TabIndex = 3
        Me.CancelAll.Text = "Luk"
        Me.CancelAll.UseVisualStyleBackColor = True
        '
        'AddName
        '
        Me.AddName.Location = New System.Drawing.Point(191, 30)
        Me.AddName.Name = "AddName"
        Me.AddName.Size = New System.Drawing.Size(18, 23)
        Me.AddName.TabIndex = 4
        Me.AddName.Text = "+"
        Me.AddName.UseVisualStyleBackColor = True
        '
        'DelName
        '
        Me.DelName.Location = New System.Drawing.Point(191, 59)
        Me.DelName.Name = "DelName"
        Me.DelName.Size = New System.Drawing.Size(18, 23)
        Me.DelName.TabIndex = 5
        Me.DelName.Text = "-"
        Me.DelName.UseVisualStyleBackColor = True
        '
        'DelPeriod
        '
        Me.DelPeriod.Enabled = False
        Me.DelPeriod.Location = New System.Drawing.Point(492, 59)
        Me.DelPeriod.Name = "DelPeriod"
        Me.DelPeriod.Size = New System.Drawing.Size(18, 23)
        Me.DelPeriod.TabIndex = 7
        Me.DelPeriod.Text = "-"
        Me.DelPeriod.UseVisualStyleBackColor = True
        '
        'AddPeriod
        '
        Me.AddPeriod.Enabled = False
        Me.AddPeriod.Location = New System.Drawing.Point(492, 30)
        Me.AddPeriod.Name = "AddPeriod"
        Me.AddPeriod.Size = New System.Drawing.Size(18, 23)
        Me.AddPeriod.TabIndex = 6
        Me.AddPeriod.Text = "+"
        Me.AddPeriod.UseVisualStyleBackColor = True
        '
        'NormGruppe
        '
        Me.NormGruppe.AutoSize = True
        Me.NormGruppe.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NormGruppe.Location = New System.Drawing.Point(297, 10)
        Me.NormGruppe.Name = "NormGruppe"
        Me.NormGruppe.Size = New System.Drawing.Size(95, 18)
        Me.NormGruppe.TabIndex = 8
        Me.NormGruppe.Text = "NormGruppe"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.NormNameTextbox)
        Me.Panel2.Controls.Add(Me.CancelGruppeNavn)
        Me.Panel2.Controls.Add(Me.SaveNormGruppeNavn)
        Me.Panel2.Location = New System.Drawing.Point(8, 279)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(177, 76)
        Me.Panel2.TabIndex = 9
        Me.Panel2.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 5)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(92, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Normgruppe navn"
        '
        'NormNameTextbox
        '
        Me.NormNameTextbox.Location = New System.Drawing.Point(13, 21)
        Me.NormNameTextbox.Name = "NormNameTextbox"
        Me.NormNameTextbox.Size = New System.Drawing.Size(151, 20)
        Me.NormNameTextbox.TabIndex = 8
        '
        'CancelGruppeNavn
        '
        Me.CancelGruppeNavn.Location = New System.Drawing.Point(93, 47)
        Me.CancelGruppeNavn.Name = "CancelGruppeNavn"
        Me.CancelGruppeNavn.Size = New System.Drawing.Size(75, 23)
        Me.CancelGruppeNavn.TabIndex = 7
        Me.CancelGruppeNavn.Text = "Cancel"
        Me.CancelGruppeNavn.UseVisualStyleBackColor = True
        '
        'SaveNormGruppeNavn
        '
        Me.SaveNormGruppeNavn.Location = New System.Drawing.Point(13, 47)
        Me.SaveNormGruppeNavn.Name = "SaveNormGruppeNavn"
        Me.SaveNormGruppeNavn.Size = New System.Drawing.Size(75, 23)
        Me.SaveNormGruppeNavn.TabIndex = 6
        Me.SaveNormGruppeNavn.Text = "Gem"
        Me.SaveNormGruppeNavn.UseVisualStyleBackColor = True
        '
        'NormPerioderV2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(880, 650)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.NormGruppe)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.DelPeriod)
        Me.Controls.Add(Me.AddPeriod)
        Me.Controls.Add(Me.DelName)
        Me.Controls.Add(Me.AddName)
        Me.Controls.Add(Me.CancelAll)
        Me.Controls.Add(Me.DataGridView2)
        Me.Controls.Add(Me.DataGridView1)
        Me.Name = "NormPerioderV2"
        Me.Text = "NormPerioderV2"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents DataGridView2 As DataGridView
    Friend WithEvents Panel1 As Panel
    Friend WithEvents CancelAll As Button
    Friend WithEvents CancelSingle As Button
    Friend WithEvents SaveSingle As Button
    Friend WithEvents NumericUpDown1 As NumericUpDown
    Friend WithEvents DateTimePicker2 As DateTimePicker
    Friend WithEvents DateTimePicker1 As DateTimePicker
    Friend WithEvents AddName As Button
    Friend WithEvents DelName As Button
    Friend WithEvents DelPeriod As Button
    Friend WithEvents AddPeriod As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents NewText As Label
    Friend WithEvents NormGruppe As Label
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Label4 As Label
    Friend WithEvents NormNameTextbox As TextBox
    Friend WithEvents CancelGruppeNavn As Button
    Friend WithEvents SaveNormGruppeNavn As Button
End Class
