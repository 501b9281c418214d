<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Vagtsalg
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Vagtsalg))
        Me.VTSdgv = New System.Windows.Forms.DataGridView()
        Me.dgv0 = New System.Windows.Forms.DataGridView()
        Me.Dateman = New System.Windows.Forms.TextBox()
        Me.Dateman1 = New System.Windows.Forms.TextBox()
        Me.dgvm1 = New System.Windows.Forms.DataGridView()
        Me.dgv1 = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.uge1 = New System.Windows.Forms.Label()
        Me.uge2 = New System.Windows.Forms.Label()
        Me.uge3 = New System.Windows.Forms.Label()
        Me.Id1 = New System.Windows.Forms.TextBox()
        Me.Plannr = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ansat = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.IkkeInt = New System.Windows.Forms.CheckBox()
        Me.VisKoomp = New System.Windows.Forms.CheckBox()
        CType(Me.VTSdgv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgv0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvm1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgv1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'VTSdgv
        '
        Me.VTSdgv.AllowUserToAddRows = False
        Me.VTSdgv.AllowUserToDeleteRows = False
        Me.VTSdgv.AllowUserToResizeColumns = False
        Me.VTSdgv.AllowUserToResizeRows = False
        Me.VTSdgv.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.VTSdgv.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.VTSdgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.VTSdgv.Cursor = System.Windows.Forms.Cursors.Arrow
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.VTSdgv.DefaultCellStyle = DataGridViewCellStyle1
        Me.VTSdgv.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.VTSdgv.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.VTSdgv.Location = New System.Drawing.Point(5, 35)
        Me.VTSdgv.MultiSelect = False
        Me.VTSdgv.Name = "VTSdgv"
        Me.VTSdgv.RowHeadersVisible = False
        Me.VTSdgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.VTSdgv.Size = New System.Drawing.Size(650, 162)
        Me.VTSdgv.TabIndex = 1
        '
        'dgv0
        '
        Me.dgv0.AllowUserToAddRows = False
        Me.dgv0.AllowUserToDeleteRows = False
        Me.dgv0.AllowUserToOrderColumns = True
        Me.dgv0.AllowUserToResizeColumns = False
        Me.dgv0.AllowUserToResizeRows = False
        Me.dgv0.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgv0.BackgroundColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.SkyBlue
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgv0.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgv0.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv0.Cursor = System.Windows.Forms.Cursors.Arrow
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgv0.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgv0.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgv0.EnableHeadersVisualStyles = False
        Me.dgv0.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.dgv0.Location = New System.Drawing.Point(5, 157)
        Me.dgv0.MultiSelect = False
        Me.dgv0.Name = "dgv0"
        Me.dgv0.ReadOnly = True
        Me.dgv0.RowHeadersVisible = False
        Me.dgv0.Size = New System.Drawing.Size(650, 119)
        Me.dgv0.TabIndex = 2
        '
        'Dateman
        '
        Me.Dateman.Location = New System.Drawing.Point(588, 42)
        Me.Dateman.Name = "Dateman"
        Me.Dateman.Size = New System.Drawing.Size(100, 20)
        Me.Dateman.TabIndex = 3
        Me.Dateman.Visible = False
        '
        'Dateman1
        '
        Me.Dateman1.Location = New System.Drawing.Point(588, 68)
        Me.Dateman1.Name = "Dateman1"
        Me.Dateman1.Size = New System.Drawing.Size(100, 20)
        Me.Dateman1.TabIndex = 4
        Me.Dateman1.Visible = False
        '
        'dgvm1
        '
        Me.dgvm1.AllowUserToAddRows = False
        Me.dgvm1.AllowUserToDeleteRows = False
        Me.dgvm1.AllowUserToResizeColumns = False
        Me.dgvm1.AllowUserToResizeRows = False
        Me.dgvm1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvm1.BackgroundColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.CornflowerBlue
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvm1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvm1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvm1.Cursor = System.Windows.Forms.Cursors.Arrow
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvm1.DefaultCellStyle = DataGridViewCellStyle5
        Me.dgvm1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvm1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.dgvm1.Location = New System.Drawing.Point(5, 50)
        Me.dgvm1.MultiSelect = False
        Me.dgvm1.Name = "dgvm1"
        Me.dgvm1.ReadOnly = True
        Me.dgvm1.RowHeadersVisible = False
        Me.dgvm1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvm1.Size = New System.Drawing.Size(650, 86)
        Me.dgvm1.TabIndex = 5
        '
        'dgv1
        '
        Me.dgv1.AllowUserToAddRows = False
        Me.dgv1.AllowUserToDeleteRows = False
        Me.dgv1.AllowUserToResizeColumns = False
        Me.dgv1.AllowUserToResizeRows = False
        Me.dgv1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgv1.BackgroundColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgv1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.dgv1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv1.Cursor = System.Windows.Forms.Cursors.Arrow
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgv1.DefaultCellStyle = DataGridViewCellStyle7
        Me.dgv1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgv1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.dgv1.Location = New System.Drawing.Point(5, 297)
        Me.dgv1.MultiSelect = False
        Me.dgv1.Name = "dgv1"
        Me.dgv1.ReadOnly = True
        Me.dgv1.RowHeadersVisible = False
        Me.dgv1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgv1.Size = New System.Drawing.Size(650, 86)
        Me.dgv1.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(2, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Uge:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(2, 141)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(30, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Uge:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(2, 281)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(30, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Uge:"
        '
        'uge1
        '
        Me.uge1.AutoSize = True
        Me.uge1.Location = New System.Drawing.Point(29, 34)
        Me.uge1.Name = "uge1"
        Me.uge1.Size = New System.Drawing.Size(39, 13)
        Me.uge1.TabIndex = 10
        Me.uge1.Text = "Label4"
        '
        'uge2
        '
        Me.uge2.AutoSize = True
        Me.uge2.Location = New System.Drawing.Point(29, 141)
        Me.uge2.Name = "uge2"
        Me.uge2.Size = New System.Drawing.Size(39, 13)
        Me.uge2.TabIndex = 11
        Me.uge2.Text = "Label4"
        '
        'uge3
        '
        Me.uge3.AutoSize = True
        Me.uge3.Location = New System.Drawing.Point(29, 281)
        Me.uge3.Name = "uge3"
        Me.uge3.Size = New System.Drawing.Size(39, 13)
        Me.uge3.TabIndex = 12
        Me.uge3.Text = "Label4"
        '
        'Id1
        '
        Me.Id1.Location = New System.Drawing.Point(588, 95)
        Me.Id1.Name = "Id1"
        Me.Id1.Size = New System.Drawing.Size(100, 20)
        Me.Id1.TabIndex = 13
        Me.Id1.Visible = False
        '
        'Plannr
        '
        Me.Plannr.Location = New System.Drawing.Point(588, 122)
        Me.Plannr.Name = "Plannr"
        Me.Plannr.Size = New System.Drawing.Size(100, 20)
        Me.Plannr.TabIndex = 14
        Me.Plannr.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(0, 7)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(149, 25)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Vagter til salg:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(1, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(142, 24)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "Arbejdsplan for "
        '
        'ansat
        '
        Me.ansat.AutoSize = True
        Me.ansat.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ansat.Location = New System.Drawing.Point(138, 9)
        Me.ansat.Name = "ansat"
        Me.ansat.Size = New System.Drawing.Size(57, 24)
        Me.ansat.TabIndex = 17
        Me.ansat.Text = "Ansat"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.dgv0)
        Me.GroupBox1.Controls.Add(Me.ansat)
        Me.GroupBox1.Controls.Add(Me.dgvm1)
        Me.GroupBox1.Controls.Add(Me.dgv1)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.uge3)
        Me.GroupBox1.Controls.Add(Me.uge1)
        Me.GroupBox1.Controls.Add(Me.uge2)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 206)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(666, 387)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.VisKoomp)
        Me.GroupBox2.Controls.Add(Me.IkkeInt)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.VTSdgv)
        Me.GroupBox2.Location = New System.Drawing.Point(5, 5)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(666, 207)
        Me.GroupBox2.TabIndex = 19
        Me.GroupBox2.TabStop = False
        '
        'IkkeInt
        '
        Me.IkkeInt.AutoSize = True
        Me.IkkeInt.Location = New System.Drawing.Point(570, 13)
        Me.IkkeInt.Name = "IkkeInt"
        Me.IkkeInt.Size = New System.Drawing.Size(89, 17)
        Me.IkkeInt.TabIndex = 16
        Me.IkkeInt.Text = "Fjern ikke int."
        Me.IkkeInt.UseVisualStyleBackColor = True
        '
        'VisKoomp
        '
        Me.VisKoomp.AutoSize = True
        Me.VisKoomp.Location = New System.Drawing.Point(459, 12)
        Me.VisKoomp.Name = "VisKoomp"
        Me.VisKoomp.Size = New System.Drawing.Size(107, 17)
        Me.VisKoomp.TabIndex = 17
        Me.VisKoomp.Text = "Kun kompetence"
        Me.VisKoomp.UseVisualStyleBackColor = True
        '
        'Vagtsalg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(671, 596)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Plannr)
        Me.Controls.Add(Me.Id1)
        Me.Controls.Add(Me.Dateman1)
        Me.Controls.Add(Me.Dateman)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Vagtsalg"
        Me.Text = "Vagter til salg"
        CType(Me.VTSdgv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgv0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvm1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgv1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents VTSdgv As DataGridView
    Friend WithEvents dgv0 As DataGridView
    Friend WithEvents Dateman As TextBox
    Friend WithEvents Dateman1 As TextBox
    Friend WithEvents dgvm1 As DataGridView
    Friend WithEvents dgv1 As DataGridView
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents uge1 As Label
    Friend WithEvents uge2 As Label
    Friend WithEvents uge3 As Label
    Friend WithEvents Id1 As TextBox
    Friend WithEvents Plannr As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents ansat As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents IkkeInt As CheckBox
    Friend WithEvents VisKoomp As CheckBox
End Class
