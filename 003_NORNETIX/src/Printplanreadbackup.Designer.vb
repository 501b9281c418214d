<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Printplanreadbackup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Printplanreadbackup))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Søndag = New System.Windows.Forms.CheckBox()
        Me.Lørdag = New System.Windows.Forms.CheckBox()
        Me.Fredag = New System.Windows.Forms.CheckBox()
        Me.Torsdag = New System.Windows.Forms.CheckBox()
        Me.Onsdag = New System.Windows.Forms.CheckBox()
        Me.Tirsdag = New System.Windows.Forms.CheckBox()
        Me.Mandag = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Portrait = New System.Windows.Forms.RadioButton()
        Me.Landscape = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Tekststr = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox1.SuspendLayout()
        CType(Me.Tekststr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(26, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(141, 13)
        Me.Label1.TabIndex = 39
        Me.Label1.Text = "Hvilke dage skal printes ud?"
        '
        'Søndag
        '
        Me.Søndag.AutoSize = True
        Me.Søndag.Location = New System.Drawing.Point(66, 192)
        Me.Søndag.Name = "Søndag"
        Me.Søndag.Size = New System.Drawing.Size(63, 17)
        Me.Søndag.TabIndex = 38
        Me.Søndag.Text = "Søndag"
        Me.Søndag.UseVisualStyleBackColor = True
        '
        'Lørdag
        '
        Me.Lørdag.AutoSize = True
        Me.Lørdag.Location = New System.Drawing.Point(66, 169)
        Me.Lørdag.Name = "Lørdag"
        Me.Lørdag.Size = New System.Drawing.Size(59, 17)
        Me.Lørdag.TabIndex = 37
        Me.Lørdag.Text = "Lørdag"
        Me.Lørdag.UseVisualStyleBackColor = True
        '
        'Fredag
        '
        Me.Fredag.AutoSize = True
        Me.Fredag.Checked = True
        Me.Fredag.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Fredag.Location = New System.Drawing.Point(66, 146)
        Me.Fredag.Name = "Fredag"
        Me.Fredag.Size = New System.Drawing.Size(59, 17)
        Me.Fredag.TabIndex = 36
        Me.Fredag.Text = "Fredag"
        Me.Fredag.UseVisualStyleBackColor = True
        '
        'Torsdag
        '
        Me.Torsdag.AutoSize = True
        Me.Torsdag.Checked = True
        Me.Torsdag.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Torsdag.Location = New System.Drawing.Point(66, 122)
        Me.Torsdag.Name = "Torsdag"
        Me.Torsdag.Size = New System.Drawing.Size(65, 17)
        Me.Torsdag.TabIndex = 35
        Me.Torsdag.Text = "Torsdag"
        Me.Torsdag.UseVisualStyleBackColor = True
        '
        'Onsdag
        '
        Me.Onsdag.AutoSize = True
        Me.Onsdag.Checked = True
        Me.Onsdag.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Onsdag.Location = New System.Drawing.Point(66, 99)
        Me.Onsdag.Name = "Onsdag"
        Me.Onsdag.Size = New System.Drawing.Size(63, 17)
        Me.Onsdag.TabIndex = 34
        Me.Onsdag.Text = "Onsdag"
        Me.Onsdag.UseVisualStyleBackColor = True
        '
        'Tirsdag
        '
        Me.Tirsdag.AutoSize = True
        Me.Tirsdag.Checked = True
        Me.Tirsdag.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Tirsdag.Location = New System.Drawing.Point(66, 76)
        Me.Tirsdag.Name = "Tirsdag"
        Me.Tirsdag.Size = New System.Drawing.Size(61, 17)
        Me.Tirsdag.TabIndex = 33
        Me.Tirsdag.Text = "Tirsdag"
        Me.Tirsdag.UseVisualStyleBackColor = True
        '
        'Mandag
        '
        Me.Mandag.AutoSize = True
        Me.Mandag.Checked = True
        Me.Mandag.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Mandag.Location = New System.Drawing.Point(66, 53)
        Me.Mandag.Name = "Mandag"
        Me.Mandag.Size = New System.Drawing.Size(65, 17)
        Me.Mandag.TabIndex = 32
        Me.Mandag.Text = "Mandag"
        Me.Mandag.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOK.Location = New System.Drawing.Point(66, 301)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOK.Size = New System.Drawing.Size(56, 25)
        Me.btnOK.TabIndex = 30
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Tekststr)
        Me.GroupBox1.Controls.Add(Me.Portrait)
        Me.GroupBox1.Controls.Add(Me.Landscape)
        Me.GroupBox1.Location = New System.Drawing.Point(21, 215)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(155, 80)
        Me.GroupBox1.TabIndex = 45
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Printer settings"
        '
        'Portrait
        '
        Me.Portrait.AutoSize = True
        Me.Portrait.Checked = True
        Me.Portrait.Location = New System.Drawing.Point(6, 19)
        Me.Portrait.Name = "Portrait"
        Me.Portrait.Size = New System.Drawing.Size(58, 17)
        Me.Portrait.TabIndex = 43
        Me.Portrait.TabStop = True
        Me.Portrait.Text = "Portrait"
        Me.Portrait.UseVisualStyleBackColor = True
        '
        'Landscape
        '
        Me.Landscape.AutoSize = True
        Me.Landscape.Location = New System.Drawing.Point(70, 19)
        Me.Landscape.Name = "Landscape"
        Me.Landscape.Size = New System.Drawing.Size(78, 17)
        Me.Landscape.TabIndex = 42
        Me.Landscape.Text = "Landscape"
        Me.Landscape.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 13)
        Me.Label2.TabIndex = 45
        Me.Label2.Text = "Tekst størrelse:"
        '
        'Tekststr
        '
        Me.Tekststr.Location = New System.Drawing.Point(91, 48)
        Me.Tekststr.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.Tekststr.Minimum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.Tekststr.Name = "Tekststr"
        Me.Tekststr.Size = New System.Drawing.Size(36, 20)
        Me.Tekststr.TabIndex = 44
        Me.Tekststr.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'Printplanread1_new
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(188, 338)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Søndag)
        Me.Controls.Add(Me.Lørdag)
        Me.Controls.Add(Me.Fredag)
        Me.Controls.Add(Me.Torsdag)
        Me.Controls.Add(Me.Onsdag)
        Me.Controls.Add(Me.Tirsdag)
        Me.Controls.Add(Me.Mandag)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Printplanread1_new"
        Me.Text = "Print Options"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.Tekststr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Søndag As System.Windows.Forms.CheckBox
    Friend WithEvents Lørdag As System.Windows.Forms.CheckBox
    Friend WithEvents Fredag As System.Windows.Forms.CheckBox
    Friend WithEvents Torsdag As System.Windows.Forms.CheckBox
    Friend WithEvents Onsdag As System.Windows.Forms.CheckBox
    Friend WithEvents Tirsdag As System.Windows.Forms.CheckBox
    Friend WithEvents Mandag As System.Windows.Forms.CheckBox
    Protected WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents Portrait As System.Windows.Forms.RadioButton
    Public WithEvents Landscape As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Tekststr As System.Windows.Forms.NumericUpDown
End Class
