<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintOptions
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
        Me.Man = New System.Windows.Forms.CheckBox()
        Me.Tir = New System.Windows.Forms.CheckBox()
        Me.Ons = New System.Windows.Forms.CheckBox()
        Me.Tors = New System.Windows.Forms.CheckBox()
        Me.Fre = New System.Windows.Forms.CheckBox()
        Me.Lor = New System.Windows.Forms.CheckBox()
        Me.Son = New System.Windows.Forms.CheckBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.A3 = New System.Windows.Forms.RadioButton()
        Me.A4 = New System.Windows.Forms.RadioButton()
        Me.NormCheckbox = New System.Windows.Forms.CheckBox()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Man
        '
        Me.Man.AutoSize = True
        Me.Man.Location = New System.Drawing.Point(152, 18)
        Me.Man.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Man.Name = "Man"
        Me.Man.Size = New System.Drawing.Size(93, 24)
        Me.Man.TabIndex = 0
        Me.Man.Text = "Mandag"
        Me.Man.UseVisualStyleBackColor = True
        '
        'Tir
        '
        Me.Tir.AutoSize = True
        Me.Tir.Location = New System.Drawing.Point(152, 54)
        Me.Tir.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tir.Name = "Tir"
        Me.Tir.Size = New System.Drawing.Size(87, 24)
        Me.Tir.TabIndex = 1
        Me.Tir.Text = "Tirsdag"
        Me.Tir.UseVisualStyleBackColor = True
        '
        'Ons
        '
        Me.Ons.AutoSize = True
        Me.Ons.Location = New System.Drawing.Point(152, 89)
        Me.Ons.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Ons.Name = "Ons"
        Me.Ons.Size = New System.Drawing.Size(91, 24)
        Me.Ons.TabIndex = 2
        Me.Ons.Text = "Onsdag"
        Me.Ons.UseVisualStyleBackColor = True
        '
        'Tors
        '
        Me.Tors.AutoSize = True
        Me.Tors.Location = New System.Drawing.Point(152, 125)
        Me.Tors.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tors.Name = "Tors"
        Me.Tors.Size = New System.Drawing.Size(93, 24)
        Me.Tors.TabIndex = 3
        Me.Tors.Text = "Torsdag"
        Me.Tors.UseVisualStyleBackColor = True
        '
        'Fre
        '
        Me.Fre.AutoSize = True
        Me.Fre.Location = New System.Drawing.Point(152, 160)
        Me.Fre.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Fre.Name = "Fre"
        Me.Fre.Size = New System.Drawing.Size(86, 24)
        Me.Fre.TabIndex = 4
        Me.Fre.Text = "Fredag"
        Me.Fre.UseVisualStyleBackColor = True
        '
        'Lor
        '
        Me.Lor.AutoSize = True
        Me.Lor.Location = New System.Drawing.Point(152, 195)
        Me.Lor.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Lor.Name = "Lor"
        Me.Lor.Size = New System.Drawing.Size(85, 24)
        Me.Lor.TabIndex = 5
        Me.Lor.Text = "Lørdag"
        Me.Lor.UseVisualStyleBackColor = True
        '
        'Son
        '
        Me.Son.AutoSize = True
        Me.Son.Location = New System.Drawing.Point(152, 231)
        Me.Son.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Son.Name = "Son"
        Me.Son.Size = New System.Drawing.Size(91, 24)
        Me.Son.TabIndex = 6
        Me.Son.Text = "Søndag"
        Me.Son.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(105, 360)
        Me.RadioButton1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(104, 24)
        Me.RadioButton1.TabIndex = 7
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Landskab"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(222, 360)
        Me.RadioButton2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(88, 24)
        Me.RadioButton2.TabIndex = 8
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "Portræt"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(60, 428)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(112, 35)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "Ok"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(182, 428)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(112, 35)
        Me.Button2.TabIndex = 10
        Me.Button2.Text = "Afbryd"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(182, 277)
        Me.NumericUpDown1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {26, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(81, 26)
        Me.NumericUpDown1.TabIndex = 11
        Me.NumericUpDown1.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(147, 280)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 20)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Str:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(44, 320)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(126, 20)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Min. pixel/række:"
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(182, 317)
        Me.NumericUpDown2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown2.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.NumericUpDown2.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(81, 26)
        Me.NumericUpDown2.TabIndex = 13
        Me.NumericUpDown2.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.A3)
        Me.GroupBox1.Controls.Add(Me.A4)
        Me.GroupBox1.Location = New System.Drawing.Point(272, 265)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Size = New System.Drawing.Size(105, 85)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        '
        'A3
        '
        Me.A3.AutoSize = True
        Me.A3.Location = New System.Drawing.Point(9, 49)
        Me.A3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.A3.Name = "A3"
        Me.A3.Size = New System.Drawing.Size(54, 24)
        Me.A3.TabIndex = 9
        Me.A3.Text = "A3"
        Me.A3.UseVisualStyleBackColor = True
        '
        'A4
        '
        Me.A4.AutoSize = True
        Me.A4.Checked = True
        Me.A4.Location = New System.Drawing.Point(9, 15)
        Me.A4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.A4.Name = "A4"
        Me.A4.Size = New System.Drawing.Size(54, 24)
        Me.A4.TabIndex = 8
        Me.A4.TabStop = True
        Me.A4.Text = "A4"
        Me.A4.UseVisualStyleBackColor = True
        '
        'NormCheckbox
        '
        Me.NormCheckbox.AutoSize = True
        Me.NormCheckbox.Location = New System.Drawing.Point(138, 392)
        Me.NormCheckbox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NormCheckbox.Name = "NormCheckbox"
        Me.NormCheckbox.Size = New System.Drawing.Size(141, 24)
        Me.NormCheckbox.TabIndex = 16
        Me.NormCheckbox.Text = "Med normtimer"
        Me.NormCheckbox.UseVisualStyleBackColor = True
        '
        'PrintOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(376, 485)
        Me.Controls.Add(Me.NormCheckbox)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.NumericUpDown2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.NumericUpDown1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.Son)
        Me.Controls.Add(Me.Lor)
        Me.Controls.Add(Me.Fre)
        Me.Controls.Add(Me.Tors)
        Me.Controls.Add(Me.Ons)
        Me.Controls.Add(Me.Tir)
        Me.Controls.Add(Me.Man)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "PrintOptions"
        Me.Text = "PrintOptions"
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Man As CheckBox
    Friend WithEvents Tir As CheckBox
    Friend WithEvents Ons As CheckBox
    Friend WithEvents Tors As CheckBox
    Friend WithEvents Fre As CheckBox
    Friend WithEvents Lor As CheckBox
    Friend WithEvents Son As CheckBox
    Friend WithEvents RadioButton1 As RadioButton
    Friend WithEvents RadioButton2 As RadioButton
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents NumericUpDown1 As NumericUpDown
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents NumericUpDown2 As NumericUpDown
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents A3 As RadioButton
    Friend WithEvents A4 As RadioButton
    Friend WithEvents NormCheckbox As CheckBox
End Class
