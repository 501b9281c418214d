Partial Class Admin
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.slet5.TabIndex = 18
        Me.slet5.Text = "Slet"
        Me.slet5.Visible = False
        Me.AfdplanOK5.AutoSize = True
        Me.AfdplanOK5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AfdplanOK5.Location = New System.Drawing.Point(282, 82)
        Me.AfdplanOK5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.AfdplanOK5.Name = "AfdplanOK5"
        Me.AfdplanOK5.Size = New System.Drawing.Size(84, 20)
        Me.AfdplanOK5.TabIndex = 16
        Me.AfdplanOK5.Text = "Ingen plan"
        Me.Kat5.Enabled = False
        Me.Kat5.Location = New System.Drawing.Point(532, 38)
        Me.Kat5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Kat5.Name = "Kat5"
        Me.Kat5.Size = New System.Drawing.Size(112, 35)
        Me.Kat5.TabIndex = 5
        Me.Kat5.Text = "Upload"
        Me.Kat5.UseVisualStyleBackColor = True
        Me.Afd5fil.Location = New System.Drawing.Point(486, 38)
        Me.Afd5fil.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd5fil.Name = "Afd5fil"
        Me.Afd5fil.Size = New System.Drawing.Size(38, 35)
        Me.Afd5fil.TabIndex = 6
        Me.Afd5fil.Text = "..."
        Me.Afd5fil.UseVisualStyleBackColor = True
        Me.Afd5text.Location = New System.Drawing.Point(200, 40)
        Me.Afd5text.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd5text.Name = "Afd5text"
        Me.Afd5text.ReadOnly = True
        Me.Afd5text.Size = New System.Drawing.Size(276, 26)
        Me.Afd5text.TabIndex = 9
        Me.Afdeling2.AutoSize = True
        Me.Afdeling2.Location = New System.Drawing.Point(702, 20)
        Me.Afdeling2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Afdeling2.Name = "Afdeling2"
        Me.Afdeling2.Size = New System.Drawing.Size(76, 20)
        Me.Afdeling2.TabIndex = 2
        Me.Afdeling2.Text = "Afdeling2"
        Me.Afdeling2.Visible = False
        Me.Afdeling4.AutoSize = True
        Me.Afdeling4.Location = New System.Drawing.Point(714, 202)
        Me.Afdeling4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Afdeling4.Name = "Afdeling4"
        Me.Afdeling4.Size = New System.Drawing.Size(76, 20)
        Me.Afdeling4.TabIndex = 24
        Me.Afdeling4.Text = "Afdeling4"
        Me.Afdeling4.Visible = False
        Me.Afdbox4.Controls.Add(Me.Afd4link)
        Me.Afdbox4.Controls.Add(Me.Afd4doc)
        Me.Afdbox4.Controls.Add(Me.Bhupdate4)
        Me.Afdbox4.Controls.Add(Me.h4)
        Me.Afdbox4.Controls.Add(Me.b4)
        Me.Afdbox4.Controls.Add(Me.Label37)
        Me.Afdbox4.Controls.Add(Me.Label38)
        Me.Afdbox4.Controls.Add(Me.Label39)
        Me.Afdbox4.Controls.Add(Me.slet4)
        Me.Afdbox4.Controls.Add(Me.AfdplanOK4)
        Me.Afdbox4.Controls.Add(Me.Kat4)
        Me.Afdbox4.Controls.Add(Me.Afd4fil)
        Me.Afdbox4.Controls.Add(Me.Afd4text)
        Me.Afdbox4.Location = New System.Drawing.Point(705, 212)
        Me.Afdbox4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afdbox4.Name = "Afdbox4"
        Me.Afdbox4.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afdbox4.Size = New System.Drawing.Size(666, 175)
        Me.Afdbox4.TabIndex = 23
        Me.Afdbox4.TabStop = False
        Me.Afdbox4.Visible = False
        Me.Afd4link.AutoSize = True
        Me.Afd4link.Location = New System.Drawing.Point(114, 15)
        Me.Afd4link.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd4link.Name = "Afd4link"
        Me.Afd4link.Size = New System.Drawing.Size(63, 24)
        Me.Afd4link.TabIndex = 35
        Me.Afd4link.TabStop = True
        Me.Afd4link.Text = "Link"
        Me.Afd4link.UseVisualStyleBackColor = True
        Me.Afd4doc.AutoSize = True
        Me.Afd4doc.Location = New System.Drawing.Point(14, 15)
        Me.Afd4doc.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd4doc.Name = "Afd4doc"
        Me.Afd4doc.Size = New System.Drawing.Size(63, 24)
        Me.Afd4doc.TabIndex = 34
        Me.Afd4doc.TabStop = True
        Me.Afd4doc.Text = "Doc"
        Me.Afd4doc.UseVisualStyleBackColor = True
        Me.Bhupdate4.Location = New System.Drawing.Point(534, 132)
        Me.Bhupdate4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Bhupdate4.Name = "Bhupdate4"
        Me.Bhupdate4.Size = New System.Drawing.Size(112, 35)
        Me.Bhupdate4.TabIndex = 31
        Me.Bhupdate4.Text = "Opdatere"
        Me.Bhupdate4.UseVisualStyleBackColor = True
        Me.h4.Location = New System.Drawing.Point(375, 135)
        Me.h4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.h4.Name = "h4"
        Me.h4.Size = New System.Drawing.Size(148, 26)
        Me.h4.TabIndex = 30
        Me.b4.Location = New System.Drawing.Point(206, 135)
        Me.b4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.b4.Name = "b4"
        Me.b4.Size = New System.Drawing.Size(148, 26)
        Me.b4.TabIndex = 29
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(370, 111)
        Me.Label37.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(87, 20)
        Me.Label37.TabIndex = 28
        Me.Label37.Text = "Hjertestop:"
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(201, 111)
        Me.Label38.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(56, 20)
        Me.Label38.TabIndex = 27
        Me.Label38.Text = "Brand:"
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(195, 15)
        Me.Label39.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(124, 20)
        Me.Label39.TabIndex = 26
        Me.Label39.Text = "Beredskabsplan"
        Me.slet4.AutoSize = True
        Me.slet4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.slet4.Location = New System.Drawing.Point(387, 82)
        Me.slet4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.slet4.Name = "slet4"
        Me.slet4.Size = New System.Drawing.Size(37, 20)
        Me.slet4.TabIndex = 18
        Me.slet4.Text = "Slet"
        Me.slet4.Visible = False
        Me.AfdplanOK4.AutoSize = True
        Me.AfdplanOK4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AfdplanOK4.Location = New System.Drawing.Point(282, 82)
        Me.AfdplanOK4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.AfdplanOK4.Name = "AfdplanOK4"
        Me.AfdplanOK4.Size = New System.Drawing.Size(84, 20)
        Me.AfdplanOK4.TabIndex = 16
        Me.AfdplanOK4.Text = "Ingen plan"
        Me.Kat4.Enabled = False
        Me.Kat4.Location = New System.Drawing.Point(532, 38)
        Me.Kat4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Kat4.Name = "Kat4"
        Me.Kat4.Size = New System.Drawing.Size(112, 35)
        Me.Kat4.TabIndex = 5
        Me.Kat4.Text = "Upload"
        Me.Kat4.UseVisualStyleBackColor = True
        Me.Afd4fil.Location = New System.Drawing.Point(486, 38)
        Me.Afd4fil.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd4fil.Name = "Afd4fil"
        Me.Afd4fil.Size = New System.Drawing.Size(38, 35)
        Me.Afd4fil.TabIndex = 6
        Me.Afd4fil.Text = "..."
        Me.Afd4fil.UseVisualStyleBackColor = True
        Me.Afd4text.Location = New System.Drawing.Point(200, 40)
        Me.Afd4text.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd4text.Name = "Afd4text"
        Me.Afd4text.ReadOnly = True
        Me.Afd4text.Size = New System.Drawing.Size(276, 26)
        Me.Afd4text.TabIndex = 9
        Me.Afdeling3.AutoSize = True
        Me.Afdeling3.Location = New System.Drawing.Point(22, 205)
        Me.Afdeling3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Afdeling3.Name = "Afdeling3"
        Me.Afdeling3.Size = New System.Drawing.Size(76, 20)
        Me.Afdeling3.TabIndex = 22
        Me.Afdeling3.Text = "Afdeling3"
        Me.Afdeling3.Visible = False
        Me.Afdbox3.Controls.Add(Me.Afd3link)
        Me.Afdbox3.Controls.Add(Me.Afd3doc)
        Me.Afdbox3.Controls.Add(Me.Bhupdate3)
        Me.Afdbox3.Controls.Add(Me.h3)
        Me.Afdbox3.Controls.Add(Me.b3)
        Me.Afdbox3.Controls.Add(Me.Label34)
        Me.Afdbox3.Controls.Add(Me.Label35)
        Me.Afdbox3.Controls.Add(Me.Label33)
        Me.Afdbox3.Controls.Add(Me.slet3)
        Me.Afdbox3.Controls.Add(Me.AfdplanOK3)
        Me.Afdbox3.Controls.Add(Me.Kat3)
        Me.Afdbox3.Controls.Add(Me.Afd3fil)
        Me.Afdbox3.Controls.Add(Me.Afd3text)
        Me.Afdbox3.Location = New System.Drawing.Point(9, 211)
        Me.Afdbox3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afdbox3.Name = "Afdbox3"
        Me.Afdbox3.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afdbox3.Size = New System.Drawing.Size(666, 178)
        Me.Afdbox3.TabIndex = 14
        Me.Afdbox3.TabStop = False
        Me.Afdbox3.Visible = False
        Me.Afd3link.AutoSize = True
        Me.Afd3link.Location = New System.Drawing.Point(118, 15)
        Me.Afd3link.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd3link.Name = "Afd3link"
        Me.Afd3link.Size = New System.Drawing.Size(63, 24)
        Me.Afd3link.TabIndex = 33
        Me.Afd3link.TabStop = True
        Me.Afd3link.Text = "Link"
        Me.Afd3link.UseVisualStyleBackColor = True
        Me.Afd3doc.AutoSize = True
        Me.Afd3doc.Location = New System.Drawing.Point(18, 15)
        Me.Afd3doc.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd3doc.Name = "Afd3doc"
        Me.Afd3doc.Size = New System.Drawing.Size(63, 24)
        Me.Afd3doc.TabIndex = 32
        Me.Afd3doc.TabStop = True
        Me.Afd3doc.Text = "Doc"
        Me.Afd3doc.UseVisualStyleBackColor = True
        Me.Bhupdate3.Location = New System.Drawing.Point(532, 132)
        Me.Bhupdate3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Bhupdate3.Name = "Bhupdate3"
        Me.Bhupdate3.Size = New System.Drawing.Size(112, 35)
        Me.Bhupdate3.TabIndex = 31
        Me.Bhupdate3.Text = "Opdatere"
        Me.Bhupdate3.UseVisualStyleBackColor = True
        Me.h3.Location = New System.Drawing.Point(374, 135)
        Me.h3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.h3.Name = "h3"
        Me.h3.Size = New System.Drawing.Size(148, 26)
        Me.h3.TabIndex = 30
        Me.b3.Location = New System.Drawing.Point(204, 135)
        Me.b3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.b3.Name = "b3"
        Me.b3.Size = New System.Drawing.Size(148, 26)
        Me.b3.TabIndex = 29
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(369, 111)
        Me.Label34.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(87, 20)
        Me.Label34.TabIndex = 28
        Me.Label34.Text = "Hjertestop:"
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(200, 111)
        Me.Label35.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(56, 20)
        Me.Label35.TabIndex = 27
        Me.Label35.Text = "Brand:"
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(195, 18)
        Me.Label33.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(124, 20)
        Me.Label33.TabIndex = 26
        Me.Label33.Text = "Beredskabsplan"
        Me.slet3.AutoSize = True
        Me.slet3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.slet3.Location = New System.Drawing.Point(387, 82)
        Me.slet3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.slet3.Name = "slet3"
        Me.slet3.Size = New System.Drawing.Size(37, 20)
        Me.slet3.TabIndex = 18
        Me.slet3.Text = "Slet"
        Me.slet3.Visible = False
        Me.AfdplanOK3.AutoSize = True
        Me.AfdplanOK3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AfdplanOK3.Location = New System.Drawing.Point(282, 82)
        Me.AfdplanOK3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.AfdplanOK3.Name = "AfdplanOK3"
        Me.AfdplanOK3.Size = New System.Drawing.Size(84, 20)
        Me.AfdplanOK3.TabIndex = 16
        Me.AfdplanOK3.Text = "Ingen plan"
        Me.Kat3.Enabled = False
        Me.Kat3.Location = New System.Drawing.Point(532, 38)
        Me.Kat3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Kat3.Name = "Kat3"
        Me.Kat3.Size = New System.Drawing.Size(112, 35)
        Me.Kat3.TabIndex = 5
        Me.Kat3.Text = "Upload"
        Me.Kat3.UseVisualStyleBackColor = True
        Me.Afd3fil.Location = New System.Drawing.Point(486, 38)
        Me.Afd3fil.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd3fil.Name = "Afd3fil"
        Me.Afd3fil.Size = New System.Drawing.Size(38, 35)
        Me.Afd3fil.TabIndex = 6
        Me.Afd3fil.Text = "..."
        Me.Afd3fil.UseVisualStyleBackColor = True
        Me.Afd3text.Location = New System.Drawing.Point(200, 42)
        Me.Afd3text.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd3text.Name = "Afd3text"
        Me.Afd3text.ReadOnly = True
        Me.Afd3text.Size = New System.Drawing.Size(276, 26)
        Me.Afd3text.TabIndex = 9
        Me.Afdbox2.Controls.Add(Me.Afd2link)
        Me.Afdbox2.Controls.Add(Me.Afd2doc)
        Me.Afdbox2.Controls.Add(Me.Bhupdate2)
        Me.Afdbox2.Controls.Add(Me.Label32)
        Me.Afdbox2.Controls.Add(Me.h2)
        Me.Afdbox2.Controls.Add(Me.b2)
        Me.Afdbox2.Controls.Add(Me.Label30)
        Me.Afdbox2.Controls.Add(Me.Label31)
        Me.Afdbox2.Controls.Add(Me.slet2)
        Me.Afdbox2.Controls.Add(Me.AfdplanOK2)
        Me.Afdbox2.Controls.Add(Me.Kat2)
        Me.Afdbox2.Controls.Add(Me.Afd2text)
        Me.Afdbox2.Controls.Add(Me.Afd2fil)
        Me.Afdbox2.Location = New System.Drawing.Point(706, 29)
        Me.Afdbox2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afdbox2.Name = "Afdbox2"
        Me.Afdbox2.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afdbox2.Size = New System.Drawing.Size(664, 174)
        Me.Afdbox2.TabIndex = 13
        Me.Afdbox2.TabStop = False
        Me.Afdbox2.Visible = False
        Me.Afd2link.AutoSize = True
        Me.Afd2link.Location = New System.Drawing.Point(118, 15)
        Me.Afd2link.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd2link.Name = "Afd2link"
        Me.Afd2link.Size = New System.Drawing.Size(63, 24)
        Me.Afd2link.TabIndex = 28
        Me.Afd2link.TabStop = True
        Me.Afd2link.Text = "Link"
        Me.Afd2link.UseVisualStyleBackColor = True
        Me.Afd2doc.AutoSize = True
        Me.Afd2doc.Location = New System.Drawing.Point(18, 15)
        Me.Afd2doc.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd2doc.Name = "Afd2doc"
        Me.Afd2doc.Size = New System.Drawing.Size(63, 24)
        Me.Afd2doc.TabIndex = 27
        Me.Afd2doc.TabStop = True
        Me.Afd2doc.Text = "Doc"
        Me.Afd2doc.UseVisualStyleBackColor = True
        Me.Bhupdate2.Location = New System.Drawing.Point(532, 125)
        Me.Bhupdate2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Bhupdate2.Name = "Bhupdate2"
        Me.Bhupdate2.Size = New System.Drawing.Size(112, 35)
        Me.Bhupdate2.TabIndex = 26
        Me.Bhupdate2.Text = "Opdatere"
        Me.Bhupdate2.UseVisualStyleBackColor = True
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(195, 15)
        Me.Label32.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(124, 20)
        Me.Label32.TabIndex = 25
        Me.Label32.Text = "Beredskabsplan"
        Me.h2.Location = New System.Drawing.Point(372, 128)
        Me.h2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.h2.Name = "h2"
        Me.h2.Size = New System.Drawing.Size(148, 26)
        Me.h2.TabIndex = 24
        Me.b2.Location = New System.Drawing.Point(202, 128)
        Me.b2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.b2.Name = "b2"
        Me.b2.Size = New System.Drawing.Size(148, 26)
        Me.b2.TabIndex = 23
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(368, 102)
        Me.Label30.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(87, 20)
        Me.Label30.TabIndex = 22
        Me.Label30.Text = "Hjertestop:"
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(198, 102)
        Me.Label31.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(56, 20)
        Me.Label31.TabIndex = 21
        Me.Label31.Text = "Brand:"
        Me.slet2.AutoSize = True
        Me.slet2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.slet2.Location = New System.Drawing.Point(387, 78)
        Me.slet2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.slet2.Name = "slet2"
        Me.slet2.Size = New System.Drawing.Size(37, 20)
        Me.slet2.TabIndex = 17
        Me.slet2.Text = "Slet"
        Me.slet2.Visible = False
        Me.AfdplanOK2.AutoSize = True
        Me.AfdplanOK2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AfdplanOK2.Location = New System.Drawing.Point(282, 78)
        Me.AfdplanOK2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.AfdplanOK2.Name = "AfdplanOK2"
        Me.AfdplanOK2.Size = New System.Drawing.Size(84, 20)
        Me.AfdplanOK2.TabIndex = 17
        Me.AfdplanOK2.Text = "Ingen plan"
        Me.Kat2.Enabled = False
        Me.Kat2.Location = New System.Drawing.Point(532, 35)
        Me.Kat2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Kat2.Name = "Kat2"
        Me.Kat2.Size = New System.Drawing.Size(112, 35)
        Me.Kat2.TabIndex = 4
        Me.Kat2.Text = "Upload"
        Me.Kat2.UseVisualStyleBackColor = True
        Me.Afd2text.Location = New System.Drawing.Point(200, 38)
        Me.Afd2text.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd2text.Name = "Afd2text"
        Me.Afd2text.ReadOnly = True
        Me.Afd2text.Size = New System.Drawing.Size(276, 26)
        Me.Afd2text.TabIndex = 11
        Me.Afd2fil.Location = New System.Drawing.Point(486, 35)
        Me.Afd2fil.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd2fil.Name = "Afd2fil"
        Me.Afd2fil.Size = New System.Drawing.Size(38, 35)
        Me.Afd2fil.TabIndex = 8
        Me.Afd2fil.Text = "..."
        Me.Afd2fil.UseVisualStyleBackColor = True
        Me.Afdeling1.AutoSize = True
        Me.Afdeling1.Location = New System.Drawing.Point(22, 22)
        Me.Afdeling1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Afdeling1.Name = "Afdeling1"
        Me.Afdeling1.Size = New System.Drawing.Size(76, 20)
        Me.Afdeling1.TabIndex = 0
        Me.Afdeling1.Text = "Afdeling1"
        Me.Afdeling1.Visible = False
        Me.Afdbox1.Controls.Add(Me.Afd1link)
        Me.Afdbox1.Controls.Add(Me.Afd1doc)
        Me.Afdbox1.Controls.Add(Me.Label29)
        Me.Afdbox1.Controls.Add(Me.slet1)
        Me.Afdbox1.Controls.Add(Me.AfdplanOK1)
        Me.Afdbox1.Controls.Add(Me.Bhupdate1)
        Me.Afdbox1.Controls.Add(Me.h1)
        Me.Afdbox1.Controls.Add(Me.Kat1)
        Me.Afdbox1.Controls.Add(Me.b1)
        Me.Afdbox1.Controls.Add(Me.Afd1text)
        Me.Afdbox1.Controls.Add(Me.Label27)
        Me.Afdbox1.Controls.Add(Me.Afd1fil)
        Me.Afdbox1.Controls.Add(Me.Label28)
        Me.Afdbox1.Location = New System.Drawing.Point(9, 29)
        Me.Afdbox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afdbox1.Name = "Afdbox1"
        Me.Afdbox1.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afdbox1.Size = New System.Drawing.Size(666, 172)
        Me.Afdbox1.TabIndex = 12
        Me.Afdbox1.TabStop = False
        Me.Afdbox1.Visible = False
        Me.Afd1link.AutoSize = True
        Me.Afd1link.Location = New System.Drawing.Point(118, 18)
        Me.Afd1link.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd1link.Name = "Afd1link"
        Me.Afd1link.Size = New System.Drawing.Size(63, 24)
        Me.Afd1link.TabIndex = 23
        Me.Afd1link.TabStop = True
        Me.Afd1link.Text = "Link"
        Me.Afd1link.UseVisualStyleBackColor = True
        Me.Afd1doc.AutoSize = True
        Me.Afd1doc.Location = New System.Drawing.Point(18, 18)
        Me.Afd1doc.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd1doc.Name = "Afd1doc"
        Me.Afd1doc.Size = New System.Drawing.Size(63, 24)
        Me.Afd1doc.TabIndex = 22
        Me.Afd1doc.TabStop = True
        Me.Afd1doc.Text = "Doc"
        Me.Afd1doc.UseVisualStyleBackColor = True
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(195, 18)
        Me.Label29.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(124, 20)
        Me.Label29.TabIndex = 21
        Me.Label29.Text = "Beredskabsplan"
        Me.slet1.AutoSize = True
        Me.slet1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.slet1.Location = New System.Drawing.Point(387, 80)
        Me.slet1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.slet1.Name = "slet1"
        Me.slet1.Size = New System.Drawing.Size(37, 20)
        Me.slet1.TabIndex = 16
        Me.slet1.Text = "Slet"
        Me.slet1.Visible = False
        Me.AfdplanOK1.AutoSize = True
        Me.AfdplanOK1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AfdplanOK1.Location = New System.Drawing.Point(282, 80)
        Me.AfdplanOK1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.AfdplanOK1.Name = "AfdplanOK1"
        Me.AfdplanOK1.Size = New System.Drawing.Size(84, 20)
        Me.AfdplanOK1.TabIndex = 15
        Me.AfdplanOK1.Text = "Ingen plan"
        Me.Bhupdate1.Location = New System.Drawing.Point(532, 125)
        Me.Bhupdate1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Bhupdate1.Name = "Bhupdate1"
        Me.Bhupdate1.Size = New System.Drawing.Size(112, 35)
        Me.Bhupdate1.TabIndex = 21
        Me.Bhupdate1.Text = "Opdatere"
        Me.Bhupdate1.UseVisualStyleBackColor = True
        Me.h1.Location = New System.Drawing.Point(374, 129)
        Me.h1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.h1.Name = "h1"
        Me.h1.Size = New System.Drawing.Size(148, 26)
        Me.h1.TabIndex = 20
        Me.Kat1.Enabled = False
        Me.Kat1.Location = New System.Drawing.Point(532, 38)
        Me.Kat1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Kat1.Name = "Kat1"
        Me.Kat1.Size = New System.Drawing.Size(112, 35)
        Me.Kat1.TabIndex = 3
        Me.Kat1.Text = "Upload"
        Me.Kat1.UseVisualStyleBackColor = True
        Me.b1.Location = New System.Drawing.Point(204, 129)
        Me.b1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.b1.Name = "b1"
        Me.b1.Size = New System.Drawing.Size(148, 26)
        Me.b1.TabIndex = 19
        Me.Afd1text.Location = New System.Drawing.Point(200, 42)
        Me.Afd1text.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd1text.Name = "Afd1text"
        Me.Afd1text.ReadOnly = True
        Me.Afd1text.Size = New System.Drawing.Size(276, 26)
        Me.Afd1text.TabIndex = 10
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(369, 105)
        Me.Label27.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(87, 20)
        Me.Label27.TabIndex = 18
        Me.Label27.Text = "Hjertestop:"
        Me.Afd1fil.Location = New System.Drawing.Point(486, 38)
        Me.Afd1fil.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Afd1fil.Name = "Afd1fil"
        Me.Afd1fil.Size = New System.Drawing.Size(38, 35)
        Me.Afd1fil.TabIndex = 7
        Me.Afd1fil.Text = "..."
        Me.Afd1fil.UseVisualStyleBackColor = True
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(200, 105)
        Me.Label28.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(56, 20)
        Me.Label28.TabIndex = 17
        Me.Label28.Text = "Brand:"
        Me.TabPage3.Controls.Add(Me.Panel2)
        Me.TabPage3.Controls.Add(Me.Licenser)
        Me.TabPage3.Controls.Add(Me.Superbruger)
        Me.TabPage3.Controls.Add(Me.Label76)
        Me.TabPage3.Controls.Add(Me.LockCrossPlans)
        Me.TabPage3.Location = New System.Drawing.Point(4, 29)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage3.Size = New System.Drawing.Size(1404, 1162)
        Me.TabPage3.TabIndex = 3
        Me.TabPage3.Text = "Generelt"
        Me.TabPage3.UseVisualStyleBackColor = True
        Me.Panel2.Controls.Add(Me.Label79)
        Me.Panel2.Controls.Add(Me.KommentarNedluk)
        Me.Panel2.Controls.Add(Me.Id1Nedluk)
        Me.Panel2.Controls.Add(Me.SletNedluk)
        Me.Panel2.Controls.Add(Me.NyNedluk)
        Me.Panel2.Controls.Add(Me.GemNedluk)
        Me.Panel2.Controls.Add(Me.AfbrydNedluk)
        Me.Panel2.Controls.Add(Me.Label78)
        Me.Panel2.Controls.Add(Me.Label77)
        Me.Panel2.Controls.Add(Me.TypeListBox1)
        Me.Panel2.Controls.Add(Me.DataGridView1)
        Me.Panel2.Controls.Add(Me.TextBox1)
        Me.Panel2.Controls.Add(Me.Label81)
        Me.Panel2.Controls.Add(Me.Label80)
        Me.Panel2.Location = New System.Drawing.Point(41, 154)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(475, 709)
        Me.Panel2.TabIndex = 16
        Me.Panel2.Visible = False
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(17, 175)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(95, 20)
        Me.Label79.TabIndex = 74
        Me.Label79.Text = "Kommentar:"
        Me.KommentarNedluk.Enabled = False
        Me.KommentarNedluk.Location = New System.Drawing.Point(17, 200)
        Me.KommentarNedluk.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.KommentarNedluk.Multiline = True
        Me.KommentarNedluk.Name = "KommentarNedluk"
        Me.KommentarNedluk.Size = New System.Drawing.Size(143, 86)
        Me.KommentarNedluk.TabIndex = 73
        Me.Id1Nedluk.Enabled = False
        Me.Id1Nedluk.Location = New System.Drawing.Point(17, 300)
        Me.Id1Nedluk.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Id1Nedluk.Name = "Id1Nedluk"
        Me.Id1Nedluk.ReadOnly = True
        Me.Id1Nedluk.Size = New System.Drawing.Size(77, 26)
        Me.Id1Nedluk.TabIndex = 72
        Me.Id1Nedluk.Visible = False
        Me.SletNedluk.Location = New System.Drawing.Point(101, 294)
        Me.SletNedluk.Name = "SletNedluk"
        Me.SletNedluk.Size = New System.Drawing.Size(75, 34)
        Me.SletNedluk.TabIndex = 71
        Me.SletNedluk.Text = "Slet"
        Me.SletNedluk.UseVisualStyleBackColor = True
        Me.SletNedluk.Visible = False
        Me.NyNedluk.Location = New System.Drawing.Point(376, 294)
        Me.NyNedluk.Name = "NyNedluk"
        Me.NyNedluk.Size = New System.Drawing.Size(75, 34)
        Me.NyNedluk.TabIndex = 70
        Me.NyNedluk.Text = "Ny"
        Me.NyNedluk.UseVisualStyleBackColor = True
        Me.GemNedluk.Enabled = False
        Me.GemNedluk.Location = New System.Drawing.Point(263, 294)
        Me.GemNedluk.Name = "GemNedluk"
        Me.GemNedluk.Size = New System.Drawing.Size(75, 34)
        Me.GemNedluk.TabIndex = 69
        Me.GemNedluk.Text = "Gem"
        Me.GemNedluk.UseVisualStyleBackColor = True
        Me.AfbrydNedluk.Enabled = False
        Me.AfbrydNedluk.Location = New System.Drawing.Point(182, 294)
        Me.AfbrydNedluk.Name = "AfbrydNedluk"
        Me.AfbrydNedluk.Size = New System.Drawing.Size(75, 34)
        Me.AfbrydNedluk.TabIndex = 68
        Me.AfbrydNedluk.Text = "Afbryd"
        Me.AfbrydNedluk.UseVisualStyleBackColor = True
        Me.Label78.AutoSize = True
        Me.Label78.Location = New System.Drawing.Point(164, 120)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(132, 20)
        Me.Label78.TabIndex = 67
        Me.Label78.Text = "Adgang til planer:"
        Me.Label77.AutoSize = True
        Me.Label77.Location = New System.Drawing.Point(17, 120)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(68, 20)
        Me.Label77.TabIndex = 66
        Me.Label77.Text = "PC navn"
        Me.TypeListBox1.CheckOnClick = True
        Me.TypeListBox1.Enabled = False
        Me.TypeListBox1.FormattingEnabled = True
        Me.TypeListBox1.Location = New System.Drawing.Point(168, 144)
        Me.TypeListBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TypeListBox1.Name = "TypeListBox1"
        Me.TypeListBox1.Size = New System.Drawing.Size(283, 142)
        Me.TypeListBox1.TabIndex = 65
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.ColumnHeadersVisible = False
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridView1.Location = New System.Drawing.Point(17, 334)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowHeadersWidth = 62
        Me.DataGridView1.RowTemplate.Height = 28
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(434, 293)
        Me.DataGridView1.TabIndex = 15
        Me.TextBox1.Enabled = False
        Me.TextBox1.Location = New System.Drawing.Point(17, 144)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(143, 26)
        Me.TextBox1.TabIndex = 6
        Me.Label76.AutoSize = True
        Me.Label76.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label76.Location = New System.Drawing.Point(54, 59)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(438, 80)
        Me.Label76.TabIndex = 14
        Me.Label76.Text = "Ved markering af denne lukkes der for at medarbejdere " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "kan kigge ind i hina" &
    "ndens planer. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Der kan lempes på denne funktionalitet i den individuelle pl" &
    "an" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "under Rediger -> Rum/Funktioner -> Generelt"
        Me.LockCrossPlans.AutoSize = True
        Me.LockCrossPlans.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LockCrossPlans.Location = New System.Drawing.Point(32, 32)
        Me.LockCrossPlans.Name = "LockCrossPlans"
        Me.LockCrossPlans.Size = New System.Drawing.Size(407, 24)
        Me.LockCrossPlans.TabIndex = 13
        Me.LockCrossPlans.Text = "Brugere skal ikke kunne se på tværs af planer."
        Me.LockCrossPlans.UseVisualStyleBackColor = True
        Me.Licenser.Location = New System.Drawing.Point(570, 274)
        Me.Licenser.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Licenser.Name = "Licenser"
        Me.Licenser.Size = New System.Drawing.Size(238, 35)
        Me.Licenser.TabIndex = 12
        Me.Licenser.Text = "Brugte licenser"
        Me.Licenser.UseVisualStyleBackColor = True
        Me.Superbruger.Controls.Add(Me.Superbr)
        Me.Superbruger.Controls.Add(Me.Everybody)
        Me.Superbruger.Controls.Add(Me.Label25)
        Me.Superbruger.Controls.Add(Me.planlagger)
        Me.Superbruger.Controls.Add(Me.Sti_dokumenter)
        Me.Superbruger.Controls.Add(Me.Label24)
        Me.Superbruger.Location = New System.Drawing.Point(570, 32)
        Me.Superbruger.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Superbruger.Name = "Superbruger"
        Me.Superbruger.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Superbruger.Size = New System.Drawing.Size(536, 186)
        Me.Superbruger.TabIndex = 11
        Me.Superbruger.TabStop = False
        Me.Superbruger.Text = "Dokumenter"
        Me.Superbr.AutoSize = True
        Me.Superbr.Location = New System.Drawing.Point(9, 89)
        Me.Superbr.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Superbr.Name = "Superbr"
        Me.Superbr.Size = New System.Drawing.Size(124, 24)
        Me.Superbr.TabIndex = 5
        Me.Superbr.Text = "Superbruger"
        Me.Superbr.UseVisualStyleBackColor = True
        Me.Everybody.AutoSize = True
        Me.Everybody.Location = New System.Drawing.Point(9, 149)
        Me.Everybody.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Everybody.Name = "Everybody"
        Me.Everybody.Size = New System.Drawing.Size(61, 24)
        Me.Everybody.TabIndex = 4
        Me.Everybody.Text = "Alle"
        Me.Everybody.UseVisualStyleBackColor = True
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(9, 65)
        Me.Label25.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(289, 20)
        Me.Label25.TabIndex = 3
        Me.Label25.Text = "Rettigheder til redigering af dokumenter"
        Me.planlagger.AutoSize = True
        Me.planlagger.Location = New System.Drawing.Point(9, 118)
        Me.planlagger.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.planlagger.Name = "planlagger"
        Me.planlagger.Size = New System.Drawing.Size(116, 24)
        Me.planlagger.TabIndex = 2
        Me.planlagger.Text = "Planlægger"
        Me.planlagger.UseVisualStyleBackColor = True
        Me.Sti_dokumenter.Location = New System.Drawing.Point(40, 29)
        Me.Sti_dokumenter.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Sti_dokumenter.Name = "Sti_dokumenter"
        Me.Sti_dokumenter.ReadOnly = True
        Me.Sti_dokumenter.Size = New System.Drawing.Size(484, 26)
        Me.Sti_dokumenter.TabIndex = 0
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(9, 35)
        Me.Label24.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(36, 20)
        Me.Label24.TabIndex = 1
        Me.Label24.Text = "Sti: "
        Me.TabPage2.Controls.Add(Me.Falles)
        Me.TabPage2.Controls.Add(Me.IndsatFalles)
        Me.TabPage2.Controls.Add(Me.SletFalles)
        Me.TabPage2.Controls.Add(Me.ListBox17)
        Me.TabPage2.Controls.Add(Me.LabelAfd4)
        Me.TabPage2.Controls.Add(Me.Groupboxafd4)
        Me.TabPage2.Controls.Add(Me.Label13)
        Me.TabPage2.Controls.Add(Me.TexttoListbox)
        Me.TabPage2.Controls.Add(Me.LabelAfd1)
        Me.TabPage2.Controls.Add(Me.LabelAfd2)
        Me.TabPage2.Controls.Add(Me.LabelAfd3)
        Me.TabPage2.Controls.Add(Me.Bet4)
        Me.TabPage2.Controls.Add(Me.Bet3)
        Me.TabPage2.Controls.Add(Me.Bet2)
        Me.TabPage2.Controls.Add(Me.Bet1)
        Me.TabPage2.Controls.Add(Me.Groupboxafd3)
        Me.TabPage2.Controls.Add(Me.Groupboxafd2)
        Me.TabPage2.Controls.Add(Me.Groupboxafd1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 29)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage2.Size = New System.Drawing.Size(1404, 1162)
        Me.TabPage2.TabIndex = 4
        Me.TabPage2.Text = "Beskeder (Rum)"
        Me.TabPage2.UseVisualStyleBackColor = True
        Me.Falles.AutoSize = True
        Me.Falles.Location = New System.Drawing.Point(9, 80)
        Me.Falles.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Falles.Name = "Falles"
        Me.Falles.Size = New System.Drawing.Size(57, 20)
        Me.Falles.TabIndex = 20
        Me.Falles.Text = "Fælles"
        Me.IndsatFalles.Location = New System.Drawing.Point(93, 252)
        Me.IndsatFalles.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.IndsatFalles.Name = "IndsatFalles"
        Me.IndsatFalles.Size = New System.Drawing.Size(80, 35)
        Me.IndsatFalles.TabIndex = 19
        Me.IndsatFalles.Text = "Indsæt"
        Me.IndsatFalles.UseVisualStyleBackColor = True
        Me.SletFalles.Location = New System.Drawing.Point(28, 251)
        Me.SletFalles.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SletFalles.Name = "SletFalles"
        Me.SletFalles.Size = New System.Drawing.Size(56, 38)
        Me.SletFalles.TabIndex = 18
        Me.SletFalles.Text = "Slet"
        Me.SletFalles.UseVisualStyleBackColor = True
        Me.ListBox17.FormattingEnabled = True
        Me.ListBox17.ItemHeight = 20
        Me.ListBox17.Location = New System.Drawing.Point(9, 105)
        Me.ListBox17.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ListBox17.Name = "ListBox17"
        Me.ListBox17.Size = New System.Drawing.Size(178, 144)
        Me.ListBox17.TabIndex = 17
        Me.LabelAfd4.AutoSize = True
        Me.LabelAfd4.Location = New System.Drawing.Point(180, 749)
        Me.LabelAfd4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelAfd4.Name = "LabelAfd4"
        Me.LabelAfd4.Size = New System.Drawing.Size(82, 20)
        Me.LabelAfd4.TabIndex = 16
        Me.LabelAfd4.Text = "LabelAfd4"
        Me.LabelAfd4.UseWaitCursor = True
        Me.LabelAfd4.Visible = False
        Me.Groupboxafd4.Controls.Add(Me.Indsat16)
        Me.Groupboxafd4.Controls.Add(Me.Slet16)
        Me.Groupboxafd4.Controls.Add(Me.Indsat15)
        Me.Groupboxafd4.Controls.Add(Me.Slet15)
        Me.Groupboxafd4.Controls.Add(Me.Indsat14)
        Me.Groupboxafd4.Controls.Add(Me.Slet14)
        Me.Groupboxafd4.Controls.Add(Me.Indsat13)
        Me.Groupboxafd4.Controls.Add(Me.Slet13)
        Me.Groupboxafd4.Controls.Add(Me.ListBox13)
        Me.Groupboxafd4.Controls.Add(Me.ListBox14)
        Me.Groupboxafd4.Controls.Add(Me.ListBox15)
        Me.Groupboxafd4.Controls.Add(Me.ListBox16)
        Me.Groupboxafd4.Location = New System.Drawing.Point(267, 749)
        Me.Groupboxafd4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Groupboxafd4.Name = "Groupboxafd4"
        Me.Groupboxafd4.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Groupboxafd4.Size = New System.Drawing.Size(837, 229)
        Me.Groupboxafd4.TabIndex = 15
        Me.Groupboxafd4.TabStop = False
        Me.Groupboxafd4.Visible = False
        Me.Indsat16.Location = New System.Drawing.Point(720, 180)
        Me.Indsat16.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Indsat16.Name = "Indsat16"
        Me.Indsat16.Size = New System.Drawing.Size(80, 35)
        Me.Indsat16.TabIndex = 19
        Me.Indsat16.Text = "Indsæt"
        Me.Indsat16.UseVisualStyleBackColor = True
        Me.Slet16.Location = New System.Drawing.Point(656, 178)
        Me.Slet16.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Slet16.Name = "Slet16"
        Me.Slet16.Size = New System.Drawing.Size(56, 38)
        Me.Slet16.TabIndex = 18
        Me.Slet16.Text = "Slet"
        Me.Slet16.UseVisualStyleBackColor = True
        Me.Indsat15.Location = New System.Drawing.Point(512, 178)
        Me.Indsat15.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Indsat15.Name = "Indsat15"
        Me.Indsat15.Size = New System.Drawing.Size(80, 35)
        Me.Indsat15.TabIndex = 17
        Me.Indsat15.Text = "Indsæt"
        Me.Indsat15.UseVisualStyleBackColor = True
        Me.Slet15.Location = New System.Drawing.Point(447, 178)
        Me.Slet15.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Slet15.Name = "Slet15"
        Me.Slet15.Size = New System.Drawing.Size(56, 38)
        Me.Slet15.TabIndex = 16
        Me.Slet15.Text = "Slet"
        Me.Slet15.UseVisualStyleBackColor = True
        Me.Indsat14.Location = New System.Drawing.Point(309, 180)
        Me.Indsat14.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Indsat14.Name = "Indsat14"
        Me.Indsat14.Size = New System.Drawing.Size(80, 35)
        Me.Indsat14.TabIndex = 15
        Me.Indsat14.Text = "Indsæt"
        Me.Indsat14.UseVisualStyleBackColor = True
        Me.Slet14.Location = New System.Drawing.Point(244, 178)
        Me.Slet14.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Slet14.Name = "Slet14"
        Me.Slet14.Size = New System.Drawing.Size(56, 38)
        Me.Slet14.TabIndex = 14
        Me.Slet14.Text = "Slet"
        Me.Slet14.UseVisualStyleBackColor = True
        Me.Indsat13.Location = New System.Drawing.Point(100, 178)
        Me.Indsat13.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Indsat13.Name = "Indsat13"
        Me.Indsat13.Size = New System.Drawing.Size(80, 35)
        Me.Indsat13.TabIndex = 13
        Me.Indsat13.Text = "Indsæt"
        Me.Indsat13.UseVisualStyleBackColor = True
        Me.Slet13.Location = New System.Drawing.Point(36, 178)
        Me.Slet13.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Slet13.Name = "Slet13"
        Me.Slet13.Size = New System.Drawing.Size(56, 38)
        Me.Slet13.TabIndex = 12
        Me.Slet13.Text = "Slet"
        Me.Slet13.UseVisualStyleBackColor = True
        Me.ListBox13.FormattingEnabled = True
        Me.ListBox13.ItemHeight = 20
        Me.ListBox13.Location = New System.Drawing.Point(20, 29)
        Me.ListBox13.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ListBox13.Name = "ListBox13"
        Me.ListBox13.Size = New System.Drawing.Size(178, 144)
        Me.ListBox13.TabIndex = 3
        Me.ListBox14.FormattingEnabled = True
        Me.ListBox14.ItemHeight = 20
        Me.ListBox14.Location = New System.Drawing.Point(225, 29)
        Me.ListBox14.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ListBox14.Name = "ListBox14"
        Me.ListBox14.Size = New System.Drawing.Size(178, 144)
        Me.ListBox14.TabIndex = 0
        Me.ListBox15.FormattingEnabled = True
        Me.ListBox15.ItemHeight = 20
        Me.ListBox15.Location = New System.Drawing.Point(429, 29)
        Me.ListBox15.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ListBox15.Name = "ListBox15"
        Me.ListBox15.Size = New System.Drawing.Size(178, 144)
        Me.ListBox15.TabIndex = 2
        Me.ListBox16.FormattingEnabled = True
        Me.ListBox16.ItemHeight = 20
        Me.ListBox16.Location = New System.Drawing.Point(634, 29)
        Me.ListBox16.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ListBox16.Name = "ListBox16"
        Me.ListBox16.Size = New System.Drawing.Size(178, 144)
        Me.ListBox16.TabIndex = 1
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(573, 20)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(56, 20)
        Me.Label13.TabIndex = 14
        Me.Label13.Text = "Tekst :"
        Me.TexttoListbox.Location = New System.Drawing.Point(633, 15)
        Me.TexttoListbox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TexttoListbox.Name = "TexttoListbox"
        Me.TexttoListbox.Size = New System.Drawing.Size(148, 26)
        Me.TexttoListbox.TabIndex = 13
        Me.LabelAfd1.AutoSize = True
        Me.LabelAfd1.Location = New System.Drawing.Point(180, 80)
        Me.LabelAfd1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelAfd1.Name = "LabelAfd1"
        Me.LabelAfd1.Size = New System.Drawing.Size(82, 20)
        Me.LabelAfd1.TabIndex = 12
        Me.LabelAfd1.Text = "LabelAfd1"
        Me.LabelAfd1.UseWaitCursor = True
        Me.LabelAfd1.Visible = False
        Me.LabelAfd2.AutoSize = True
        Me.LabelAfd2.Location = New System.Drawing.Point(180, 302)
        Me.LabelAfd2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelAfd2.Name = "LabelAfd2"
        Me.LabelAfd2.Size = New System.Drawing.Size(82, 20)
        Me.LabelAfd2.TabIndex = 11
        Me.LabelAfd2.Text = "LabelAfd2"
        Me.LabelAfd2.UseWaitCursor = True
        Me.LabelAfd2.Visible = False
        Me.LabelAfd3.AutoSize = True
        Me.LabelAfd3.Location = New System.Drawing.Point(180, 518)
        Me.LabelAfd3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelAfd3.Name = "LabelAfd3"
        Me.LabelAfd3.Size = New System.Drawing.Size(82, 20)
        Me.LabelAfd3.TabIndex = 10
        Me.LabelAfd3.Text = "LabelAfd3"
        Me.LabelAfd3.UseWaitCursor = True
        Me.LabelAfd3.Visible = False
        Me.Bet4.AutoSize = True
        Me.Bet4.Location = New System.Drawing.Point(897, 52)
        Me.Bet4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Bet4.Name = "Bet4"
        Me.Bet4.Size = New System.Drawing.Size(43, 20)
        Me.Bet4.TabIndex = 9
        Me.Bet4.Text = "Bet4"
        Me.Bet3.AutoSize = True
        Me.Bet3.Location = New System.Drawing.Point(692, 52)
        Me.Bet3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Bet3.Name = "Bet3"
        Me.Bet3.Size = New System.Drawing.Size(43, 20)
        Me.Bet3.TabIndex = 8
        Me.Bet3.Text = "Bet3"
        Me.Bet2.AutoSize = True
        Me.Bet2.Location = New System.Drawing.Point(488, 52)
        Me.Bet2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Bet2.Name = "Bet2"
        Me.Bet2.Size = New System.Drawing.Size(43, 20)
        Me.Bet2.TabIndex = 7
        Me.Bet2.Text = "Bet2"
        Me.Bet1.AutoSize = True
        Me.Bet1.Location = New System.Drawing.Point(282, 52)
        Me.Bet1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Bet1.Name = "Bet1"
        Me.Bet1.Size = New System.Drawing.Size(43, 20)
        Me.Bet1.TabIndex = 6
        Me.Bet1.Text = "Bet1"
        Me.Groupboxafd3.Controls.Add(Me.Indsat12)
        Me.Groupboxafd3.Controls.Add(Me.SLet012)
        Me.Groupboxafd3.Controls.Add(Me.Indsat11)
        Me.Groupboxafd3.Controls.Add(Me.Slet011)
        Me.Groupboxafd3.Controls.Add(Me.Indsat10)
        Me.Groupboxafd3.Controls.Add(Me.Slet010)
        Me.Groupboxafd3.Controls.Add(Me.Indsat9)
        Me.Groupboxafd3.Controls.Add(Me.Slet09)
        Me.Groupboxafd3.Controls.Add(Me.ListBox9)
        Me.Groupboxafd3.Controls.Add(Me.ListBox10)
        Me.Groupboxafd3.Controls.Add(Me.ListBox11)
        Me.Groupboxafd3.Controls.Add(Me.ListBox12)
        Me.Groupboxafd3.Location = New System.Drawing.Point(267, 518)
        Me.Groupboxafd3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Groupboxafd3.Name = "Groupboxafd3"
        Me.Groupboxafd3.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Groupboxafd3.Size = New System.Drawing.Size(837, 229)
        Me.Groupboxafd3.TabIndex = 5
        Me.Groupboxafd3.TabStop = False
        Me.Groupboxafd3.Visible = False
        Me.Indsat12.Location = New System.Drawing.Point(720, 180)
        Me.Indsat12.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Indsat12.Name = "Indsat12"
        Me.Indsat12.Size = New System.Drawing.Size(80, 35)
        Me.Indsat12.TabIndex = 19
        Me.Indsat12.Text = "Indsæt"
        Me.Indsat12.UseVisualStyleBackColor = True
        Me.SLet012.Location = New System.Drawing.Point(656, 178)
        Me.SLet012.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SLet012.Name = "SLet012"
        Me.SLet012.Size = New System.Drawing.Size(56, 38)
        Me.SLet012.TabIndex = 18
        Me.SLet012.Text = "Slet"
        Me.SLet012.UseVisualStyleBackColor = True
        Me.Indsat11.Location = New System.Drawing.Point(512, 178)
        Me.Indsat11.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Indsat11.Name = "Indsat11"
        Me.Indsat11.Size = New System.Drawing.Size(80, 35)
        Me.Indsat11.TabIndex = 17
        Me.Indsat11.Text = "Indsæt"
        Me.Indsat11.UseVisualStyleBackColor = True
        Me.Slet011.Location = New System.Drawing.Point(447, 178)
        Me.Slet011.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Slet011.Name = "Slet011"
        Me.Slet011.Size = New System.Drawing.Size(56, 38)
        Me.Slet011.TabIndex = 16
        Me.Slet011.Text = "Slet"
        Me.Slet011.UseVisualStyleBackColor = True
        Me.Indsat10.Location = New System.Drawing.Point(309, 180)
        Me.Indsat10.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Indsat10.Name = "Indsat10"
        Me.Indsat10.Size = New System.Drawing.Size(80, 35)
        Me.Indsat10.TabIndex = 15
        Me.Indsat10.Text = "Indsæt"
        Me.Indsat10.UseVisualStyleBackColor = True
        Me.Slet010.Location = New System.Drawing.Point(244, 178)
        Me.Slet010.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Slet010.Name = "Slet010"
        Me.Slet010.Size = New System.Drawing.Size(56, 38)
        Me.Slet010.TabIndex = 14
        Me.Slet010.Text = "Slet"
        Me.Slet010.UseVisualStyleBackColor = True
        Me.Indsat9.Location = New System.Drawing.Point(100, 178)
        Me.Indsat9.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Indsat9.Name = "Indsat9"
        Me.Indsat9.Size = New System.Drawing.Size(80, 35)
        Me.Indsat9.TabIndex = 13
        Me.Indsat9.Text = "Indsæt"
        Me.Indsat9.UseVisualStyleBackColor = True
        Me.Slet09.Location = New System.Drawing.Point(36, 178)
        Me.Slet09.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Slet09.Name = "Slet09"
        Me.Slet09.Size = New System.Drawing.Size(56, 38)
        Me.Slet09.TabIndex = 12
        Me.Slet09.Text = "Slet"
        Me.Slet09.UseVisualStyleBackColor = True
        Me.ListBox9.FormattingEnabled = True
        Me.ListBox9.ItemHeight = 20
        Me.ListBox9.Location = New System.Drawing.Point(20, 29)
        Me.ListBox9.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ListBox9.Name = "ListBox9"
        Me.ListBox9.Size = New System.Drawing.Size(178, 144)
        Me.ListBox9.TabIndex = 3
        Me.ListBox10.FormattingEnabled = True
        Me.ListBox10.ItemHeight = 20
        Me.ListBox10.Location = New System.Drawing.Point(225, 29)
        Me.ListBox10.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ListBox10.Name = "ListBox10"
        Me.ListBox10.Size = New System.Drawing.Size(178, 144)
        Me.ListBox10.TabIndex = 0
        Me.ListBox11.FormattingEnabled = True
        Me.ListBox11.ItemHeight = 20
        Me.ListBox11.Location = New System.Drawing.Point(429, 29)
        Me.ListBox11.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ListBox11.Name = "ListBox11"
        Me.ListBox11.Size = New System.Drawing.Size(178, 144)
        Me.ListBox11.TabIndex = 2
        Me.ListBox12.FormattingEnabled = True
        Me.ListBox12.ItemHeight = 20
        Me.ListBox12.Location = New System.Drawing.Point(634, 29)
        Me.ListBox12.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ListBox12.Name = "ListBox12"
        Me.ListBox12.Size = New System.Drawing.Size(178, 144)
        Me.ListBox12.TabIndex = 1
        Me.Groupboxafd2.Controls.Add(Me.Indsat8)
        Me.Groupboxafd2.Controls.Add(Me.ListBox5)
        Me.Groupboxafd2.Controls.Add(Me.Slet08)
        Me.Groupboxafd2.Controls.Add(Me.ListBox6)
        Me.Groupboxafd2.Controls.Add(Me.Indsat7)
        Me.Groupboxafd2.Controls.Add(Me.ListBox7)
        Me.Groupboxafd2.Controls.Add(Me.Slet07)
        Me.Groupboxafd2.Controls.Add(Me.ListBox8)
        Me.Groupboxafd2.Controls.Add(Me.Indsat6)
        Me.Groupboxafd2.Controls.Add(Me.Slet06)
        Me.Groupboxafd2.Controls.Add(Me.Slet05)
        Me.Groupboxafd2.Controls.Add(Me.Indsat5)
        Me.Groupboxafd2.Location = New System.Drawing.Point(267, 298)
        Me.Groupboxafd2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Groupboxafd2.Name = "Groupboxafd2"
        Me.Groupboxafd2.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Groupboxafd2.Size = New System.Drawing.Size(837, 242)
        Me.Groupboxafd2.TabIndex = 5
        Me.Groupboxafd2.TabStop = False
        Me.Groupboxafd2.Visible = False
        Me.Indsat8.Location = New System.Drawing.Point(720, 180)
        Me.Indsat8.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Indsat8.Name = "Indsat8"
        Me.Indsat8.Size = New System.Drawing.Size(80, 35)
        Me.Indsat8.TabIndex = 19
        Me.Indsat8.Text = "Indsæt"
        Me.Indsat8.UseVisualStyleBackColor = True
        Me.ListBox5.FormattingEnabled = True
        Me.ListBox5.ItemHeight = 20
        Me.ListBox5.Location = New System.Drawing.Point(20, 29)
        Me.ListBox5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ListBox5.Name = "ListBox5"
        Me.ListBox5.Size = New System.Drawing.Size(178, 144)
        Me.ListBox5.TabIndex = 3
        Me.Slet08.Location = New System.Drawing.Point(656, 178)
        Me.Slet08.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Slet08.Name = "Slet08"
        Me.Slet08.Size = New System.Drawing.Size(56, 38)
        Me.Slet08.TabIndex = 18
        Me.Slet08.Text = "Slet"
        Me.Slet08.UseVisualStyleBackColor = True
        Me.ListBox6.FormattingEnabled = True
        Me.ListBox6.ItemHeight = 20
        Me.ListBox6.Location = New System.Drawing.Point(225, 29)
        Me.ListBox6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ListBox6.Name = "ListBox6"
        Me.ListBox6.Size = New System.Drawing.Size(178, 144)
        Me.ListBox6.TabIndex = 0
        Me.Indsat7.Location = New System.Drawing.Point(512, 178)
        Me.Indsat7.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Indsat7.Name = "Indsat7"
        Me.Indsat7.Size = New System.Drawing.Size(80, 35)
        Me.Indsat7.TabIndex = 17
        Me.Indsat7.Text = "Indsæt"
        Me.Indsat7.UseVisualStyleBackColor = True
        Me.ListBox7.FormattingEnabled = True
        Me.ListBox7.ItemHeight = 20
        Me.ListBox7.Location = New System.Drawing.Point(429, 29)
        Me.ListBox7.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ListBox7.Name = "ListBox7"
        Me.ListBox7.Size = New System.Drawing.Size(178, 144)
        Me.ListBox7.TabIndex = 2
        Me.Slet07.Location = New System.Drawing.Point(447, 178)
        Me.Slet07.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Slet07.Name = "Slet07"
        Me.Slet07.Size = New System.Drawing.Size(56, 38)
        Me.Slet07.TabIndex = 16
        Me.Slet07.Text = "Slet"
        Me.Slet07.UseVisualStyleBackColor = True
        Me.ListBox8.FormattingEnabled = True
        Me.ListBox8.ItemHeight = 20
        Me.ListBox8.Location = New System.Drawing.Point(634, 29)
    End Sub

End Class
