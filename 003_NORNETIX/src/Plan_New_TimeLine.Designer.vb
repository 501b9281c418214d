<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Plan_New_TimeLine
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
        Dim ChartArea7 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend7 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.TypePanel = New System.Windows.Forms.Panel()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.TypeListBox1 = New System.Windows.Forms.CheckedListBox()
        If System.Type.GetType("Mono.Runtime") Is Nothing Then CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TypePanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Chart1
        '
        ChartArea7.Name = "ChartArea1"
        If System.Type.GetType("Mono.Runtime") Is Nothing Then Me.Chart1.ChartAreas.Add(ChartArea7)
        Legend7.Name = "Legend1"
        If System.Type.GetType("Mono.Runtime") Is Nothing Then Me.Chart1.Legends.Add(Legend7)
        Me.Chart1.Location = New System.Drawing.Point(12, 181)
        Me.Chart1.Name = "Chart1"
        Me.Chart1.Size = New System.Drawing.Size(908, 186)
        Me.Chart1.TabIndex = 0
        Me.Chart1.Text = "Chart1"
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.FirstDayOfWeek = System.Windows.Forms.Day.Monday
        Me.MonthCalendar1.Location = New System.Drawing.Point(12, 7)
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.ShowWeekNumbers = True
        Me.MonthCalendar1.TabIndex = 3
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.CheckOnClick = True
        Me.CheckedListBox1.FormattingEnabled = True
        Me.CheckedListBox1.Location = New System.Drawing.Point(241, 7)
        Me.CheckedListBox1.MultiColumn = True
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(573, 154)
        Me.CheckedListBox1.TabIndex = 4
        '
        'PictureBox7
        '
        Me.PictureBox7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox7.Image = My.Resources.Resources.T
        Me.PictureBox7.Location = New System.Drawing.Point(219, 7)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox7.TabIndex = 93
        Me.PictureBox7.TabStop = False
        '
        'TypePanel
        '
        Me.TypePanel.BackColor = System.Drawing.Color.LightGray
        Me.TypePanel.Controls.Add(Me.CheckBox1)
        Me.TypePanel.Controls.Add(Me.TypeListBox1)
        Me.TypePanel.Location = New System.Drawing.Point(219, 25)
        Me.TypePanel.Name = "TypePanel"
        Me.TypePanel.Size = New System.Drawing.Size(157, 156)
        Me.TypePanel.TabIndex = 94
        Me.TypePanel.Visible = False
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(8, 4)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(59, 17)
        Me.CheckBox1.TabIndex = 65
        Me.CheckBox1.Text = "Vis alle"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'TypeListBox1
        '
        Me.TypeListBox1.CheckOnClick = True
        Me.TypeListBox1.FormattingEnabled = True
        Me.TypeListBox1.Location = New System.Drawing.Point(5, 20)
        Me.TypeListBox1.Name = "TypeListBox1"
        Me.TypeListBox1.Size = New System.Drawing.Size(142, 124)
        Me.TypeListBox1.TabIndex = 64
        '
        'Plan_New_TimeLine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(941, 350)
        Me.Controls.Add(Me.TypePanel)
        Me.Controls.Add(Me.PictureBox7)
        Me.Controls.Add(Me.Chart1)
        Me.Controls.Add(Me.MonthCalendar1)
        Me.Controls.Add(Me.CheckedListBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Plan_New_TimeLine"
        Me.Text = "Time fordeling"
        If System.Type.GetType("Mono.Runtime") Is Nothing Then CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TypePanel.ResumeLayout(False)
        Me.TypePanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Chart1 As DataVisualization.Charting.Chart
    Friend WithEvents MonthCalendar1 As MonthCalendar
    Friend WithEvents CheckedListBox1 As CheckedListBox
    Friend WithEvents PictureBox7 As PictureBox
    Friend WithEvents TypePanel As Panel
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents TypeListBox1 As CheckedListBox
End Class
