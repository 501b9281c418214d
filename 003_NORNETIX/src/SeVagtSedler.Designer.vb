<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SeVagtSedler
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.OverDGV = New System.Windows.Forms.DataGridView()
        Me.VagterDGV = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Navn = New System.Windows.Forms.Label()
        Me.Vis = New System.Windows.Forms.Button()
        Me.print = New System.Windows.Forms.Button()
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        CType(Me.OverDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VagterDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OverDGV
        '
        Me.OverDGV.AllowDrop = True
        Me.OverDGV.AllowUserToAddRows = False
        Me.OverDGV.AllowUserToDeleteRows = False
        Me.OverDGV.AllowUserToResizeColumns = False
        Me.OverDGV.AllowUserToResizeRows = False
        Me.OverDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.OverDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.OverDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.OverDGV.Cursor = System.Windows.Forms.Cursors.Arrow
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.OverDGV.DefaultCellStyle = DataGridViewCellStyle2
        Me.OverDGV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.OverDGV.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.OverDGV.Location = New System.Drawing.Point(18, 48)
        Me.OverDGV.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.OverDGV.Name = "OverDGV"
        Me.OverDGV.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.OverDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.OverDGV.RowHeadersVisible = False
        Me.OverDGV.RowHeadersWidth = 62
        Me.OverDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.OverDGV.Size = New System.Drawing.Size(324, 569)
        Me.OverDGV.TabIndex = 1
        '
        'VagterDGV
        '
        Me.VagterDGV.AllowDrop = True
        Me.VagterDGV.AllowUserToAddRows = False
        Me.VagterDGV.AllowUserToDeleteRows = False
        Me.VagterDGV.AllowUserToResizeColumns = False
        Me.VagterDGV.AllowUserToResizeRows = False
        Me.VagterDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.VagterDGV.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.VagterDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.VagterDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.VagterDGV.Cursor = System.Windows.Forms.Cursors.Arrow
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.VagterDGV.DefaultCellStyle = DataGridViewCellStyle5
        Me.VagterDGV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.VagterDGV.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.VagterDGV.Location = New System.Drawing.Point(351, 48)
        Me.VagterDGV.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.VagterDGV.MultiSelect = False
        Me.VagterDGV.Name = "VagterDGV"
        Me.VagterDGV.ReadOnly = True
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.VagterDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.VagterDGV.RowHeadersVisible = False
        Me.VagterDGV.RowHeadersWidth = 62
        Me.VagterDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.VagterDGV.Size = New System.Drawing.Size(1140, 569)
        Me.VagterDGV.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(14, 14)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(209, 38)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Vagtsedler for:"
        '
        'Navn
        '
        Me.Navn.AutoSize = True
        Me.Navn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Navn.Location = New System.Drawing.Point(145, 14)
        Me.Navn.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Navn.Name = "Navn"
        Me.Navn.Size = New System.Drawing.Size(58, 25)
        Me.Navn.TabIndex = 4
        Me.Navn.Text = "Navn"
        '
        'Vis
        '
        Me.Vis.Location = New System.Drawing.Point(351, 9)
        Me.Vis.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Vis.Name = "Vis"
        Me.Vis.Size = New System.Drawing.Size(112, 35)
        Me.Vis.TabIndex = 5
        Me.Vis.Text = "Vis valgte"
        Me.Vis.UseVisualStyleBackColor = True
        '
        'print
        '
        Me.print.Enabled = False
        Me.print.Location = New System.Drawing.Point(472, 9)
        Me.print.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.print.Name = "print"
        Me.print.Size = New System.Drawing.Size(112, 35)
        Me.print.TabIndex = 6
        Me.print.Text = "Print"
        Me.print.UseVisualStyleBackColor = True
        '
        'SeVagtSedler
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1509, 635)
        Me.Controls.Add(Me.OverDGV)
        Me.Controls.Add(Me.print)
        Me.Controls.Add(Me.Vis)
        Me.Controls.Add(Me.Navn)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.VagterDGV)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "SeVagtSedler"
        Me.Text = "Vagtsedler"
        CType(Me.OverDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VagterDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BindingSource1 As BindingSource
    Friend WithEvents OverDGV As DataGridView
    Friend WithEvents VagterDGV As DataGridView
    Friend WithEvents Label1 As Label
    Friend WithEvents Navn As Label
    Friend WithEvents Vis As Button
    Friend WithEvents print As Button
End Class
