<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Send_besked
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Send_besked))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Til_box = New System.Windows.Forms.TextBox()
        Me.Til = New System.Windows.Forms.Button()
        Me.cc = New System.Windows.Forms.Button()
        Me.CC_box = New System.Windows.Forms.TextBox()
        Me.Emne = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rtf1 = New System.Windows.Forms.RichTextBox()
        Me.rtfHidden = New System.Windows.Forms.RichTextBox()
        Me.toolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.toolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmbfont = New System.Windows.Forms.ComboBox()
        Me.cmbsize = New System.Windows.Forms.ComboBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.dlgRTFDialogsColor = New System.Windows.Forms.ColorDialog()
        Me.ListViewFiler = New System.Windows.Forms.ListView()
        Me.OpenFileDialogupload = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.rtf2 = New System.Windows.Forms.RichTextBox()
        Me.boldToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.italicToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.underlineToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.colourToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.alignLeftToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.alignCenterToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.alignRightToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.bulletsToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.cutToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.copyToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.pasteToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.toolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(5, 6)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(56, 81)
        Me.Button1.TabIndex = 0
        Me.Button1.TabStop = False
        Me.Button1.Text = "Send"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Til_box
        '
        Me.Til_box.Location = New System.Drawing.Point(113, 8)
        Me.Til_box.Name = "Til_box"
        Me.Til_box.Size = New System.Drawing.Size(428, 20)
        Me.Til_box.TabIndex = 1
        '
        'Til
        '
        Me.Til.Location = New System.Drawing.Point(68, 6)
        Me.Til.Name = "Til"
        Me.Til.Size = New System.Drawing.Size(39, 23)
        Me.Til.TabIndex = 2
        Me.Til.TabStop = False
        Me.Til.Text = "Til"
        Me.Til.UseVisualStyleBackColor = True
        '
        'cc
        '
        Me.cc.Location = New System.Drawing.Point(68, 35)
        Me.cc.Name = "cc"
        Me.cc.Size = New System.Drawing.Size(39, 23)
        Me.cc.TabIndex = 4
        Me.cc.TabStop = False
        Me.cc.Text = "Cc..."
        Me.cc.UseVisualStyleBackColor = True
        '
        'CC_box
        '
        Me.CC_box.Location = New System.Drawing.Point(113, 37)
        Me.CC_box.Name = "CC_box"
        Me.CC_box.Size = New System.Drawing.Size(428, 20)
        Me.CC_box.TabIndex = 2
        '
        'Emne
        '
        Me.Emne.Location = New System.Drawing.Point(113, 67)
        Me.Emne.Name = "Emne"
        Me.Emne.Size = New System.Drawing.Size(428, 20)
        Me.Emne.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(68, 70)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Emne"
        '
        'rtf1
        '
        Me.rtf1.Location = New System.Drawing.Point(5, 153)
        Me.rtf1.Name = "rtf1"
        Me.rtf1.Size = New System.Drawing.Size(536, 413)
        Me.rtf1.TabIndex = 4
        Me.rtf1.Text = ""
        '
        'rtfHidden
        '
        Me.rtfHidden.Location = New System.Drawing.Point(5, 592)
        Me.rtfHidden.Name = "rtfHidden"
        Me.rtfHidden.Size = New System.Drawing.Size(56, 15)
        Me.rtfHidden.TabIndex = 10
        Me.rtfHidden.Text = ""
        Me.rtfHidden.Visible = False
        '
        'toolStrip1
        '
        Me.toolStrip1.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.toolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.toolStrip1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.toolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.boldToolStripButton, Me.italicToolStripButton, Me.underlineToolStripButton, Me.toolStripSeparator2, Me.colourToolStripButton, Me.toolStripSeparator, Me.alignLeftToolStripButton, Me.alignCenterToolStripButton, Me.alignRightToolStripButton, Me.toolStripSeparator4, Me.bulletsToolStripButton, Me.toolStripSeparator3, Me.cutToolStripButton, Me.copyToolStripButton, Me.pasteToolStripButton})
        Me.toolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.toolStrip1.Location = New System.Drawing.Point(5, 124)
        Me.toolStrip1.Name = "toolStrip1"
        Me.toolStrip1.Size = New System.Drawing.Size(278, 23)
        Me.toolStrip1.TabIndex = 135
        Me.toolStrip1.Text = "toolStrip1"
        '
        'toolStripSeparator2
        '
        Me.toolStripSeparator2.Name = "toolStripSeparator2"
        Me.toolStripSeparator2.Size = New System.Drawing.Size(6, 23)
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(6, 23)
        '
        'toolStripSeparator4
        '
        Me.toolStripSeparator4.Name = "toolStripSeparator4"
        Me.toolStripSeparator4.Size = New System.Drawing.Size(6, 23)
        '
        'toolStripSeparator3
        '
        Me.toolStripSeparator3.Name = "toolStripSeparator3"
        Me.toolStripSeparator3.Size = New System.Drawing.Size(6, 23)
        '
        'cmbfont
        '
        Me.cmbfont.BackColor = System.Drawing.SystemColors.Window
        Me.cmbfont.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbfont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbfont.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbfont.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbfont.Location = New System.Drawing.Point(286, 125)
        Me.cmbfont.Name = "cmbfont"
        Me.cmbfont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbfont.Size = New System.Drawing.Size(171, 22)
        Me.cmbfont.Sorted = True
        Me.cmbfont.TabIndex = 6
        '
        'cmbsize
        '
        Me.cmbsize.BackColor = System.Drawing.SystemColors.Window
        Me.cmbsize.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbsize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbsize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbsize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbsize.Location = New System.Drawing.Point(463, 125)
        Me.cmbsize.Name = "cmbsize"
        Me.cmbsize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbsize.Size = New System.Drawing.Size(78, 22)
        Me.cmbsize.TabIndex = 7
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(5, 93)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(102, 23)
        Me.Button3.TabIndex = 138
        Me.Button3.TabStop = False
        Me.Button3.Text = "Vedhæft"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'ListViewFiler
        '
        Me.ListViewFiler.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.ListViewFiler.HotTracking = True
        Me.ListViewFiler.HoverSelection = True
        Me.ListViewFiler.Location = New System.Drawing.Point(113, 93)
        Me.ListViewFiler.Name = "ListViewFiler"
        Me.ListViewFiler.Size = New System.Drawing.Size(428, 23)
        Me.ListViewFiler.TabIndex = 140
        Me.ListViewFiler.UseCompatibleStateImageBehavior = False
        Me.ListViewFiler.View = System.Windows.Forms.View.Tile
        Me.ListViewFiler.Visible = False
        '
        'OpenFileDialogupload
        '
        Me.OpenFileDialogupload.FileName = "OpenFileDialog1"
        Me.OpenFileDialogupload.Multiselect = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ListView2
        '
        Me.ListView2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ListView2.HoverSelection = True
        Me.ListView2.Location = New System.Drawing.Point(113, 6)
        Me.ListView2.MultiSelect = False
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(284, 52)
        Me.ListView2.TabIndex = 141
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Location = New System.Drawing.Point(133, 177)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(408, 22)
        Me.Panel1.TabIndex = 142
        Me.Panel1.Visible = False
        '
        'rtf2
        '
        Me.rtf2.Location = New System.Drawing.Point(286, 222)
        Me.rtf2.Name = "rtf2"
        Me.rtf2.Size = New System.Drawing.Size(100, 96)
        Me.rtf2.TabIndex = 143
        Me.rtf2.Text = ""
        Me.rtf2.Visible = False
        '
        'boldToolStripButton
        '
        Me.boldToolStripButton.Checked = True
        Me.boldToolStripButton.CheckOnClick = True
        Me.boldToolStripButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.boldToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.boldToolStripButton.Image = CType(resources.GetObject("boldToolStripButton.Image"), System.Drawing.Image)
        Me.boldToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.boldToolStripButton.Name = "boldToolStripButton"
        Me.boldToolStripButton.Size = New System.Drawing.Size(23, 20)
        Me.boldToolStripButton.Text = "toolStripButton3"
        Me.boldToolStripButton.ToolTipText = "Bold"
        '
        'italicToolStripButton
        '
        Me.italicToolStripButton.CheckOnClick = True
        Me.italicToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.italicToolStripButton.Image = CType(resources.GetObject("italicToolStripButton.Image"), System.Drawing.Image)
        Me.italicToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.italicToolStripButton.Name = "italicToolStripButton"
        Me.italicToolStripButton.Size = New System.Drawing.Size(23, 20)
        Me.italicToolStripButton.Text = "toolStripButton2"
        Me.italicToolStripButton.ToolTipText = "Italic"
        '
        'underlineToolStripButton
        '
        Me.underlineToolStripButton.CheckOnClick = True
        Me.underlineToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.underlineToolStripButton.Image = CType(resources.GetObject("underlineToolStripButton.Image"), System.Drawing.Image)
        Me.underlineToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.underlineToolStripButton.Name = "underlineToolStripButton"
        Me.underlineToolStripButton.Size = New System.Drawing.Size(23, 20)
        Me.underlineToolStripButton.Text = "toolStripButton1"
        Me.underlineToolStripButton.ToolTipText = "Underline"
        '
        'colourToolStripButton
        '
        Me.colourToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.colourToolStripButton.Image = CType(resources.GetObject("colourToolStripButton.Image"), System.Drawing.Image)
        Me.colourToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.colourToolStripButton.Name = "colourToolStripButton"
        Me.colourToolStripButton.Size = New System.Drawing.Size(23, 20)
        Me.colourToolStripButton.Text = "toolStripButton4"
        Me.colourToolStripButton.ToolTipText = "Colour"
        '
        'alignLeftToolStripButton
        '
        Me.alignLeftToolStripButton.CheckOnClick = True
        Me.alignLeftToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.alignLeftToolStripButton.Image = CType(resources.GetObject("alignLeftToolStripButton.Image"), System.Drawing.Image)
        Me.alignLeftToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.alignLeftToolStripButton.Name = "alignLeftToolStripButton"
        Me.alignLeftToolStripButton.Size = New System.Drawing.Size(23, 20)
        Me.alignLeftToolStripButton.Text = "toolStripButton3"
        Me.alignLeftToolStripButton.ToolTipText = "Align Left"
        '
        'alignCenterToolStripButton
        '
        Me.alignCenterToolStripButton.CheckOnClick = True
        Me.alignCenterToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.alignCenterToolStripButton.Image = CType(resources.GetObject("alignCenterToolStripButton.Image"), System.Drawing.Image)
        Me.alignCenterToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.alignCenterToolStripButton.Name = "alignCenterToolStripButton"
        Me.alignCenterToolStripButton.Size = New System.Drawing.Size(23, 20)
        Me.alignCenterToolStripButton.Text = "toolStripButton2"
        Me.alignCenterToolStripButton.ToolTipText = "Align Center"
        '
        'alignRightToolStripButton
        '
        Me.alignRightToolStripButton.CheckOnClick = True
        Me.alignRightToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.alignRightToolStripButton.Image = CType(resources.GetObject("alignRightToolStripButton.Image"), System.Drawing.Image)
        Me.alignRightToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.alignRightToolStripButton.Name = "alignRightToolStripButton"
        Me.alignRightToolStripButton.Size = New System.Drawing.Size(23, 20)
        Me.alignRightToolStripButton.Text = "toolStripButton1"
        Me.alignRightToolStripButton.ToolTipText = "Align Right"
        '
        'bulletsToolStripButton
        '
        Me.bulletsToolStripButton.CheckOnClick = True
        Me.bulletsToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bulletsToolStripButton.Image = CType(resources.GetObject("bulletsToolStripButton.Image"), System.Drawing.Image)
        Me.bulletsToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bulletsToolStripButton.Name = "bulletsToolStripButton"
        Me.bulletsToolStripButton.Size = New System.Drawing.Size(23, 20)
        Me.bulletsToolStripButton.Text = "toolStripButton8"
        Me.bulletsToolStripButton.ToolTipText = "Bullets"
        '
        'cutToolStripButton
        '
        Me.cutToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cutToolStripButton.Image = CType(resources.GetObject("cutToolStripButton.Image"), System.Drawing.Image)
        Me.cutToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cutToolStripButton.Name = "cutToolStripButton"
        Me.cutToolStripButton.Size = New System.Drawing.Size(23, 20)
        Me.cutToolStripButton.Text = "C&ut"
        '
        'copyToolStripButton
        '
        Me.copyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.copyToolStripButton.Image = CType(resources.GetObject("copyToolStripButton.Image"), System.Drawing.Image)
        Me.copyToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.copyToolStripButton.Name = "copyToolStripButton"
        Me.copyToolStripButton.Size = New System.Drawing.Size(23, 20)
        Me.copyToolStripButton.Text = "&Copy"
        '
        'pasteToolStripButton
        '
        Me.pasteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.pasteToolStripButton.Image = CType(resources.GetObject("pasteToolStripButton.Image"), System.Drawing.Image)
        Me.pasteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.pasteToolStripButton.Name = "pasteToolStripButton"
        Me.pasteToolStripButton.Size = New System.Drawing.Size(23, 20)
        Me.pasteToolStripButton.Text = "&Paste"
        '
        'Send_besked
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(548, 619)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.rtf2)
        Me.Controls.Add(Me.CC_box)
        Me.Controls.Add(Me.Til_box)
        Me.Controls.Add(Me.ListView2)
        Me.Controls.Add(Me.ListViewFiler)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.cmbsize)
        Me.Controls.Add(Me.cmbfont)
        Me.Controls.Add(Me.toolStrip1)
        Me.Controls.Add(Me.rtfHidden)
        Me.Controls.Add(Me.rtf1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Emne)
        Me.Controls.Add(Me.cc)
        Me.Controls.Add(Me.Til)
        Me.Controls.Add(Me.Button1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Send_besked"
        Me.Text = "Send besked"
        Me.toolStrip1.ResumeLayout(False)
        Me.toolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Til_box As System.Windows.Forms.TextBox
    Friend WithEvents Til As System.Windows.Forms.Button
    Friend WithEvents cc As System.Windows.Forms.Button
    Friend WithEvents CC_box As System.Windows.Forms.TextBox
    Friend WithEvents Emne As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rtf1 As System.Windows.Forms.RichTextBox
    Friend WithEvents rtfHidden As System.Windows.Forms.RichTextBox
    Private WithEvents toolStrip1 As System.Windows.Forms.ToolStrip
    Private WithEvents boldToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents italicToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents underlineToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents toolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents colourToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents toolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Private WithEvents alignLeftToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents alignCenterToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents alignRightToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents toolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents bulletsToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents toolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents cutToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents copyToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents pasteToolStripButton As System.Windows.Forms.ToolStripButton
    Public WithEvents cmbfont As System.Windows.Forms.ComboBox
    Public WithEvents cmbsize As System.Windows.Forms.ComboBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents dlgRTFDialogsColor As System.Windows.Forms.ColorDialog
    Friend WithEvents OpenFileDialogupload As System.Windows.Forms.OpenFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents rtf2 As System.Windows.Forms.RichTextBox
    Public WithEvents ListViewFiler As System.Windows.Forms.ListView
End Class
