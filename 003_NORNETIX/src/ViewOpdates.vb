''' <summary>
''' The program's updates up to the running version, from the updates web service; Kategori picks
''' whose updates are shown ("P" for the planners).
''' </summary>
Public Class ViewOpdates
    Inherits Form
    Public Shared Kategori As String = "P"
    Private ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells}

    Public Sub New()
        Text = "Opdateringer"
        ClientSize = New Size(900, 550)
        Controls.Add(Grid)
        Grid.DefaultCellStyle.WrapMode = DataGridViewTriState.True
    End Sub

    Private Sub ViewOpdates_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
        Dim Version As String = FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly().Location).FileVersion
        Dim ds As DataSet = New Updates.UpdatesSoapClient().GetAllUpdates(Version, "<service-key>", Kategori)
        If ds IsNot Nothing AndAlso ds.Tables.Count > 0 Then Grid.DataSource = ds.Tables(0)
    End Sub
End Class
