''' <summary>
''' Grids of coded shifts: a row per shift of a day, as SaldiTest.MakeRecords and the code editors
''' read them.
''' </summary>
Module DGVFunk
    ''' <summary>
    ''' Adds the columns: row id, from, to, code, its explanation, service code, paying department
    ''' (Afd) and a delete picture.
    ''' </summary>
    Public Sub MakeSDDGV(dgv As DataGridView)
        For Each k As String In {"ID", "Fra", "Til", "Kode", "Forklaring", "Tj.kode", "Afd"}
            dgv.Columns.Add(k, k)
        Next
        dgv.Columns.Add(New DataGridViewImageColumn With {.Name = "Slet", .HeaderText = ""})
    End Sub
End Module
