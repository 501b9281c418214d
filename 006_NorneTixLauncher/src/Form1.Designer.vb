<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Login = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.IndtastLicensNogle = New System.Windows.Forms.TabPage()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.IndtastLicensNogleText = New System.Windows.Forms.TextBox()
        Me.distinguishedNametab = New System.Windows.Forms.TabPage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.distinguishedName = New System.Windows.Forms.TextBox()
        Me.TabAll = New System.Windows.Forms.TabControl()
        Me.OpdateIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ProgressLabel = New System.Windows.Forms.Label()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.IndtastLicensNogle.SuspendLayout()
        Me.distinguishedNametab.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.IndtastLicensNogle)
        Me.TabControl1.Controls.Add(Me.distinguishedNametab)
        Me.TabControl1.Location = New System.Drawing.Point(2, 2)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(314, 155)
        Me.TabControl1.TabIndex = 6
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ProgressLabel)
        Me.TabPage1.Controls.Add(Me.Button3)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.Login)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.TextBox1)
        Me.TabPage1.Controls.Add(Me.TextBox2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(306, 129)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Indtast Brugernavn"
        Me.TabPage1.UseVisualStyleBackColor = True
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
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(67, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Brugernavn"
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
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(76, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Password"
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
        'IndtastLicensNogle
        '
        Me.IndtastLicensNogle.Controls.Add(Me.Button1)
        Me.IndtastLicensNogle.Controls.Add(Me.Label4)
        Me.IndtastLicensNogle.Controls.Add(Me.IndtastLicensNogleText)
        Me.IndtastLicensNogle.Location = New System.Drawing.Point(4, 22)
        Me.IndtastLicensNogle.Name = "IndtastLicensNogle"
        Me.IndtastLicensNogle.Padding = New System.Windows.Forms.Padding(3)
        Me.IndtastLicensNogle.Size = New System.Drawing.Size(306, 129)
        Me.IndtastLicensNogle.TabIndex = 1
        Me.IndtastLicensNogle.Text = "Indtast Licensnøgle"
        Me.IndtastLicensNogle.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(126, 72)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(92, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(98, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Indtast licens nøgle"
        '
        'IndtastLicensNogleText
        '
        Me.IndtastLicensNogleText.Location = New System.Drawing.Point(95, 36)
        Me.IndtastLicensNogleText.Name = "IndtastLicensNogleText"
        Me.IndtastLicensNogleText.Size = New System.Drawing.Size(138, 20)
        Me.IndtastLicensNogleText.TabIndex = 4
        '
        'distinguishedNametab
        '
        Me.distinguishedNametab.Controls.Add(Me.Label3)
        Me.distinguishedNametab.Controls.Add(Me.distinguishedName)
        Me.distinguishedNametab.Location = New System.Drawing.Point(4, 22)
        Me.distinguishedNametab.Name = "distinguishedNametab"
        Me.distinguishedNametab.Padding = New System.Windows.Forms.Padding(3)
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
        Me.TabAll.Location = New System.Drawing.Point(342, 24)
        Me.TabAll.Name = "TabAll"
        Me.TabAll.SelectedIndex = 0
        Me.TabAll.Size = New System.Drawing.Size(200, 100)
        Me.TabAll.TabIndex = 7
        '
        'OpdateIcon
        '
        Me.OpdateIcon.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.OpdateIcon.BalloonTipText = "Opdaterer NorneTix" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ven" & _
    "t venligst. Opdateringstid: 1 min"
        Me.OpdateIcon.BalloonTipTitle = "NorneTix"
        Me.OpdateIcon.Icon = CType(resources.GetObject("OpdateIcon.Icon"), System.Drawing.Icon)
        Me.OpdateIcon.Text = "NorneTix Update"
        Me.OpdateIcon.Visible = True
        '
        'ProgressLabel
        '
        Me.ProgressLabel.AutoSize = True
        Me.ProgressLabel.Location = New System.Drawing.Point(76, 74)
        Me.ProgressLabel.Name = "ProgressLabel"
        Me.ProgressLabel.Size = New System.Drawing.Size(28, 13)
        Me.ProgressLabel.TabIndex = 6
        Me.ProgressLabel.Text = "Text"
        Me.ProgressLabel.Visible = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(321, 162)
        Me.Controls.Add(Me.TabAll)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Form1"
        Me.Text = "NorneTix Citrix "
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.IndtastLicensNogle.ResumeLayout(False)
        Me.IndtastLicensNogle.PerformLayout()
        Me.distinguishedNametab.ResumeLayout(False)
        Me.distinguishedNametab.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Login As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents IndtastLicensNogle As System.Windows.Forms.TabPage
    Friend WithEvents distinguishedNametab As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents distinguishedName As System.Windows.Forms.TextBox
    Friend WithEvents TabAll As System.Windows.Forms.TabControl
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents IndtastLicensNogleText As System.Windows.Forms.TextBox
    Friend WithEvents OpdateIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents ProgressLabel As System.Windows.Forms.Label

End Class
