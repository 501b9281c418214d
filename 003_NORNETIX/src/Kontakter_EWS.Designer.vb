<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Kontakter_EWS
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Kontakter_EWS))
        Me.sogbox = New System.Windows.Forms.TextBox()
        Me.GroupBox = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Sog_knap = New System.Windows.Forms.Button()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.Til = New System.Windows.Forms.Button()
        Me.Cc = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.Annuller = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'sogbox
        '
        Me.sogbox.Location = New System.Drawing.Point(43, 12)
        Me.sogbox.Name = "sogbox"
        Me.sogbox.Size = New System.Drawing.Size(181, 20)
        Me.sogbox.TabIndex = 1
        '
        'GroupBox
        '
        Me.GroupBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GroupBox.FormattingEnabled = True
        Me.GroupBox.Location = New System.Drawing.Point(397, 12)
        Me.GroupBox.Name = "GroupBox"
        Me.GroupBox.Size = New System.Drawing.Size(155, 21)
        Me.GroupBox.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Søg:"
        '
        'Sog_knap
        '
        Me.Sog_knap.Location = New System.Drawing.Point(230, 12)
        Me.Sog_knap.Name = "Sog_knap"
        Me.Sog_knap.Size = New System.Drawing.Size(75, 23)
        Me.Sog_knap.TabIndex = 5
        Me.Sog_knap.Text = "Søg"
        Me.Sog_knap.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.FullRowSelect = True
        Me.ListView1.Location = New System.Drawing.Point(16, 49)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.ShowItemToolTips = True
        Me.ListView1.Size = New System.Drawing.Size(540, 272)
        Me.ListView1.TabIndex = 6
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(16, 370)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(262, 95)
        Me.ListBox1.TabIndex = 7
        '
        'ListBox2
        '
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.Location = New System.Drawing.Point(296, 370)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(254, 95)
        Me.ListBox2.TabIndex = 8
        '
        'Til
        '
        Me.Til.Location = New System.Drawing.Point(16, 341)
        Me.Til.Name = "Til"
        Me.Til.Size = New System.Drawing.Size(75, 23)
        Me.Til.TabIndex = 10
        Me.Til.Text = "Til - >"
        Me.Til.UseVisualStyleBackColor = True
        '
        'Cc
        '
        Me.Cc.Location = New System.Drawing.Point(296, 341)
        Me.Cc.Name = "Cc"
        Me.Cc.Size = New System.Drawing.Size(75, 23)
        Me.Cc.TabIndex = 11
        Me.Cc.Text = "Cc - >"
        Me.Cc.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.Location = New System.Drawing.Point(203, 481)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 13
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Annuller
        '
        Me.Annuller.Location = New System.Drawing.Point(296, 481)
        Me.Annuller.Name = "Annuller"
        Me.Annuller.Size = New System.Drawing.Size(75, 23)
        Me.Annuller.TabIndex = 14
        Me.Annuller.Text = "Annuller"
        Me.Annuller.UseVisualStyleBackColor = True
        '
        'Kontakter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(564, 516)
        Me.Controls.Add(Me.Annuller)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cc)
        Me.Controls.Add(Me.Til)
        Me.Controls.Add(Me.ListBox2)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.Sog_knap)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox)
        Me.Controls.Add(Me.sogbox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Kontakter"
        Me.Text = "Kontakter"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents sogbox As TextBox
    Friend WithEvents GroupBox As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Sog_knap As Button
    Friend WithEvents ListView1 As ListView
    Friend WithEvents ListBox1 As ListBox
    Friend WithEvents ListBox2 As ListBox
    Friend WithEvents Til As Button
    Friend WithEvents Cc As Button
    Friend WithEvents OK As Button
    Friend WithEvents Annuller As Button
End Class
