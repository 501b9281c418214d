<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OpstartLDAP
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
        Me.Login = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Debug = New System.Windows.Forms.CheckBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.IndtastLicensNogle = New System.Windows.Forms.TabPage()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.distinguishedNametab = New System.Windows.Forms.TabPage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.distinguishedName = New System.Windows.Forms.TextBox()
        Me.TabAll = New System.Windows.Forms.TabControl()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.IndtastLicensNogle.SuspendLayout()
        Me.distinguishedNametab.SuspendLayout()
        Me.SuspendLayout()
        '
        'Login
        '
        Me.Login.Location = New System.Drawing.Point(70, 90)
        Me.Login.Name = "Login"
        Me.Login.Size = New System.Drawing.Size(75, 23)
        Me.Login.TabIndex = 0
        Me.Login.Text = "Login"
        Me.Login.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(135, 20)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(100, 20)
        Me.TextBox1.TabIndex = 1
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(135, 46)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBox2.Size = New System.Drawing.Size(100, 20)
        Me.TextBox2.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(67, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Brugernavn"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(76, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Password"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.IndtastLicensNogle)
        Me.TabControl1.Controls.Add(Me.distinguishedNametab)
        Me.TabControl1.Location = New System.Drawing.Point(4, 1)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(314, 155)
        Me.TabControl1.TabIndex = 5
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Debug)
        Me.TabPage1.Controls.Add(Me.Button3)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.Login)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.TextBox1)
        Me.TabPage1.Controls.Add(Me.TextBox2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabPage1.Size = New System.Drawing.Size(306, 129)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Indtast Brugernavn"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Debug
        '
        Me.Debug.AutoSize = True
        Me.Debug.Location = New System.Drawing.Point(7, 7)
        Me.Debug.Name = "Debug"
        Me.Debug.Size = New System.Drawing.Size(58, 17)
        Me.Debug.TabIndex = 6
        Me.Debug.Text = "Debug"
        Me.Debug.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(151, 90)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 5
        Me.Button3.Text = "Luk"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'IndtastLicensNogle
        '
        Me.IndtastLicensNogle.Controls.Add(Me.Button2)
        Me.IndtastLicensNogle.Location = New System.Drawing.Point(4, 22)
        Me.IndtastLicensNogle.Name = "IndtastLicensNogle"
        Me.IndtastLicensNogle.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.IndtastLicensNogle.Size = New System.Drawing.Size(306, 129)
        Me.IndtastLicensNogle.TabIndex = 1
        Me.IndtastLicensNogle.Text = "Indtast Licensnøgle"
        Me.IndtastLicensNogle.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(74, 37)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(157, 44)
        Me.Button2.TabIndex = 0
        Me.Button2.Text = "Gå til ""Indtast licensnøgle"""
        Me.Button2.UseVisualStyleBackColor = True
        '
        'distinguishedNametab
        '
        Me.distinguishedNametab.Controls.Add(Me.Label3)
        Me.distinguishedNametab.Controls.Add(Me.distinguishedName)
        Me.distinguishedNametab.Location = New System.Drawing.Point(4, 22)
        Me.distinguishedNametab.Name = "distinguishedNametab"
        Me.distinguishedNametab.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.distinguishedNametab.Size = New System.Drawing.Size(306, 129)
        Me.distinguishedNametab.TabIndex = 2
        Me.distinguishedNametab.Text = "distinguishedName"
        Me.distinguishedNametab.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(99, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "distinguishedName:"
        '
        'distinguishedName
        '
        Me.distinguishedName.Location = New System.Drawing.Point(7, 25)
        Me.distinguishedName.Multiline = True
        Me.distinguishedName.Name = "distinguishedName"
        Me.distinguishedName.ReadOnly = True
        Me.distinguishedName.Size = New System.Drawing.Size(293, 98)
        Me.distinguishedName.TabIndex = 0
        '
        'TabAll
        '
        Me.TabAll.Location = New System.Drawing.Point(396, 13)
        Me.TabAll.Name = "TabAll"
        Me.TabAll.SelectedIndex = 0
        Me.TabAll.Size = New System.Drawing.Size(200, 100)
        Me.TabAll.TabIndex = 6
        '
        'OpstartLDAP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(321, 160)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabAll)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "OpstartLDAP"
        Me.Text = "NorneTix VL"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.IndtastLicensNogle.ResumeLayout(False)
        Me.distinguishedNametab.ResumeLayout(False)
        Me.distinguishedNametab.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Login As Button
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents IndtastLicensNogle As TabPage
    Friend WithEvents Button2 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents distinguishedNametab As TabPage
    Friend WithEvents Label3 As Label
    Friend WithEvents distinguishedName As TextBox
    Friend WithEvents TabAll As TabControl
    Friend WithEvents Debug As CheckBox
End Class
