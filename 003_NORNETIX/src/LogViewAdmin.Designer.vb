<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LogViewAdmin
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
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.OversigtDGV = New System.Windows.Forms.DataGridView()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Listbox3 = New System.Windows.Forms.CheckedListBox()
        Me.ListBox2 = New System.Windows.Forms.CheckedListBox()
        Me.Listbox = New System.Windows.Forms.CheckedListBox()
        Me.MedlemmerDGV = New System.Windows.Forms.DataGridView()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.dddd = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.ListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Adgang = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NyFunktion = New System.Windows.Forms.Button()
        Me.CheckedListBox2 = New System.Windows.Forms.CheckedListBox()
        CType(Me.OversigtDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MedlemmerDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.dddd.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'OversigtDGV
        '
        Me.OversigtDGV.AllowUserToAddRows = False
        Me.OversigtDGV.AllowUserToDeleteRows = False
        Me.OversigtDGV.AllowUserToOrderColumns = True
        Me.OversigtDGV.AllowUserToResizeColumns = False
        Me.OversigtDGV.AllowUserToResizeRows = False
        Me.OversigtDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.OversigtDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.OversigtDGV.Location = New System.Drawing.Point(12, 27)
        Me.OversigtDGV.Name = "OversigtDGV"
        Me.OversigtDGV.ReadOnly = True
        Me.OversigtDGV.RowHeadersVisible = False
        Me.OversigtDGV.Size = New System.Drawing.Size(240, 643)
        Me.OversigtDGV.TabIndex = 0
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(672, 4)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(122, 20)
        Me.TextBox3.TabIndex = 3
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(810, 4)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox1.TabIndex = 6
        '
        'Listbox3
        '
        Me.Listbox3.CheckOnClick = True
        Me.Listbox3.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Listbox3.FormattingEnabled = True
        Me.Listbox3.Location = New System.Drawing.Point(946, 67)
        Me.Listbox3.Name = "Listbox3"
        Me.Listbox3.Size = New System.Drawing.Size(291, 412)
        Me.Listbox3.TabIndex = 15
        '
        'ListBox2
        '
        Me.ListBox2.CheckOnClick = True
        Me.ListBox2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.Location = New System.Drawing.Point(992, 258)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(291, 412)
        Me.ListBox2.TabIndex = 14
        '
        'Listbox
        '
        Me.Listbox.CheckOnClick = True
        Me.Listbox.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Listbox.FormattingEnabled = True
        Me.Listbox.Location = New System.Drawing.Point(6, 8)
        Me.Listbox.Name = "Listbox"
        Me.Listbox.Size = New System.Drawing.Size(291, 616)
        Me.Listbox.TabIndex = 13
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
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.MedlemmerDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.MedlemmerDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.MedlemmerDGV.DefaultCellStyle = DataGridViewCellStyle12
        Me.MedlemmerDGV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.MedlemmerDGV.GridColor = System.Drawing.SystemColors.ActiveBorder
        Me.MedlemmerDGV.Location = New System.Drawing.Point(270, 27)
        Me.MedlemmerDGV.MultiSelect = False
        Me.MedlemmerDGV.Name = "MedlemmerDGV"
        Me.MedlemmerDGV.ReadOnly = True
        Me.MedlemmerDGV.RowHeadersVisible = False
        Me.MedlemmerDGV.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.MedlemmerDGV.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.MedlemmerDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.MedlemmerDGV.Size = New System.Drawing.Size(334, 311)
        Me.MedlemmerDGV.TabIndex = 17
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(267, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(44, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Brugere"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.dddd)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(630, 27)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(310, 660)
        Me.TabControl1.TabIndex = 18
        '
        'dddd
        '
        Me.dddd.BackColor = System.Drawing.Color.Cornsilk
        Me.dddd.Controls.Add(Me.Listbox)
        Me.dddd.Location = New System.Drawing.Point(4, 22)
        Me.dddd.Name = "dddd"
        Me.dddd.Padding = New System.Windows.Forms.Padding(3)
        Me.dddd.Size = New System.Drawing.Size(302, 634)
        Me.dddd.TabIndex = 0
        Me.dddd.Text = "Tilføj/fjern brugere"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.LightBlue
        Me.TabPage2.Controls.Add(Me.ListBox1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(302, 634)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Tilføj/fjern adgang"
        '
        'ListBox1
        '
        Me.ListBox1.CheckOnClick = True
        Me.ListBox1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(6, 8)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(291, 616)
        Me.ListBox1.TabIndex = 14
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(637, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Søg:"
        '
        'Adgang
        '
        Me.Adgang.AutoSize = True
        Me.Adgang.Location = New System.Drawing.Point(9, 10)
        Me.Adgang.Name = "Adgang"
        Me.Adgang.Size = New System.Drawing.Size(44, 13)
        Me.Adgang.TabIndex = 20
        Me.Adgang.Text = "Adgang"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(267, 352)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Funktioner"
        '
        'NyFunktion
        '
        Me.NyFunktion.Location = New System.Drawing.Point(270, 647)
        Me.NyFunktion.Name = "NyFunktion"
        Me.NyFunktion.Size = New System.Drawing.Size(334, 23)
        Me.NyFunktion.TabIndex = 22
        Me.NyFunktion.Text = "Tilføj funktioner"
        Me.NyFunktion.UseVisualStyleBackColor = True
        '
        'CheckedListBox2
        '
        Me.CheckedListBox2.CheckOnClick = True
        Me.CheckedListBox2.Enabled = False
        Me.CheckedListBox2.FormattingEnabled = True
        Me.CheckedListBox2.Location = New System.Drawing.Point(270, 368)
        Me.CheckedListBox2.Name = "CheckedListBox2"
        Me.CheckedListBox2.Size = New System.Drawing.Size(334, 274)
        Me.CheckedListBox2.TabIndex = 23
        '
        'LogViewAdmin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(944, 686)
        Me.Controls.Add(Me.CheckedListBox2)
        Me.Controls.Add(Me.NyFunktion)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Adgang)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.MedlemmerDGV)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Listbox3)
        Me.Controls.Add(Me.ListBox2)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.OversigtDGV)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "LogViewAdmin"
        Me.Text = "Overvågningsliste Admin"
        CType(Me.OversigtDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MedlemmerDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.dddd.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents OversigtDGV As DataGridView
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Listbox3 As CheckedListBox
    Friend WithEvents ListBox2 As CheckedListBox
    Friend WithEvents Listbox As CheckedListBox
    Friend WithEvents MedlemmerDGV As DataGridView
    Friend WithEvents Label3 As Label
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents dddd As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents ListBox1 As CheckedListBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Adgang As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents NyFunktion As Button
    Friend WithEvents CheckedListBox2 As CheckedListBox
End Class
