<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Oversigt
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
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Ur = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Afd = New System.Windows.Forms.Label()
        Me.TimerOpdater = New System.Windows.Forms.Timer(Me.components)
        Me.dat = New System.Windows.Forms.Label()
        Me.Afd1 = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.ImageLocation = ""
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(941, 447)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Ur
        '
        Me.Ur.AutoSize = True
        Me.Ur.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Ur.Font = New System.Drawing.Font("Verdana", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ur.Location = New System.Drawing.Point(806, 383)
        Me.Ur.Name = "Ur"
        Me.Ur.Size = New System.Drawing.Size(147, 42)
        Me.Ur.TabIndex = 1
        Me.Ur.Text = "Label1"
        Me.Ur.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'Afd
        '
        Me.Afd.AutoSize = True
        Me.Afd.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Afd.Font = New System.Drawing.Font("Verdana", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Afd.Location = New System.Drawing.Point(774, 335)
        Me.Afd.Name = "Afd"
        Me.Afd.Size = New System.Drawing.Size(90, 58)
        Me.Afd.TabIndex = 2
        Me.Afd.Text = "Label1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ss"
        Me.Afd.Visible = False
        '
        'TimerOpdater
        '
        Me.TimerOpdater.Interval = 60000
        '
        'dat
        '
        Me.dat.AutoSize = True
        Me.dat.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.dat.Font = New System.Drawing.Font("Verdana", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dat.Location = New System.Drawing.Point(694, 364)
        Me.dat.Name = "dat"
        Me.dat.Size = New System.Drawing.Size(147, 42)
        Me.dat.TabIndex = 3
        Me.dat.Text = "Label1"
        Me.dat.Visible = False
        '
        'Afd1
        '
        Me.Afd1.AutoSize = True
        Me.Afd1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Afd1.Font = New System.Drawing.Font("Verdana", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Afd1.Location = New System.Drawing.Point(774, 367)
        Me.Afd1.Name = "Afd1"
        Me.Afd1.Size = New System.Drawing.Size(90, 58)
        Me.Afd1.TabIndex = 4
        Me.Afd1.Text = "Label1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ss"
        Me.Afd1.Visible = False
        '
        'Oversigt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(941, 447)
        Me.Controls.Add(Me.Afd1)
        Me.Controls.Add(Me.dat)
        Me.Controls.Add(Me.Afd)
        Me.Controls.Add(Me.Ur)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Oversigt"
        Me.Text = "Oversigt"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Ur As Label
    Friend WithEvents Timer1 As Timer
    Friend WithEvents Afd As Label
    Friend WithEvents TimerOpdater As Timer
    Friend WithEvents dat As Label
    Friend WithEvents Afd1 As Label
End Class
