<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class NyPerson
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
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Listbox = New System.Windows.Forms.CheckedListBox()
        Me.MedlemmerDGV = New System.Windows.Forms.DataGridView()
        Me.Listbox3 = New System.Windows.Forms.CheckedListBox()
        Me.ListBox2 = New System.Windows.Forms.CheckedListBox()
        CType(Me.MedlemmerDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(122, 11)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(132, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Vis navne fra arbejdsplan::"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(11, 12)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Søg navn:"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(125, 28)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox1.TabIndex = 10
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(11, 28)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(100, 20)
        Me.TextBox3.TabIndex = 9
        '
        'Listbox
        '
        Me.Listbox.CheckOnClick = True
        Me.Listbox.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Listbox.FormattingEnabled = True
        Me.Listbox.Location = New System.Drawing.Point(12, 52)
        Me.Listbox.Name = "Listbox"
        Me.Listbox.Size = New System.Drawing.Size(291, 531)
        Me.Listbox.TabIndex = 8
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
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.MedlemmerDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.MedlemmerDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.MedlemmerDGV.DefaultCellStyle = DataGridViewCellStyle2
        Me.MedlemmerDGV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.MedlemmerDGV.GridColor = System.Drawing.SystemColors.ActiveBorder
        Me.MedlemmerDGV.Location = New System.Drawing.Point(326, 52)
        Me.MedlemmerDGV.MultiSelect = False
        Me.MedlemmerDGV.Name = "MedlemmerDGV"
        Me.MedlemmerDGV.ReadOnly = True
        Me.MedlemmerDGV.RowHeadersVisible = False
        Me.MedlemmerDGV.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.MedlemmerDGV.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.MedlemmerDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.MedlemmerDGV.Size = New System.Drawing.Size(334, 531)
        Me.MedlemmerDGV.TabIndex = 13
        '
        'Listbox3
        '
        Me.Listbox3.CheckOnClick = True
        Me.Listbox3.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Listbox3.FormattingEnabled = True
        Me.Listbox3.Location = New System.Drawing.Point(989, 100)
        Me.Listbox3.Name = "Listbox3"
        Me.Listbox3.Size = New System.Drawing.Size(291, 412)
        Me.Listbox3.TabIndex = 15
        '
        'ListBox2
        '
        Me.ListBox2.CheckOnClick = True
        Me.ListBox2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.Location = New System.Drawing.Point(692, 81)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(291, 412)
        Me.ListBox2.TabIndex = 14
        '
        'NyPerson
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(675, 593)
        Me.Controls.Add(Me.Listbox3)
        Me.Controls.Add(Me.ListBox2)
        Me.Controls.Add(Me.MedlemmerDGV)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.Listbox)
        Me.Name = "NyPerson"
        Me.Text = "NyPerson"
        CType(Me.MedlemmerDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents Listbox As CheckedListBox
    Friend WithEvents MedlemmerDGV As DataGridView
    Friend WithEvents Listbox3 As CheckedListBox
    Friend WithEvents ListBox2 As CheckedListBox
End Class
