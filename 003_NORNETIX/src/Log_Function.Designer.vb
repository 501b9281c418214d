<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Log_Function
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
        Me.MandagLabel = New System.Windows.Forms.CheckBox()
        Me.TirsdagLabel = New System.Windows.Forms.CheckBox()
        Me.OnsdagLabel = New System.Windows.Forms.CheckBox()
        Me.TorsdagLabel = New System.Windows.Forms.CheckBox()
        Me.FredagLabel = New System.Windows.Forms.CheckBox()
        Me.SondagLabel = New System.Windows.Forms.CheckBox()
        Me.LordagLabel = New System.Windows.Forms.CheckBox()
        Me.SogText = New System.Windows.Forms.TextBox()
        Me.ID = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Funktion = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(210, 12)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.Size = New System.Drawing.Size(646, 568)
        Me.DataGridView1.TabIndex = 0
        '
        'MandagLabel
        '
        Me.MandagLabel.AutoSize = True
        Me.MandagLabel.Checked = True
        Me.MandagLabel.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MandagLabel.Location = New System.Drawing.Point(12, 14)
        Me.MandagLabel.Name = "MandagLabel"
        Me.MandagLabel.Size = New System.Drawing.Size(65, 17)
        Me.MandagLabel.TabIndex = 1
        Me.MandagLabel.Text = "Mandag"
        Me.MandagLabel.UseVisualStyleBackColor = True
        '
        'TirsdagLabel
        '
        Me.TirsdagLabel.AutoSize = True
        Me.TirsdagLabel.Checked = True
        Me.TirsdagLabel.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TirsdagLabel.Location = New System.Drawing.Point(12, 37)
        Me.TirsdagLabel.Name = "TirsdagLabel"
        Me.TirsdagLabel.Size = New System.Drawing.Size(61, 17)
        Me.TirsdagLabel.TabIndex = 2
        Me.TirsdagLabel.Text = "Tirsdag"
        Me.TirsdagLabel.UseVisualStyleBackColor = True
        '
        'OnsdagLabel
        '
        Me.OnsdagLabel.AutoSize = True
        Me.OnsdagLabel.Checked = True
        Me.OnsdagLabel.CheckState = System.Windows.Forms.CheckState.Checked
        Me.OnsdagLabel.Location = New System.Drawing.Point(12, 60)
        Me.OnsdagLabel.Name = "OnsdagLabel"
        Me.OnsdagLabel.Size = New System.Drawing.Size(63, 17)
        Me.OnsdagLabel.TabIndex = 3
        Me.OnsdagLabel.Text = "Onsdag"
        Me.OnsdagLabel.UseVisualStyleBackColor = True
        '
        'TorsdagLabel
        '
        Me.TorsdagLabel.AutoSize = True
        Me.TorsdagLabel.Checked = True
        Me.TorsdagLabel.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TorsdagLabel.Location = New System.Drawing.Point(12, 83)
        Me.TorsdagLabel.Name = "TorsdagLabel"
        Me.TorsdagLabel.Size = New System.Drawing.Size(65, 17)
        Me.TorsdagLabel.TabIndex = 4
        Me.TorsdagLabel.Text = "Torsdag"
        Me.TorsdagLabel.UseVisualStyleBackColor = True
        '
        'FredagLabel
        '
        Me.FredagLabel.AutoSize = True
        Me.FredagLabel.Checked = True
        Me.FredagLabel.CheckState = System.Windows.Forms.CheckState.Checked
        Me.FredagLabel.Location = New System.Drawing.Point(12, 106)
        Me.FredagLabel.Name = "FredagLabel"
        Me.FredagLabel.Size = New System.Drawing.Size(59, 17)
        Me.FredagLabel.TabIndex = 5
        Me.FredagLabel.Text = "Fredag"
        Me.FredagLabel.UseVisualStyleBackColor = True
        '
        'SondagLabel
        '
        Me.SondagLabel.AutoSize = True
        Me.SondagLabel.Checked = True
        Me.SondagLabel.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SondagLabel.Location = New System.Drawing.Point(12, 152)
        Me.SondagLabel.Name = "SondagLabel"
        Me.SondagLabel.Size = New System.Drawing.Size(63, 17)
        Me.SondagLabel.TabIndex = 6
        Me.SondagLabel.Text = "Søndag"
        Me.SondagLabel.UseVisualStyleBackColor = True
        '
        'LordagLabel
        '
        Me.LordagLabel.AutoSize = True
        Me.LordagLabel.Checked = True
        Me.LordagLabel.CheckState = System.Windows.Forms.CheckState.Checked
        Me.LordagLabel.Location = New System.Drawing.Point(12, 129)
        Me.LordagLabel.Name = "LordagLabel"
        Me.LordagLabel.Size = New System.Drawing.Size(59, 17)
        Me.LordagLabel.TabIndex = 6
        Me.LordagLabel.Text = "Lørdag"
        Me.LordagLabel.UseVisualStyleBackColor = True
        '
        'SogText
        '
        Me.SogText.Location = New System.Drawing.Point(64, 181)
        Me.SogText.Name = "SogText"
        Me.SogText.Size = New System.Drawing.Size(100, 20)
        Me.SogText.TabIndex = 7
        '
        'ID
        '
        Me.ID.AutoSize = True
        Me.ID.Location = New System.Drawing.Point(37, 184)
        Me.ID.Name = "ID"
        Me.ID.Size = New System.Drawing.Size(21, 13)
        Me.ID.TabIndex = 8
        Me.ID.Text = "ID:"
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(64, 207)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox1.TabIndex = 9
        '
        'Funktion
        '
        Me.Funktion.AutoSize = True
        Me.Funktion.Location = New System.Drawing.Point(12, 210)
        Me.Funktion.Name = "Funktion"
        Me.Funktion.Size = New System.Drawing.Size(51, 13)
        Me.Funktion.TabIndex = 10
        Me.Funktion.Text = "Funktion:"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(76, 272)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 11
        Me.Button1.Text = "Søg"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(129, 41)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 12
        Me.Button2.Text = "Skjul "
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(129, 12)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 13
        Me.Button3.Text = "Vis alle log"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(76, 557)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(75, 23)
        Me.Button4.TabIndex = 14
        Me.Button4.Text = "Luk"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Log_Function
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(869, 592)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Funktion)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.ID)
        Me.Controls.Add(Me.SogText)
        Me.Controls.Add(Me.LordagLabel)
        Me.Controls.Add(Me.SondagLabel)
        Me.Controls.Add(Me.FredagLabel)
        Me.Controls.Add(Me.TorsdagLabel)
        Me.Controls.Add(Me.OnsdagLabel)
        Me.Controls.Add(Me.TirsdagLabel)
        Me.Controls.Add(Me.MandagLabel)
        Me.Controls.Add(Me.DataGridView1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Log_Function"
        Me.Text = "Log_Function"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents MandagLabel As CheckBox
    Friend WithEvents TirsdagLabel As CheckBox
    Friend WithEvents OnsdagLabel As CheckBox
    Friend WithEvents TorsdagLabel As CheckBox
    Friend WithEvents FredagLabel As CheckBox
    Friend WithEvents SondagLabel As CheckBox
    Friend WithEvents LordagLabel As CheckBox
    Friend WithEvents SogText As TextBox
    Friend WithEvents ID As Label
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Funktion As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents Button4 As Button
End Class
