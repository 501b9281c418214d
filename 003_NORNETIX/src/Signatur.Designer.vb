<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Signatur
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Signatur))
        Me.rtf1 = New System.Windows.Forms.RichTextBox()
        Me.Gem = New System.Windows.Forms.Button()
        Me.Cancel = New System.Windows.Forms.Button()
        Me.cmbsize = New System.Windows.Forms.ComboBox()
        Me.cmbfont = New System.Windows.Forms.ComboBox()
        Me.toolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.boldToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.italicToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.underlineToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.colourToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.alignLeftToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.alignCenterToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.alignRightToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.bulletsToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cutToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.copyToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.pasteToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.rtfHidden = New System.Windows.Forms.RichTextBox()
        Me.dlgRTFDialogsColor = New System.Windows.Forms.ColorDialog()
        Me.toolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'rtf1
        '
        Me.rtf1.Location = New System.Drawing.Point(9, 63)
        Me.rtf1.Name = "rtf1"
        Me.rtf1.Size = New System.Drawing.Size(423, 142)
        Me.rtf1.TabIndex = 0
        Me.rtf1.Text = ""
        '
        'Gem
        '
        Me.Gem.Location = New System.Drawing.Point(109, 211)
        Me.Gem.Name = "Gem"
        Me.Gem.Size = New System.Drawing.Size(75, 23)
        Me.Gem.TabIndex = 1
        Me.Gem.Text = "Gem"
        Me.Gem.UseVisualStyleBackColor = True
        '
        'Cancel
        '
        Me.Cancel.Location = New System.Drawing.Point(225, 211)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(75, 23)
        Me.Cancel.TabIndex = 2
        Me.Cancel.Text = "Cancel"
        Me.Cancel.UseVisualStyleBackColor = True
        '
        'cmbsize
        '
        Me.cmbsize.BackColor = System.Drawing.SystemColors.Window
        Me.cmbsize.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbsize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbsize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbsize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbsize.Location = New System.Drawing.Point(156, 35)
        Me.cmbsize.Name = "cmbsize"
        Me.cmbsize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbsize.Size = New System.Drawing.Size(78, 22)
        Me.cmbsize.TabIndex = 139
        '
        'cmbfont
        '
        Me.cmbfont.BackColor = System.Drawing.SystemColors.Window
        Me.cmbfont.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbfont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbfont.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbfont.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbfont.Location = New System.Drawing.Point(12, 35)
        Me.cmbfont.Name = "cmbfont"
        Me.cmbfont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbfont.Size = New System.Drawing.Size(138, 22)
        Me.cmbfont.Sorted = True
        Me.cmbfont.TabIndex = 138
        '
        'toolStrip1
        '
        Me.toolStrip1.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.toolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.toolStrip1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.toolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.boldToolStripButton, Me.italicToolStripButton, Me.underlineToolStripButton, Me.toolStripSeparator2, Me.colourToolStripButton, Me.toolStripSeparator, Me.alignLeftToolStripButton, Me.alignCenterToolStripButton, Me.alignRightToolStripButton, Me.toolStripSeparator4, Me.bulletsToolStripButton, Me.toolStripSeparator3, Me.cutToolStripButton, Me.copyToolStripButton, Me.pasteToolStripButton})
        Me.toolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.toolStrip1.Location = New System.Drawing.Point(9, 9)
        Me.toolStrip1.Name = "toolStrip1"
        Me.toolStrip1.Size = New System.Drawing.Size(278, 23)
        Me.toolStrip1.TabIndex = 137
        Me.toolStrip1.Text = "toolStrip1"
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
        'toolStripSeparator2
        '
        Me.toolStripSeparator2.Name = "toolStripSeparator2"
        Me.toolStripSeparator2.Size = New System.Drawing.Size(6, 23)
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
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(6, 23)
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
        'toolStripSeparator4
        '
        Me.toolStripSeparator4.Name = "toolStripSeparator4"
        Me.toolStripSeparator4.Size = New System.Drawing.Size(6, 23)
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
        'toolStripSeparator3
        '
        Me.toolStripSeparator3.Name = "toolStripSeparator3"
        Me.toolStripSeparator3.Size = New System.Drawing.Size(6, 23)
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
        'rtfHidden
        '
        Me.rtfHidden.Location = New System.Drawing.Point(317, 213)
        Me.rtfHidden.Name = "rtfHidden"
        Me.rtfHidden.Size = New System.Drawing.Size(423, 142)
        Me.rtfHidden.TabIndex = 140
        Me.rtfHidden.Text = ""
        Me.rtfHidden.Visible = False
        '
        'Signatur
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(449, 239)
        Me.Controls.Add(Me.rtfHidden)
        Me.Controls.Add(Me.cmbsize)
        Me.Controls.Add(Me.cmbfont)
        Me.Controls.Add(Me.toolStrip1)
        Me.Controls.Add(Me.Cancel)
        Me.Controls.Add(Me.Gem)
        Me.Controls.Add(Me.rtf1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "Signatur"
        Me.Text = "Signatur"
        Me.toolStrip1.ResumeLayout(False)
        Me.toolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents rtf1 As System.Windows.Forms.RichTextBox
    Friend WithEvents Gem As System.Windows.Forms.Button
    Friend WithEvents Cancel As System.Windows.Forms.Button
    Public WithEvents cmbsize As System.Windows.Forms.ComboBox
    Public WithEvents cmbfont As System.Windows.Forms.ComboBox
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
    Friend WithEvents rtfHidden As System.Windows.Forms.RichTextBox
    Friend WithEvents dlgRTFDialogsColor As System.Windows.Forms.ColorDialog
End Class
