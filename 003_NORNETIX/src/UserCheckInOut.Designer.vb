<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserCheckInOut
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
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.DataGridViewProject = New System.Windows.Forms.DataGridView()
        Me.CancelKoder = New System.Windows.Forms.Button()
        Me.GemKoder = New System.Windows.Forms.Button()
        Me.CheckIn = New System.Windows.Forms.Button()
        Me.CheckOut = New System.Windows.Forms.Button()
        Me.SlutTid = New System.Windows.Forms.TextBox()
        Me.Datevagtplan = New System.Windows.Forms.DateTimePicker()
        Me.DGVkoder = New System.Windows.Forms.DataGridView()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.FlexHour = New System.Windows.Forms.Label()
        Me.ShowAllLogs = New System.Windows.Forms.CheckBox()
        Me.DataGridViewLogCheckInOut = New Global.NORNETIX.MyDataGridView1()
        Me.MTTKoderRetteDGV = New Global.NORNETIX.MyDataGridView1()
        CType(Me.DataGridViewProject, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVkoder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewLogCheckInOut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MTTKoderRetteDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridViewProject
        '
        Me.DataGridViewProject.AllowUserToAddRows = False
        Me.DataGridViewProject.AllowUserToDeleteRows = False
        Me.DataGridViewProject.AllowUserToResizeRows = False
        Me.DataGridViewProject.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridViewProject.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewProject.ColumnHeadersVisible = False
        Me.DataGridViewProject.Location = New System.Drawing.Point(524, 22)
        Me.DataGridViewProject.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.DataGridViewProject.Name = "DataGridViewProject"
        Me.DataGridViewProject.RowHeadersVisible = False
        Me.DataGridViewProject.RowHeadersWidth = 62
        Me.DataGridViewProject.RowTemplate.Height = 28
        Me.DataGridViewProject.Size = New System.Drawing.Size(407, 192)
        Me.DataGridViewProject.TabIndex = 73
        Me.DataGridViewProject.Visible = False
        '
        'CancelKoder
        '
        Me.CancelKoder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelKoder.Location = New System.Drawing.Point(244, 465)
        Me.CancelKoder.Margin = New System.Windows.Forms.Padding(4)
        Me.CancelKoder.Name = "CancelKoder"
        Me.CancelKoder.Size = New System.Drawing.Size(87, 21)
        Me.CancelKoder.TabIndex = 75
        Me.CancelKoder.Text = "Cancel"
        Me.CancelKoder.UseVisualStyleBackColor = True
        Me.CancelKoder.Visible = False
        '
        'GemKoder
        '
        Me.GemKoder.Enabled = False
        Me.GemKoder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GemKoder.Location = New System.Drawing.Point(136, 465)
        Me.GemKoder.Margin = New System.Windows.Forms.Padding(4)
        Me.GemKoder.Name = "GemKoder"
        Me.GemKoder.Size = New System.Drawing.Size(89, 21)
        Me.GemKoder.TabIndex = 74
        Me.GemKoder.Text = "Gem"
        Me.GemKoder.UseVisualStyleBackColor = True
        Me.GemKoder.Visible = False
        '
        'CheckIn
        '
        Me.CheckIn.BackColor = System.Drawing.Color.Lime
        Me.CheckIn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckIn.Location = New System.Drawing.Point(116, 399)
        Me.CheckIn.Margin = New System.Windows.Forms.Padding(4)
        Me.CheckIn.Name = "CheckIn"
        Me.CheckIn.Size = New System.Drawing.Size(123, 38)
        Me.CheckIn.TabIndex = 76
        Me.CheckIn.Text = "Check ind"
        Me.CheckIn.UseVisualStyleBackColor = False
        '
        'CheckOut
        '
        Me.CheckOut.BackColor = System.Drawing.Color.Red
        Me.CheckOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckOut.Location = New System.Drawing.Point(247, 400)
        Me.CheckOut.Margin = New System.Windows.Forms.Padding(4)
        Me.CheckOut.Name = "CheckOut"
        Me.CheckOut.Size = New System.Drawing.Size(123, 38)
        Me.CheckOut.TabIndex = 77
        Me.CheckOut.Text = "Check ud"
        Me.CheckOut.UseVisualStyleBackColor = False
        '
        'SlutTid
        '
        Me.SlutTid.Location = New System.Drawing.Point(215, 369)
        Me.SlutTid.Margin = New System.Windows.Forms.Padding(4)
        Me.SlutTid.MaxLength = 5
        Me.SlutTid.Name = "SlutTid"
        Me.SlutTid.Size = New System.Drawing.Size(48, 22)
        Me.SlutTid.TabIndex = 84
        Me.SlutTid.Text = "00:00"
        '
        'Datevagtplan
        '
        Me.Datevagtplan.Location = New System.Drawing.Point(156, 11)
        Me.Datevagtplan.Margin = New System.Windows.Forms.Padding(4)
        Me.Datevagtplan.Name = "Datevagtplan"
        Me.Datevagtplan.Size = New System.Drawing.Size(183, 22)
        Me.Datevagtplan.TabIndex = 82
        Me.Datevagtplan.Value = New Date(3008, 7, 6, 20, 25, 0, 0)
        '
        'DGVkoder
        '
        Me.DGVkoder.AllowUserToAddRows = False
        Me.DGVkoder.AllowUserToDeleteRows = False
        Me.DGVkoder.AllowUserToResizeColumns = False
        Me.DGVkoder.AllowUserToResizeRows = False
        Me.DGVkoder.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle17.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVkoder.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle17
        Me.DGVkoder.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGVkoder.DefaultCellStyle = DataGridViewCellStyle2
        Me.DGVkoder.Location = New System.Drawing.Point(524, 220)
        Me.DGVkoder.Margin = New System.Windows.Forms.Padding(4)
        Me.DGVkoder.MultiSelect = False
        Me.DGVkoder.Name = "DGVkoder"
        Me.DGVkoder.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVkoder.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DGVkoder.RowHeadersVisible = False
        Me.DGVkoder.RowHeadersWidth = 62
        Me.DGVkoder.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGVkoder.Size = New System.Drawing.Size(333, 148)
        Me.DGVkoder.TabIndex = 87
        Me.DGVkoder.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(394, 352)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 16)
        Me.Label2.TabIndex = 88
        Me.Label2.Text = "FlexTimer:"
        '
        'FlexHour
        '
        Me.FlexHour.AutoSize = True
        Me.FlexHour.Location = New System.Drawing.Point(471, 352)
        Me.FlexHour.Name = "FlexHour"
        Me.FlexHour.Size = New System.Drawing.Size(32, 16)
        Me.FlexHour.TabIndex = 89
        Me.FlexHour.Text = "0:00"
        '
        'ShowAllLogs
        '
        Me.ShowAllLogs.AutoSize = True
        Me.ShowAllLogs.Location = New System.Drawing.Point(3, 348)
        Me.ShowAllLogs.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ShowAllLogs.Name = "ShowAllLogs"
        Me.ShowAllLogs.Size = New System.Drawing.Size(100, 20)
        Me.ShowAllLogs.TabIndex = 90
        Me.ShowAllLogs.Text = "Vis alle logs"
        Me.ShowAllLogs.UseVisualStyleBackColor = True
        '
        'DataGridViewLogCheckInOut
        '
        Me.DataGridViewLogCheckInOut.AllowUserToAddRows = False
        Me.DataGridViewLogCheckInOut.AllowUserToDeleteRows = False
        Me.DataGridViewLogCheckInOut.AllowUserToResizeColumns = False
        Me.DataGridViewLogCheckInOut.AllowUserToResizeRows = False
        Me.DataGridViewLogCheckInOut.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridViewLogCheckInOut.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewLogCheckInOut.ColumnHeadersVisible = False
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle20.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Verdana", 7.0!)
        DataGridViewCellStyle20.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewLogCheckInOut.DefaultCellStyle = DataGridViewCellStyle20
        Me.DataGridViewLogCheckInOut.Location = New System.Drawing.Point(3, 176)
        Me.DataGridViewLogCheckInOut.Margin = New System.Windows.Forms.Padding(4)
        Me.DataGridViewLogCheckInOut.MultiSelect = False
        Me.DataGridViewLogCheckInOut.Name = "DataGridViewLogCheckInOut"
        Me.DataGridViewLogCheckInOut.ReadOnly = True
        Me.DataGridViewLogCheckInOut.RowHeadersVisible = False
        Me.DataGridViewLogCheckInOut.RowHeadersWidth = 62
        Me.DataGridViewLogCheckInOut.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridViewLogCheckInOut.Size = New System.Drawing.Size(500, 170)
        Me.DataGridViewLogCheckInOut.TabIndex = 85
        '
        'MTTKoderRetteDGV
        '
        Me.MTTKoderRetteDGV.AllowUserToAddRows = False
        Me.MTTKoderRetteDGV.AllowUserToDeleteRows = False
        Me.MTTKoderRetteDGV.AllowUserToResizeColumns = False
        Me.MTTKoderRetteDGV.AllowUserToResizeRows = False
        Me.MTTKoderRetteDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.MTTKoderRetteDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.MTTKoderRetteDGV.ColumnHeadersVisible = False
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Verdana", 7.0!)
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.MTTKoderRetteDGV.DefaultCellStyle = DataGridViewCellStyle5
        Me.MTTKoderRetteDGV.Enabled = False
        Me.MTTKoderRetteDGV.Location = New System.Drawing.Point(3, 39)
        Me.MTTKoderRetteDGV.Margin = New System.Windows.Forms.Padding(4)
        Me.MTTKoderRetteDGV.MultiSelect = False
        Me.MTTKoderRetteDGV.Name = "MTTKoderRetteDGV"
        Me.MTTKoderRetteDGV.RowHeadersVisible = False
        Me.MTTKoderRetteDGV.RowHeadersWidth = 62
        Me.MTTKoderRetteDGV.Size = New System.Drawing.Size(500, 118)
        Me.MTTKoderRetteDGV.TabIndex = 14
        '
        'UserCheckInOut
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(505, 455)
        Me.Controls.Add(Me.ShowAllLogs)
        Me.Controls.Add(Me.FlexHour)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.DGVkoder)
        Me.Controls.Add(Me.DataGridViewLogCheckInOut)
        Me.Controls.Add(Me.SlutTid)
        Me.Controls.Add(Me.Datevagtplan)
        Me.Controls.Add(Me.CheckOut)
        Me.Controls.Add(Me.CheckIn)
        Me.Controls.Add(Me.CancelKoder)
        Me.Controls.Add(Me.GemKoder)
        Me.Controls.Add(Me.DataGridViewProject)
        Me.Controls.Add(Me.MTTKoderRetteDGV)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Name = "UserCheckInOut"
        Me.Text = "UserCheckInOut"
        CType(Me.DataGridViewProject, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVkoder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewLogCheckInOut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MTTKoderRetteDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents MTTKoderRetteDGV As MyDataGridView1
    Friend WithEvents DataGridViewProject As System.Windows.Forms.DataGridView
    Friend WithEvents CancelKoder As System.Windows.Forms.Button
    Friend WithEvents GemKoder As System.Windows.Forms.Button
    Friend WithEvents CheckIn As System.Windows.Forms.Button
    Friend WithEvents CheckOut As System.Windows.Forms.Button
    Friend WithEvents SlutTid As System.Windows.Forms.TextBox
    Friend WithEvents Datevagtplan As System.Windows.Forms.DateTimePicker
    Public WithEvents DataGridViewLogCheckInOut As MyDataGridView1
    Public WithEvents DGVkoder As System.Windows.Forms.DataGridView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents FlexHour As System.Windows.Forms.Label
    Friend WithEvents ShowAllLogs As System.Windows.Forms.CheckBox
End Class
