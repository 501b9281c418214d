<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConnectPersonWithImport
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
        Me.DGVNornetix = New System.Windows.Forms.DataGridView()
        Me.ParreUser = New System.Windows.Forms.Button()
        Me.DGVPersonUpdate = New System.Windows.Forms.DataGridView()
        Me.CreateNewUser = New System.Windows.Forms.Button()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.ParreUserAdmin = New System.Windows.Forms.Button()
        Me.CreateWithoutAD = New System.Windows.Forms.Button()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        CType(Me.DGVNornetix, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVPersonUpdate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DGVNornetix
        '
        Me.DGVNornetix.AllowUserToAddRows = False
        Me.DGVNornetix.AllowUserToDeleteRows = False
        Me.DGVNornetix.AllowUserToResizeRows = False
        Me.DGVNornetix.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVNornetix.Enabled = False
        Me.DGVNornetix.Location = New System.Drawing.Point(11, 32)
        Me.DGVNornetix.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.DGVNornetix.MultiSelect = False
        Me.DGVNornetix.Name = "DGVNornetix"
        Me.DGVNornetix.ReadOnly = True
        Me.DGVNornetix.RowHeadersVisible = False
        Me.DGVNornetix.RowHeadersWidth = 62
        Me.DGVNornetix.RowTemplate.Height = 28
        Me.DGVNornetix.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGVNornetix.Size = New System.Drawing.Size(924, 1150)
        Me.DGVNornetix.TabIndex = 0
        '
        'ParreUser
        '
        Me.ParreUser.Location = New System.Drawing.Point(940, 222)
        Me.ParreUser.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ParreUser.Name = "ParreUser"
        Me.ParreUser.Size = New System.Drawing.Size(176, 37)
        Me.ParreUser.TabIndex = 2
        Me.ParreUser.Text = "Parrer profiler"
        Me.ParreUser.UseVisualStyleBackColor = True
        '
        'DGVPersonUpdate
        '
        Me.DGVPersonUpdate.AllowUserToAddRows = False
        Me.DGVPersonUpdate.AllowUserToDeleteRows = False
        Me.DGVPersonUpdate.AllowUserToResizeRows = False
        Me.DGVPersonUpdate.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVPersonUpdate.Location = New System.Drawing.Point(1122, 32)
        Me.DGVPersonUpdate.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.DGVPersonUpdate.MultiSelect = False
        Me.DGVPersonUpdate.Name = "DGVPersonUpdate"
        Me.DGVPersonUpdate.ReadOnly = True
        Me.DGVPersonUpdate.RowHeadersVisible = False
        Me.DGVPersonUpdate.RowHeadersWidth = 62
        Me.DGVPersonUpdate.RowTemplate.Height = 28
        Me.DGVPersonUpdate.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGVPersonUpdate.Size = New System.Drawing.Size(901, 1150)
        Me.DGVPersonUpdate.TabIndex = 3
        '
        'CreateNewUser
        '
        Me.CreateNewUser.Location = New System.Drawing.Point(940, 32)
        Me.CreateNewUser.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.CreateNewUser.Name = "CreateNewUser"
        Me.CreateNewUser.Size = New System.Drawing.Size(176, 71)
        Me.CreateNewUser.TabIndex = 4
        Me.CreateNewUser.Text = "Opret som ny medarbejder"
        Me.CreateNewUser.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(12, 10)
        Me.CheckBox1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(206, 21)
        Me.CheckBox1.TabIndex = 5
        Me.CheckBox1.Text = "Vis alle ikke parrede profiler"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'ParreUserAdmin
        '
        Me.ParreUserAdmin.BackColor = System.Drawing.Color.Moccasin
        Me.ParreUserAdmin.Location = New System.Drawing.Point(940, 264)
        Me.ParreUserAdmin.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ParreUserAdmin.Name = "ParreUserAdmin"
        Me.ParreUserAdmin.Size = New System.Drawing.Size(176, 37)
        Me.ParreUserAdmin.TabIndex = 6
        Me.ParreUserAdmin.Text = "Parrer profiler uden ad"
        Me.ParreUserAdmin.UseVisualStyleBackColor = False
        Me.ParreUserAdmin.Visible = False
        '
        'CreateWithoutAD
        '
        Me.CreateWithoutAD.BackColor = System.Drawing.Color.Gainsboro
        Me.CreateWithoutAD.Location = New System.Drawing.Point(940, 108)
        Me.CreateWithoutAD.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.CreateWithoutAD.Name = "CreateWithoutAD"
        Me.CreateWithoutAD.Size = New System.Drawing.Size(176, 71)
        Me.CreateWithoutAD.TabIndex = 7
        Me.CreateWithoutAD.Text = "Opret som ny medarbejder" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Uden adgang til AD"
        Me.CreateWithoutAD.UseVisualStyleBackColor = False
        Me.CreateWithoutAD.Visible = False
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(1122, 10)
        Me.CheckBox2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(245, 21)
        Me.CheckBox2.TabIndex = 8
        Me.CheckBox2.Text = "Vis tidligere ikke oprettede profiler"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'ConnectPersonWithImport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1710, 844)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CreateWithoutAD)
        Me.Controls.Add(Me.ParreUserAdmin)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.CreateNewUser)
        Me.Controls.Add(Me.DGVPersonUpdate)
        Me.Controls.Add(Me.ParreUser)
        Me.Controls.Add(Me.DGVNornetix)
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Name = "ConnectPersonWithImport"
        Me.Text = "Connect Employe"
        CType(Me.DGVNornetix, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVPersonUpdate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DGVNornetix As DataGridView
    Friend WithEvents ParreUser As Button
    Friend WithEvents DGVPersonUpdate As DataGridView
    Friend WithEvents CreateNewUser As Button
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents ParreUserAdmin As Button
    Friend WithEvents CreateWithoutAD As Button
    Friend WithEvents CheckBox2 As CheckBox
End Class
