''' <summary>
''' The free text of a function on a day of the wish plan. A day's text (WishPlan.Text,
''' Plan_Wish_Planner.TheDaysText) holds entries "^function Chr(255) text"; an entry whose text
''' has Chr(254) is an employee's text ("id Chr(254) text") and is left alone here.
''' </summary>
Public Module Plan_Wish_FreeText
    Public Function GetSingleText(Col As Integer, Row As Integer) As String
        Return CStr(Plan_Wish_Module.GetTextForFunktion(Plan_Wish_Planner.TheDaysText(Col), Plan_Wish_Planner.FunktionValue(Row, 0), 0))
    End Function

    ''' <summary>
    ''' The day's text with function Funk's free text set to Tekst ("" removes it).
    ''' </summary>
    Public Function SaetTekst(Dagtekst As String, Funk As String, Tekst As String) As String
        Dim Dele = If(Dagtekst, "").Split("^"c).Where(Function(d) d <> "" AndAlso Not (d.Split(Chr(255))(0) = Funk AndAlso InStr(d, Chr(254)) = 0)).ToList
        If Tekst <> "" Then Dele.Add(Funk & Chr(255) & Tekst)
        Return String.Concat(Dele.Select(Function(d) "^" & d))
    End Function

    ''' <summary>
    ''' Sets the free text of the function in row Row on day Col and saves the day's text.
    ''' </summary>
    Public Sub SaveText(Tekst As String, Col As Integer, Row As Integer)
        Plan_Wish_Planner.TheDaysText(Col) = SaetTekst(Plan_Wish_Planner.TheDaysText(Col), Plan_Wish_Planner.FunktionValue(Row, 0), Tekst)
        connect_db.SQL_command("UPDATE WishPlan SET Text = @Text WHERE Dato = @Dato AND Lnogle = @Lnogle AND Aplan = @Aplan", "Plan_Wish_FreeText",
            {New SqlClient.SqlParameter("@Text", Plan_Wish_Planner.TheDaysText(Col)), New SqlClient.SqlParameter("@Dato", CInt(Plan_Wish_Planner.DataGridView1.Columns(Col).HeaderCell.Tag)), New SqlClient.SqlParameter("@Lnogle", Lokalnogle), New SqlClient.SqlParameter("@Aplan", Plan_Wish_Planner.plannr)})
    End Sub
End Module
