''' <summary>
''' A new row of a grid bound to a table is typed into a blank row of the table under the list, and a new blank
''' row follows once it is filled in: under Mono the grid's own new row adds two rows to a bound table and splits
''' the typed values between them. A row is blank while the fields named to Tilbyd are all empty; Fjern takes
''' the blank new rows away before a save.
''' </summary>
Public Module NyRaekke
    ''' <summary>Offers the blank row; called before the grid is bound to the table.</summary>
    Public Sub Tilbyd(Grid As DataGridView, Tabel As DataTable, ParamArray Felter() As String)
        Grid.AllowUserToAddRows = False
        Tabel.ExtendedProperties("NyRaekke") = Felter
        Tabel.Rows.Add()
        AddHandler Grid.CellValueChanged, Sub() If Not Tabel.Select().Any(Function(r) Tom(r, Felter)) Then Tabel.Rows.Add()
    End Sub

    Public Sub Fjern(Tabel As DataTable)
        For Each r In Tabel.Select("", "", DataViewRowState.Added).Where(Function(x) Tom(x, Tabel.ExtendedProperties("NyRaekke")))
            r.Delete()
        Next
    End Sub

    Private Function Tom(r As DataRow, Felter() As String) As Boolean
        Return String.Concat(Felter.Select(Function(f) r(f).ToString)).Trim = ""
    End Function
End Module
