Partial Class Admin
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()

        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ListBox8.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ListBox8.Name = "ListBox8"
        Me.ListBox8.Size = New System.Drawing.Size(178, 144)
        Me.ListBox8.TabIndex = 1
        '
        'Indsat6
        '
        Me.Indsat6.Location = New System.Drawing.Point(309, 180)
        Me.Indsat6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Indsat6.Name = "Indsat6"
        Me.Indsat6.Size = New System.Drawing.Size(80, 35)
        Me.Indsat6.TabIndex = 15
        Me.Indsat6.Text = "Indsæt"
        Me.Indsat6.UseVisualStyleBackColor = True
        '
        'Slet06
        '
        Me.Slet06.Location = New System.Drawing.Point(244, 178)
        Me.Slet06.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Slet06.Name = "Slet06"
        Me.Slet06.Size = New System.Drawing.Size(56, 38)
        Me.Slet06.TabIndex = 14
        Me.Slet06.Text = "Slet"
        Me.Slet06.UseVisualStyleBackColor = True
        '
        'Slet05
        '
        Me.Slet05.Location = New System.Drawing.Point(36, 178)
        Me.Slet05.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Slet05.Name = "Slet05"
        Me.Slet05.Size = New System.Drawing.Size(56, 38)
        Me.Slet05.TabIndex = 12
        Me.Slet05.Text = "Slet"
        Me.Slet05.UseVisualStyleBackColor = True
        '
        'Indsat5
        '
        Me.Indsat5.Location = New System.Drawing.Point(100, 178)
        Me.Indsat5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Indsat5.Name = "Indsat5"
        Me.Indsat5.Size = New System.Drawing.Size(80, 35)
        Me.Indsat5.TabIndex = 13
        Me.Indsat5.Text = "Indsæt"
        Me.Indsat5.UseVisualStyleBackColor = True
        '
        'Groupboxafd1
        '
        Me.Groupboxafd1.Controls.Add(Me.Indsat4)
        Me.Groupboxafd1.Controls.Add(Me.Slet04)
        Me.Groupboxafd1.Controls.Add(Me.Indsat3)
        Me.Groupboxafd1.Controls.Add(Me.Slet03)
        Me.Groupboxafd1.Controls.Add(Me.Indsat2)
        Me.Groupboxafd1.Controls.Add(Me.Slet02)
        Me.Groupboxafd1.Controls.Add(Me.Indsat1)
        Me.Groupboxafd1.Controls.Add(Me.Slet01)
        Me.Groupboxafd1.Controls.Add(Me.ListBox4)
        Me.Groupboxafd1.Controls.Add(Me.ListBox1)
        Me.Groupboxafd1.Controls.Add(Me.ListBox3)
        Me.Groupboxafd1.Controls.Add(Me.ListBox2)
        Me.Groupboxafd1.Location = New System.Drawing.Point(267, 75)
        Me.Groupboxafd1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Groupboxafd1.Name = "Groupboxafd1"
        Me.Groupboxafd1.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Groupboxafd1.Size = New System.Drawing.Size(837, 222)
        Me.Groupboxafd1.TabIndex = 4
        Me.Groupboxafd1.TabStop = False
        Me.Groupboxafd1.Visible = False
        '
        'Indsat4
        '
        Me.Indsat4.Location = New System.Drawing.Point(720, 180)
        Me.Indsat4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Indsat4.Name = "Indsat4"
        Me.Indsat4.Size = New System.Drawing.Size(80, 35)
        Me.Indsat4.TabIndex = 11
        Me.Indsat4.Text = "Indsæt"
        Me.Indsat4.UseVisualStyleBackColor = True
        '
        'Slet04
        '
        Me.Slet04.Location = New System.Drawing.Point(656, 178)
        Me.Slet04.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Slet04.Name = "Slet04"
        Me.Slet04.Size = New System.Drawing.Size(56, 38)
        Me.Slet04.TabIndex = 10
        Me.Slet04.Text = "Slet"
        Me.Slet04.UseVisualStyleBackColor = True
        '
        'Indsat3
        '
        Me.Indsat3.Location = New System.Drawing.Point(512, 178)
        Me.Indsat3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Indsat3.Name = "Indsat3"
        Me.Indsat3.Size = New System.Drawing.Size(80, 35)
        Me.Indsat3.TabIndex = 9
        Me.Indsat3.Text = "Indsæt"
        Me.Indsat3.UseVisualStyleBackColor = True
        '
        'Slet03
        '
        Me.Slet03.Location = New System.Drawing.Point(447, 178)
        Me.Slet03.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Slet03.Name = "Slet03"
        Me.Slet03.Size = New System.Drawing.Size(56, 38)
        Me.Slet03.TabIndex = 8
        Me.Slet03.Text = "Slet"
        Me.Slet03.UseVisualStyleBackColor = True
        '
        'Indsat2
        '
        Me.Indsat2.Location = New System.Drawing.Point(309, 180)
        Me.Indsat2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Indsat2.Name = "Indsat2"
        Me.Indsat2.Size = New System.Drawing.Size(80, 35)
        Me.Indsat2.TabIndex = 7
        Me.Indsat2.Text = "Indsæt"
        Me.Indsat2.UseVisualStyleBackColor = True
        '
        'Slet02
        '
        Me.Slet02.Location = New System.Drawing.Point(244, 178)
        Me.Slet02.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Slet02.Name = "Slet02"
        Me.Slet02.Size = New System.Drawing.Size(56, 38)
        Me.Slet02.TabIndex = 6
        Me.Slet02.Text = "Slet"
        Me.Slet02.UseVisualStyleBackColor = True
        '
        'Indsat1
        '
        Me.Indsat1.Location = New System.Drawing.Point(100, 178)
        Me.Indsat1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Indsat1.Name = "Indsat1"
        Me.Indsat1.Size = New System.Drawing.Size(80, 35)
        Me.Indsat1.TabIndex = 5
        Me.Indsat1.Text = "Indsæt"
        Me.Indsat1.UseVisualStyleBackColor = True
        '
        'Slet01
        '
        Me.Slet01.Location = New System.Drawing.Point(36, 178)
        Me.Slet01.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Slet01.Name = "Slet01"
        Me.Slet01.Size = New System.Drawing.Size(56, 38)
        Me.Slet01.TabIndex = 4
        Me.Slet01.Text = "Slet"
        Me.Slet01.UseVisualStyleBackColor = True
        '
        'ListBox4
        '
        Me.ListBox4.FormattingEnabled = True
        Me.ListBox4.ItemHeight = 20
        Me.ListBox4.Location = New System.Drawing.Point(634, 29)
        Me.ListBox4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ListBox4.Name = "ListBox4"
        Me.ListBox4.Size = New System.Drawing.Size(178, 144)
        Me.ListBox4.TabIndex = 3
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 20
        Me.ListBox1.Location = New System.Drawing.Point(20, 29)
        Me.ListBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(178, 144)
        Me.ListBox1.TabIndex = 0
        '
        'ListBox3
        '
        Me.ListBox3.FormattingEnabled = True
        Me.ListBox3.ItemHeight = 20
        Me.ListBox3.Location = New System.Drawing.Point(429, 29)
        Me.ListBox3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ListBox3.Name = "ListBox3"
        Me.ListBox3.Size = New System.Drawing.Size(178, 144)
        Me.ListBox3.TabIndex = 2
        '
        'ListBox2
        '
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.ItemHeight = 20
        Me.ListBox2.Location = New System.Drawing.Point(225, 29)
        Me.ListBox2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(178, 144)
        Me.ListBox2.TabIndex = 1
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.UdgiveGemButton)
        Me.TabPage4.Controls.Add(Me.NyUdgive)
        Me.TabPage4.Controls.Add(Me.UdstilDGV)
        Me.TabPage4.Location = New System.Drawing.Point(4, 29)
        Me.TabPage4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage4.Size = New System.Drawing.Size(1404, 1162)
        Me.TabPage4.TabIndex = 5
        Me.TabPage4.Text = "Deling af arbejdsplaner"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'UdgiveGemButton
        '
        Me.UdgiveGemButton.Location = New System.Drawing.Point(9, 55)
        Me.UdgiveGemButton.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UdgiveGemButton.Name = "UdgiveGemButton"
        Me.UdgiveGemButton.Size = New System.Drawing.Size(112, 35)
        Me.UdgiveGemButton.TabIndex = 5
        Me.UdgiveGemButton.Text = "Gem"
        Me.UdgiveGemButton.UseVisualStyleBackColor = True
        '
        'NyUdgive
        '
        Me.NyUdgive.Location = New System.Drawing.Point(9, 11)
        Me.NyUdgive.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NyUdgive.Name = "NyUdgive"
        Me.NyUdgive.Size = New System.Drawing.Size(112, 35)
        Me.NyUdgive.TabIndex = 4
        Me.NyUdgive.Text = "Ny"
        Me.NyUdgive.UseVisualStyleBackColor = True
        '
        'UdstilDGV
        '
        Me.UdstilDGV.AllowUserToAddRows = False
        Me.UdstilDGV.AllowUserToDeleteRows = False
        Me.UdstilDGV.AllowUserToOrderColumns = True
        Me.UdstilDGV.AllowUserToResizeColumns = False
        Me.UdstilDGV.AllowUserToResizeRows = False
        Me.UdstilDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.UdstilDGV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.UdstilDGV.Location = New System.Drawing.Point(4, 100)
        Me.UdstilDGV.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UdstilDGV.Name = "UdstilDGV"
        Me.UdstilDGV.RowHeadersVisible = False
        Me.UdstilDGV.RowHeadersWidth = 51
        Me.UdstilDGV.Size = New System.Drawing.Size(1386, 891)
        Me.UdstilDGV.TabIndex = 3
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.AfdComboBox)
        Me.TabPage5.Controls.Add(Me.SletList3)
        Me.TabPage5.Controls.Add(Me.SletList2)
        Me.TabPage5.Controls.Add(Me.SletList1)
        Me.TabPage5.Controls.Add(Me.Opdatere_Popup)
        Me.TabPage5.Controls.Add(Me.Label43)
        Me.TabPage5.Controls.Add(Me.List3dato2)
        Me.TabPage5.Controls.Add(Me.List3dato1)
        Me.TabPage5.Controls.Add(Me.List2dato2)
        Me.TabPage5.Controls.Add(Me.List2dato1)
        Me.TabPage5.Controls.Add(Me.List1dato2)
        Me.TabPage5.Controls.Add(Me.List1dato1)
        Me.TabPage5.Controls.Add(Me.Up3)
        Me.TabPage5.Controls.Add(Me.Down3)
        Me.TabPage5.Controls.Add(Me.Up2)
        Me.TabPage5.Controls.Add(Me.Down2)
        Me.TabPage5.Controls.Add(Me.Up1)
        Me.TabPage5.Controls.Add(Me.Down1)
        Me.TabPage5.Controls.Add(Me.List3)
        Me.TabPage5.Controls.Add(Me.List2)
        Me.TabPage5.Controls.Add(Me.List1)
        Me.TabPage5.Controls.Add(Me.CList2)
        Me.TabPage5.Controls.Add(Me.CList3)
        Me.TabPage5.Controls.Add(Me.CList1)
        Me.TabPage5.Location = New System.Drawing.Point(4, 29)
        Me.TabPage5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage5.Size = New System.Drawing.Size(1404, 1162)
        Me.TabPage5.TabIndex = 6
        Me.TabPage5.Text = "PopUp"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'AfdComboBox
        '
        Me.AfdComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AfdComboBox.FormattingEnabled = True
        Me.AfdComboBox.Location = New System.Drawing.Point(468, 80)
        Me.AfdComboBox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.AfdComboBox.Name = "AfdComboBox"
        Me.AfdComboBox.Size = New System.Drawing.Size(328, 28)
        Me.AfdComboBox.TabIndex = 45
        '
        'SletList3
        '
        Me.SletList3.Location = New System.Drawing.Point(868, 709)
        Me.SletList3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SletList3.Name = "SletList3"
        Me.SletList3.Size = New System.Drawing.Size(112, 35)
        Me.SletList3.TabIndex = 44
        Me.SletList3.Text = "Slet valgte"
        Me.SletList3.UseVisualStyleBackColor = True
        '
        'SletList2
        '
        Me.SletList2.Location = New System.Drawing.Point(537, 709)
        Me.SletList2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SletList2.Name = "SletList2"
        Me.SletList2.Size = New System.Drawing.Size(112, 35)
        Me.SletList2.TabIndex = 43
        Me.SletList2.Text = "Slet valgte"
        Me.SletList2.UseVisualStyleBackColor = True
        '
        'SletList1
        '
        Me.SletList1.Location = New System.Drawing.Point(216, 709)
        Me.SletList1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SletList1.Name = "SletList1"
        Me.SletList1.Size = New System.Drawing.Size(112, 35)
        Me.SletList1.TabIndex = 42
        Me.SletList1.Text = "Slet valgte"
        Me.SletList1.UseVisualStyleBackColor = True
        '
        'Opdatere_Popup
        '
        Me.Opdatere_Popup.Location = New System.Drawing.Point(375, 789)
        Me.Opdatere_Popup.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Opdatere_Popup.Name = "Opdatere_Popup"
        Me.Opdatere_Popup.Size = New System.Drawing.Size(282, 128)
        Me.Opdatere_Popup.TabIndex = 41
        Me.Opdatere_Popup.Text = "Opdater"
        Me.Opdatere_Popup.UseVisualStyleBackColor = True
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(302, 85)
        Me.Label43.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(168, 20)
        Me.Label43.TabIndex = 37
        Me.Label43.Text = "Ændring foretages for:"
        '
        'List3dato2
        '
        Me.List3dato2.Location = New System.Drawing.Point(900, 171)
        Me.List3dato2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.List3dato2.Name = "List3dato2"
        Me.List3dato2.Size = New System.Drawing.Size(79, 26)
        Me.List3dato2.TabIndex = 35
        '
        'List3dato1
        '
        Me.List3dato1.Location = New System.Drawing.Point(752, 171)
        Me.List3dato1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.List3dato1.Name = "List3dato1"
        Me.List3dato1.Size = New System.Drawing.Size(79, 26)
        Me.List3dato1.TabIndex = 34
        '
        'List2dato2
        '
        Me.List2dato2.Location = New System.Drawing.Point(568, 171)
        Me.List2dato2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.List2dato2.Name = "List2dato2"
        Me.List2dato2.Size = New System.Drawing.Size(79, 26)
        Me.List2dato2.TabIndex = 33
        '
        'List2dato1
        '
        Me.List2dato1.Location = New System.Drawing.Point(420, 171)
        Me.List2dato1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.List2dato1.Name = "List2dato1"
        Me.List2dato1.Size = New System.Drawing.Size(79, 26)
        Me.List2dato1.TabIndex = 32
        '
        'List1dato2
        '
        Me.List1dato2.Location = New System.Drawing.Point(248, 171)
        Me.List1dato2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.List1dato2.Name = "List1dato2"
        Me.List1dato2.Size = New System.Drawing.Size(79, 26)
        Me.List1dato2.TabIndex = 31
        '
        'List1dato1
        '
        Me.List1dato1.Location = New System.Drawing.Point(99, 171)
        Me.List1dato1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.List1dato1.Name = "List1dato1"
        Me.List1dato1.Size = New System.Drawing.Size(79, 26)
        Me.List1dato1.TabIndex = 30
        '
        'Up3
        '
        Me.Up3.BackgroundImage = My.Resources.Resources.uparrow
        Me.Up3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Up3.Location = New System.Drawing.Point(990, 406)
        Me.Up3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Up3.Name = "Up3"
        Me.Up3.Size = New System.Drawing.Size(32, 35)
        Me.Up3.TabIndex = 29
        Me.Up3.UseVisualStyleBackColor = True
        '
        'Down3
        '
        Me.Down3.BackgroundImage = My.Resources.Resources.downarrow
        Me.Down3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Down3.Location = New System.Drawing.Point(990, 451)
        Me.Down3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Down3.Name = "Down3"
        Me.Down3.Size = New System.Drawing.Size(32, 35)
        Me.Down3.TabIndex = 28
        Me.Down3.UseVisualStyleBackColor = True
        '
        'Up2
        '
        Me.Up2.BackgroundImage = My.Resources.Resources.uparrow
        Me.Up2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Up2.Location = New System.Drawing.Point(658, 406)
        Me.Up2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Up2.Name = "Up2"
        Me.Up2.Size = New System.Drawing.Size(32, 35)
        Me.Up2.TabIndex = 27
        Me.Up2.UseVisualStyleBackColor = True
        '
        'Down2
        '
        Me.Down2.BackgroundImage = My.Resources.Resources.downarrow
        Me.Down2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Down2.Location = New System.Drawing.Point(658, 451)
        Me.Down2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Down2.Name = "Down2"
        Me.Down2.Size = New System.Drawing.Size(32, 35)
        Me.Down2.TabIndex = 26
        Me.Down2.UseVisualStyleBackColor = True
        '
        'Up1
        '
        Me.Up1.BackgroundImage = My.Resources.Resources.uparrow
        Me.Up1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Up1.Location = New System.Drawing.Point(338, 406)
        Me.Up1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Up1.Name = "Up1"
        Me.Up1.Size = New System.Drawing.Size(32, 35)
        Me.Up1.TabIndex = 25
        Me.Up1.UseVisualStyleBackColor = True
        '
        'Down1
        '
        Me.Down1.BackgroundImage = My.Resources.Resources.downarrow
        Me.Down1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Down1.Location = New System.Drawing.Point(338, 451)
        Me.Down1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Down1.Name = "Down1"
        Me.Down1.Size = New System.Drawing.Size(32, 35)
        Me.Down1.TabIndex = 24
        Me.Down1.UseVisualStyleBackColor = True
        '
        'List3
        '
        Me.List3.HideSelection = False
        Me.List3.Location = New System.Drawing.Point(752, 211)
        Me.List3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.List3.MultiSelect = False
        Me.List3.Name = "List3"
        Me.List3.Size = New System.Drawing.Size(228, 486)
        Me.List3.TabIndex = 2
        Me.List3.UseCompatibleStateImageBehavior = False
        Me.List3.View = System.Windows.Forms.View.List
        '
        'List2
        '
        Me.List2.HideSelection = False
        Me.List2.Location = New System.Drawing.Point(420, 211)
        Me.List2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.List2.MultiSelect = False
        Me.List2.Name = "List2"
        Me.List2.Size = New System.Drawing.Size(228, 486)
        Me.List2.TabIndex = 1
        Me.List2.UseCompatibleStateImageBehavior = False
        Me.List2.View = System.Windows.Forms.View.List
        '
        'List1
        '
        Me.List1.HideSelection = False
        Me.List1.Location = New System.Drawing.Point(140, 211)
        Me.List1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.List1.MultiSelect = False
        Me.List1.Name = "List1"
        Me.List1.Size = New System.Drawing.Size(228, 486)
        Me.List1.TabIndex = 0
        Me.List1.UseCompatibleStateImageBehavior = False
        Me.List1.View = System.Windows.Forms.View.List
        '
        'CList2
        '
        Me.CList2.HideSelection = False
        Me.CList2.Location = New System.Drawing.Point(424, 211)
        Me.CList2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CList2.MultiSelect = False
        Me.CList2.Name = "CList2"
        Me.CList2.Size = New System.Drawing.Size(73, 486)
        Me.CList2.TabIndex = 39
        Me.CList2.UseCompatibleStateImageBehavior = False
        Me.CList2.View = System.Windows.Forms.View.List
        '
        'CList3
        '
        Me.CList3.HideSelection = False
        Me.CList3.Location = New System.Drawing.Point(758, 211)
        Me.CList3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CList3.MultiSelect = False
        Me.CList3.Name = "CList3"
        Me.CList3.Size = New System.Drawing.Size(73, 486)
        Me.CList3.TabIndex = 40
        Me.CList3.UseCompatibleStateImageBehavior = False
        Me.CList3.View = System.Windows.Forms.View.List
        '
        'CList1
        '
        Me.CList1.HideSelection = False
        Me.CList1.Location = New System.Drawing.Point(56, 211)
        Me.CList1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CList1.MultiSelect = False
        Me.CList1.Name = "CList1"
        Me.CList1.Size = New System.Drawing.Size(73, 486)
        Me.CList1.TabIndex = 38
        Me.CList1.UseCompatibleStateImageBehavior = False
        Me.CList1.View = System.Windows.Forms.View.List
        Me.CList1.Visible = False
        '
        'Robot
        '
        Me.Robot.Controls.Add(Me.OpretnyRobot)
        Me.Robot.Controls.Add(Me.GroupBox1)
        Me.Robot.Controls.Add(Me.DataGridViewRobot)
        Me.Robot.Location = New System.Drawing.Point(4, 29)
        Me.Robot.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Robot.Name = "Robot"
        Me.Robot.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Robot.Size = New System.Drawing.Size(1404, 1162)
        Me.Robot.TabIndex = 7
        Me.Robot.Text = "Robot"
        Me.Robot.UseVisualStyleBackColor = True
        '
        'OpretnyRobot
        '
        Me.OpretnyRobot.Location = New System.Drawing.Point(525, 28)
        Me.OpretnyRobot.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OpretnyRobot.Name = "OpretnyRobot"
        Me.OpretnyRobot.Size = New System.Drawing.Size(158, 36)
        Me.OpretnyRobot.TabIndex = 20
        Me.OpretnyRobot.Text = "Opret ny"
        Me.OpretnyRobot.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label72)
        Me.GroupBox1.Controls.Add(Me.Label71)
        Me.GroupBox1.Controls.Add(Me.Label70)
        Me.GroupBox1.Controls.Add(Me.Label66)
        Me.GroupBox1.Controls.Add(Me.Label65)
        Me.GroupBox1.Controls.Add(Me.TextBoxTopInst)
        Me.GroupBox1.Controls.Add(Me.ComboBoxInstFromPlan)
        Me.GroupBox1.Controls.Add(Me.Button3)
        Me.GroupBox1.Controls.Add(Me.TextBox3)
        Me.GroupBox1.Controls.Add(Me.TextBoxId1Robot)
        Me.GroupBox1.Controls.Add(Me.AfbrydRobot)
        Me.GroupBox1.Controls.Add(Me.GemRobot)
        Me.GroupBox1.Controls.Add(Me.TextBox6)
        Me.GroupBox1.Controls.Add(Me.TextBox5)
        Me.GroupBox1.Controls.Add(Me.TextBox4)
        Me.GroupBox1.Controls.Add(Me.Label64)
        Me.GroupBox1.Controls.Add(Me.Label60)
        Me.GroupBox1.Controls.Add(Me.Label59)
        Me.GroupBox1.Controls.Add(Me.Label58)
        Me.GroupBox1.Controls.Add(Me.TextBoxInst)
        Me.GroupBox1.Controls.Add(Me.Label48)
        Me.GroupBox1.Controls.Add(Me.Label47)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Location = New System.Drawing.Point(525, 84)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox1.Size = New System.Drawing.Size(854, 414)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Robot Oplysninger"
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(432, 274)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(113, 20)
        Me.Label72.TabIndex = 26
        Me.Label72.Text = "* Skal udfyldes"
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(432, 241)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(113, 20)
        Me.Label71.TabIndex = 25
        Me.Label71.Text = "* Skal udfyldes"
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(336, 107)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(337, 20)
        Me.Label70.TabIndex = 24
        Me.Label70.Text = "Hvis afsnits kode mangler, kontakt HR support"
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(432, 142)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(358, 20)
        Me.Label66.TabIndex = 23
        Me.Label66.Text = "Hvis afd. navn ikke er korrekt, kontakt HR support"
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(16, 41)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(67, 20)
        Me.Label65.TabIndex = 22
        Me.Label65.Text = "TopInst:"
        '
        'TextBoxTopInst
        '
        Me.TextBoxTopInst.Location = New System.Drawing.Point(95, 38)
        Me.TextBoxTopInst.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TextBoxTopInst.Name = "TextBoxTopInst"
        Me.TextBoxTopInst.ReadOnly = True
        Me.TextBoxTopInst.Size = New System.Drawing.Size(111, 26)
        Me.TextBoxTopInst.TabIndex = 21
        '
        'ComboBoxInstFromPlan
        '
        Me.ComboBoxInstFromPlan.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxInstFromPlan.FormattingEnabled = True
        Me.ComboBoxInstFromPlan.Location = New System.Drawing.Point(95, 104)
        Me.ComboBoxInstFromPlan.Name = "ComboBoxInstFromPlan"
        Me.ComboBoxInstFromPlan.Size = New System.Drawing.Size(235, 28)
        Me.ComboBoxInstFromPlan.TabIndex = 20
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(614, 361)
        Me.Button3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(88, 36)
        Me.Button3.TabIndex = 19
        Me.Button3.Text = "Slet"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(95, 139)
        Me.TextBox3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.Size = New System.Drawing.Size(331, 26)
        Me.TextBox3.TabIndex = 5
        '
        'TextBoxId1Robot
        '
        Me.TextBoxId1Robot.Location = New System.Drawing.Point(484, 71)
        Me.TextBoxId1Robot.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TextBoxId1Robot.Name = "TextBoxId1Robot"
        Me.TextBoxId1Robot.ReadOnly = True
        Me.TextBoxId1Robot.Size = New System.Drawing.Size(111, 26)
        Me.TextBoxId1Robot.TabIndex = 18
        Me.TextBoxId1Robot.Visible = False
        '
        'AfbrydRobot
        '
        Me.AfbrydRobot.Location = New System.Drawing.Point(190, 361)
        Me.AfbrydRobot.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.AfbrydRobot.Name = "AfbrydRobot"
        Me.AfbrydRobot.Size = New System.Drawing.Size(83, 36)
        Me.AfbrydRobot.TabIndex = 17
        Me.AfbrydRobot.Text = "Afbryd"
        Me.AfbrydRobot.UseVisualStyleBackColor = True
        '
        'GemRobot
        '
        Me.GemRobot.Location = New System.Drawing.Point(292, 361)
        Me.GemRobot.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GemRobot.Name = "GemRobot"
        Me.GemRobot.Size = New System.Drawing.Size(88, 36)
        Me.GemRobot.TabIndex = 16
        Me.GemRobot.Text = "Gem"
        Me.GemRobot.UseVisualStyleBackColor = True
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(95, 303)
        Me.TextBox6.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(331, 26)
        Me.TextBox6.TabIndex = 15
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(95, 271)
        Me.TextBox5.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(331, 26)
        Me.TextBox5.TabIndex = 14
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(95, 239)
        Me.TextBox4.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(331, 26)
        Me.TextBox4.TabIndex = 13
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(19, 142)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(76, 20)
        Me.Label64.TabIndex = 12
        Me.Label64.Text = "Afd.navn:"
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(16, 107)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(77, 20)
        Me.Label60.TabIndex = 11
        Me.Label60.Text = "Afd.kode:"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(19, 74)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(40, 20)
        Me.Label59.TabIndex = 10
        Me.Label59.Text = "Inst:"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label58.Location = New System.Drawing.Point(16, 203)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(350, 25)
        Me.Label58.TabIndex = 9
        Me.Label58.Text = "Send fejlmelding til nedenstående mail:"
        '
        'TextBoxInst
        '
        Me.TextBoxInst.Location = New System.Drawing.Point(95, 71)
        Me.TextBoxInst.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TextBoxInst.Name = "TextBoxInst"
        Me.TextBoxInst.ReadOnly = True
        Me.TextBoxInst.Size = New System.Drawing.Size(111, 26)
        Me.TextBoxInst.TabIndex = 3
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(16, 307)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(61, 20)
        Me.Label48.TabIndex = 8
        Me.Label48.Text = "Email 3"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(16, 274)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(61, 20)
        Me.Label47.TabIndex = 7
        Me.Label47.Text = "Email 2"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(16, 241)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(61, 20)
        Me.Label22.TabIndex = 6
        Me.Label22.Text = "Email 1"
        '
        'DataGridViewRobot
        '
        Me.DataGridViewRobot.AllowUserToAddRows = False
        Me.DataGridViewRobot.AllowUserToDeleteRows = False
        Me.DataGridViewRobot.AllowUserToResizeColumns = False
        Me.DataGridViewRobot.AllowUserToResizeRows = False
        Me.DataGridViewRobot.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridViewRobot.BackgroundColor = System.Drawing.SystemColors.ActiveBorder
        Me.DataGridViewRobot.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridViewRobot.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewRobot.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridViewRobot.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewRobot.DefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridViewRobot.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.DataGridViewRobot.GridColor = System.Drawing.SystemColors.ActiveBorder
        Me.DataGridViewRobot.Location = New System.Drawing.Point(22, 22)
        Me.DataGridViewRobot.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.DataGridViewRobot.MultiSelect = False
        Me.DataGridViewRobot.Name = "DataGridViewRobot"
        Me.DataGridViewRobot.ReadOnly = True
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewRobot.RowHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.DataGridViewRobot.RowHeadersVisible = False
        Me.DataGridViewRobot.RowHeadersWidth = 51
        Me.DataGridViewRobot.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridViewRobot.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DataGridViewRobot.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridViewRobot.Size = New System.Drawing.Size(478, 832)
        Me.DataGridViewRobot.TabIndex = 2
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label80.Location = New System.Drawing.Point(15, 16)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(322, 20)
        Me.Label80.TabIndex = 17
        Me.Label80.Text = "Mulighed for at vise planer på Kiosk-PC"
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label81.Location = New System.Drawing.Point(15, 46)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(675, 90)
        Me.Label81.TabIndex = 18
        Me.Label81.Text = "Administrér hvilke PC'er der må kunne åbne planer på det gule " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ikon uden l" &
    "ogin i NorneTix.Vælg hvilke planer der kan vises og i " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "kommentar skriv hvor PC'en e" &
    "r placeret."
        '
        'Admin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1443, 1181)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "Admin"
        Me.Text = "Admin"
        Me.TabControl1.ResumeLayout(False)
        Me.Adgang.ResumeLayout(False)
        Me.Adgang.PerformLayout()
        Me.Redigerebox.ResumeLayout(False)
        Me.Redigerebox.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.min, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.timer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.AnsatBox.ResumeLayout(False)
        Me.AnsatBox.PerformLayout()
        CType(Me.UlastDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Adgangtab.ResumeLayout(False)
        Me.Adgangtab.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.AdgangDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AlleAdgangDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.Afdbox12.ResumeLayout(False)
        Me.Afdbox12.PerformLayout()
        Me.Afdbox11.ResumeLayout(False)
        Me.Afdbox11.PerformLayout()
        Me.Afdbox10.ResumeLayout(False)
        Me.Afdbox10.PerformLayout()
        Me.Afdbox9.ResumeLayout(False)
        Me.Afdbox9.PerformLayout()
        Me.Afdbox8.ResumeLayout(False)
        Me.Afdbox8.PerformLayout()
        Me.Afdbox7.ResumeLayout(False)
        Me.Afdbox7.PerformLayout()
        Me.Afdbox6.ResumeLayout(False)
        Me.Afdbox6.PerformLayout()
        Me.Afdbox5.ResumeLayout(False)
        Me.Afdbox5.PerformLayout()
        Me.Afdbox4.ResumeLayout(False)
        Me.Afdbox4.PerformLayout()
        Me.Afdbox3.ResumeLayout(False)
        Me.Afdbox3.PerformLayout()
        Me.Afdbox2.ResumeLayout(False)
        Me.Afdbox2.PerformLayout()
        Me.Afdbox1.ResumeLayout(False)
        Me.Afdbox1.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Superbruger.ResumeLayout(False)
        Me.Superbruger.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.Groupboxafd4.ResumeLayout(False)
        Me.Groupboxafd3.ResumeLayout(False)
        Me.Groupboxafd2.ResumeLayout(False)
        Me.Groupboxafd1.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        CType(Me.UdstilDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.Robot.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DataGridViewRobot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
