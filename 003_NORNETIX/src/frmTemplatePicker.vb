' Shows a fixed-size dialog listing [Plan] rows whose Navn contains "#TEMPLATE#" and whose Front
' is "Ja", so the user can pick one to copy. The constructor builds the grid and button, then
' fills the grid through connect_db.SQL_conV2. Clicking the button copies the chosen row's Navn,
' id and Lnogle into the public fields and asks for a yes/no confirmation. Because the fields are
' filled before that confirmation, only a DialogResult of OK means the user confirmed.
Imports System.Data.SqlClient

Public Class frmTemplatePicker
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These start empty and are written only by btnOpret_Click.
    ''' </summary>
    Public SelectedNavn As String = ""
    Public SelectedId As String = ""
    Public SelectedLnogle As String = ""

    Private dgv As DataGridView
    Private btnOpret As System.Windows.Forms.Button

    Public Sub New()
        InitializeControls()
        ' This must run after InitializeControls, because it binds data to dgv.
        LoadTemplates()
    End Sub

    Private Sub InitializeControls()
        Me.Text = "Vælg Template"
        Me.Size = New Size(700, 500)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.FormBorderStyle = FormBorderStyle.FixedDialog

        dgv = New DataGridView
        dgv.Dock = DockStyle.Top
        dgv.Height = 400
        dgv.ReadOnly = True
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgv.MultiSelect = False
        dgv.RowHeadersVisible = False
        dgv.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgv.BackgroundColor = Color.White

        btnOpret = New System.Windows.Forms.Button
        btnOpret.Text = "Opret template"
        btnOpret.Size = New Size(150, 35)
        ' Subtracting half of the 150-pixel width centres the button horizontally, and a top of
        ' 415 places it below the 400-pixel grid.
        btnOpret.Location = New Point(ClientSize.Width \ 2 - 75, 415)
        btnOpret.Anchor = AnchorStyles.Bottom

        Me.Controls.Add(dgv)
        Me.Controls.Add(btnOpret)

        AddHandler btnOpret.Click, AddressOf btnOpret_Click
    End Sub

    Private Sub LoadTemplates()
        Try
            ' The LIKE pattern '%#TEMPLATE#%' matches "#TEMPLATE#" anywhere in Navn.
            Dim strSQL = "SELECT Navn, id, Lnogle FROM [Plan] WHERE Navn LIKE @search AND Front = @front ORDER BY Navn"
            Dim spjParams() As SqlParameter = {
                New SqlParameter("@search", "%#TEMPLATE#%"),
                New SqlParameter("@front", "Ja")
            }

            Dim ds As DataSet = CType(connect_db.SQL_conV2(strSQL, "Templates", "frmTemplatePicker", spjParams, False, True, "", ""), DataSet)

            ' If the load fails or the table is missing, the grid stays empty but the dialog still
            ' opens.
            If ds IsNot Nothing AndAlso ds.Tables("Templates") IsNot Nothing Then
                dgv.DataSource = ds.Tables("Templates")
                ' Lnogle is hidden rather than removed, so the click handler can still read its
                ' cell.
                dgv.Columns("Lnogle").Visible = False
            End If
        Catch ex As Exception
            MessageBox.Show("Fejl ved hentning af templates: " & ex.Message, "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnOpret_Click(sender As Object, e As EventArgs)
        ' With MultiSelect off and full-row selection, at most one row is selected, so index 0 is
        ' that row.
        If dgv.SelectedRows.Count = 0 Then
            MessageBox.Show("Vælg en template først.", "Ingen valgt", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim selectedRow As DataGridViewRow = dgv.SelectedRows(0)
        SelectedNavn = selectedRow.Cells("Navn").Value.ToString()
        SelectedId = selectedRow.Cells("id").Value.ToString()
        SelectedLnogle = selectedRow.Cells("Lnogle").Value.ToString()

        Dim result = MessageBox.Show("Vil du oprette en kopi af template:" & vbCrLf & vbCrLf &
                                     "Navn: " & SelectedNavn,
                                     "Opret template?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        ' Answering No leaves the dialog open, and the fields keep the values just read.
        If result = DialogResult.Yes Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

End Class
