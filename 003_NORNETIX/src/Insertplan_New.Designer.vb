<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Insertplan_New
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.Indsat = New System.Windows.Forms.Button()
        Me.ugelabel = New System.Windows.Forms.Label()
        Me.aarlabel = New System.Windows.Forms.Label()
        Me.Fortsat = New System.Windows.Forms.Button()
        Me.Ugedgv = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BGWorker_Koder = New System.ComponentModel.BackgroundWorker()
        CType(Me.Ugedgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Location = New System.Drawing.Point(547, 40)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(360, 485)
        Me.RichTextBox1.TabIndex = 0
        Me.RichTextBox1.Text = ""
        '
        'Indsat
        '
        Me.Indsat.Location = New System.Drawing.Point(552, 12)
        Me.Indsat.Name = "Indsat"
        Me.Indsat.Size = New System.Drawing.Size(75, 23)
        Me.Indsat.TabIndex = 1
        Me.Indsat.Text = "Indsæt"
        Me.Indsat.UseVisualStyleBackColor = True
        '
        'ugelabel
        '
        Me.ugelabel.AutoSize = True
        Me.ugelabel.Location = New System.Drawing.Point(734, 17)
        Me.ugelabel.Name = "ugelabel"
        Me.ugelabel.Size = New System.Drawing.Size(27, 13)
        Me.ugelabel.TabIndex = 2
        Me.ugelabel.Text = "Uge"
        '
        'aarlabel
        '
        Me.aarlabel.AutoSize = True
        Me.aarlabel.Location = New System.Drawing.Point(776, 21)
        Me.aarlabel.Name = "aarlabel"
        Me.aarlabel.Size = New System.Drawing.Size(17, 13)
        Me.aarlabel.TabIndex = 3
        Me.aarlabel.Text = "År"
        '
        'Fortsat
        '
        Me.Fortsat.Location = New System.Drawing.Point(634, 11)
        Me.Fortsat.Name = "Fortsat"
        Me.Fortsat.Size = New System.Drawing.Size(75, 23)
        Me.Fortsat.TabIndex = 4
        Me.Fortsat.Text = "Fortsæt"
        Me.Fortsat.UseVisualStyleBackColor = True
        '
        'Ugedgv
        '
        Me.Ugedgv.AllowDrop = True
        Me.Ugedgv.AllowUserToAddRows = False
        Me.Ugedgv.AllowUserToDeleteRows = False
        Me.Ugedgv.AllowUserToResizeColumns = False
        Me.Ugedgv.AllowUserToResizeRows = False
        Me.Ugedgv.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.Ugedgv.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Ugedgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Ugedgv.Cursor = System.Windows.Forms.Cursors.Arrow
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Ugedgv.DefaultCellStyle = DataGridViewCellStyle5
        Me.Ugedgv.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.Ugedgv.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Ugedgv.Location = New System.Drawing.Point(12, 12)
        Me.Ugedgv.MultiSelect = False
        Me.Ugedgv.Name = "Ugedgv"
        Me.Ugedgv.RowHeadersVisible = False
        Me.Ugedgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.Ugedgv.Size = New System.Drawing.Size(463, 522)
        Me.Ugedgv.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.Control
        Me.Label1.Location = New System.Drawing.Point(1, 537)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(23, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "HH"
        '
        'BGWorker_Koder
        '
        Me.BGWorker_Koder.WorkerSupportsCancellation = True
        '
        'Insertplan_New
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(487, 438)
        Me.Controls.Add(Me.Ugedgv)
        Me.Controls.Add(Me.Fortsat)
        Me.Controls.Add(Me.aarlabel)
        Me.Controls.Add(Me.ugelabel)
        Me.Controls.Add(Me.Indsat)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Insertplan_New"
        Me.Text = "Indsæt ugeplan1"
        CType(Me.Ugedgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RichTextBox1 As RichTextBox
    Friend WithEvents Indsat As Button
    Friend WithEvents ugelabel As Label
    Friend WithEvents aarlabel As Label
    Friend WithEvents Fortsat As Button
    Friend WithEvents Ugedgv As DataGridView
    Friend WithEvents Label1 As Label
    Friend WithEvents BGWorker_Koder As System.ComponentModel.BackgroundWorker
End Class
