' Load reads the site's rows (Lokalnogle) into a dataset and keeps the adapter beside it. Gem
' writes the changes back through that adapter, so both fields must come from the same load.
Imports System.Data.SqlClient

''' <summary>
''' Edits the site's phone book (Tlf): name, phone, mobile, search words and transport. On save the
''' phone book file that Telefonreadonlytxt shows is written anew (Tlftxt.SkrivTlftxt).
''' </summary>
Public Class Redtlf
    Inherits Form
    Private ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Private WithEvents Gem As New Button With {.Dock = DockStyle.Bottom, .Text = "Gem"}
    Private ds As DataSet, da As SqlDataAdapter

    Public Sub New()
        Text = "Telefonnumre"
        ClientSize = New Size(700, 450)
        Controls.AddRange({Grid, Gem})
    End Sub

    Private Sub Redtlf_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The last argument asks for the adapter too: element 0 is the dataset and element 1 the
        ' adapter.
        Dim o As Object() = connect_db.SQL_conV2("SELECT Id1, Lnogle, Navn, Tlf, Tlfmob, Sogeord, Transport FROM Tlf WHERE Lnogle = @Lnogle ORDER BY Navn", "Tlf", "Redtlf", {New SqlParameter("@Lnogle", Lokalnogle)}, True)
        ds = o(0)
        da = o(1)
        ' New rows get the site's key without the user typing it, because the column is hidden.
        ds.Tables("Tlf").Columns("Lnogle").DefaultValue = Lokalnogle
        NyRaekke.Tilbyd(Grid, ds.Tables("Tlf"), "Navn", "Tlf", "Tlfmob", "Sogeord", "Transport")
        Grid.DataSource = ds.Tables("Tlf")
        Grid.Columns("Id1").Visible = False
        Grid.Columns("Lnogle").Visible = False
    End Sub

    Private Sub Gem_Click(sender As Object, e As EventArgs) Handles Gem.Click
        ' The cell being edited and the current row are committed into the table first; otherwise
        ' the last change would be missed by the save.
        Grid.EndEdit()
        BindingContext(Grid.DataSource).EndCurrentEdit()
        NyRaekke.Fjern(ds.Tables("Tlf"))
        connect_db.SQL_SaveDataset(ds, da, "Tlf", "Redtlf", {New SqlParameter("@Lnogle", Lokalnogle)})
        SkrivTlftxt(DrevC("PlanerTXT") & "\Nornetix\HOStemp\Planertxt\")
        Close()
    End Sub
End Class
