' Shows the open shift offers (count above 0, date today or later) in the upper grid and, for the
' chosen offer, its waiting requests in the lower grid. Choosing an offer reloads the requests.
' Inserting writes the employee into that day's function column in Ugeplan, sets the request's
' IndsatDato to today, lowers the offer's count by one and logs the change. It then redraws the
' plan window if it exists and reloads the offers. Every query filters on Plan_new.plannr and the
' local key through the shared P parameter list.
Imports System.Data.SqlClient

''' <summary>
''' The planner's shifts for sale on Plan_new's plan (Vagtersalgtilbyd) with the employees who have
''' asked for each (Vagtersalg). Indsæt puts the chosen employee into the function on the day,
''' marks the request as given (IndsatDato) and counts the offer down; while that happens
''' ShiftCodingThereAreInsertingNow holds the offer's coding, so the plan asks for the codes.
''' </summary>
Public Class Vagtervalg_new
    Inherits Form
    ''' <summary>
    ''' Not empty only while Indsaet_Click runs its updates; the Finally resets it to "" even when
    ''' an update throws.
    ''' </summary>
    Public Shared ShiftCodingThereAreInsertingNow As String = ""
    Private ReadOnly Tilbud As New DataGridView With {.Dock = DockStyle.Top, .Height = 250, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Private ReadOnly Ansogere As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Private WithEvents Indsaet As New Button With {.Dock = DockStyle.Bottom, .Text = "Indsæt i planen"}
    Private dsTilbud As DataTable

    Public Sub New()
        Text = "Vagter til salg"
        ClientSize = New Size(700, 500)
        Controls.AddRange({Ansogere, Indsaet, Tilbud})
        AddHandler Tilbud.SelectionChanged, AddressOf VisAnsogere
    End Sub

    Private Shared Function P(Optional Ekstra As SqlParameter() = Nothing) As SqlParameter()
        Return {New SqlParameter("@Plan", Plan_new.plannr), New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Idag", CInt(datotodate(Today)))}.Concat(If(Ekstra, {})).ToArray
    End Function

    ''' <summary>
    ''' Tells the planner how many offers on Plan_new's plan have passed their deadline while
    ''' employees' requests for them are still waiting.
    ''' </summary>
    Public Shared Sub TjekVagterSalgUdloeb()
        ' Counts distinct offers, not requests. An offer is counted when its deadline Datoudlob is
        ' set (above 0) and reached, its day has not yet come, it still has places left, and at
        ' least one request on the same plan, day and function has IndsatDato 0.
        Dim Antal As Integer = connect_db.SQL_con("SELECT DISTINCT t.Id1 FROM Vagtersalgtilbyd t INNER JOIN Vagtersalg s ON s.Lnogle = t.Lnogle AND s.[Plan] = t.[Plan] AND s.Dato = t.Dato AND s.Rum = t.Rum WHERE t.[Plan] = @Plan AND t.Lnogle = @Lnogle AND t.Antal > 0 AND t.Dato >= @Idag AND t.Datoudlob > 0 AND t.Datoudlob <= @Idag AND s.IndsatDato = 0", "Udlob", "TjekVagterSalgUdloeb", P()).Tables("Udlob").Rows.Count
        If Antal > 0 Then MsgBox(Antal & " vagt(er) til salg er udløbet og har ansøgere - se Vagter til salg")
    End Sub

    Private Sub Vagtervalg_new_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Rumtype and Datoudlob are renamed for the grid headers, while Id1, Rum and Codning stay
        ' in the table for the handlers and are hidden below.
        dsTilbud = connect_db.SQL_con("SELECT Id1, Dato, Rum, Rumtype AS Funktion, Antal, Datoudlob AS Udløb, Tekst, Codning FROM Vagtersalgtilbyd WHERE [Plan] = @Plan AND Lnogle = @Lnogle AND Antal > 0 AND Dato >= @Idag ORDER BY Dato", "Tilbud", "Vagtervalg_new", P()).Tables("Tilbud")
        Tilbud.DataSource = dsTilbud
        For Each k As String In {"Id1", "Rum", "Codning"}
            Tilbud.Columns(k).Visible = False
        Next
    End Sub

    Private Sub VisAnsogere(sender As Object, e As EventArgs)
        If Tilbud.CurrentRow Is Nothing Then Return
        ' The offer row is taken from dsTilbud at the grid's current row index.
        Dim t As DataRow = dsTilbud.Rows(Tilbud.CurrentRow.Index)
        ' Matches requests for the offer's day and function that name either this offer in VagtID
        ' or no offer at all; requests already given (IndsatDato not 0) are left out.
        Dim a As DataTable = connect_db.SQL_con("SELECT Id1, Id11 FROM Vagtersalg WHERE [Plan] = @Plan AND Lnogle = @Lnogle AND Dato = @Dato AND Rum = @Rum AND (VagtID = @VagtID OR VagtID IS NULL) AND IndsatDato = 0", "Ansogere", "Vagtervalg_new", P({New SqlParameter("@Dato", t("Dato")), New SqlParameter("@Rum", t("Rum")), New SqlParameter("@VagtID", t("Id1"))})).Tables("Ansogere")
        a.Columns.Add("Navn")
        For Each r As DataRow In a.Rows
            ' Id11 is the requesting employee, shown by name in an added column, while Id1 is the
            ' request row itself, which the insert marks as given.
            r("Navn") = Id1toNavn(r("Id11"))
        Next
        Ansogere.DataSource = a
        Ansogere.Columns("Id1").Visible = False
        Ansogere.Columns("Id11").Visible = False
    End Sub

    Private Sub Indsaet_Click(sender As Object, e As EventArgs) Handles Indsaet.Click
        ' Nothing happens unless both an offer and a request are chosen.
        If Tilbud.CurrentRow Is Nothing OrElse Ansogere.CurrentRow Is Nothing Then Return
        Dim t As DataRow = dsTilbud.Rows(Tilbud.CurrentRow.Index)
        Dim a As DataRowView = CType(Ansogere.CurrentRow.DataBoundItem, DataRowView)
        ShiftCodingThereAreInsertingNow = t("Codning").ToString
        Try
            ' @Id is the employee as "[Id11]", the form in which Ugeplan cells hold employees;
            ' @Ans is the request row and @Tilbud the offer row.
            Dim q() As SqlParameter = P({New SqlParameter("@Dato", t("Dato")), New SqlParameter("@Id", "[" & a("Id11").ToString & "]"), New SqlParameter("@Ans", a("Id1")), New SqlParameter("@Tilbud", t("Id1"))})
            ' The column name is built from the offer's Rum through CInt, so only a number goes
            ' into it, and the employee is appended to what the cell already holds.
            connect_db.SQL_command("UPDATE Ugeplan SET [r" & CInt(t("Rum")) & "] = ISNULL([r" & CInt(t("Rum")) & "], '') + @Id WHERE Dato = @Dato AND Aplan = @Plan AND Lnogle = @Lnogle", "Vagtervalg_new", q)
            connect_db.SQL_command("UPDATE Vagtersalg SET IndsatDato = @Idag WHERE Id1 = @Ans", "Vagtervalg_new", q)
            ' Antal drops by one for each insert, so the offer leaves the list once it reaches 0.
            connect_db.SQL_command("UPDATE Vagtersalgtilbyd SET Antal = Antal - 1 WHERE Id1 = @Tilbud", "Vagtervalg_new", q)
            Plan_log.Ugeplan_log_Function(a("Id11"), "Indsat fra vagter til salg", t("Rum"), t("Dato"), Plan_new.plannr, Logon_user.Id1)
        Finally
            ShiftCodingThereAreInsertingNow = ""
        End Try
        ' The plan window is redrawn only if it has been created; reloading the offers then shows
        ' the new counts.
        If Plan_new.Created Then Plan_new.Plan_udfyld("")
        Vagtervalg_new_Load(Nothing, Nothing)
    End Sub
End Class
