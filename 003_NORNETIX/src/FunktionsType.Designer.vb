<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FunktionsType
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TypeDGV = New System.Windows.Forms.DataGridView()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Gem = New System.Windows.Forms.Button()
        Me.Cancel = New System.Windows.Forms.Button()
        Me.Opret = New System.Windows.Forms.Button()
        CType(Me.TypeDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TypeDGV
        '
        Me.TypeDGV.AllowUserToAddRows = False
        Me.TypeDGV.AllowUserToDeleteRows = False
        Me.TypeDGV.AllowUserToResizeColumns = False
        Me.TypeDGV.AllowUserToResizeRows = False
        Me.TypeDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.TypeDGV.BackgroundColor = System.Drawing.SystemColors.ActiveBorder
        Me.TypeDGV.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TypeDGV.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TypeDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.TypeDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.TypeDGV.DefaultCellStyle = DataGridViewCellStyle2
        Me.TypeDGV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.TypeDGV.GridColor = System.Drawing.SystemColors.ActiveBorder
        Me.TypeDGV.Location = New System.Drawing.Point(3, 2)
        Me.TypeDGV.MultiSelect = False
        Me.TypeDGV.Name = "TypeDGV"
        Me.TypeDGV.ReadOnly = True
        Me.TypeDGV.RowHeadersVisible = False
        Me.TypeDGV.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.TypeDGV.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TypeDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.TypeDGV.Size = New System.Drawing.Size(232, 280)
        Me.TypeDGV.TabIndex = 12
        '
        'TextBox1
        '
        Me.TextBox1.Enabled = False
        Me.TextBox1.Location = New System.Drawing.Point(247, 124)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(156, 20)
        Me.TextBox1.TabIndex = 13
        '
        'Gem
        '
        Me.Gem.Enabled = False
        Me.Gem.Location = New System.Drawing.Point(247, 150)
        Me.Gem.Name = "Gem"
        Me.Gem.Size = New System.Drawing.Size(75, 23)
        Me.Gem.TabIndex = 14
        Me.Gem.Text = "Gem"
        Me.Gem.UseVisualStyleBackColor = True
        '
        'Cancel
        '
        Me.Cancel.Location = New System.Drawing.Point(328, 150)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(75, 23)
        Me.Cancel.TabIndex = 15
        Me.Cancel.Text = "Cancel"
        Me.Cancel.UseVisualStyleBackColor = True
        '
        'Opret
        '
        Me.Opret.Location = New System.Drawing.Point(274, 50)
        Me.Opret.Name = "Opret"
        Me.Opret.Size = New System.Drawing.Size(110, 23)
        Me.Opret.TabIndex = 16
        Me.Opret.Text = "Opret ny type"
        Me.Opret.UseVisualStyleBackColor = True
        '
        'FunktionsType
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(411, 289)
        Me.Controls.Add(Me.Opret)
        Me.Controls.Add(Me.Cancel)
        Me.Controls.Add(Me.Gem)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.TypeDGV)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FunktionsType"
        Me.Text = "Typer"
        CType(Me.TypeDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TypeDGV As DataGridView
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents Gem As Button
    Friend WithEvents Cancel As Button
    Friend WithEvents Opret As Button
End Class
