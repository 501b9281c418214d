' Loads the plan's shift-code rows for the current Lnogle and plan number into an editable grid
' and writes them back on Gem. Load fetches the table and its adapter, gives new rows their key,
' plan, today's date and an open-ended period, and hands the table to NyRaekke.Tilbyd before
' binding it. Gem_Click commits pending edits, calls NyRaekke.Fjern and saves through the adapter
' that read the rows. Plannr is converted with CInt in both steps, so it must hold a whole number
' before the form loads.
Imports System.Data.SqlClient

''' <summary>
''' The plan's shift codes (Ugeplan_Koder): a name (KoderNavn) standing for a set of working codes
''' "fra|til|kode|..." (Koder), with a text, a colour and the period it is offered in.
''' </summary>
Public Class Vagtkoder
    Inherits Form
    Public Plannr As String = ""
    Private ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Private WithEvents Gem As New Button With {.Dock = DockStyle.Bottom, .Text = "Gem"}
    ''' <summary>
    ''' Filled together in Load and reused by Gem_Click, so the save goes through the same adapter
    ''' and rows that were read.
    ''' </summary>
    Private ds As DataSet, da As SqlDataAdapter

    Public Sub New()
        Text = "Vagtkoder"
        ClientSize = New Size(900, 450)
        Controls.AddRange({Grid, Gem})
    End Sub

    Private Sub Vagtkoder_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim o() As Object = connect_db.SQL_con("SELECT * FROM Ugeplan_Koder WHERE Lnogle = @Lnogle AND Aplan = @Aplan ORDER BY KoderNavn", "Koder", "Vagtkoder", {New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Aplan", CInt(Plannr))}, True)
        ' With True as its last argument SQL_con returns an array, used here as the DataSet first
        ' and the adapter second.
        ds = o(0) : da = o(1)
        With ds.Tables("Koder").Columns
            .Item("Lnogle").DefaultValue = Lokalnogle
            .Item("Aplan").DefaultValue = CInt(Plannr)
            .Item("Dato").DefaultValue = CInt(datotodate(Today))
            .Item("Antal").DefaultValue = 0
            .Item("DateFrom").DefaultValue = CInt(datotodate(Today))
            ' A new code is offered from today to 30000101 (yyyymmdd), a period with no practical
            ' end.
            .Item("DateTo").DefaultValue = 30000101
        End With
        NyRaekke.Tilbyd(Grid, ds.Tables("Koder"), "KoderNavn", "Koder", "Tekst", "Color", "LonSystem", "Overenskomst", "Ugeplan", "SortOrder", "OrderVagtkoder")
        Grid.DataSource = ds.Tables("Koder")
        For Each k As String In {"Id1", "Lnogle", "Aplan", "Dato", "Antal"}
            If Grid.Columns.Contains(k) Then Grid.Columns(k).Visible = False
        Next
    End Sub

    Private Sub Gem_Click(sender As Object, e As EventArgs) Handles Gem.Click
        ' Both calls push the cell still being edited into the DataTable, so the last change is
        ' part of the save.
        Grid.EndEdit()
        BindingContext(Grid.DataSource).EndCurrentEdit()
        NyRaekke.Fjern(ds.Tables("Koder"))
        connect_db.SQL_SaveDataset(ds, da, "Koder", "Vagtkoder", {New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Aplan", CInt(Plannr))})
        Close()
    End Sub
End Class
