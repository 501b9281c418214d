<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Projektnr
    Inherits System.Windows.Forms.Form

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

    'Windows Form Designer support
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.txtSoeg = New System.Windows.Forms.TextBox()
        Me.lblSoeg = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.btnOpret = New System.Windows.Forms.Button()
        Me.btnRet = New System.Windows.Forms.Button()
        Me.btnSlet = New System.Windows.Forms.Button()
        Me.btnPaste = New System.Windows.Forms.Button()
        Me.btnFlytOp = New System.Windows.Forms.Button()
        Me.btnFlytNed = New System.Windows.Forms.Button()
        Me.btnLuk = New System.Windows.Forms.Button()
        Me.btnGem = New System.Windows.Forms.Button()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblSoeg
        '
        Me.lblSoeg.AutoSize = True
        Me.lblSoeg.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblSoeg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.lblSoeg.Location = New System.Drawing.Point(56, 16)
        Me.lblSoeg.Name = "lblSoeg"
        Me.lblSoeg.Size = New System.Drawing.Size(38, 20)
        Me.lblSoeg.TabIndex = 9
        Me.lblSoeg.Text = "Søg:"
        '
        'txtSoeg
        '
        Me.txtSoeg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSoeg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSoeg.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.txtSoeg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.txtSoeg.Location = New System.Drawing.Point(100, 13)
        Me.txtSoeg.Name = "txtSoeg"
        Me.txtSoeg.Size = New System.Drawing.Size(300, 27)
        Me.txtSoeg.TabIndex = 10
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridView1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer))
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(212, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView1.EnableHeadersVisualStyles = False
        Me.DataGridView1.GridColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.DataGridView1.Location = New System.Drawing.Point(56, 48)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowHeadersWidth = 62
        Me.DataGridView1.RowTemplate.Height = 32
        Me.DataGridView1.Size = New System.Drawing.Size(1032, 340)
        Me.DataGridView1.TabIndex = 0
        '
        'btnOpret
        '
        Me.btnOpret.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOpret.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnOpret.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOpret.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.btnOpret.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOpret.ForeColor = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer))
        Me.btnOpret.Location = New System.Drawing.Point(56, 404)
        Me.btnOpret.Name = "btnOpret"
        Me.btnOpret.Size = New System.Drawing.Size(100, 36)
        Me.btnOpret.TabIndex = 1
        Me.btnOpret.Text = "Opret"
        Me.btnOpret.UseVisualStyleBackColor = False
        '
        'btnRet
        '
        Me.btnRet.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRet.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnRet.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRet.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.btnRet.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRet.ForeColor = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer))
        Me.btnRet.Location = New System.Drawing.Point(164, 404)
        Me.btnRet.Name = "btnRet"
        Me.btnRet.Size = New System.Drawing.Size(100, 36)
        Me.btnRet.TabIndex = 2
        Me.btnRet.Text = "Ret"
        Me.btnRet.UseVisualStyleBackColor = False
        '
        'btnSlet
        '
        Me.btnSlet.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSlet.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnSlet.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSlet.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.btnSlet.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSlet.ForeColor = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer))
        Me.btnSlet.Location = New System.Drawing.Point(272, 404)
        Me.btnSlet.Name = "btnSlet"
        Me.btnSlet.Size = New System.Drawing.Size(100, 36)
        Me.btnSlet.TabIndex = 3
        Me.btnSlet.Text = "Slet"
        Me.btnSlet.UseVisualStyleBackColor = False
        '
        'btnPaste
        '
        Me.btnPaste.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPaste.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnPaste.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPaste.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.btnPaste.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPaste.ForeColor = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer))
        Me.btnPaste.Location = New System.Drawing.Point(396, 404)
        Me.btnPaste.Name = "btnPaste"
        Me.btnPaste.Size = New System.Drawing.Size(140, 36)
        Me.btnPaste.TabIndex = 6
        Me.btnPaste.Text = "Indsæt fra Clipboard"
        Me.btnPaste.UseVisualStyleBackColor = False
        '
        'btnFlytOp
        '
        Me.btnFlytOp.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnFlytOp.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnFlytOp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFlytOp.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.btnFlytOp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFlytOp.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.btnFlytOp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer))
        Me.btnFlytOp.Location = New System.Drawing.Point(12, 160)
        Me.btnFlytOp.Name = "btnFlytOp"
        Me.btnFlytOp.Size = New System.Drawing.Size(36, 36)
        Me.btnFlytOp.TabIndex = 7
        Me.btnFlytOp.Text = "▲"
        Me.btnFlytOp.UseVisualStyleBackColor = False
        '
        'btnFlytNed
        '
        Me.btnFlytNed.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnFlytNed.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnFlytNed.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFlytNed.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.btnFlytNed.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFlytNed.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.btnFlytNed.ForeColor = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer))
        Me.btnFlytNed.Location = New System.Drawing.Point(12, 200)
        Me.btnFlytNed.Name = "btnFlytNed"
        Me.btnFlytNed.Size = New System.Drawing.Size(36, 36)
        Me.btnFlytNed.TabIndex = 8
        Me.btnFlytNed.Text = "▼"
        Me.btnFlytNed.UseVisualStyleBackColor = False
        '
        'btnLuk
        '
        Me.btnLuk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLuk.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnLuk.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnLuk.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.btnLuk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLuk.ForeColor = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer))
        Me.btnLuk.Location = New System.Drawing.Point(988, 404)
        Me.btnLuk.Name = "btnLuk"
        Me.btnLuk.Size = New System.Drawing.Size(100, 36)
        Me.btnLuk.TabIndex = 5
        Me.btnLuk.Text = "Luk"
        Me.btnLuk.UseVisualStyleBackColor = False
        '
        'btnGem
        '
        Me.btnGem.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGem.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.btnGem.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnGem.FlatAppearance.BorderSize = 0
        Me.btnGem.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnGem.ForeColor = System.Drawing.Color.White
        Me.btnGem.Location = New System.Drawing.Point(876, 404)
        Me.btnGem.Name = "btnGem"
        Me.btnGem.Size = New System.Drawing.Size(100, 36)
        Me.btnGem.TabIndex = 4
        Me.btnGem.Text = "Gem"
        Me.btnGem.UseVisualStyleBackColor = False
        '
        'Projektnr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1100, 450)
        Me.Controls.Add(Me.lblSoeg)
        Me.Controls.Add(Me.txtSoeg)
        Me.Controls.Add(Me.btnLuk)
        Me.Controls.Add(Me.btnGem)
        Me.Controls.Add(Me.btnFlytNed)
        Me.Controls.Add(Me.btnFlytOp)
        Me.Controls.Add(Me.btnPaste)
        Me.Controls.Add(Me.btnSlet)
        Me.Controls.Add(Me.btnRet)
        Me.Controls.Add(Me.btnOpret)
        Me.Controls.Add(Me.DataGridView1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Name = "Projektnr"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Kontering"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents DataGridView1 As Windows.Forms.DataGridView
    Friend WithEvents btnOpret As Windows.Forms.Button
    Friend WithEvents btnRet As Windows.Forms.Button
    Friend WithEvents btnSlet As Windows.Forms.Button
    Friend WithEvents btnPaste As Windows.Forms.Button
    Friend WithEvents btnFlytOp As Windows.Forms.Button
    Friend WithEvents btnFlytNed As Windows.Forms.Button
    Friend WithEvents btnLuk As Windows.Forms.Button
    Friend WithEvents btnGem As Windows.Forms.Button
    Friend WithEvents txtSoeg As Windows.Forms.TextBox
    Friend WithEvents lblSoeg As Windows.Forms.Label
End Class
