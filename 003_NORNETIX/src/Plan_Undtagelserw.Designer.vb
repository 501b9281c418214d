<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Plan_Undtagelserw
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
        Me.Gem = New System.Windows.Forms.Button()
        Me.Glstart = New System.Windows.Forms.TextBox()
        Me.Navn = New System.Windows.Forms.ComboBox()
        Me.Glslut = New System.Windows.Forms.TextBox()
        Me.Glkode = New System.Windows.Forms.TextBox()
        Me.Nykode = New System.Windows.Forms.TextBox()
        Me.Nyslut = New System.Windows.Forms.TextBox()
        Me.Nystart = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Kommentar = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.DateTimePickerStart = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePickerSlut = New System.Windows.Forms.DateTimePicker()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Id1 = New System.Windows.Forms.TextBox()
        Me.Cancel = New System.Windows.Forms.Button()
        Me.Slet = New System.Windows.Forms.Button()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.DataGridView1.Location = New System.Drawing.Point(13, 13)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(795, 174)
        Me.DataGridView1.TabIndex = 0
        '
        'Gem
        '
        Me.Gem.Location = New System.Drawing.Point(278, 352)
        Me.Gem.Name = "Gem"
        Me.Gem.Size = New System.Drawing.Size(75, 23)
        Me.Gem.TabIndex = 1
        Me.Gem.Text = "Gem"
        Me.Gem.UseVisualStyleBackColor = True
        '
        'Glstart
        '
        Me.Glstart.Location = New System.Drawing.Point(263, 262)
        Me.Glstart.Name = "Glstart"
        Me.Glstart.Size = New System.Drawing.Size(72, 20)
        Me.Glstart.TabIndex = 2
        '
        'Navn
        '
        Me.Navn.FormattingEnabled = True
        Me.Navn.Location = New System.Drawing.Point(72, 207)
        Me.Navn.Name = "Navn"
        Me.Navn.Size = New System.Drawing.Size(124, 21)
        Me.Navn.TabIndex = 3
        '
        'Glslut
        '
        Me.Glslut.Location = New System.Drawing.Point(358, 262)
        Me.Glslut.Name = "Glslut"
        Me.Glslut.Size = New System.Drawing.Size(72, 20)
        Me.Glslut.TabIndex = 4
        '
        'Glkode
        '
        Me.Glkode.Location = New System.Drawing.Point(448, 262)
        Me.Glkode.Name = "Glkode"
        Me.Glkode.Size = New System.Drawing.Size(72, 20)
        Me.Glkode.TabIndex = 5
        '
        'Nykode
        '
        Me.Nykode.Location = New System.Drawing.Point(448, 300)
        Me.Nykode.Name = "Nykode"
        Me.Nykode.Size = New System.Drawing.Size(72, 20)
        Me.Nykode.TabIndex = 8
        '
        'Nyslut
        '
        Me.Nyslut.Location = New System.Drawing.Point(358, 300)
        Me.Nyslut.Name = "Nyslut"
        Me.Nyslut.Size = New System.Drawing.Size(72, 20)
        Me.Nyslut.TabIndex = 7
        '
        'Nystart
        '
        Me.Nystart.Location = New System.Drawing.Point(263, 300)
        Me.Nystart.Name = "Nystart"
        Me.Nystart.Size = New System.Drawing.Size(72, 20)
        Me.Nystart.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(260, 246)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(22, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Fra"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(260, 285)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(22, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Fra"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(355, 246)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(18, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Til"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(355, 285)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(18, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Til"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(445, 246)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(32, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Kode"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(445, 285)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(32, 13)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Kode"
        '
        'Kommentar
        '
        Me.Kommentar.Location = New System.Drawing.Point(536, 262)
        Me.Kommentar.Multiline = True
        Me.Kommentar.Name = "Kommentar"
        Me.Kommentar.Size = New System.Drawing.Size(213, 58)
        Me.Kommentar.TabIndex = 15
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(533, 246)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(60, 13)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "Kommentar"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(68, 303)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(192, 13)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "Ovenstående kodning skal erstattes af:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(71, 192)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(33, 13)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "Navn"
        '
        'DateTimePickerStart
        '
        Me.DateTimePickerStart.Location = New System.Drawing.Point(300, 208)
        Me.DateTimePickerStart.Name = "DateTimePickerStart"
        Me.DateTimePickerStart.Size = New System.Drawing.Size(200, 20)
        Me.DateTimePickerStart.TabIndex = 19
        '
        'DateTimePickerSlut
        '
        Me.DateTimePickerSlut.Location = New System.Drawing.Point(549, 208)
        Me.DateTimePickerSlut.Name = "DateTimePickerSlut"
        Me.DateTimePickerSlut.Size = New System.Drawing.Size(200, 20)
        Me.DateTimePickerSlut.TabIndex = 20
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(297, 192)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(29, 13)
        Me.Label10.TabIndex = 21
        Me.Label10.Text = "Start"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(546, 192)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(25, 13)
        Me.Label11.TabIndex = 22
        Me.Label11.Text = "Slut"
        '
        'Id1
        '
        Me.Id1.Location = New System.Drawing.Point(72, 234)
        Me.Id1.Name = "Id1"
        Me.Id1.Size = New System.Drawing.Size(72, 20)
        Me.Id1.TabIndex = 23
        Me.Id1.Visible = False
        '
        'Cancel
        '
        Me.Cancel.Enabled = False
        Me.Cancel.Location = New System.Drawing.Point(370, 352)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(75, 23)
        Me.Cancel.TabIndex = 24
        Me.Cancel.Text = "Cancel"
        Me.Cancel.UseVisualStyleBackColor = True
        '
        'Slet
        '
        Me.Slet.Enabled = False
        Me.Slet.Location = New System.Drawing.Point(464, 352)
        Me.Slet.Name = "Slet"
        Me.Slet.Size = New System.Drawing.Size(75, 23)
        Me.Slet.TabIndex = 25
        Me.Slet.Text = "Slet"
        Me.Slet.UseVisualStyleBackColor = True
        '
        'Plan_Undtagelserw
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(820, 385)
        Me.Controls.Add(Me.Slet)
        Me.Controls.Add(Me.Cancel)
        Me.Controls.Add(Me.Id1)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.DateTimePickerSlut)
        Me.Controls.Add(Me.DateTimePickerStart)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Kommentar)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Nykode)
        Me.Controls.Add(Me.Nyslut)
        Me.Controls.Add(Me.Nystart)
        Me.Controls.Add(Me.Glkode)
        Me.Controls.Add(Me.Glslut)
        Me.Controls.Add(Me.Navn)
        Me.Controls.Add(Me.Glstart)
        Me.Controls.Add(Me.Gem)
        Me.Controls.Add(Me.DataGridView1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Plan_Undtagelser"
        Me.Text = "Undtagelser"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents Gem As Button
    Friend WithEvents Glstart As TextBox
    Friend WithEvents Navn As ComboBox
    Friend WithEvents Glslut As TextBox
    Friend WithEvents Glkode As TextBox
    Friend WithEvents Nykode As TextBox
    Friend WithEvents Nyslut As TextBox
    Friend WithEvents Nystart As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Kommentar As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents DateTimePickerStart As DateTimePicker
    Friend WithEvents DateTimePickerSlut As DateTimePicker
    Friend WithEvents Label10 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Id1 As TextBox
    Friend WithEvents Cancel As Button
    Friend WithEvents Slet As Button
End Class
