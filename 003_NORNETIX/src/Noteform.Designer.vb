<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Noteform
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Noteform))
        Me.NoteDGV = New System.Windows.Forms.DataGridView()
        Me.Nyknap = New System.Windows.Forms.Button()
        Me.Sletknap = New System.Windows.Forms.Button()
        Me.updateknap = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Gemknap = New System.Windows.Forms.Button()
        Me.down = New System.Windows.Forms.Button()
        Me.up = New System.Windows.Forms.Button()
        CType(Me.NoteDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NoteDGV
        '
        Me.NoteDGV.AllowDrop = True
        Me.NoteDGV.AllowUserToAddRows = False
        Me.NoteDGV.AllowUserToDeleteRows = False
        Me.NoteDGV.AllowUserToResizeColumns = False
        Me.NoteDGV.AllowUserToResizeRows = False
        Me.NoteDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.NoteDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.NoteDGV.Cursor = System.Windows.Forms.Cursors.Arrow
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.NoteDGV.DefaultCellStyle = DataGridViewCellStyle1
        Me.NoteDGV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.NoteDGV.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.NoteDGV.Location = New System.Drawing.Point(104, 30)
        Me.NoteDGV.MultiSelect = False
        Me.NoteDGV.Name = "NoteDGV"
        Me.NoteDGV.RowHeadersVisible = False
        Me.NoteDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.NoteDGV.Size = New System.Drawing.Size(548, 421)
        Me.NoteDGV.TabIndex = 1
        '
        'Nyknap
        '
        Me.Nyknap.Location = New System.Drawing.Point(12, 99)
        Me.Nyknap.Name = "Nyknap"
        Me.Nyknap.Size = New System.Drawing.Size(75, 23)
        Me.Nyknap.TabIndex = 3
        Me.Nyknap.Text = "Ny linie"
        Me.Nyknap.UseVisualStyleBackColor = True
        '
        'Sletknap
        '
        Me.Sletknap.Location = New System.Drawing.Point(12, 128)
        Me.Sletknap.Name = "Sletknap"
        Me.Sletknap.Size = New System.Drawing.Size(75, 23)
        Me.Sletknap.TabIndex = 4
        Me.Sletknap.Text = "Slet linie"
        Me.Sletknap.UseVisualStyleBackColor = True
        '
        'updateknap
        '
        Me.updateknap.Location = New System.Drawing.Point(577, 59)
        Me.updateknap.Name = "updateknap"
        Me.updateknap.Size = New System.Drawing.Size(75, 23)
        Me.updateknap.TabIndex = 7
        Me.updateknap.Text = "Update"
        Me.updateknap.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(362, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Ved linieskift tryk Shift+Enter - Noter er personlige og kan ikke ses af andre."
        '
        'Gemknap
        '
        Me.Gemknap.Location = New System.Drawing.Point(496, 59)
        Me.Gemknap.Name = "Gemknap"
        Me.Gemknap.Size = New System.Drawing.Size(75, 23)
        Me.Gemknap.TabIndex = 9
        Me.Gemknap.Text = "Gem"
        Me.Gemknap.UseVisualStyleBackColor = True
        '
        'down
        '
        Me.down.Image = My.Resources.Resources.downarrow1
        Me.down.Location = New System.Drawing.Point(19, 225)
        Me.down.Name = "down"
        Me.down.Size = New System.Drawing.Size(61, 45)
        Me.down.TabIndex = 11
        Me.down.Text = ">"
        Me.down.UseVisualStyleBackColor = True
        '
        'up
        '
        Me.up.Image = My.Resources.Resources.uparrow1
        Me.up.Location = New System.Drawing.Point(19, 174)
        Me.up.Name = "up"
        Me.up.Size = New System.Drawing.Size(61, 45)
        Me.up.TabIndex = 10
        Me.up.Text = "<"
        Me.up.UseVisualStyleBackColor = True
        '
        'Noteform
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(664, 492)
        Me.Controls.Add(Me.NoteDGV)
        Me.Controls.Add(Me.down)
        Me.Controls.Add(Me.up)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Sletknap)
        Me.Controls.Add(Me.Nyknap)
        Me.Controls.Add(Me.updateknap)
        Me.Controls.Add(Me.Gemknap)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Noteform"
        Me.Text = "Egne noter for:"
        CType(Me.NoteDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents NoteDGV As DataGridView
    Friend WithEvents Nyknap As Button
    Friend WithEvents Sletknap As Button
    Friend WithEvents updateknap As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents Gemknap As Button
    Friend WithEvents up As Button
    Friend WithEvents down As Button
End Class
