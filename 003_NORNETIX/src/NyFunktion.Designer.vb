<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class NyFunktion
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
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.MedlemmerDGV = New System.Windows.Forms.DataGridView()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Listbox = New System.Windows.Forms.CheckedListBox()
        CType(Me.MedlemmerDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MedlemmerDGV
        '
        Me.MedlemmerDGV.AllowUserToAddRows = False
        Me.MedlemmerDGV.AllowUserToDeleteRows = False
        Me.MedlemmerDGV.AllowUserToResizeColumns = False
        Me.MedlemmerDGV.AllowUserToResizeRows = False
        Me.MedlemmerDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.MedlemmerDGV.BackgroundColor = System.Drawing.SystemColors.ActiveBorder
        Me.MedlemmerDGV.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.MedlemmerDGV.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.MedlemmerDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.MedlemmerDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.MedlemmerDGV.DefaultCellStyle = DataGridViewCellStyle6
        Me.MedlemmerDGV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.MedlemmerDGV.GridColor = System.Drawing.SystemColors.ActiveBorder
        Me.MedlemmerDGV.Location = New System.Drawing.Point(326, 33)
        Me.MedlemmerDGV.MultiSelect = False
        Me.MedlemmerDGV.Name = "MedlemmerDGV"
        Me.MedlemmerDGV.ReadOnly = True
        Me.MedlemmerDGV.RowHeadersVisible = False
        Me.MedlemmerDGV.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.MedlemmerDGV.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.MedlemmerDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.MedlemmerDGV.Size = New System.Drawing.Size(334, 531)
        Me.MedlemmerDGV.TabIndex = 16
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(125, 9)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox1.TabIndex = 15
        '
        'Listbox
        '
        Me.Listbox.CheckOnClick = True
        Me.Listbox.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Listbox.FormattingEnabled = True
        Me.Listbox.Location = New System.Drawing.Point(12, 33)
        Me.Listbox.Name = "Listbox"
        Me.Listbox.Size = New System.Drawing.Size(291, 531)
        Me.Listbox.TabIndex = 14
        '
        'NyFunktion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(673, 572)
        Me.Controls.Add(Me.MedlemmerDGV)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Listbox)
        Me.Name = "NyFunktion"
        Me.Text = "NyFunktion"
        CType(Me.MedlemmerDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents MedlemmerDGV As DataGridView
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Listbox As CheckedListBox
End Class
