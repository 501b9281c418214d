<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class planDetaljeSorter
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
        Me.Cancel = New System.Windows.Forms.Button()
        Me.Gem = New System.Windows.Forms.Button()
        Me.Opret = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CancelNy = New System.Windows.Forms.Button()
        Me.GemNy = New System.Windows.Forms.Button()
        Me.Down1 = New System.Windows.Forms.Button()
        Me.Up1 = New System.Windows.Forms.Button()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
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
        Me.DataGridView1.Location = New System.Drawing.Point(12, 12)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowTemplate.Height = 24
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(178, 245)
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
        Me.DataGridView2.Enabled = False
        Me.DataGridView2.Location = New System.Drawing.Point(215, 42)
        Me.DataGridView2.MultiSelect = False
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.ReadOnly = True
        Me.DataGridView2.RowHeadersVisible = False
        Me.DataGridView2.RowTemplate.Height = 24
        Me.DataGridView2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView2.Size = New System.Drawing.Size(260, 409)
        Me.DataGridView2.TabIndex = 1
        '
        'Cancel
        '
        Me.Cancel.Location = New System.Drawing.Point(360, 457)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(75, 30)
        Me.Cancel.TabIndex = 2
        Me.Cancel.Text = "Cancel"
        Me.Cancel.UseVisualStyleBackColor = True
        '
        'Gem
        '
        Me.Gem.Enabled = False
        Me.Gem.Location = New System.Drawing.Point(267, 457)
        Me.Gem.Name = "Gem"
        Me.Gem.Size = New System.Drawing.Size(75, 30)
        Me.Gem.TabIndex = 3
        Me.Gem.Text = "Gem"
        Me.Gem.UseVisualStyleBackColor = True
        '
        'Opret
        '
        Me.Opret.Location = New System.Drawing.Point(59, 263)
        Me.Opret.Name = "Opret"
        Me.Opret.Size = New System.Drawing.Size(75, 30)
        Me.Opret.TabIndex = 4
        Me.Opret.Text = "Opret ny"
        Me.Opret.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(6, 21)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(166, 22)
        Me.TextBox1.TabIndex = 5
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CancelNy)
        Me.GroupBox1.Controls.Add(Me.GemNy)
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 361)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(178, 90)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Opret ny"
        Me.GroupBox1.Visible = False
        '
        'CancelNy
        '
        Me.CancelNy.Location = New System.Drawing.Point(97, 49)
        Me.CancelNy.Name = "CancelNy"
        Me.CancelNy.Size = New System.Drawing.Size(75, 30)
        Me.CancelNy.TabIndex = 8
        Me.CancelNy.Text = "Cancel"
        Me.CancelNy.UseVisualStyleBackColor = True
        '
        'GemNy
        '
        Me.GemNy.Location = New System.Drawing.Point(6, 49)
        Me.GemNy.Name = "GemNy"
        Me.GemNy.Size = New System.Drawing.Size(75, 30)
        Me.GemNy.TabIndex = 7
        Me.GemNy.Text = "Gem"
        Me.GemNy.UseVisualStyleBackColor = True
        '
        'Down1
        '
        Me.Down1.BackgroundImage = My.Resources.Resources.downarrow
        Me.Down1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Down1.Location = New System.Drawing.Point(482, 223)
        Me.Down1.Margin = New System.Windows.Forms.Padding(4)
        Me.Down1.Name = "Down1"
        Me.Down1.Size = New System.Drawing.Size(25, 25)
        Me.Down1.TabIndex = 10
        Me.Down1.UseVisualStyleBackColor = True
        '
        'Up1
        '
        Me.Up1.BackgroundImage = My.Resources.Resources.uparrow
        Me.Up1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Up1.Location = New System.Drawing.Point(482, 190)
        Me.Up1.Margin = New System.Windows.Forms.Padding(4)
        Me.Up1.Name = "Up1"
        Me.Up1.Size = New System.Drawing.Size(25, 25)
        Me.Up1.TabIndex = 11
        Me.Up1.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Enabled = False
        Me.CheckBox1.Location = New System.Drawing.Point(215, 15)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(127, 21)
        Me.CheckBox1.TabIndex = 12
        Me.CheckBox1.Text = "Indenfor tidsrum:"
        Me.CheckBox1.UseCompatibleTextRendering = True
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(346, 13)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(50, 22)
        Me.TextBox2.TabIndex = 13
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(415, 13)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(50, 22)
        Me.TextBox3.TabIndex = 14
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(400, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(13, 17)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "-"
        '
        'planDetaljeSorter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(525, 490)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Down1)
        Me.Controls.Add(Me.Up1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Opret)
        Me.Controls.Add(Me.Gem)
        Me.Controls.Add(Me.Cancel)
        Me.Controls.Add(Me.DataGridView2)
        Me.Controls.Add(Me.DataGridView1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "planDetaljeSorter"
        Me.Text = "Detaljeplan sorter"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents DataGridView2 As DataGridView
    Friend WithEvents Cancel As Button
    Friend WithEvents Gem As Button
    Friend WithEvents Opret As Button
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GemNy As Button
    Friend WithEvents CancelNy As Button
    Friend WithEvents Down1 As Button
    Friend WithEvents Up1 As Button
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents Label1 As Label
End Class
