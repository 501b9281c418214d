<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ManualOnline
    Inherits System.Windows.Forms.Form

    'Formularen overskriver dispose-metoden for at rense komponentlisten.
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

    'Krævet af Windows Formulardesigner
    Private components As System.ComponentModel.IContainer

    'BEMÆRK: Følgende procedure er påkrævet af Windows Formulardesigner
    'Det kan ændres vha. Windows Formulardesigner.  
    'Brug ikke kodeeditoren til at ændre det.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim TreeNode15 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Vælg uge ")
        Dim TreeNode16 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Hvem mangler at sættes på planen")
        Dim TreeNode17 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Oversigt over ugen")
        Dim TreeNode18 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Funktioner.")
        Dim TreeNode19 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Søg et initial på arbejdsplanen.")
        Dim TreeNode20 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Autofordel på arbejdsplanen.")
        Dim TreeNode21 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("SD-> Nornetix rapport.")
        Dim TreeNode22 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Frigive en arbejdsplan")
        Dim TreeNode23 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Sidst opdateret")
        Dim TreeNode24 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node16")
        Dim TreeNode25 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Forklaringer til arbejdsplanen", New System.Windows.Forms.TreeNode() {TreeNode15, TreeNode16, TreeNode17, TreeNode18, TreeNode19, TreeNode20, TreeNode21, TreeNode22, TreeNode23, TreeNode24})
        Dim TreeNode26 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Hvordan åbner jeg en arbejdsplan.")
        Dim TreeNode27 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Generel brug af arbejdsplanen.")
        Dim TreeNode28 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Overbemanding / underbemanding")
        Dim TreeNode29 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Se mulig personle der kan varetage en funktion")
        Dim TreeNode30 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Opret en vagt til salg / ledig")
        Dim TreeNode31 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Ændre en ledig vagt")
        Dim TreeNode32 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Indsæt ledig vagt")
        Dim TreeNode33 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node25")
        Dim TreeNode34 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Daglig brug", New System.Windows.Forms.TreeNode() {TreeNode26, TreeNode27, TreeNode28, TreeNode29, TreeNode30, TreeNode31, TreeNode32, TreeNode33})
        Dim TreeNode35 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Arbjedsplaner", New System.Windows.Forms.TreeNode() {TreeNode25, TreeNode34})
        Dim TreeNode36 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Manual Nornetix", New System.Windows.Forms.TreeNode() {TreeNode35})
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.SuspendLayout()
        '
        'TreeView1
        '
        Me.TreeView1.Location = New System.Drawing.Point(13, 13)
        Me.TreeView1.Name = "TreeView1"
        TreeNode15.Name = "Node5"
        TreeNode15.Text = "Vælg uge "
        TreeNode16.Name = "Node6"
        TreeNode16.Text = "Hvem mangler at sættes på planen"
        TreeNode17.Name = "Node7"
        TreeNode17.Text = "Oversigt over ugen"
        TreeNode18.Name = "Node9"
        TreeNode18.Text = "Funktioner."
        TreeNode19.Name = "Node10"
        TreeNode19.Text = "Søg et initial på arbejdsplanen."
        TreeNode20.Name = "Node11"
        TreeNode20.Text = "Autofordel på arbejdsplanen."
        TreeNode21.Name = "Node12"
        TreeNode21.Text = "SD-> Nornetix rapport."
        TreeNode22.Name = "Node14"
        TreeNode22.Text = "Frigive en arbejdsplan"
        TreeNode23.Name = "Node15"
        TreeNode23.Text = "Sidst opdateret"
        TreeNode24.Name = "Node16"
        TreeNode24.Text = "Node16"
        TreeNode25.Name = "Node2"
        TreeNode25.Text = "Forklaringer til arbejdsplanen"
        TreeNode26.Name = "Node17"
        TreeNode26.Text = "Hvordan åbner jeg en arbejdsplan."
        TreeNode27.Name = "Node19"
        TreeNode27.Text = "Generel brug af arbejdsplanen."
        TreeNode28.Name = "Node20"
        TreeNode28.Text = "Overbemanding / underbemanding"
        TreeNode29.Name = "Node21"
        TreeNode29.Text = "Se mulig personle der kan varetage en funktion"
        TreeNode30.Name = "Node22"
        TreeNode30.Text = "Opret en vagt til salg / ledig"
        TreeNode31.Name = "Node23"
        TreeNode31.Text = "Ændre en ledig vagt"
        TreeNode32.Name = "Node24"
        TreeNode32.Text = "Indsæt ledig vagt"
        TreeNode33.Name = "Node25"
        TreeNode33.Text = "Node25"
        TreeNode34.Name = "Node4"
        TreeNode34.Text = "Daglig brug"
        TreeNode35.Name = "Node1"
        TreeNode35.Text = "Arbjedsplaner"
        TreeNode36.Name = "Node0"
        TreeNode36.Text = "Manual Nornetix"
        Me.TreeView1.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode36})
        Me.TreeView1.Size = New System.Drawing.Size(232, 333)
        Me.TreeView1.TabIndex = 0
        '
        'ManualOnline
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(611, 358)
        Me.Controls.Add(Me.TreeView1)
        Me.Name = "ManualOnline"
        Me.Text = "ManualOnline"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TreeView1 As TreeView
End Class
