<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SogLokale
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
        Me.LokaleDGV = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SogDGV = New System.Windows.Forms.DataGridView()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.VisAlleCheckbox = New System.Windows.Forms.CheckBox()
        Me.Print = New System.Windows.Forms.Button()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        CType(Me.LokaleDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SogDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LokaleDGV
        '
        Me.LokaleDGV.AllowUserToAddRows = False
        Me.LokaleDGV.AllowUserToDeleteRows = False
        Me.LokaleDGV.AllowUserToResizeColumns = False
        Me.LokaleDGV.AllowUserToResizeRows = False
        Me.LokaleDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.LokaleDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.LokaleDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Verdana", 8.0!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.LokaleDGV.DefaultCellStyle = DataGridViewCellStyle2
        Me.LokaleDGV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.LokaleDGV.Location = New System.Drawing.Point(12, 134)
        Me.LokaleDGV.MultiSelect = False
        Me.LokaleDGV.Name = "LokaleDGV"
        Me.LokaleDGV.ReadOnly = True
        Me.LokaleDGV.RowHeadersVisible = False
        Me.LokaleDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.LokaleDGV.Size = New System.Drawing.Size(992, 379)
        Me.LokaleDGV.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(404, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(150, 18)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Søg ledige tider."
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(440, 105)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "Søg"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'SogDGV
        '
        Me.SogDGV.AllowUserToAddRows = False
        Me.SogDGV.AllowUserToDeleteRows = False
        Me.SogDGV.AllowUserToOrderColumns = True
        Me.SogDGV.AllowUserToResizeColumns = False
        Me.SogDGV.AllowUserToResizeRows = False
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SogDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.SogDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.SogDGV.DefaultCellStyle = DataGridViewCellStyle4
        Me.SogDGV.Location = New System.Drawing.Point(12, 28)
        Me.SogDGV.Name = "SogDGV"
        Me.SogDGV.ReadOnly = True
        Me.SogDGV.Size = New System.Drawing.Size(992, 71)
        Me.SogDGV.TabIndex = 10
        '
        'VisAlleCheckbox
        '
        Me.VisAlleCheckbox.AutoSize = True
        Me.VisAlleCheckbox.Checked = True
        Me.VisAlleCheckbox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.VisAlleCheckbox.Location = New System.Drawing.Point(13, 106)
        Me.VisAlleCheckbox.Name = "VisAlleCheckbox"
        Me.VisAlleCheckbox.Size = New System.Drawing.Size(93, 17)
        Me.VisAlleCheckbox.TabIndex = 11
        Me.VisAlleCheckbox.Text = "Vis alle lokaler"
        Me.VisAlleCheckbox.UseVisualStyleBackColor = True
        '
        'Print
        '
        Me.Print.Location = New System.Drawing.Point(929, 105)
        Me.Print.Name = "Print"
        Me.Print.Size = New System.Drawing.Size(75, 23)
        Me.Print.TabIndex = 12
        Me.Print.Text = "Print"
        Me.Print.UseVisualStyleBackColor = True
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Location = New System.Drawing.Point(12, 5)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(153, 20)
        Me.DateTimePicker1.TabIndex = 13
        '
        'SogLokale
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1016, 488)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Controls.Add(Me.Print)
        Me.Controls.Add(Me.VisAlleCheckbox)
        Me.Controls.Add(Me.SogDGV)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LokaleDGV)
        Me.Name = "SogLokale"
        Me.Text = "Søg lokale"
        CType(Me.LokaleDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SogDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LokaleDGV As DataGridView
    Friend WithEvents Label1 As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents SogDGV As DataGridView
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents VisAlleCheckbox As CheckBox
    Friend WithEvents Print As Button
    Public WithEvents DateTimePicker1 As DateTimePicker
End Class
