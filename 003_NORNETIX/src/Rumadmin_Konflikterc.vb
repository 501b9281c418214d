Module Rumadmin_Konflikterc

    ''' <summary>
    ''' Expects an empty grid, because columns are appended on every call. It builds one checkbox
    ''' column and one row per plan entry.
    ''' </summary>
    Sub Udfyld_konfliktDGVv()

        'Tilføj kolonner
        Adminrum.KonfliktDGV.Columns.Add("Navn", "Navn")
        Adminrum.KonfliktDGV.Columns.Add("Nr", "Nr")

        'Forbind til databasen
        Dim sqlConn As New SqlClient.SqlConnection
        sqlConn.ConnectionString = conn(0)
        sqlConn.Open()

        'Opret dataset
        Dim ds As New DataSet
        Dim i As Integer
        i = 0

        'SQL streng der henter alle rækker i ugeplanen
        Dim sqlStr As String
        sqlStr =
                "SELECT * FROM " &
                "Ugeplanadmin " &
                "where Aplan = @Aplan and Lnogle = @Lnogle " &
                "order by Gruppenr"

        Dim sqlAdapt As New SqlClient.SqlDataAdapter(sqlStr, sqlConn)
        sqlAdapt.SelectCommand.Parameters.AddWithValue("@Aplan", Plan_new.plannr)
        ' A Nothing key is sent as an empty string, so the parameter always carries a value.
        sqlAdapt.SelectCommand.Parameters.AddWithValue("@Lnogle", If(Lokalnogle, ""))
        sqlAdapt.Fill(ds, "Plan")

        Dim iCount As Integer
        iCount = ds.Tables("Plan").Rows.Count

        'Der oprettes en kolonne for hver række, med navnet som kolonneoverskrift
        Do While i < iCount

            Adminrum.KonfliktDGV.Columns.Add(New DataGridViewCheckBoxColumn(False))

            Adminrum.KonfliktDGV.Columns(i + 2).HeaderCell.Value = ds.Tables("Plan").Rows(i)("Navn")
            i = i + 1
        Loop
        i = 0


        'Der oprettes rækker ud fra antallet af rækker fundet.
        'Der indsættes navn og nummer i de første kolonner.
        Do While i < iCount

            Adminrum.KonfliktDGV.Rows.Add(ds.Tables("Plan").Rows(i)("Navn"), ds.Tables("Plan").Rows(i)("Nr"))

            i = i + 1
        Loop
        i = 0

        'Luk sql konnektionen
        sqlConn.Close()

    End Sub


End Module
