Imports System.Data.SqlClient

''' <summary>
''' Corrections to the salary list (MTT list) for the week shown in Plan_new: each employee and
''' day where the codes now set in NorneTix (Koder_I_Nornetix; from UserCodeTableFromDate on
''' User_Codes) differ from the codes read in from the salary list (Koder_I_MTT), with the
''' functions the employee has that day.
''' </summary>
Public Class MTTliste_New
    Inherits Form
    Private ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}

    Public Sub New()
        Text = "MTT-liste rettelser"
        ClientSize = New Size(900, 500)
        Controls.Add(Grid)
        For Each k As String In {"Dato", "Navn", "MTT", "NorneTix", "Funktion"}
            Grid.Columns.Add(k, k)
        Next
        Grid.DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Grid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
    End Sub

    ''' <summary>
    ''' The names of the functions in PlanAdmin whose cell on day Dat in Ugeplan holds "[Id1]", one
    ''' a line; with MedTekst each name is followed by the text after the id in the cell.
    ''' </summary>
    Public Shared Function paa_planen_denne_dag(Dat As String, Id1 As String, PlanAdmin As DataSet, Ugeplan As DataSet, MedTekst As Boolean) As String
        Dim Retur As New List(Of String)
        For Each u As DataRow In Ugeplan.Tables("Ugeplan").Select("Dato = " & Val(Dat))
            For Each a As DataRow In PlanAdmin.Tables(0).Rows
                If Not u.Table.Columns.Contains("r" & a("Nr").ToString) Then Continue For
                If a.Table.Columns.Contains("Funktions_Start") AndAlso (Val(a("Funktions_Start").ToString) > Val(Dat) OrElse Val(a("Funktions_Slut").ToString) < Val(Dat)) Then Continue For
                Dim Celle As String = u("r" & a("Nr").ToString).ToString
                If InStr(Celle, "[" & Id1 & "]") > 0 Then Retur.Add(a("Navn").ToString & If(MedTekst, " " & Get_text_after_userId1(Celle, Id1), ""))
            Next
        Next
        Return String.Join(vbCrLf, Retur)
    End Function

    Private Sub MTTliste_New_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim p() As SqlParameter = {New SqlParameter("@Aplan", Plan_new.plannr), New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Fra", Plan_new.Ugedato), New SqlParameter("@Til", Plan_new.Ugedato2)}
        Dim Admin As DataSet = connect_db.SQL_con("SELECT * FROM Ugeplanadmin WHERE Aplan = @Aplan AND Lnogle = @Lnogle", "PlanAdmin", "MTTliste_New_Load", p)
        Dim Uge As DataSet = connect_db.SQL_con("SELECT * FROM Ugeplan WHERE Aplan = @Aplan AND Lnogle = @Lnogle AND Dato >= @Fra AND Dato <= @Til ORDER BY Dato", "Ugeplan", "MTTliste_New_Load", p)
        Text = "MTT-liste rettelser uge " & Date2Weeknumber(datetodato(Plan_new.Ugedato)) & " - " & Id2Plan(Plan_new.plannr)
        ' From UserCodeTableFromDate on the codes set in NorneTix are kept in User_Codes, not in the
        ' plan's Koder_I_Nornetix; they are read for the week plan's staff, as the week plan reads them.
        Dim Brugerkoder(,) As String = CodeToFromDB.GetUserCodeFromDB(7, Enumerable.Range(0, 7).Select(Function(d) Plan_new.Hvem_er_ansat_denne_dag(d) & Plan_new.Hvem_er_vikar_denne_dag(d)).ToArray, Plan_new.Ugedato)
        For Each u As DataRow In Uge.Tables("Ugeplan").Rows
            Dim Koder_I_Nornetix As String = u("Koder_I_Nornetix").ToString
            If UserCodeTableFromDate <= CInt(u("Dato")) Then Koder_I_Nornetix = Brugerkoder((datetodato(u("Dato")) - datetodato(Plan_new.Ugedato)).Days, 0)
            Dim Ids As New HashSet(Of String)(All_Users.GetAllId1_fromCell(u("Koder_I_MTT").ToString & Koder_I_Nornetix))
            For Each Id In Ids
                Dim MTT As String = Plan_funk.Hent_Brugers_koder_i_dag(Id, u("Koder_I_MTT").ToString).ToString
                Dim NorneTix As String = Plan_funk.Hent_Brugers_koder_i_dag(Id, Koder_I_Nornetix).ToString
                If Koder(MTT) <> Koder(NorneTix) Then Grid.Rows.Add(Datatodato(u("Dato")), Id1toNavn(Id), Koder(MTT), Koder(NorneTix), paa_planen_denne_dag(u("Dato").ToString, Id, Admin, Uge, False))
            Next
        Next
    End Sub

    ''' <summary>
    ''' "[id]|x|0800|1600|100|..." as "08:00-16:00 100" lines.
    ''' </summary>
    Private Shared Function Koder(Post As String) As String
        Dim k() As String = Post.Split("|"c)
        Dim l As New List(Of String)
        For i As Integer = 2 To k.Length - 3 Step 3
            If k(i) & k(i + 1) & k(i + 2) <> "" Then l.Add((FormaterTid(k(i)) & "-" & FormaterTid(k(i + 1))).Trim("-"c) & " " & k(i + 2))
        Next
        Return String.Join(vbCrLf, l)
    End Function
End Class
