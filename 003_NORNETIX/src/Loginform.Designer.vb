<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Loginform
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Loginform))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Brugernavn = New System.Windows.Forms.TextBox()
        Me.Kodeord = New System.Windows.Forms.TextBox()
        Me.LoginKnap = New System.Windows.Forms.Button()
        Me.KeycloakKnap = New System.Windows.Forms.Button()
        Me.Licens = New System.Windows.Forms.Label()
        Me.UpdateText = New System.Windows.Forms.Label()
        Me.Sysbakke = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.TimerUserNothing = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Size = New System.Drawing.Size(80, 20)
        Me.Label1.Text = "Brugernavn"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 45)
        Me.Label2.Size = New System.Drawing.Size(80, 20)
        Me.Label2.Text = "Kodeord"
        '
        'Brugernavn
        '
        Me.Brugernavn.Location = New System.Drawing.Point(95, 12)
        Me.Brugernavn.Name = "Brugernavn"
        Me.Brugernavn.Size = New System.Drawing.Size(170, 20)
        '
        'Kodeord
        '
        Me.Kodeord.Location = New System.Drawing.Point(95, 42)
        Me.Kodeord.Name = "Kodeord"
        Me.Kodeord.Size = New System.Drawing.Size(170, 20)
        Me.Kodeord.UseSystemPasswordChar = True
        '
        'LoginKnap
        '
        Me.LoginKnap.Location = New System.Drawing.Point(95, 72)
        Me.LoginKnap.Name = "LoginKnap"
        Me.LoginKnap.Size = New System.Drawing.Size(80, 26)
        Me.LoginKnap.Text = "Log ind"
        '
        'KeycloakKnap
        '
        Me.KeycloakKnap.Image = My.Resources.Resources.ad_keycloak_login_32
        Me.KeycloakKnap.Location = New System.Drawing.Point(225, 68)
        Me.KeycloakKnap.Name = "KeycloakKnap"
        Me.KeycloakKnap.Size = New System.Drawing.Size(40, 34)
        Me.KeycloakKnap.Visible = False
        '
        'Licens
        '
        Me.Licens.Location = New System.Drawing.Point(12, 108)
        Me.Licens.Name = "Licens"
        Me.Licens.Size = New System.Drawing.Size(253, 18)
        '
        'UpdateText
        '
        Me.UpdateText.ForeColor = System.Drawing.Color.Red
        Me.UpdateText.Location = New System.Drawing.Point(12, 128)
        Me.UpdateText.Name = "UpdateText"
        Me.UpdateText.Size = New System.Drawing.Size(253, 18)
        Me.UpdateText.Visible = False
        '
        'Sysbakke
        '
        Me.Sysbakke.Text = "NorneTix"
        '
        'TimerUserNothing
        '
        Me.TimerUserNothing.Interval = 1000
        '
        'Loginform
        '
        Me.AcceptButton = Me.LoginKnap
        Me.ClientSize = New System.Drawing.Size(280, 150)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Brugernavn)
        Me.Controls.Add(Me.Kodeord)
        Me.Controls.Add(Me.LoginKnap)
        Me.Controls.Add(Me.KeycloakKnap)
        Me.Controls.Add(Me.Licens)
        Me.Controls.Add(Me.UpdateText)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Loginform"
        Me.Text = "NorneTix"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Brugernavn As TextBox
    Friend WithEvents Kodeord As TextBox
    Friend WithEvents LoginKnap As Button
    Friend WithEvents KeycloakKnap As Button
    Friend WithEvents Licens As Label
    Friend WithEvents UpdateText As Label
    Friend WithEvents Sysbakke As NotifyIcon
    Friend WithEvents TimerUserNothing As System.Windows.Forms.Timer
End Class
